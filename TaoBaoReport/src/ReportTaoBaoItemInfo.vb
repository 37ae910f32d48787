' Lists every item ranked by its 30-day trade count, next to totals drawn from the trade table,
' and adds toolbar buttons and a right-click menu that act on the selected row. ShowData fills the
' grid and stores the connection, grid and toolstrip in fields that every handler reads, so it
' must run before any handler fires. ClearData takes away the buttons and handlers that ShowData
' added, so the two calls must alternate. The drill-down views run one query for the current item,
' show the result in a modal dialog, and point _dgvsub at that dialog's grid only while the dialog
' is open.
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports TaoBaoCommon
Imports TaoBaoDB
''' <summary>
''' Driven through IReport: the host sets Pros, calls ShowData to build the view and calls ClearData
''' to tear it down.
''' </summary>
Public Class ReportTaoBaoItemInfo : Implements IReport
    Dim _dgv As DataGridView
    Dim _Conn As OleDbConnection
    ''' <summary>
    ''' Holds the grid of the open drill-down dialog and is Nothing at other times; the sub-grid
    ''' copy and export handlers act on it.
    ''' </summary>
    Dim _dgvsub As DataGridView

    ''' <summary>
    ''' Keeps the last search text, so the find dialog opens prefilled with it on the next search.
    ''' </summary>
    Dim _find As String = ""

    Private kc As Integer = 100
    Dim _tlsbviewdata As ToolStripButton
    Dim _tlsbcopy As ToolStripButton
    Dim _tlsbimportexcel As ToolStripButton
    Dim _tlsbMonthData As ToolStripButton
    Dim _tlsbdayData As ToolStripButton
    Dim _tlsbie As ToolStripButton
    ''' <summary>
    ''' Read by viewdata_Click to add extra trade columns, so it must be set before that handler
    ''' runs.
    ''' </summary>
    Dim _pros As List(Of ItemProperty)
    Dim _tlsbfind As ToolStripButton
    Dim _tls As ToolStrip


    Public Property Pros() As List(Of ItemProperty) Implements IReport.Pros
        Get
            Return _pros
        End Get
        Set(ByVal value As List(Of ItemProperty))
            _pros = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the grid, formats its columns by position, swaps category ids for names, then wires
    ''' the grid and toolbar handlers.
    ''' </summary>
    Public Sub ShowData(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        Dim i As Long
        Dim j As Integer
        cmd.Connection = conn
        ' The left join keeps items with no trades, whose aggregate columns come back null. Later
        ' code indexes columns by position: 0 itemid, 1 url, 2 title, 13 scid. For example, an
        ' item with two trades of amounts 1 and 3 at price 10 gets a count of 2, an amount of 4
        ' and a total of 40.
        cmd.CommandText = "select b.itemid, b.url,b.title as 宝贝名称,b.tradecount3 as 30天成交数量,a.成交次数,a.成交数量,a.成交额,CollectionCount as 收藏人气,ViewCount as 浏览次数, b.price as 价格,kcamount as 库存数量,Huohao as 货号,Brand as 品牌,scid as 宝贝分类 from tblTaoBaoItem as b  left join(select itemid,count(*) as 成交次数,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额  from  tblTaoBaoTrade group by itemid) as a on a.itemid=b.itemid order by b.tradecount3 desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)

        ' itemid and url are hidden but still read by column name in the handlers.
        dgv.Columns(0).Visible = False
        dgv.Columns(1).Visible = False

        dgv.Columns(2).Width = 150
        dgv.Columns(3).Width = 86
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(4).Width = 60
        dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(5).Width = 60
        dgv.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(6).Width = 50
        dgv.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(7).Width = 60
        dgv.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(8).Width = 60
        dgv.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(9).Width = 45
        dgv.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(10).Width = 60
        dgv.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgv.Columns(11).Width = 60

        dgv.Columns(12).Width = 60
        dgv.Columns(13).Width = 60

        ' Adds an extra category with an empty scid, so rows whose scid is empty or null show its
        ' name.
        Dim _bs As List(Of ItemCategory)
        _bs = ItemCategoryManage.GetItemCateorys(conn)
        Dim b As New ItemCategory
        b.scid = ""
        b.sname = "所有宝贝"
        _bs.Add(b)
        Dim sn As String
        For i = 0 To dgv.RowCount - 1
            ' A null cell is DBNull, whose ToString gives an empty string, so it matches the extra
            ' category. The cell is lowercased but the category scid is not, so a match needs the
            ' stored scid to be lowercase already. Rows with no match keep the raw id.
            sn = dgv.Rows(i).Cells(13).Value.ToString.ToLower
            For j = 0 To _bs.Count - 1
                If sn = _bs(j).scid Then
                    dgv.Rows(i).Cells(13).Value = _bs(j).sname
                    Exit For
                End If
            Next
        Next
        ' Added again on each ShowData call; only ClearData removes them, so a second ShowData
        ' without ClearData would fire each handler twice.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
        _tls = tls

        ' Items.Add with text creates a button; the &V letter becomes its keyboard mnemonic.
        _tlsbviewdata = tls.Items.Add("详细成交记录(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click

        _tlsbMonthData = tls.Items.Add("每月销售情况(&M)")
        AddHandler _tlsbMonthData.Click, AddressOf ViewMonthData

        _tlsbdayData = tls.Items.Add("每日销售情况(&D)")
        AddHandler _tlsbdayData.Click, AddressOf ViewDayData

        _tlsbie = tls.Items.Add("打开网页(&P)")
        AddHandler _tlsbie.Click, AddressOf ie_Click

        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click

        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click

        _tlsbfind = tls.Items.Add("查找宝贝(&F)")
        AddHandler _tlsbfind.Click, AddressOf finddata_Click

    End Sub

    ''' <summary>
    ''' Uses the fields that ShowData set, so calling this before ShowData finds them empty.
    ''' </summary>
    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _tlsbfind.Click, AddressOf finddata_Click
        _tls.Items.Remove(_tlsbfind)

        RemoveHandler _tlsbie.Click, AddressOf ie_Click
        _tls.Items.Remove(_tlsbie)

        RemoveHandler _tlsbdayData.Click, AddressOf ViewDayData
        _tls.Items.Remove(_tlsbdayData)

        RemoveHandler _tlsbMonthData.Click, AddressOf ViewMonthData
        _tls.Items.Remove(_tlsbMonthData)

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
        ' A double-click does the same as the trade-detail action, with no sender or event args.
        viewdata_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds a new context menu on each right click and does nothing when no row is current. The
    ''' menu items call the same handlers as the toolbar buttons.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _menu As System.Windows.Forms.ContextMenu, _menuitem As MenuItem
            Dim _vd As New MenuItem("详细成交记录(&V)...")
            Dim _vs As New MenuItem("-")
            Dim _op As New MenuItem("打开网页(&P)...")
            Dim _vd2 As New MenuItem("-")
            ' This constructor wires the click handler directly; the Ctrl+C shortcut is shown next
            ' to the menu text.
            Dim _cp As New MenuItem("复制(&C)...", AddressOf copydata_Click)
            _cp.Shortcut = Shortcut.CtrlC
            Dim _vs2 As New MenuItem("-")
            AddHandler _vd.Click, AddressOf viewdata_Click
            AddHandler _op.Click, AddressOf ie_Click
            Dim _fd As New MenuItem("查找宝贝(&F)...")
            AddHandler _fd.Click, AddressOf finddata_Click
            _menu = New System.Windows.Forms.ContextMenu
            _menu.MenuItems.Add(_vd)
            Dim _vmd As New MenuItem("每日销售情况(&D)...")
            AddHandler _vmd.Click, AddressOf ViewDayData


            Dim _vymd As New MenuItem("每月销售情况(&M)...")
            AddHandler _vymd.Click, AddressOf ViewMonthData

            _menu.MenuItems.Add(_vmd)
            _menu.MenuItems.Add(_vymd)

            _menu.MenuItems.Add(_vs)
            _menu.MenuItems.Add(_op)
            _menu.MenuItems.Add(_vd2)
            Dim _IA As New MenuItem("导出EXCEL(&I)...")
            _menu.MenuItems.Add(_IA)
            AddHandler _IA.Click, AddressOf importdata_Click
            _menu.MenuItems.Add(_cp)
            _menu.MenuItems.Add(_vs2)
            _menu.MenuItems.Add(_fd)
            ' e.Location is relative to the grid, so the menu opens at the cursor.
            _menu.Show(_dgv, e.Location)
        End If
    End Sub

    Private Sub ViewDayData(ByVal sender As Object, ByVal e As System.EventArgs)

        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' The item id comes from the hidden column by name and is converted to Integer for the
        ' query text.
        Dim _itemid As Integer = _dgv.CurrentRow.Cells("itemid").Value

        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        ' Groups trades by their formatted day. The zero-padded year-month-day text sorts the same
        ' as the dates, so the descending order puts the latest day first.
        cmd.CommandText = "SELECT  format(tradedate,'yyyy-mm-dd') as 日期,count(*) as 成交次数,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额   from tblTaoBaoTrade where itemid=" & _itemid & " group by    format(tradedate,'yyyy-mm-dd') order by   format(tradedate,'yyyy-mm-dd') desc "
        da.SelectCommand = cmd
        da.Fill(ds)
        Dim frm As New frmReportSub
        frm.Text = _dgv.CurrentRow.Cells("宝贝名称").Value & "的每日销售情况"
        ' Set before ShowDialog so the right-click handlers act on this grid. ShowDialog blocks
        ' until the dialog closes, after which the handler is removed and the field cleared.
        _dgvsub = frm.dgv
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        frm.dgv.DataSource = ds.Tables(0)
        ' Columns 1 to 3 are the numeric totals; column 0 is the date text and keeps the default
        ' alignment.
        frm.dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        frm.ShowDialog()
        frm.Dispose()


        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing

    End Sub

    Private Sub ViewMonthData(ByVal sender As Object, ByVal e As System.EventArgs)

        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim _itemid As Integer = _dgv.CurrentRow.Cells("itemid").Value

        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        ' One row per year and month, latest first; columns 0 and 1 hold the year and month
        ' numbers.
        cmd.CommandText = "SELECT year(tradedate) as 年份,Month(tradedate) as 月份,count(*) as 成交次数,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额   from tblTaoBaoTrade where itemid=" & _itemid & " group by  year(tradedate)  , Month(tradedate) order by year(tradedate) desc,Month(tradedate) desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        Dim frm As New frmReportSub
        frm.Text = _dgv.CurrentRow.Cells("宝贝名称").Value & "的每月销售情况"
        _dgvsub = frm.dgv
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        frm.dgv.DataSource = ds.Tables(0)

        frm.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.ShowDialog()
        frm.Dispose()


        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing

    End Sub


    Private Sub importdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Exports the whole main grid under a fixed label.
        ImportExcel.ImportData("所有宝贝数据", _dgv)
    End Sub
    ''' <summary>
    ''' Looks for the search text as a case-sensitive substring of the title column (index 2). It
    ''' selects the first matching row in the chosen direction and does not wrap, so a miss leaves
    ''' the selection unchanged.
    ''' </summary>
    Private Sub finddata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            Exit Sub
        End If
        Dim frm As New frmFind
        frm.txtKey.Text = _find
        frm.ShowDialog()
        If frm._Return Then
            _find = frm.txtKey.Text.Trim
            If _find.Length > 0 Then
                Dim _startindex As Integer
                ' When searching from the current row with row 5 current, a forward search starts
                ' at row 6 and a backward search at row 4. A start index of 0 (search from the
                ' top, or no current row) makes a backward search begin at the last row.
                If frm.RBLocation1.Checked AndAlso _dgv.CurrentRow IsNot Nothing Then
                    _startindex = _dgv.CurrentRow.Index + 1
                Else
                    _startindex = 0
                End If
                Dim i As Long
                If frm.RBDirection1.Checked Then
                    For i = _startindex To _dgv.RowCount - 1
                        If _dgv.Rows(i).Cells(2).Value.ToString.IndexOf(_find) >= 0 Then
                            _dgv.ClearSelection()
                            _dgv.Rows(i).Selected = True
                            ' Setting CurrentCell also scrolls the found row into view.
                            _dgv.CurrentCell = _dgv.Rows(i).Cells(2)
                            Exit For
                        End If
                    Next
                Else
                    ' Backward from just before the current row, or from the last row.
                    For i = If(_startindex > 0, _dgv.CurrentRow.Index - 1, _dgv.RowCount - 1) To 0 Step -1
                        If _dgv.Rows(i).Cells(2).Value.ToString.IndexOf(_find) >= 0 Then
                            _dgv.ClearSelection()
                            _dgv.Rows(i).Selected = True
                            _dgv.CurrentCell = _dgv.Rows(i).Cells(2)
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Sub
    Private Sub copydata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            Exit Sub
        End If
        ' Skips the clipboard call when nothing is selected.
        If _dgv.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub

    Private Sub ie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' Opens the item's url through the shell, which uses whatever program is registered for
        ' it.
        Dim urlstr As String = _dgv.CurrentRow.Cells("url").Value
        System.Diagnostics.Process.Start(urlstr)

    End Sub

    ''' <summary>
    ''' The sub-grid menu offers only export and copy, and both act on _dgvsub.
    ''' </summary>
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _cp As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydatasub_Click)
            _cp.Shortcut = Shortcut.CtrlC
            Dim _menu As System.Windows.Forms.ContextMenu
            _menu = New System.Windows.Forms.ContextMenu
            Dim _IA As New MenuItem("导出EXCEL(&I)...")
            _menu.MenuItems.Add(_IA)
            AddHandler _IA.Click, AddressOf importdatasub_Click

            _menu.MenuItems.Add(_cp)
            _menu.Show(_dgvsub, e.Location)
        End If
    End Sub
    Private Sub importdatasub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Uses the same label for the detail, daily and monthly dialogs.
        ImportExcel.ImportData("成交记录", _dgvsub)
    End Sub
    Private Sub copydatasub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            Exit Sub
        End If
        If _dgvsub.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent)
    End Sub
    ''' <summary>
    ''' Lists each trade of the current item, newest first, with five fixed columns plus one column
    ''' per entry in _pros.
    ''' </summary>
    Private Sub viewdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim _itemid As Integer = _dgv.CurrentRow.Cells("itemid").Value

        Dim _pre As String = ""
        Dim i As Integer
        ' Each property adds ",fieldname as name". For example, two entries (f1,n1) and (f2,n2)
        ' give ",f1 as n1,f2 as n2" after the tradedate column. An empty list adds nothing.
        For i = 0 To _pros.Count - 1
            _pre = _pre & "," & _pros(i).fieldname & " as " & _pros(i).name
        Next

        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 买家信誉级别, price as 价格,amount as 数量,tradedate as 成交时间" & _pre & "  from  tblTaoBaoTrade  where  itemid=" & _itemid & " order by tradedate desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        Dim frm As New frmReportSub
        frm.Text = _dgv.CurrentRow.Cells("宝贝名称").Value & "的详细成交记录"
        _dgvsub = frm.dgv
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        frm.dgv.DataSource = ds.Tables(0)
        ' Columns 2 and 3 are price and amount, so they are right-aligned like the other numbers.
        frm.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.ShowDialog()
        frm.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing
    End Sub
End Class
