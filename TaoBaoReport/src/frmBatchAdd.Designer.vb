<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchAdd
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnStartSearch = New System.Windows.Forms.Button()
        Me.txtkeywords = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbcatname = New System.Windows.Forms.ComboBox()
        Me.btnStartDownload = New System.Windows.Forms.Button()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.selected = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.店铺名称 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.宝贝总数 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nick = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.所在地区 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.信誉度 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.shoptype = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.url = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnStartSearch)
        Me.GroupBox1.Controls.Add(Me.txtkeywords)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbcatname)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(623, 53)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "搜索店铺"
        '
        'btnStartSearch
        '
        Me.btnStartSearch.Location = New System.Drawing.Point(536, 14)
        Me.btnStartSearch.Name = "btnStartSearch"
        Me.btnStartSearch.Size = New System.Drawing.Size(87, 33)
        Me.btnStartSearch.TabIndex = 8
        Me.btnStartSearch.Text = "开始搜索"
        Me.btnStartSearch.UseVisualStyleBackColor = True
        '
        'txtkeywords
        '
        Me.txtkeywords.Location = New System.Drawing.Point(57, 24)
        Me.txtkeywords.Name = "txtkeywords"
        Me.txtkeywords.Size = New System.Drawing.Size(188, 21)
        Me.txtkeywords.TabIndex = 7
        Me.txtkeywords.Text = "玩具"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "关键字:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(251, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "类  目:"
        '
        'cmbcatname
        '
        Me.cmbcatname.DisplayMember = "catname"
        Me.cmbcatname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbcatname.FormattingEnabled = True
        Me.cmbcatname.Location = New System.Drawing.Point(304, 24)
        Me.cmbcatname.Name = "cmbcatname"
        Me.cmbcatname.Size = New System.Drawing.Size(211, 20)
        Me.cmbcatname.TabIndex = 4
        Me.cmbcatname.ValueMember = "value"
        '
        'btnStartDownload
        '
        Me.btnStartDownload.Location = New System.Drawing.Point(572, 423)
        Me.btnStartDownload.Name = "btnStartDownload"
        Me.btnStartDownload.Size = New System.Drawing.Size(63, 42)
        Me.btnStartDownload.TabIndex = 7
        Me.btnStartDownload.Text = "开始增加"
        Me.btnStartDownload.UseVisualStyleBackColor = True
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeColumns = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.selected, Me.店铺名称, Me.宝贝总数, Me.nick, Me.所在地区, Me.信誉度, Me.shoptype, Me.url})
        Me.dgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgv.Location = New System.Drawing.Point(12, 62)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowTemplate.Height = 23
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(623, 355)
        Me.dgv.TabIndex = 8
        '
        'selected
        '
        Me.selected.DataPropertyName = "Selected"
        Me.selected.FalseValue = "False"
        Me.selected.HeaderText = "选择"
        Me.selected.Name = "selected"
        Me.selected.ReadOnly = True
        Me.selected.TrueValue = "True"
        Me.selected.Width = 40
        '
        '店铺名称
        '
        Me.店铺名称.DataPropertyName = "Title"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.店铺名称.DefaultCellStyle = DataGridViewCellStyle1
        Me.店铺名称.HeaderText = "店铺名称"
        Me.店铺名称.Name = "店铺名称"
        Me.店铺名称.ReadOnly = True
        Me.店铺名称.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.店铺名称.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.店铺名称.Width = 220
        '
        '宝贝总数
        '
        Me.宝贝总数.DataPropertyName = "ItemCount"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.宝贝总数.DefaultCellStyle = DataGridViewCellStyle2
        Me.宝贝总数.HeaderText = "宝贝总数"
        Me.宝贝总数.Name = "宝贝总数"
        Me.宝贝总数.ReadOnly = True
        Me.宝贝总数.Width = 80
        '
        'nick
        '
        Me.nick.DataPropertyName = "nick"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.nick.DefaultCellStyle = DataGridViewCellStyle3
        Me.nick.HeaderText = "旺旺号"
        Me.nick.Name = "nick"
        Me.nick.ReadOnly = True
        Me.nick.Width = 70
        '
        '所在地区
        '
        Me.所在地区.DataPropertyName = "ShopWhere"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.所在地区.DefaultCellStyle = DataGridViewCellStyle4
        Me.所在地区.HeaderText = "所在地区"
        Me.所在地区.Name = "所在地区"
        Me.所在地区.ReadOnly = True
        Me.所在地区.Width = 80
        '
        '信誉度
        '
        Me.信誉度.DataPropertyName = "ShopLevel"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.信誉度.DefaultCellStyle = DataGridViewCellStyle5
        Me.信誉度.HeaderText = "信誉度"
        Me.信誉度.Name = "信誉度"
        Me.信誉度.ReadOnly = True
        Me.信誉度.Width = 65
        '
        'shoptype
        '
        Me.shoptype.DataPropertyName = "ShopType"
        Me.shoptype.HeaderText = "shoptype"
        Me.shoptype.Name = "shoptype"
        Me.shoptype.ReadOnly = True
        Me.shoptype.Visible = False
        '
        'url
        '
        Me.url.DataPropertyName = "url"
        Me.url.HeaderText = "url"
        Me.url.Name = "url"
        Me.url.ReadOnly = True
        Me.url.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(14, 420)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(552, 45)
        Me.Panel1.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(208, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "页数"
        '
        'frmBatchAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(647, 470)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.btnStartDownload)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBatchAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "批量增加店铺"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtkeywords As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbcatname As System.Windows.Forms.ComboBox
    Friend WithEvents btnStartSearch As System.Windows.Forms.Button
    Friend WithEvents btnStartDownload As System.Windows.Forms.Button
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents selected As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 店铺名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 宝贝总数 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nick As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 所在地区 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 信誉度 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents shoptype As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents url As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
