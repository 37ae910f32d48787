<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmaddcategory
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtscid = New System.Windows.Forms.TextBox
        Me.txtsname = New System.Windows.Forms.TextBox
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancle = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.Text = "分类编号:"
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.Text = "分类名称:"
        Me.txtscid.Location = New System.Drawing.Point(88, 15)
        Me.txtscid.Name = "txtscid"
        Me.txtscid.Size = New System.Drawing.Size(180, 21)
        Me.txtsname.Location = New System.Drawing.Point(88, 45)
        Me.txtsname.Name = "txtsname"
        Me.txtsname.Size = New System.Drawing.Size(180, 21)
        Me.btnok.Location = New System.Drawing.Point(60, 80)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(80, 28)
        Me.btnok.Text = "确定(&O)"
        Me.btncancle.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btncancle.Location = New System.Drawing.Point(160, 80)
        Me.btncancle.Name = "btncancle"
        Me.btncancle.Size = New System.Drawing.Size(80, 28)
        Me.btncancle.Text = "取消(&C)"
        Me.AcceptButton = Me.btnok
        Me.CancelButton = Me.btncancle
        Me.ClientSize = New System.Drawing.Size(284, 120)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.txtscid, Me.txtsname, Me.btnok, Me.btncancle})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmaddcategory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "增加宝贝分类"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtscid As System.Windows.Forms.TextBox
    Friend WithEvents txtsname As System.Windows.Forms.TextBox
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancle As System.Windows.Forms.Button
End Class
