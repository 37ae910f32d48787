''' <summary>
''' Shown after a finished download when the user chose to power off: counts down, then runs the
''' system's shutdown command; 取消关机 stops it.
''' </summary>
Public Class frmAutoCloseComputer
    Public _Seconds As Integer = 30

    Private Sub frmAutoCloseComputer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowInfo()
        Timer1.Start()
    End Sub

    Private Sub ShowInfo()
        lblinfo.Text = "数据下载已完成，电脑将在" & _Seconds & "秒后关机..."
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        _Seconds -= 1
        ShowInfo()
        If _Seconds <= 0 Then
            Timer1.Stop()
            Process.Start("shutdown", "-s -t 0")
            Me.Close()
        End If
    End Sub

    Private Sub btncancle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancle.Click
        Timer1.Stop()
        Me.Close()
    End Sub
End Class
