#!/usr/bin/env bash
# Starts the program here: builds it, gives it an X display (Xvfb when DISPLAY is unset), puts the
# browser/shutdown stand-ins on PATH and runs it under Mono.
set -euo pipefail
top="$(cd "$(dirname "$0")/.." && pwd)"
dotnet build "$top/002_TaoBaoReport/src/TaoBaoReport.vbproj" -v q -nologo >/dev/null
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1280x900x24 >/dev/null 2>&1 &
  export DISPLAY=:77
  sleep 1
fi
export PATH="$top/stubs/bin:$PATH" MONO_IOMAP=all
cd "$top/002_TaoBaoReport/src/bin/Debug"
exec mono TaoBaoReport.exe "$@"
