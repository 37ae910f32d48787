<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RBLocation1 = New System.Windows.Forms.RadioButton
        Me.RBLocation2 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RBDirection1 = New System.Windows.Forms.RadioButton
        Me.RBDirection2 = New System.Windows.Forms.RadioButton
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancle = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.Text = "宝贝名称:"
        Me.txtKey.Location = New System.Drawing.Point(88, 15)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(220, 21)
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBLocation1, Me.RBLocation2})
        Me.GroupBox1.Location = New System.Drawing.Point(12, 45)
        Me.GroupBox1.Size = New System.Drawing.Size(145, 70)
        Me.GroupBox1.Text = "查找位置"
        Me.RBLocation1.Checked = True
        Me.RBLocation1.Location = New System.Drawing.Point(10, 18)
        Me.RBLocation1.Name = "RBLocation1"
        Me.RBLocation1.Size = New System.Drawing.Size(120, 20)
        Me.RBLocation1.Text = "从当前行开始"
        Me.RBLocation2.Location = New System.Drawing.Point(10, 42)
        Me.RBLocation2.Name = "RBLocation2"
        Me.RBLocation2.Size = New System.Drawing.Size(120, 20)
        Me.RBLocation2.Text = "从头开始"
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBDirection1, Me.RBDirection2})
        Me.GroupBox2.Location = New System.Drawing.Point(163, 45)
        Me.GroupBox2.Size = New System.Drawing.Size(145, 70)
        Me.GroupBox2.Text = "查找方向"
        Me.RBDirection1.Checked = True
        Me.RBDirection1.Location = New System.Drawing.Point(10, 18)
        Me.RBDirection1.Name = "RBDirection1"
        Me.RBDirection1.Size = New System.Drawing.Size(120, 20)
        Me.RBDirection1.Text = "向下"
        Me.RBDirection2.Location = New System.Drawing.Point(10, 42)
        Me.RBDirection2.Name = "RBDirection2"
        Me.RBDirection2.Size = New System.Drawing.Size(120, 20)
        Me.RBDirection2.Text = "向上"
        Me.btnok.Location = New System.Drawing.Point(80, 125)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(80, 28)
        Me.btnok.Text = "查找(&F)"
        Me.btncancle.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btncancle.Location = New System.Drawing.Point(180, 125)
        Me.btncancle.Name = "btncancle"
        Me.btncancle.Size = New System.Drawing.Size(80, 28)
        Me.btncancle.Text = "取消(&C)"
        Me.AcceptButton = Me.btnok
        Me.CancelButton = Me.btncancle
        Me.ClientSize = New System.Drawing.Size(324, 165)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtKey, Me.GroupBox1, Me.GroupBox2, Me.btnok, Me.btncancle})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFind"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "查找宝贝"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBLocation1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBLocation2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RBDirection1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBDirection2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancle As System.Windows.Forms.Button
End Class
