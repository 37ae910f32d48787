#!/usr/bin/env bash
# Starts the program here: builds it, starts the shop website stand-in (port 8899) unless it runs,
# gives it an X display (Xvfb when DISPLAY is unset), puts the browser/shutdown stand-ins on PATH,
# points its web requests at the website stand-in (http_proxy) and runs it under Mono.
set -euo pipefail
top="$(cd "$(dirname "$0")/.." && pwd)"
dotnet build "$top/TaoBaoReport/src/TaoBaoReport.vbproj" -v q -nologo >/dev/null
dotnet build "$top/stubs/WebSite/WebSite.vbproj" -v q -nologo >/dev/null
if ! (echo >/dev/tcp/127.0.0.1/8899) 2>/dev/null; then
  (cd "$top/stubs/WebSite/bin/Debug" && nohup mono WebSite.exe shops.txt 8899 >/dev/null 2>&1 &)
  sleep 2
fi
export http_proxy=http://127.0.0.1:8899
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1280x900x24 >/dev/null 2>&1 &
  export DISPLAY=:77
  sleep 1
fi
# Mono WinForms crashes on keyboard input through an X input method that Xvfb lacks.
export PATH="$top/stubs/bin:$PATH" MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
cd "$top/TaoBaoReport/src/bin/Debug"
exec mono TaoBaoReport.exe "$@"
