''' <summary>
''' An about dialog that shows the tag and service end date set by its caller, plus the application
''' version. Both public fields must be assigned before the form loads, because Load copies them
''' into the labels only once.
''' </summary>
Public NotInheritable Class AboutBox1

    Public _tag As String = ""
    Public _lastdate As Date = Date.Today
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txttag.Text = _tag
        ' DateDiff counts days from today to _lastdate, so any end date of today or earlier gives
        ' 0 or less and shows the red expired text. The default _lastdate of today therefore reads
        ' as expired.
        If DateDiff(DateInterval.Day, Date.Today, _lastdate) <= 0 Then
            lblend.Text = "服务到期时间：服务已到期，请继续购买！"
            lblend.ForeColor = Color.Red
        Else
            lblend.Text = "服务到期时间：" & _lastdate.ToShortDateString
        End If
        LabelVersion.Text = String.Format("版本：{0}", My.Application.Info.Version.ToString)
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Dim url As String = "http://software.example/keyword-analysis.html"
        System.Diagnostics.Process.Start(url)
    End Sub
End Class
