' Stand-in for the Windows shell behind System.Diagnostics.Process.Start: Mono 6.8 no longer hands an
' address or a document to xdg-open (it fails with "Cannot find the specified file"). The retarget
' step points the program's Process type here; an address or a document goes to xdg-open (the
' browser / document viewer), anything else is started as a program.
Namespace ShellStub
    Public Class Process
        Public Shared Function Start(ByVal fileName As String) As Process
            Dim path = fileName.Replace("\", "/")
            If fileName.Contains("://") OrElse IO.File.Exists(path) Then
                Run("xdg-open", """" & path & """")
            Else
                Run(fileName, "")
            End If
            Return Nothing
        End Function

        Public Shared Function Start(ByVal fileName As String, ByVal arguments As String) As Process
            Run(fileName, arguments)
            Return Nothing
        End Function

        Private Shared Sub Run(ByVal fileName As String, ByVal arguments As String)
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False}).Dispose()
        End Sub
    End Class
End Namespace
