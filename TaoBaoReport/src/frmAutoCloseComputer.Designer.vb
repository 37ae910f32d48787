<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCloseComputer
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblinfo = New System.Windows.Forms.Label
        Me.btncancle = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        Me.lblinfo.Location = New System.Drawing.Point(12, 20)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.Size = New System.Drawing.Size(280, 40)
        Me.btncancle.Location = New System.Drawing.Point(105, 70)
        Me.btncancle.Name = "btncancle"
        Me.btncancle.Size = New System.Drawing.Size(92, 30)
        Me.btncancle.Text = "取消关机(&C)"
        Me.Timer1.Interval = 1000
        Me.CancelButton = Me.btncancle
        Me.ClientSize = New System.Drawing.Size(304, 112)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblinfo, Me.btncancle})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAutoCloseComputer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "自动关机"
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents lblinfo As System.Windows.Forms.Label
    Friend WithEvents btncancle As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
