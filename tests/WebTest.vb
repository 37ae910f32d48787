''' <summary>
''' Starts the shop website stand-in on a free port with a data file of the test's, and points the
''' program's web requests at it as their proxy.
''' </summary>
Public MustInherit Class WebTest
    Inherits ShopTest

    Private Shared ReadOnly Site As String = BinDir & "/../../../stubs/WebSite/bin/Debug/"
    Private ReadOnly _server As Process
    Protected ReadOnly DataFile As String = IO.Path.GetTempFileName()

    Protected Sub New(ByVal data As String)
        IO.File.WriteAllText(DataFile, IO.File.ReadAllText(Site & "../../shops.txt").Replace("throttle|97", data))
        _server = Process.Start(New ProcessStartInfo("mono", """" & Site & "WebSite.exe"" """ & DataFile & """ 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim port = _server.StandardOutput.ReadLine().Split(":"c, ","c)(1)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
    End Sub

    ''' <summary>Changes a line of the site's data, as if the site had changed.</summary>
    Protected Sub ChangeSite(ByVal oldLine As String, ByVal newLine As String)
        IO.File.WriteAllText(DataFile, IO.File.ReadAllText(DataFile).Replace(oldLine, newLine))
        IO.File.SetLastWriteTimeUtc(DataFile, Date.UtcNow.AddSeconds(5))
    End Sub

    Protected Function Page(ByVal url As String) As String
        Return CatchWebContent.CatchWebContent(url)
    End Function

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        _server.Kill()
        IO.File.Delete(DataFile)
    End Sub
End Class
