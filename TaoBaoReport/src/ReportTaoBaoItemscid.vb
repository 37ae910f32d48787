' Builds a per-category sales summary for items and a modal drill-down list of the items in one
' category. ShowData fills the caller's grid from an aggregate query, swaps each raw scid for its
' category name, and adds toolbar buttons plus grid mouse handlers; ClearData removes exactly
' those buttons and handlers, so it must run after ShowData and before the next ShowData on the
' same toolbar. A double-click, the toolbar button or the context menu opens viewdata_Click, which
' loads the item rows into a frmReportSub grid. That grid is held in _dgvsub only while its dialog
' is open, and the copy, export and open-page handlers act on it.
Imports TaoBaoDB
Imports TaoBaoCommon
Public Class ReportTaoBaoItemscid
    Implements IReport
    ''' <summary>
    ''' Set by ShowData; the row handlers and ClearData read it, so none of them may run before
    ''' ShowData.
    ''' </summary>
    Private _dgv As DataGridView
    Private _Conn As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds the detail grid only while its dialog is open. It is Nothing before and after, which
    ''' is what copydatasub_Click and ie_Click test.
    ''' </summary>
    Private _dgvsub As DataGridView
    Private _tlsbviewdata, _tlsbcopy, _tlsbimportexcel, _tlsbMonthData, _tlsbdayData, _tlsbie, _tlsbfind As ToolStripButton
    Private _find As String = ""
    Private kc As Integer = 100
    Private _tls As ToolStrip
    Private _pros As List(Of ItemProperty)
    Public Property Pros() As System.Collections.Generic.List(Of TaoBaoCommon.ItemProperty) Implements IReport.Pros
        Get
            Return _pros
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of TaoBaoCommon.ItemProperty))
            _pros = value
        End Set
    End Property

    Public Sub ShowData(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData
        Dim cmd As New OleDb.OleDbCommand

        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        ' The inner query totals each itemid's trades: quantity, and amount times price rounded to
        ' 2 places, so 2 sold at 9.5 gives 19. Left-joining those totals onto tblTaoBaoItem keeps
        ' items with no trades, whose tradecount3 still counts. The outer query then sums per
        ' scid. scid is selected twice: column 0 keeps the raw key and column 1 is overwritten
        ' with a name.
        cmd.CommandText = "select scid,scid as 宝贝分类,sum(tradecount3)  as 30天成交数量,sum(totalamount) as 成交数量,sum(totalprice) as  成交额 from( select  b.scid,b.tradecount3,a.totalamount,a.totalprice from tblTaoBaoItem as b  left join(select itemid,sum(amount)  as totalamount,round(sum(amount*price),2) as totalprice from  tblTaoBaoTrade group by itemid) as a on a.itemid=b.itemid) group by scid "

        da.SelectCommand = cmd
        da.Fill(ds)

        dgv.DataSource = ds.Tables(0)
        ' The raw scid stays in the bound table so viewdata_Click can read it by column name.
        dgv.Columns(0).Visible = False

        Dim categrorys As List(Of ItemCategory) = ItemCategoryManage.GetItemCateorys(conn)
        Dim cate As New ItemCategory
        cate.scid = ""
        cate.sname = "所有宝贝"
        ' The extra entry is appended last, so every loaded category is tried before it.
        categrorys.Add(cate)
        For j As Long = 0 To dgv.RowCount - 1
            ' The lower-cased cell text must equal a category's scid exactly. A row with no match
            ' keeps its raw scid as the displayed text.
            Dim rowscid As String = dgv.Rows(j).Cells(1).Value.ToString().ToLower()
            For i As Integer = 0 To categrorys.Count - 1
                If (rowscid = categrorys(i).scid) Then
                    dgv.Rows(j).Cells(1).Value = categrorys(i).sname
                    Exit For
                End If
            Next i
        Next j
        ' Wired to the caller's grid, so ClearData has to remove these same handlers to stop
        ' duplicate menus and dialogs on a later report.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
        _tls = tls
        ' ToolStripItems.Add(String) creates a ToolStripButton; the reference is kept so ClearData
        ' can unhook it and remove it.
        _tlsbviewdata = tls.Items.Add("详细成交记录(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click
        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click

    End Sub
    ''' <summary>
    ''' Reverses ShowData's wiring and relies on the fields it set. The grid's data is left in
    ''' place.
    ''' </summary>
    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _tlsbviewdata.Click, AddressOf viewdata_Click
        _tls.Items.Remove(_tlsbviewdata)
        RemoveHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tls.Items.Remove(_tlsbcopy)
        RemoveHandler _tlsbimportexcel.Click, AddressOf importdata_Click
        _tls.Items.Remove(_tlsbimportexcel)
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick

    End Sub
    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        viewdata_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The menu is built fresh on every right-click. Nothing appears when no row is current,
    ''' because the detail action needs CurrentRow.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Return
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim mi1 As New MenuItem("详细宝贝(&V)...", AddressOf viewdata_Click)

            Dim mis1 As MenuItem = New MenuItem("-")
            Dim mi2 As New MenuItem("复制(&C)...", AddressOf copydata_Click)
            mi2.Shortcut = Shortcut.CtrlC
            Dim mis2 As MenuItem = New MenuItem("-")
            Dim mi3 As New System.Windows.Forms.MenuItem("导出EXCEL(&I)...")
            Dim ctm As New System.Windows.Forms.ContextMenu
            ctm.MenuItems.Add(mi1)
            ctm.MenuItems.Add(mi2)
            ctm.MenuItems.Add(mis2)
            ctm.MenuItems.Add(mi3)
            AddHandler mi3.Click, AddressOf importdata_Click
            ' Ctrl+C on mi2 is a shortcut hint for the menu only; copying goes through
            ' copydata_Click either way.
            ctm.Show(_dgv, e.Location)
        End If

    End Sub
    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("宝贝分类", Me._dgv)
    End Sub
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            Return
        End If
        If _dgv.SelectedCells.Count = 0 Then
            Return

        End If
        ' GetClipboardContent packages only the selected cells, which is why an empty selection
        ' returns early.
        Clipboard.SetDataObject(_dgv.GetClipboardContent())

    End Sub
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Return
        End If
        ' Taken from the hidden raw column, because column 1 holds the display name after
        ' ShowData. A null scid, shown as 所有宝贝, is read as empty.
        Dim scid As String = _dgv.CurrentRow.Cells("scid").Value & ""
        Dim cmd As New OleDb.OleDbCommand

        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        ' With a key, the item table is narrowed through a positional OleDb parameter bound to the
        ' "?" placeholder. Without one, the whole item table is used, so the summary row with no
        ' scid lists every item.
        If scid.Length > 0 Then
            cmd.Parameters.AddWithValue("?", scid)
            scid = "( select * from  tblTaoBaoItem where scid=?)"
        Else
            scid = "tblTaoBaoItem"
        End If
        cmd.Connection = _Conn
        ' Column order fixes the indexes used below: 0 itemid, 1 url, 2 title, 3 to 8 the counts
        ' and amounts, 9 lastUpdate, 10 its weekday abbreviation from format 'ddd', 11 price, 12
        ' stock, 13 to 14 text fields, and 15 scid. Items are ordered by tradecount3, highest
        ' first.
        cmd.CommandText = "select b.itemid, b.url,b.title as 宝贝名称,b.tradecount3 as 30天成交数量,a.成交次数,a.成交数量,a.成交额,CollectionCount as 收藏人气,ViewCount as 浏览次数,lastUpdate as 下架时间, format(lastUpdate,'ddd') as 下架星期 ,b.price as 价格,kcamount as 库存数量,Huohao as 货号,Brand as 品牌,scid as 宝贝分类 from " & scid & " as b " & _
         " left join(select itemid,count(*) as 成交次数,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额" & _
         "  from  tblTaoBaoTrade group by itemid) as a on a.itemid=b.itemid" & _
         " order by b.tradecount3 desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        Dim frm As New frmReportSub
        ' Reads the display name that ShowData wrote into 宝贝分类, not the raw key.
        frm.Text = _dgv.CurrentRow.Cells("宝贝分类").Value & "的详细宝贝"
        _dgvsub = frm.dgv
        _dgvsub.DataSource = ds.Tables(0)
        ' itemid and url are hidden but stay in the table; ie_Click reads url by name.
        _dgvsub.Columns(0).Visible = False
        _dgvsub.Columns(1).Visible = False
        _dgvsub.Columns(2).Width = 150
        _dgvsub.Columns(3).Width = 86
        _dgvsub.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(4).Width = 60
        _dgvsub.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(5).Width = 60
        _dgvsub.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(6).Width = 50
        _dgvsub.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(7).Width = 60
        _dgvsub.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(8).Width = 60
        _dgvsub.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(10).Width = 60
        _dgvsub.Columns(11).Width = 45
        _dgvsub.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(12).Width = 60

        _dgvsub.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        _dgvsub.Columns(13).Width = 60
        _dgvsub.Columns(14).Width = 60
        _dgvsub.Columns(15).Width = 60
        Dim categrorys As List(Of ItemCategory) = ItemCategoryManage.GetItemCateorys(_Conn)
        Dim cate As New ItemCategory
        cate.scid = ""
        cate.sname = "所有宝贝"
        categrorys.Add(cate)
        For j As Long = 0 To _dgvsub.RowCount - 1
            ' This uses the same scid-to-name lookup as ShowData, applied to column 15.
            Dim rowscid As String = _dgvsub.Rows(j).Cells(15).Value.ToString().ToLower()
            For i As Integer = 0 To categrorys.Count - 1
                If (rowscid = categrorys(i).scid) Then
                    _dgvsub.Rows(j).Cells(15).Value = categrorys(i).sname
                    Exit For
                End If
            Next i
            ' The weekday names the 'ddd' format returns depend on the locale. Only English
            ' abbreviations are translated, and any other text is left as it is.
            Dim sta As String = _dgvsub.Rows(j).Cells(10).Value.ToString().ToLower()
            If sta = "mon" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期一"
            ElseIf sta = "tue" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期二"
            ElseIf sta = "wed" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期三"
            ElseIf sta = "thu" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期四"
            ElseIf sta = "fri" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期五"
            ElseIf sta = "sat" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期六"
            ElseIf sta = "sun" Then
                _dgvsub.Rows(j).Cells(10).Value = "星期日"

            End If
        Next j
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick

        ' ShowData blocks until the dialog closes. The handler and _dgvsub are therefore valid
        ' only while the detail grid is visible, and both are released right after.
        frm.ShowDialog()
        frm.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing

    End Sub
    ''' <summary>
    ''' Unlike the summary menu, this one opens even when no row is current; ie_Click checks for
    ''' that case itself.
    ''' </summary>
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim mi1 As New MenuItem("打开网页查看(&P)...", AddressOf ie_Click)
            Dim cm As New ContextMenu
            cm.MenuItems.Add(mi1)
            Dim mis1 As MenuItem = New MenuItem("-")
            cm.MenuItems.Add(mis1)
            Dim mi2 As New MenuItem("复制(&C)...", AddressOf copydatasub_Click)
            cm.MenuItems.Add(mi2)
            Dim mis2 As MenuItem = New MenuItem("-")
            cm.MenuItems.Add(mis2)
            Dim mi3 As New System.Windows.Forms.MenuItem("导出EXCEL(&I)...")
            cm.MenuItems.Add(mi3)
            AddHandler mi3.Click, AddressOf importdatasub_Click
            cm.Show(_dgvsub, e.Location)
        End If
    End Sub
    Private Sub copydatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            Return
        End If
        If _dgvsub.SelectedCells.Count = 0 Then
            Return

        End If
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent())

    End Sub
    Private Sub importdatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("详细宝贝", Me._dgvsub)
    End Sub
    ''' <summary>
    ''' Process.Start with a URL string hands it to the system's default handler, normally the
    ''' browser.
    ''' </summary>
    Private Sub ie_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            MsgBox("未选中记录!", , "提示")
            Return
        End If
        If _dgvsub.CurrentRow Is Nothing Then
            Return
        End If

        Dim url As String = _dgvsub.CurrentRow.Cells("url").Value

        Process.Start(url)

    End Sub

End Class
