' Buffers timestamped log lines per instance in two strings. Savecontent is appended to a file
' once it passes 1024 characters. showcontent keeps the newest line first for display and is cut
' back past 30*1024 characters. CreateSubFolder must have run before SaveLog, because
' File.AppendText does not create missing folders.
Imports System.Data.OleDb
Imports System.IO
Public Class LogManage
    Public showcontent As String = ""
    Public Savecontent As String = ""
    Public nick As String = ""
    Public index As Integer = 0
    Private Shared strpath As String = Application.StartupPath & "\下载日记"
    ''' <summary>
    ''' This is set once, when the type is first used, so entries written after midnight still go to
    ''' the starting day's folder.
    ''' </summary>
    Private Shared logSubName As String = System.DateTime.Now.ToShortDateString
    Public Shared Sub CreateSubFolder()
        If Directory.Exists(strpath) = False Then Directory.CreateDirectory(strpath)
        If Directory.Exists(strpath & "\" & logSubName) = False Then Directory.CreateDirectory(strpath & "\" & logSubName)
    End Sub
    Public Sub AppendLog(ByVal strInfo As String)
        Dim dt As DateTime = DateTime.Now
        ' The parts are not zero-padded, so 09:05:03 is written as 9:5:3.
        strInfo = dt.Hour & ":" & dt.Minute & ":" & dt.Second & " " & strInfo
        '2010-04-11 日记内容过长时，保存日记
        Savecontent = Savecontent & vbCrLf & strInfo
        If Savecontent.Length > 1024 Then
            SaveLog()
        End If
        '2010-04-11 日记内容过长时，清空日记
        showcontent = strInfo & vbCrLf & showcontent
        If showcontent.Length > 30 * 1024 Then
            showcontent = strInfo & vbCrLf & DateTime.Now.Hour & ":" & DateTime.Now.Minute & ":" & DateTime.Now.Second & " 显示的信息太长,已清屏!"
        End If
    End Sub
    Public Sub SaveLog()
        Dim strFile As String = strpath & "\" & logSubName & "\" & nick & "-" & index & ".log"
        Dim sw As StreamWriter = File.AppendText(strFile)
        sw.WriteLine(Savecontent)
        sw.Close()
        Savecontent = ""
    End Sub
End Class
