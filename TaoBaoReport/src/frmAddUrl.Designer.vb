<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddUrl
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtnick = New System.Windows.Forms.TextBox
        Me.txturl = New System.Windows.Forms.TextBox
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancle = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.Text = "掌柜名称:"
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.Text = "店铺网址:"
        Me.txtnick.Location = New System.Drawing.Point(88, 15)
        Me.txtnick.Name = "txtnick"
        Me.txtnick.Size = New System.Drawing.Size(260, 21)
        Me.txturl.Location = New System.Drawing.Point(88, 45)
        Me.txturl.Name = "txturl"
        Me.txturl.Size = New System.Drawing.Size(260, 21)
        Me.btnok.Location = New System.Drawing.Point(100, 80)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(80, 28)
        Me.btnok.Text = "确定(&O)"
        Me.btncancle.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btncancle.Location = New System.Drawing.Point(200, 80)
        Me.btncancle.Name = "btncancle"
        Me.btncancle.Size = New System.Drawing.Size(80, 28)
        Me.btncancle.Text = "取消(&C)"
        Me.AcceptButton = Me.btnok
        Me.CancelButton = Me.btncancle
        Me.ClientSize = New System.Drawing.Size(364, 120)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.txtnick, Me.txturl, Me.btnok, Me.btncancle})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddUrl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "增加店铺"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtnick As System.Windows.Forms.TextBox
    Friend WithEvents txturl As System.Windows.Forms.TextBox
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancle As System.Windows.Forms.Button
End Class
