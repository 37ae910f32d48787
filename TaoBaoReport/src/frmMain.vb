' Main window for browsing a folder tree of shop data files (*.yyy), showing reports and charts
' for the selected file, and running a background download of the checked shops. Selecting a shop
' node opens the shared _shopdb. The property and category lists load next, and then the current
' report is rebuilt from that connection. A download runs like this: TSBDownLoad_Click fills the
' _fPaths queue and starts CatchShops on a worker thread. That thread pops one path at a time and
' runs a CatchShop for it. A second poller thread copies that CatchShop's logs into the per-thread
' tabs through Invoke. While a shop is in progress, _fPath is non-empty, which blocks closing the
' form.
Option Explicit On
Imports TaoBaoCommon
Imports TaoBaoDB
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Configuration
Imports Microsoft.Office.Interop.Owc11

Public Class frmMain

    '存放临时数据
    Private _shopdb As New ShopDB
    '存放所有宝贝公共属性
    Private _pros As New List(Of ItemProperty)
    ''' <summary>
    ''' Number of download threads handed to each CatchShop. It also fixes the log tabs: k0 plus k1
    ''' to k5, and updatecontent polls log indexes 0 to _threadcount inclusive.
    ''' </summary>
    Private _threadcount As Integer = 5
    ''' <summary>
    ''' License tag read from lic.key and compared against _tag1, which TagManage.GetTag produces at
    ''' load.
    ''' </summary>
    Public _tag As String = ""
    ''' <summary>
    ''' License expiry. The default of today gives a day difference of 0, which every license check
    ''' treats as not licensed.
    ''' </summary>
    Public _lastdate As Date = Date.Today
    Public _tag1 As String = ""
    ''' <summary>
    ''' Stop request set on the UI thread and read by CatchShops only after a whole shop finishes;
    ''' CatchShops resets it when it ends.
    ''' </summary>
    Public _Stop As Boolean = False

    ''' <summary>
    ''' Delegates used to re-enter the logging, status and button methods on the UI thread through
    ''' Invoke.
    ''' </summary>
    Public Delegate Sub dgReportLog(ByVal index As Integer)
    Public Delegate Sub dupdatestate(ByVal strinfo As String)

    ''' <summary>
    ''' Path of the shop currently being downloaded. It is non-empty only while CatchShops is
    ''' working, and both FormClosing and updatecontent test it.
    ''' </summary>
    Private _fPath As String = ""
    ''' <summary>
    ''' CatchShop for the shop in progress. It is Nothing between shops and after the run, which
    ''' makes OnReportLog do nothing.
    ''' </summary>
    Private cs As CatchShop

    ''' <summary>
    ''' Queue of checked shop paths. The UI thread fills it and CatchShops empties it, taking the
    ''' first entry under SyncLock.
    ''' </summary>
    Private _fPaths As New List(Of String)

    Public Delegate Sub dsetopenmenuitemenable(ByVal value As Boolean)

    ''' <summary>
    ''' Chosen in the download dialog (m_Ret = 2); CatchShops reads it at the end to show the auto
    ''' shutdown form instead of a summary.
    ''' </summary>
    Private blnCloseComputer As Boolean = False

    ''' <summary>
    ''' Refuses to close while a shop download is in progress; once CatchShops clears _fPath,
    ''' closing is allowed again.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _fPath.Length > 0 Then
            MsgBox("无法退出系统，正在下载数据", , "提示")
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub frmReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        _shopdb.Close()
    End Sub

    ''' <summary>
    ''' Restores the grid colours, builds the fixed report list and chart types, loads the folder
    ''' tree, then works out the license state. Any exception shows its message and skips the
    ''' remaining steps.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim strtmp As String
            ' Colours are stored as ARGB integers by ToolStripButton2_Click and turned back into
            ' colours with Color.FromArgb; non-numeric values are ignored.
            strtmp = ConfigurationManager.AppSettings.Get("dgvdefaultcolor")
            If strtmp.Length > 0 Then
                If IsNumeric(strtmp) Then
                    dgv.DefaultCellStyle.BackColor = Color.FromArgb(CInt(strtmp))
                End If
            End If
            strtmp = ConfigurationManager.AppSettings.Get("dgvalternatingcolor")
            If strtmp.Length > 0 Then
                If IsNumeric(strtmp) Then
                    dgv.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(strtmp))
                End If
            End If

            ' Gives CatchShop the same ShopDB instance this form opens and closes as the selection
            ' changes.
            CatchShop.CurShop = _shopdb

            tvreports.BeginUpdate()
            tvreports.Nodes.Clear()
            ' Numeric tags 1 to 11 identify the fixed reports. tvreports_AfterSelect switches on
            ' them, and LoadPropertysList keeps these nodes while removing the per-property ones.
            tvreports.Nodes.Add("店铺基本信息").Tag = 1
            tvreports.Nodes.Add("每月销售数据").Tag = 2
            tvreports.Nodes.Add("每日销售数据").Tag = 3
            tvreports.Nodes.Add("所有宝贝数据").Tag = 4
            tvreports.Nodes.Add("宝贝展现周期").Tag = 5
            tvreports.Nodes.Add("宝贝成交时间(小时)").Tag = 6
            tvreports.Nodes.Add("宝贝成交星期").Tag = 7
            tvreports.Nodes.Add("买家忠诚度").Tag = 8
            tvreports.Nodes.Add("买家信誉分布").Tag = 9
            tvreports.Nodes.Add("所有买家数据").Tag = 10
            tvreports.Nodes.Add("宝贝分类分析").Tag = 11
            tvreports.EndUpdate()

            ' Item order matters: index 1 (line) and index 2 (pie) are the defaults that
            ' tvreports_AfterSelect picks by index.
            TSCChartType.Items.Clear()
            TSCChartType.Items.Add("柱状图")
            TSCChartType.Items.Add("折线图")
            TSCChartType.Items.Add("饼图")
            TSCChartType.Items.Add("立体柱状图")
            TSCChartType.Items.Add("立体折线图")
            TSCChartType.Items.Add("立体饼图")

            TSCChartType.Enabled = False
            TSBImportPicture.Enabled = False
            Me.LoadFolder()

            ' Licensed only when lic.key exists, its tag matches this machine's tag, and the
            ' expiry is at least one whole day ahead. For example, an expiry of tomorrow gives a
            ' DateDiff of 1 and enables the full version, while today gives 0 and keeps the trial.
            _tag1 = TagManage.GetTag()
            Dim strlic As String = Application.StartupPath & "\lic.key"
            CatchShop._blnPower = False
            If IO.File.Exists(strlic) Then
                TagManage.GetLic(strlic, _tag, _lastdate)
                If TagManage.CheckTag(_tag, _tag1) Then
                    If DateDiff(DateInterval.Day, Date.Now, _lastdate) > 0 Then
                        CatchShop._blnPower = True
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from ShopDBManage._DBPath under a single root node. The root has no
    ''' parent, which is why Delete refuses to remove it. Image index 0 marks folders and 1 marks
    ''' shop files, and other handlers tell the two apart by this index.
    ''' </summary>
    Private Sub LoadFolder()

        tvprojects.Nodes.Clear()
        If Directory.Exists(ShopDBManage._DBPath) Then

            tvprojects.BeginUpdate()
            Dim tnold As TreeNode = tvprojects.Nodes.Add("店铺数据")
            tnold.ImageIndex = 0
            tnold.SelectedImageIndex = 0
            tnold.Tag = ShopDBManage._DBPath
            Me.LoadFolderPro(tnold)
            tnold.Expand()
            tvprojects.EndUpdate()


            ' Selecting the root raises tvprojects_AfterSelect, which shows the root's folder
            ' view.
            If tvprojects.Nodes.Count > 0 Then
                tvprojects.SelectedNode = tvprojects.Nodes(0)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Recursively adds subfolders (skipping any named "temp") and then the .yyy files of the
    ''' folder held in node.Tag. Each node's Tag holds its full path, and shop nodes show the file
    ''' name without extension.
    ''' </summary>
    Public Sub LoadFolderPro(ByVal node As TreeNode)
        Dim strfiles() As String
        Dim tnnew As TreeNode
        Dim i As Integer
        Dim strpath As String

        strfiles = Directory.GetDirectories(node.Tag)
        ' Paths listed with "/" (Mono) are kept with "\" like every other path of the program.
        strfiles = Array.ConvertAll(strfiles, Function(f) f.Replace("/", "\"))
        For i = 0 To strfiles.Length - 1
            ' Keeps the last path segment, e.g. "...\data\north" gives "north".
            strpath = strfiles(i).Substring(strfiles(i).LastIndexOf("\") + 1)
            If strpath <> "temp" Then
                tnnew = node.Nodes.Add(strpath)
                tnnew.ImageIndex = 0
                tnnew.SelectedImageIndex = 0
                tnnew.Tag = strfiles(i)
                Me.LoadFolderPro(tnnew)
                tnnew.Expand()
            End If
        Next
        strfiles = Directory.GetFiles(node.Tag)
        strfiles = Array.ConvertAll(strfiles, Function(f) f.Replace("/", "\"))
        For i = 0 To strfiles.Length - 1

            ' Only files whose last four characters are ".yyy" become shop nodes. For example,
            ' "...\shops\abc.yyy" is shown as "abc", the text between the last "\" and the last
            ' ".".
            If strfiles(i).Substring(strfiles(i).Length - 4) = ".yyy" Then
                tnnew = node.Nodes.Add(strfiles(i).Substring(strfiles(i).LastIndexOf("\") + 1, strfiles(i).LastIndexOf(".") - strfiles(i).LastIndexOf("\") - 1))
                tnnew.Tag = strfiles(i)
                tnnew.ImageIndex = 1
                tnnew.SelectedImageIndex = 1
            End If


        Next

    End Sub
    ''' <summary>
    ''' Copies a folder's check state to its children. Setting a child's Checked raises AfterCheck
    ''' again for that child, so the state reaches every descendant.
    ''' </summary>
    Private Sub tvprojects_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvprojects.AfterCheck
        If e.Node Is Nothing Then Exit Sub
        If e.Node.Nodes.Count = 0 Then Exit Sub
        Dim blnselect As Boolean = e.Node.Checked
        Dim i As Integer
        For i = 0 To e.Node.Nodes.Count - 1
            e.Node.Nodes(i).Checked = blnselect
        Next
    End Sub
    ''' <summary>
    ''' Clears every info field, disables category and property editing, and closes the previous
    ''' database before anything else. A folder node then shows only TabPage3 with its name; a shop
    ''' node opens its file and fills all fields.
    ''' </summary>
    Private Sub tvprojects_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvprojects.AfterSelect
        dgv.Columns.Clear()
        dgv.DataSource = Nothing
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Me.LinkLabel1.Text = ""

        TextBox5.Text = ""
        txtcollection.Text = ""
        txtcreate.Text = ""
        txtlevel.Text = ""
        txtdp.Text = ""
        txtname.Text = ""
        txttype.Text = ""
        txtarea.Text = ""

        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox1.Enabled = False
        ListBox2.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        _shopdb.Close()
        If Me.tvprojects.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' The node type is decided from the Tag suffix, not from the image index.
        If tvprojects.SelectedNode.Tag.ToString.Substring(tvprojects.SelectedNode.Tag.ToString.Length - 4) <> ".yyy" Then

            Me.TabControl1.TabPages.Clear()
            Me.TabControl1.TabPages.Add(Me.TabPage3)


            TextBox1.Text = tvprojects.SelectedNode.Text
            Exit Sub
        End If
        Try
            _shopdb.Open(tvprojects.SelectedNode.Tag)
            ' Shop summary fields come from the shop table read through the newly opened
            ' connection.
            Dim ts As TaoBaoShop = ShopManage.GetShop(_shopdb.Conn)

            TextBox1.Text = ts.nick
            TextBox2.Text = ts.ItemCount
            TextBox3.Text = Math.Round(ts.TotalPrice, 2)
            TextBox4.Text = ts.lastUpdate
            Me.LinkLabel1.Text = ts.url

            TextBox5.Text = ts.UpdateDate

            Dim _shopex As ShopExt = ShopExManage.Read(_shopdb.Conn)
            txtcollection.Text = _shopex.ShopCollection
            txtcreate.Text = _shopex.ShopCreate
            txtlevel.Text = _shopex.ShopLevel
            txtdp.Text = _shopex.ShopDp
            txtname.Text = _shopex.ShopTitle
            txttype.Text = _shopex.ShopType
            txtarea.Text = _shopex.ShopArea

            ' For shops of type 商城, the level, rating and creation fields are shown as 无 instead
            ' of the stored values.
            If _shopex.ShopType = "商城" Then
                txtlevel.Text = "无"
                txtdp.Text = "无"
                txtcreate.Text = "无"
            End If
            ' Properties load before the report is shown, so per-property report nodes exist for
            ' the new file. The direct call redraws the current report even when the selection did
            ' not change. When a first node was just assigned, the handler has already run once.
            Me.LoadPropertysList()
            Me.LoadCataloglist()
            If Me.tvreports.SelectedNode Is Nothing Then
                Me.tvreports.SelectedNode = Me.tvreports.Nodes(0)
            End If
            Me.tvreports_AfterSelect(Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Lists the item categories of the open file. Selecting index 0 raises
    ''' ListBox1_SelectedIndexChanged, which enables Button2; an empty list leaves Button2 disabled
    ''' while adding stays enabled.
    ''' </summary>
    Public Sub LoadCataloglist()
        ListBox1.DisplayMember = "sname"
        ListBox1.ValueMember = "scid"

        Dim clist As List(Of ItemCategory) = ItemCategoryManage.GetItemCateorys(_shopdb.Conn)
        Dim i As Integer
        ListBox1.BeginUpdate()
        ListBox1.Items.Clear()
        For i = 0 To clist.Count - 1
            ListBox1.Items.Add(clist(i))
        Next
        ListBox1.EndUpdate()

        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex = 0
        Else
            Button2.Enabled = False
        End If

        Button1.Enabled = True

        ListBox1.Enabled = True

    End Sub
    ''' <summary>
    ''' Reloads the shared properties into _pros and ListBox2, and rebuilds the per-property report
    ''' nodes. Button3 and Button4 follow the same pattern as the category buttons.
    ''' </summary>
    Public Sub LoadPropertysList()
        _pros = PropertyManage.GetPropertys(_shopdb.Conn)
        ListBox2.Items.Clear()
        ListBox2.BeginUpdate()
        Dim i As Integer
        For i = 0 To _pros.Count - 1
            ListBox2.Items.Add(_pros(i))
        Next
        ListBox2.EndUpdate()
        If ListBox2.Items.Count > 0 Then
            ListBox2.SelectedIndex = 0
        Else
            Button4.Enabled = False
        End If
        Button3.Enabled = True
        ListBox2.Enabled = True

        ' Walks backwards so RemoveAt does not shift nodes that still need checking; only nodes
        ' with a numeric tag (the fixed reports) survive.
        For i = tvreports.Nodes.Count - 1 To 0 Step -1
            If Not IsNumeric(tvreports.Nodes(i).Tag.ToString) Then
                tvreports.Nodes.RemoveAt(i)
            End If
        Next

        For i = 0 To _pros.Count - 1
            ' Each property node's Tag is its field name, which sends tvreports_AfterSelect to the
            ' Case Else branch that builds a ReportProperty.
            tvreports.Nodes.Add("宝贝" & _pros(i).name & "属性分布").Tag = _pros(i).fieldname
        Next
    End Sub

    ''' <summary>
    ''' The Static rptreport outlives each call, so the previous report's ClearData runs before a
    ''' new one is built. DoEvents lets pending UI messages run before it is dropped.
    ''' </summary>
    Private Sub tvreports_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvreports.AfterSelect
        Static rptreport As IReport

        dgv.Columns.Clear()
        dgv.DataSource = Nothing
        If rptreport IsNot Nothing Then
            rptreport.ClearData()
            Application.DoEvents()
            rptreport = Nothing

        End If
        TSCChartType.Enabled = False
        TSBImportPicture.Enabled = False
        TSCChartType.Text = ""
        If tvprojects.SelectedNode Is Nothing Then Exit Sub

        ' Reports exist only for shop files; with a folder selected, the grid stays cleared and
        ' the chart controls stay disabled.
        If tvprojects.SelectedNode.Tag.ToString.Substring(tvprojects.SelectedNode.Tag.ToString.Length - 4) <> ".yyy" Then
            Exit Sub
        End If
        Try
            Cursor = Cursors.WaitCursor
            Me.TabControl1.TabPages.Clear()
            ' Tab layout follows the report: tag 1 gets TabPage3 only, tags 2, 3 and 5 to 9 get
            ' TabPage1 and TabPage2, and tags 4, 10, 11 and property reports get TabPage2 only.
            If tvreports.SelectedNode.Tag.ToString = "1" Then
                Me.TabControl1.TabPages.Add(Me.TabPage3)
            ElseIf IsNumeric(tvreports.SelectedNode.Tag) Then
                Dim intv As Integer = tvreports.SelectedNode.Tag
                If (intv >= 2 And intv <= 9) And intv <> 4 Then
                    Me.TabControl1.TabPages.Add(Me.TabPage1)
                    Me.TabControl1.TabPages.Add(Me.TabPage2)
                Else
                    Me.TabControl1.TabPages.Add(Me.TabPage2)
                End If

            Else
                Me.TabControl1.TabPages.Add(Me.TabPage2)

            End If

            Select Case tvreports.SelectedNode.Tag.ToString

                Case "1" '店铺基本信息
                    rptreport = Nothing
                Case "2" '每月销售数据
                    rptreport = New ReportMonth
                Case "3" '每日销售数据
                    rptreport = New ReportBaseInfo
                Case "4" '所有宝贝数据
                    rptreport = New ReportTaoBaoItemInfo
                Case "8" '买家忠诚度
                    rptreport = New ReportBuyerCount
                Case "6" '宝贝成交时间(小时)
                    rptreport = New ReportTradeDateTime
                Case "7" '宝贝成交星期
                    rptreport = New ReportTradeWeek
                Case "9" '买家信誉分布
                    rptreport = New ReportBuyerLevel
                Case "5" '宝贝展现周期（新）
                    rptreport = New ReportItemWeek
                Case "10" '所有买家数据
                    rptreport = New Buyer
                Case "11" '宝贝分类分析
                    rptreport = New ReportTaoBaoItemscid
                Case Else
                    ' Any non-numeric, non-empty tag is taken as a property field name.
                    If tvreports.SelectedNode.Tag.ToString.Length > 0 Then
                        Dim rt As New ReportProperty
                        rt.fieldname = tvreports.SelectedNode.Tag
                        rptreport = rt
                    End If

            End Select
            If rptreport IsNot Nothing Then

                ' Each report receives the property list and fills the grid and the toolbar from
                ' the open connection.
                rptreport.Pros = _pros
                rptreport.ShowData(_shopdb.Conn, dgv, Me.ToolStrip1)
                ' Default chart per report: line (index 1) for 2, 3, 6 and 7, pie (index 2) for 5,
                ' 8 and 9. If the combo already has that index, assigning it would not raise
                ' SelectedIndexChanged, so the handler is called directly to redraw.
                Select Case tvreports.SelectedNode.Tag.ToString
                    Case "2", "3", "6", "7"
                        TSCChartType.Enabled = True
                        TSBImportPicture.Enabled = True
                        If TSCChartType.SelectedIndex = 1 Then
                            TSCChartType_SelectedIndexChanged(Nothing, Nothing)
                        Else
                            TSCChartType.SelectedIndex = 1
                        End If
                    Case "5", "8", "9"
                        TSCChartType.Enabled = True
                        TSBImportPicture.Enabled = True
                        If TSCChartType.SelectedIndex = 2 Then
                            TSCChartType_SelectedIndexChanged(Nothing, Nothing)
                        Else
                            TSCChartType.SelectedIndex = 2
                        End If

                End Select

                TabControl1.SelectedIndex = 0

                ' Puts the current cell on the first visible column of row 0, since a DataGridView
                ' rejects a hidden cell as the current cell.
                If dgv.Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To dgv.Columns.Count - 1
                        If dgv.Columns(i).Visible Then
                            dgv.CurrentCell = dgv.Rows(0).Cells(i)
                            Exit For
                        End If
                    Next
                End If
            Else
                dgv.DataSource = Nothing

            End If
            Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message)
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Maps the combo text to an OWC chart type, or -1 when the text matches none of the entries,
    ''' such as after it was reset to "". It then draws from the grid with arguments chosen per
    ''' report tag.
    ''' </summary>
    Private Sub TSCChartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSCChartType.SelectedIndexChanged
        If tvreports.SelectedNode Is Nothing Then Exit Sub

        Dim ichartType As ChartChartTypeEnum = -1
        Select Case TSCChartType.Text
            Case "柱状图"
                ichartType = ChartChartTypeEnum.chChartTypeColumnClustered
            Case "折线图"
                ichartType = ChartChartTypeEnum.chChartTypeLineMarkers
            Case "饼图"
                ichartType = ChartChartTypeEnum.chChartTypePie
            Case "立体柱状图"
                ichartType = ChartChartTypeEnum.chChartTypeColumnClustered3D
            Case "立体折线图"
                ichartType = ChartChartTypeEnum.chChartTypeLine3D
            Case "立体饼图"
                ichartType = ChartChartTypeEnum.chChartTypePie3D

        End Select


        '设置显示字段
        Dim strText As String = ""
        ' Report 2 builds tab-separated labels from columns 0 and 1 of every row; for example,
        ' values 2010 and 3 give "2010年3月" followed by a tab. Report 3 passes a fixed 20 where the
        ' others pass the grid's row count.
        Select Case tvreports.SelectedNode.Tag
            Case "2"
                Dim i As Integer
                For i = 0 To dgv.RowCount - 1
                    strText &= dgv.Rows(i).Cells(0).Value.ToString & "年" & dgv.Rows(i).Cells(1).Value.ToString & "月" & vbTab
                Next
                DrawChart.Draw(AxChartSpace1, dgv, ichartType, strText, dgv.RowCount, {4})
            Case "3"
                DrawChart.Draw(AxChartSpace1, dgv, ichartType, 0, 20, {3})
            Case "5"
                DrawChart.Draw(AxChartSpace1, dgv, ichartType, 0, dgv.RowCount, {1})
            Case "6", "7"
                DrawChart.Draw(AxChartSpace1, dgv, ichartType, 0, dgv.RowCount, {1})
            Case "8", "9"
                DrawChart.Draw(AxChartSpace1, dgv, ichartType, 1, dgv.RowCount, {2})

        End Select


    End Sub

    ''' <summary>
    ''' Exports the chart as a GIF at the control's current size. Any existing file is deleted
    ''' first, and an empty file name from a cancelled dialog does nothing.
    ''' </summary>
    Private Sub TSBImportPicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBImportPicture.Click
        Dim sdlg As New SaveFileDialog
        Dim strfilename As String = ""
        sdlg.Title = "导出图表图片"
        sdlg.Filter = "*.gif|*.gif"
        sdlg.ShowDialog()

        If sdlg.FileName.Length > 0 Then
            strfilename = sdlg.FileName
            If File.Exists(strfilename) Then
                File.Delete(strfilename)
            End If
            Me.AxChartSpace1.ExportPicture(strfilename, "gif", Me.AxChartSpace1.Width, Me.AxChartSpace1.Height)

        End If

    End Sub

    ''' <summary>
    ''' Hands the shop URL to the shell, and any error is shown as a message.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Process.Start(Me.LinkLabel1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Opens 更新说明.doc from the program folder with its associated application, after checking that
    ''' it exists.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Dim filename As String = Application.StartupPath & "\更新说明.doc"
        If Not File.Exists(filename) Then
            MsgBox("更新说明.doc文件不存在！", , "提示")
            Exit Sub
        End If
        Process.Start(filename)
    End Sub

    ''' <summary>
    ''' The about box always gets the machine tag, but the expiry only while the license is valid
    ''' under the same day-difference and tag test as at load.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim aboutfrm As New AboutBox1
        aboutfrm._tag = _tag1
        If DateDiff(DateInterval.Day, Date.Today, _lastdate) > 0 And TagManage.CheckTag(_tag, _tag1) Then
            aboutfrm._lastdate = _lastdate
        End If

        aboutfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds a shop to the selected folder. When a shop node is selected, it goes into the directory
    ''' containing that file, under the shop's parent node. frmAddUrl returns the created file's
    ''' path in m_Ret; an empty result adds no node.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If Me.tvprojects.SelectedNode Is Nothing Then
            MsgBox("未选中存储路径！")
            Exit Sub
        End If
        Dim parentnode As TreeNode
        Dim strpath As String
        If Me.tvprojects.SelectedNode.ImageIndex = 0 Then
            strpath = tvprojects.SelectedNode.Tag
            parentnode = tvprojects.SelectedNode
        Else
            strpath = Directory.GetParent(tvprojects.SelectedNode.Tag).ToString
            parentnode = tvprojects.SelectedNode.Parent
        End If
        Dim aufrm As New frmAddUrl
        aufrm.m_Path = strpath
        aufrm.ShowDialog()
        If aufrm.m_Ret.Length > 0 Then
            Dim tnnew As TreeNode = parentnode.Nodes.Add(aufrm.m_Ret.Substring(aufrm.m_Ret.LastIndexOf("\") + 1, aufrm.m_Ret.LastIndexOf(".") - aufrm.m_Ret.LastIndexOf("\") - 1))
            tnnew.Tag = aufrm.m_Ret
            tnnew.ImageIndex = 1
            tnnew.SelectedImageIndex = 1
        End If

    End Sub
    ''' <summary>
    ''' Collects the paths of checked shop nodes from the whole tree. Folder nodes are only
    ''' descended into, so their own check state counts only through the propagation in
    ''' tvprojects_AfterCheck.
    ''' </summary>
    Private Sub GetSelected(ByVal pros As List(Of String), ByVal nodes As TreeNodeCollection)

        Dim i As Integer
        For i = 0 To nodes.Count - 1
            If nodes(i).ImageIndex = 1 Then
                If nodes(i).Checked Then
                    pros.Add(nodes(i).Tag.ToString)
                End If
            Else
                Me.GetSelected(pros, nodes(i).Nodes)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The button text doubles as the download state. While a download runs, clicking sets both
    ''' stop flags and disables the button until setopenmenuitemenable re-enables it. Otherwise it
    ''' checks the license or trial, gathers the checked shops, asks how to finish, builds the log
    ''' tabs and starts CatchShops.
    ''' </summary>
    Private Sub TSBDownLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBDownLoad.Click

        Try
            If TSBDownLoad.Text = "停止下载" Then
                _Stop = True
                TSBDownLoad.Enabled = False
                If Not cs Is Nothing Then
                    CatchShop._StopDownload = True
                End If

                Exit Sub
            End If

            Dim proids As List(Of String) = New List(Of String)
            ' A licensed user is stopped once CommonFunction.GetDate reaches the expiry day; a
            ' trial user only confirms the per-shop limit.
            If CatchShop._blnPower Then
                Dim dt As Date = CommonFunction.GetDate
                If DateDiff(DateInterval.Day, dt, _lastdate) <= 0 Then
                    MsgBox("许可证使用时间已到期,请购买!")
                    Exit Sub
                End If
            Else
                If MsgBox("试用版每个店铺只能下载100个商品!您确定继续下载吗？", MsgBoxStyle.OkCancel, "提示") = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            GetSelected(proids, Me.tvprojects.Nodes)

            If proids.Count = 0 Then
                MsgBox("您未勾选要下载店铺!", , "提示")
                Exit Sub
            End If

            Dim frmdownload As New frmDownLoad
            frmdownload.Label1.Text = "您勾选了" & proids.Count & "个店铺需要下载..."
            frmdownload.ShowDialog()
            ' frmDownLoad's m_Ret: 0 cancels, 2 requests the shutdown form at the end, and any
            ' other value shows a summary.
            If frmdownload.m_Ret = 0 Then
                Exit Sub

            End If

            _fPaths = proids
            TSBDownLoad.Text = "停止下载"

            If frmdownload.m_Ret = 2 Then
                Me.blnCloseComputer = True
            Else
                blnCloseComputer = False
            End If

            ' Removes the log tabs of a previous run, identified by names starting with "k". The
            ' tab and textbox names built here (k0 with txt00 and txt0, and kN with txtN) are
            ' exactly what updatestate and OnReportLog look up.
            Dim intindex As Integer
            For intindex = Me.tabtotal.TabCount - 1 To 0 Step -1
                If tabtotal.TabPages(intindex).Name.Substring(0, 1) = "k" Then
                    Me.tabtotal.TabPages.RemoveAt(intindex)
                End If
            Next
            Me.tabtotal.TabPages.Add("k0", "主线程")
            Dim cp As TabPage = Me.tabtotal.TabPages("k0")
            Dim txt1 As New TextBox
            txt1.BackColor = Me.BackColor
            txt1.Multiline = True
            txt1.Name = "txt00"
            txt1.ReadOnly = True
            txt1.Dock = DockStyle.Top
            txt1.Height = 30
            txt1.Top = 0
            txt1.Left = 0
            cp.Controls.Add(txt1)

            txt1 = New TextBox
            txt1.BackColor = Me.BackColor
            txt1.Multiline = True
            txt1.Name = "txt0"
            txt1.ReadOnly = True
            txt1.ScrollBars = ScrollBars.Vertical
            txt1.Top = 31
            txt1.Left = 0
            ' txt0 is sized by hand below the 30-pixel status box and anchored on all sides, so it
            ' grows with the tab page.
            txt1.Width = cp.Width
            txt1.Height = cp.Height - 30
            txt1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top

            cp.Controls.Add(txt1)
            For intindex = 1 To _threadcount
                txt1 = New TextBox
                txt1.BackColor = Me.BackColor
                txt1.Multiline = True
                txt1.Name = "txt" & intindex
                txt1.ReadOnly = True
                txt1.ScrollBars = ScrollBars.Vertical
                txt1.Dock = DockStyle.Fill
                Me.tabtotal.TabPages.Add("k" & intindex, "线程" & intindex)
                cp = Me.tabtotal.TabPages("k" & intindex)
                cp.Controls.Add(txt1)

            Next

            Me.tabtotal.SelectedTab = Me.tabtotal.TabPages("k0")
            Dim t As New Threading.Thread(AddressOf CatchShops)
            t.Start()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It starts the log poller, then downloads the queued shops one at
    ''' a time, each through its own CatchShop. The status shows the shop number over the total,
    ''' counted as already started plus remaining; with 3 queued, the first shows "1/3" because 2
    ''' remain after the pop.
    ''' </summary>
    Private Sub CatchShops()
        Dim t As New Threading.Thread(AddressOf updatecontent)
        t.Start()
        Dim i As Integer
        i = 0
        Dim strName As String

        Do While _fPaths.Count > 0
            SyncLock _fPaths
                _fPath = _fPaths(0)
                _fPaths.RemoveAt(0)
            End SyncLock
            i += 1
            strName = _fPath.Substring(_fPath.LastIndexOf("\") + 1, _fPath.LastIndexOf(".") - _fPath.LastIndexOf("\") - 1)
            updatestate(i & "/" & _fPaths.Count + i & ",正在下载【" & strName & "】店铺数据...")
            ' A new log subfolder is created before each shop's run.
            LogManage.CreateSubFolder()
            cs = New CatchShop
            cs._ThreadCount = _threadcount
            cs._fPath = _fPath
            cs._fname = strName
            cs.Run()
            Dim j As Integer

            ' After Run returns, each log is pushed one last time to its tab (log j to tab kj) and
            ' then saved.
            For j = 0 To cs._Lgms.Count - 1

                OnReportLog(j)
                cs._Lgms(j).SaveLog()
            Next
            cs = Nothing
            ' Stop takes effect only between shops; the shop in progress ends through
            ' CatchShop._StopDownload.
            If _Stop Then
                Exit Do
            End If
        Loop
        updatestate("共下载完成" & i & "个店铺数据！")
        ' The poller loops forever, so it is ended here with Abort once all shops are done.
        t.Abort()

        ' Clearing _fPath lets the form close again, and the queue is emptied in case the loop
        ' exited through a stop.
        _fPath = ""

        _fPaths.Clear()
        setopenmenuitemenable(True)
        ' After a stop, both flags are reset so the next download starts clean.
        If Not _Stop Then
            If blnCloseComputer Then
                Dim frm As New frmAutoCloseComputer
                frm.ShowDialog()
            Else
                MsgBox("共完成" & i & "家店铺的数据下载！", , "提示")
            End If
        Else
            _Stop = False
            CatchShop._StopDownload = False
            MsgBox("停止下载成功！", , "提示")
        End If
    End Sub
    ''' <summary>
    ''' Marshals to the UI thread when needed; on that thread it re-enables the download button and
    ''' restores its start text.
    ''' </summary>
    Public Sub setopenmenuitemenable(ByVal value As Boolean)
        If Me.InvokeRequired Then
            Dim d As New dsetopenmenuitemenable(AddressOf setopenmenuitemenable)
            Me.Invoke(d, New Object() {value})
        Else
            TSBDownLoad.Enabled = True
            TSBDownLoad.Text = "开始下载"
        End If
    End Sub
    ''' <summary>
    ''' Writes the overall status line into txt00 on tab k0, marshalling through Invoke when called
    ''' from the worker. It does nothing if that tab or box is missing.
    ''' </summary>
    Private Sub updatestate(ByVal strinfo As String)
        If Me.InvokeRequired Then
            Dim d As New dupdatestate(AddressOf updatestate)
            Me.Invoke(d, New Object() {strinfo})
        Else

            Dim cp As TabPage = Nothing
            Dim intindex As Integer
            For intindex = 0 To Me.tabtotal.TabPages.Count - 1
                If tabtotal.TabPages(intindex).Name = "k0" Then
                    cp = tabtotal.TabPages(intindex)
                    Exit For
                End If
            Next
            If cp Is Nothing Then
                Exit Sub
            End If
            Dim txt As TextBox = Nothing
            For intindex = 0 To cp.Controls.Count - 1
                If cp.Controls(intindex).Name = "txt00" Then
                    txt = cp.Controls(intindex)
                    Exit For
                End If
            Next
            If txt Is Nothing Then
                Exit Sub
            End If
            txt.Text = strinfo

        End If
    End Sub
    ''' <summary>
    ''' Runs until CatchShops aborts it. While a shop is in progress, it refreshes the logs of
    ''' indexes 0 to _threadcount. It polls every 500 ms when the window is in the normal state and
    ''' every minute in any other state, including maximized.
    ''' </summary>
    Private Sub updatecontent()
        Do
            '更新下载日志
            If _fPath.Length > 0 Then
                Dim i As Integer
                For i = 0 To _threadcount
                    OnReportLog(i)
                Next
            End If
            If Me.WindowState = FormWindowState.Normal Then
                Thread.Sleep(500)
            Else
                Thread.Sleep(60000)
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Copies cs._Lgms(index).showcontent into box txtN on tab kN for that index, through Invoke
    ''' when off the UI thread. Any exception is ignored, so the poller keeps running.
    ''' </summary>
    Private Sub OnReportLog(ByVal index As Integer)
        Try

            If Me.InvokeRequired Then

                Dim d As New dgReportLog(AddressOf OnReportLog)
                Me.Invoke(d, New Object() {index})

            Else
                Dim txt As TextBox
                txt = Nothing
                If cs Is Nothing Then
                    Exit Sub
                End If

                Dim cp As TabPage = Nothing
                Dim intindex As Integer
                For intindex = 0 To Me.tabtotal.TabPages.Count - 1
                    If tabtotal.TabPages(intindex).Name = "k" & index Then
                        cp = tabtotal.TabPages(intindex)
                        Exit For
                    End If
                Next
                If cp Is Nothing Then
                    Exit Sub
                End If
                For intindex = 0 To cp.Controls.Count - 1
                    If cp.Controls(intindex).Name = "txt" & index Then
                        txt = cp.Controls(intindex)
                        Exit For
                    End If
                Next
                If Not txt Is Nothing Then
                    txt.Text = cs._Lgms(index).showcontent
                End If
            End If

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick both grid colours. When the dialog returns m_Ret, they are applied and
    ''' saved as ARGB integers in the program's config. RefreshSection makes the next AppSettings
    ''' read see the new values, as frmMain_Load expects.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Dim frm As New frmOption
        frm.Label3.BackColor = dgv.DefaultCellStyle.BackColor
        frm.Label4.BackColor = dgv.AlternatingRowsDefaultCellStyle.BackColor
        frm.ShowDialog()
        If frm.m_Ret Then
            dgv.AlternatingRowsDefaultCellStyle.BackColor = frm.Label4.BackColor
            dgv.DefaultCellStyle.BackColor = frm.Label3.BackColor

            Dim cfg As System.Configuration.Configuration
            cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            cfg.AppSettings.Settings.Remove("dgvdefaultcolor")
            cfg.AppSettings.Settings.Add("dgvdefaultcolor", frm.Label3.BackColor.ToArgb)
            cfg.AppSettings.Settings.Remove("dgvalternatingcolor")
            cfg.AppSettings.Settings.Add("dgvalternatingcolor", frm.Label4.BackColor.ToArgb)
            cfg.Save()
            System.Configuration.ConfigurationManager.RefreshSection("appSettings")

        End If

    End Sub

    ''' <summary>
    ''' Adds an item category, but only in the licensed version. An empty scid from the dialog adds
    ''' nothing; otherwise the category is saved to the open file and appended to the list.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If Not CatchShop._blnPower Then
                MsgBox("试用版暂时不支持该功能!", , "提示")
                Exit Sub
            End If

            Dim categaryfrm As New frmaddcategory
            categaryfrm.ShowDialog()
            If categaryfrm.scid.Length > 0 Then
                Dim ic As New ItemCategory
                ic.scid = categaryfrm.scid
                ic.sname = categaryfrm.sname
                ItemCategoryManage.InsertItemCateory(_shopdb.Conn, ic)
                ListBox1.Items.Add(ic)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Button2 (delete category) is enabled exactly when a category is selected.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex >= 0 Then
            Button2.Enabled = True

        Else
            Button2.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Button4 (delete property) is enabled exactly when a property is selected.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        If listbox2.selectedindex >= 0 Then
            button4.enabled = True

        Else
            button4.enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Saves a new property and keeps the field name returned by InsertItemProperty.
    ''' LoadPropertysList then reloads the list from the file, which also adds the new property's
    ''' report node.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try

            Dim strPropertyName As String = InputBox("请输入公共销售属性名称：", "增加公共销售属性")
            If strPropertyName.Length > 0 Then
                Dim str As String = PropertyManage.InsertItemProperty(_shopdb.Conn, strPropertyName)
                Dim ip As New ItemProperty
                ip.name = strPropertyName
                ip.fieldname = str
                ListBox2.Items.Add(ip)
                Me.LoadPropertysList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected property after confirmation, then reloads the list and report nodes
    ''' from the file.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            If ListBox2.SelectedItems.Count = 0 Then
                MessageBox.Show("您未选中要删除的宝贝公共销售属性！", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If

            If MessageBox.Show("您确定删除选中的宝贝公共销售属性吗？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Exit Sub
            End If

            PropertyManage.DeleteItemProperty(_shopdb.Conn, ListBox2.SelectedItem)
            ListBox2.Items.Remove(ListBox2.SelectedItem)
            Me.LoadPropertysList()
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected category after confirmation; the list is updated in place rather than
    ''' reloaded.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            If ListBox1.SelectedItems.Count = 0 Then
                MessageBox.Show("您未选中要删除的宝贝分类！", "提示", MessageBoxButtons.OK)
                Exit Sub
            End If

            If MessageBox.Show("您确定删除选中的宝贝分类吗？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Exit Sub
            End If

            ItemCategoryManage.DeleteItemCateory(_shopdb.Conn, ListBox1.SelectedItem)
            ListBox1.Items.Remove(ListBox1.SelectedItem)
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh context menu on each right click. Its items call the same routines as the
    ''' menu strip, and deleting or creating folders is disabled when no node is selected.
    ''' </summary>
    Private Sub tvprojects_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvprojects.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cm As New ContextMenu

            Dim m7 As New MenuItem("批量增加店铺(&B)")
            m7.Shortcut = Shortcut.CtrlB
            AddHandler m7.Click, AddressOf BatchAdd
            cm.MenuItems.Add(m7)

            Dim m6 As New MenuItem("增加店铺(&A)")
            m6.Shortcut = Shortcut.CtrlA
            AddHandler m6.Click, AddressOf ToolStripButton1_Click
            cm.MenuItems.Add(m6)

            Dim mline As New MenuItem("-")
            cm.MenuItems.Add(mline)
            Dim m3 As New MenuItem("删除文件夹或店铺(&D)")
            m3.Shortcut = Shortcut.CtrlD
            AddHandler m3.Click, AddressOf Delete
            cm.MenuItems.Add(m3)
            Dim mline1 As New MenuItem("-")
            cm.MenuItems.Add(mline1)

            Dim m4 As New MenuItem("创建文件夹(&F)")
            m4.Shortcut = Shortcut.CtrlF
            AddHandler m4.Click, AddressOf CreateFolder
            cm.MenuItems.Add(m4)
            If Me.tvprojects.SelectedNode Is Nothing Then
                m3.Enabled = False
                m4.Enabled = False

            End If
            cm.Show(Me.tvprojects, e.Location)
        End If
    End Sub
    ''' <summary>
    ''' Reloads the whole folder tree after the batch dialog closes, since that dialog can create
    ''' shop files anywhere under the data path.
    ''' </summary>
    Private Sub BatchAdd(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmBatchAdd
        frm.ShowDialog()
        Me.LoadFolder()

    End Sub
    ''' <summary>
    ''' Refuses the root node. Otherwise it deletes the selected file or folder from disk, then
    ''' removes its node and selects the parent, which raises tvprojects_AfterSelect for it.
    ''' </summary>
    Private Sub Delete(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.tvprojects.SelectedNode Is Nothing Then
                MsgBox("请选中店铺或文件夹!")
                Exit Sub
            End If

            If tvprojects.SelectedNode.Parent Is Nothing Then
                MsgBox("该结点不能删除!", , "提示")
                Exit Sub
            End If
            If MsgBox("您确定删除<" & tvprojects.SelectedNode.Text & ">的结点吗?", MsgBoxStyle.OkCancel, "提示") = MsgBoxResult.Ok Then
                Dim str As String = tvprojects.SelectedNode.Tag


                deletefolder(str)
                Dim tnold As TreeNode = tvprojects.SelectedNode.Parent
                tnold.Nodes.Remove(tvprojects.SelectedNode)
                tvprojects.SelectedNode = tnold
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try

    End Sub
    ''' <summary>
    ''' Deletes a file, or a folder with all its files and subfolders. Before deleting any file that
    ''' the shared ShopDB has open, it closes that database. Paths are normalised to "\" so they
    ''' compare equal to ShopDB.FilePath.
    ''' </summary>
    Private Sub deletefolder(ByVal path As String)
        Dim strArr() As String
        Dim i As Integer
        Dim strpath As String

        If File.Exists(path) Then
            If _shopdb.FilePath = path Then
                _shopdb.Close()
            End If
            File.Delete(path)
        Else

            strArr = Directory.GetFiles(path)
            strArr = Array.ConvertAll(strArr, Function(f) f.Replace("/", "\"))
            If strArr IsNot Nothing Then
                For i = 0 To strArr.Length - 1
                    If _shopdb.FilePath = strArr(i) Then
                        _shopdb.Close()
                    End If
                    File.Delete(strArr(i))
                Next
            End If
            strArr = Directory.GetDirectories(path)
            If strArr IsNot Nothing Then
                For i = 0 To strArr.Length - 1
                    strpath = strArr(i)
                    deletefolder(strpath)
                Next
            End If
            If Directory.Exists(path) Then
                Directory.Delete(path)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Creates a folder under the selected folder, or beside the selected shop file, and adds its
    ''' node with the folder image. An empty name creates nothing.
    ''' </summary>
    Private Sub CreateFolder(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.tvprojects.SelectedNode Is Nothing Then
                MsgBox("请选中店铺或文件夹!")
                Exit Sub
            End If

            Dim parentnode As TreeNode
            Dim strpath As String

            If Me.tvprojects.SelectedNode.ImageIndex = 0 Then
                strpath = tvprojects.SelectedNode.Tag
                parentnode = tvprojects.SelectedNode
            Else
                strpath = Directory.GetParent(tvprojects.SelectedNode.Tag).ToString
                parentnode = tvprojects.SelectedNode.Parent
            End If

            Dim name As String = InputBox("请输入文件夹名称：", "请输入文件夹名称")
            If name.Length > 0 Then
                strpath = strpath & "\" & name
                Directory.CreateDirectory(strpath)
                Dim tnnew As TreeNode = parentnode.Nodes.Add(name)
                tnnew.Tag = strpath
                tnnew.ImageIndex = 0
                tnnew.SelectedImageIndex = 0
                parentnode.Expand()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Menu strip entries reuse the context menu routines, which ignore their sender and event
    ''' arguments.
    ''' </summary>
    Private Sub 创建文件夹FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 创建文件夹FToolStripMenuItem.Click
        CreateFolder(Nothing, Nothing)
    End Sub

    Private Sub 删除文件夹或店铺DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除文件夹或店铺DToolStripMenuItem.Click
        Delete(Nothing, Nothing)
    End Sub

    Private Sub 批量增加店铺ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 批量增加店铺ToolStripMenuItem.Click
        BatchAdd(Nothing, Nothing)
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ' The state goes back to normal before the window is shown: under Mono a window that is not
        ' mapped yet reads as minimized, and frmMain_SizeChanged would hide it again while showing.
        Me.WindowState = FormWindowState.Normal
        ' Pumps messages until the state change has taken effect, so Show runs with a
        ' non-minimized state.
        Do While Me.WindowState = FormWindowState.Minimized
            Application.DoEvents()
        Loop
        Me.Show()
    End Sub

    ''' <summary>
    ''' Minimizing hides the window; it comes back through the notify icon's double-click.
    ''' </summary>
    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If
    End Sub
End Class
