' Groups trade rows by calendar year and month into the caller's grid, and lets the user drill
' down from a month to its trades, then from one trade to all trades of its item or of its buyer.
' ShowData fills the grid, attaches click handlers and adds three toolbar buttons. ClearData
' removes exactly those handlers and buttons, so it relies on the fields ShowData set. The month
' drill-down opens a modal form whose grid is held in _dgvsub only while that dialog is open. The
' item, buyer, copy, export and web handlers all read that grid's current row. The extra columns
' in every drill-down query come from Pros, so it must be set before any drill-down runs.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports TaoBaoCommon

'以月度来统计
Public Class ReportMonth
    Implements IReport

    ''' <summary>
    ''' ShowData captures the grid, connection, toolbar and buttons so that the event handlers and
    ''' ClearData can reach them later.
    ''' </summary>
    Private _dgv As DataGridView
    ''' <summary>
    ''' Set only while the month drill-down dialog is shown and reset to Nothing after it closes, so
    ''' sub-grid commands exit early outside that window.
    ''' </summary>
    Private _dgvsub As DataGridView
    Private _Conn As OleDbConnection
    Private _tlsbviewdata As ToolStripButton
    Private _tlsbcopy As ToolStripButton
    Private _tlsbimportexcel As ToolStripButton
    Private _tls As ToolStrip


    ''' <summary>
    ''' Each ItemProperty supplies its fieldname as a source column and its name as the column
    ''' caption in the detail queries.
    ''' </summary>
    Private _pros As List(Of ItemProperty)
    Public Property Pros() As List(Of ItemProperty) Implements IReport.Pros
        Get
            Return _pros
        End Get
        Set(ByVal value As List(Of ItemProperty))
            _pros = value
        End Set
    End Property

    ''' <summary>
    ''' Detaches each handler and removes each button that ShowData added, so the same toolbar and
    ''' grid can host another report without stale buttons or doubled click handlers.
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

    ''' <summary>
    ''' One grouped query gives one row per year and month, in chronological order, with trade
    ''' count, total quantity and turnover rounded to 2 places. For example, trades of 2 units at
    ''' 10.5 and 3 units at 4 in one month give count 2, quantity 5 and turnover 33.
    ''' </summary>
    Public Sub ShowData(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim oda As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        cmd.CommandText = "SELECT year(tradedate) as 年份,Month(tradedate) as 月份,count(*) as 成交次数,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额   from tblTaoBaoTrade group by  year(tradedate)  , Month(tradedate) order by year(tradedate),Month(tradedate) "
        oda.SelectCommand = cmd
        oda.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        ' Columns 2 to 4 are the three aggregates, indexed by their position in the SELECT.
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Handlers are added on every call, so each ShowData must be balanced by one ClearData or
        ' clicks would fire twice.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
        _tls = tls

        ' Items.Add(String) creates the button and returns it; it is kept so ClearData can remove
        ' that exact item.
        _tlsbviewdata = tls.Items.Add("详细成交记录(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click


        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click

    End Sub

    ''' <summary>
    ''' A fresh context menu is built on each right click, offering the toolbar's detail, export and
    ''' copy actions, and shown at the click point relative to the grid.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim vview As New MenuItem("详细成交记录(&V)...")
            AddHandler vview.Click, AddressOf viewdata_Click
            Dim dvView As New MenuItem("-")

            Dim Cview As New MenuItem("复制(&C)...", AddressOf copydata_Click)
            Cview.Shortcut = Shortcut.CtrlC


            Dim c As New ContextMenu
            c.MenuItems.Add(vview)
            c.MenuItems.Add(dvView)
            Dim eview As New MenuItem("导出EXCEL(&I)...")
            c.MenuItems.Add(eview)
            AddHandler eview.Click, AddressOf importdata_Click

            c.MenuItems.Add(Cview)
            c.Show(_dgv, e.Location)
        End If
    End Sub

    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Passes a title string and the main summary grid, not the drill-down grid.
        TaoBaoDB.ImportExcel.ImportData("每月销售数据", _dgv)

    End Sub

    ''' <summary>
    ''' When no cell is selected this returns early and leaves the clipboard as it was, because
    ''' GetClipboardContent has nothing to return.
    ''' </summary>
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Exit Sub
        If _dgv.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgv.GetClipboardContent())
    End Sub

    ''' <summary>
    ''' A double-click runs the same detail view as the button; viewdata_Click ignores its
    ''' arguments.
    ''' </summary>
    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        viewdata_Click(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Reads the year and month from the current summary row by column caption, so these names must
    ''' match the aliases in the ShowData query.
    ''' </summary>
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then Exit Sub

        '得到所选择记录相应的日期
        Dim year As Long = CLng(_dgv.CurrentRow.Cells("年份").Value)
        Dim month As Long = CLng(_dgv.CurrentRow.Cells("月份").Value)

        '建立命令对象
        Dim cmd As New OleDbCommand
        Dim oda As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        Dim i As Integer
        Dim strproFields As String = ""

        ' For each property this appends ",a.<fieldname> as <name>"; with an empty list nothing is
        ' appended and only the fixed columns remain.
        For i = 0 To _pros.Count - 1

            strproFields &= ",a." & _pros(i).fieldname & " as " & _pros(i).name

        Next


        ' The inner query narrows trades to the chosen month before joining each trade to its item
        ' by itemid, so trades with no matching item row are dropped. The width and visibility
        ' settings below address columns 0 to 7 by position in this SELECT.
        cmd.CommandText = "select b.title as 宝贝名称,a.buyernick as 买家,a.buyernickLevel as 信誉级别 ,a.price as 价格,a.amount as 数量,a.tradedate as 时间,b.url,b.itemid,Huohao as 货号,Brand as 品牌" & strproFields & " from (SELECT * FROM tblTaoBaoTrade where year(tradedate)=" & year & " and Month(tradedate)=" & month & ") as a ,tblTaoBaoItem as b where a.itemid=b.itemid order by a.tradedate"
        oda.SelectCommand = cmd
        oda.Fill(ds)

        Dim frm As New frmReportSub
        frm.Text = year & "-" & month & "的成交记录"
        ' _dgvsub is set before ShowDialog so that the sub-grid handlers, which read only this
        ' field, find the dialog's grid.
        _dgvsub = frm.dgv

        _dgvsub.DataSource = ds.Tables(0)
        _dgvsub.Columns(0).Width = 300
        _dgvsub.Columns(1).Width = 98
        _dgvsub.Columns(2).Width = 80
        _dgvsub.Columns(3).Width = 60
        _dgvsub.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(4).Width = 60
        _dgvsub.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(5).Width = 100

        '将网址和itemid隐藏掉
        _dgvsub.Columns(6).Visible = False
        _dgvsub.Columns(7).Visible = False
        frm.Width = 800

        ' ShowDialog blocks until the dialog closes, so the handlers stay attached only for the
        ' dialog's lifetime before being detached and _dgvsub cleared below.
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        AddHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        frm.ShowDialog()
        frm.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        RemoveHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        _dgvsub = Nothing
    End Sub


    ''' <summary>
    ''' Offers item history, buyer history, web page, export and copy. Each action works on
    ''' _dgvsub.CurrentRow rather than on the cell under the mouse.
    ''' </summary>
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim ieview As New MenuItem("打开网页查看(&P)...", AddressOf ie_Click)
            Dim vview As New MenuItem("查看宝贝所有成交记录(&V)...", AddressOf viewTrade_Click)
            Dim bview As New MenuItem("查看买家所有成交记录(&B)...", AddressOf viewBuyer_Click)
            Dim dvView As New MenuItem("-")
            Dim dvView1 As New MenuItem("-")


            Dim Cview As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydatasub_Click)
            Cview.Shortcut = Shortcut.CtrlC
            Dim c As New ContextMenu
            c.MenuItems.Add(vview)
            c.MenuItems.Add(bview)
            c.MenuItems.Add(dvView)
            c.MenuItems.Add(ieview)
            c.MenuItems.Add(dvView1)

            Dim eview As New MenuItem("导出EXCEL(&I)...")
            c.MenuItems.Add(eview)
            AddHandler eview.Click, AddressOf importdatasub_Click

            c.MenuItems.Add(Cview)
            c.Show(_dgvsub, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' The choice depends on the current column: on the 买家 column it lists that buyer's trades, and
    ''' on any other column it lists the item's trades.
    ''' </summary>
    Private Sub dgvsub_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub

        If _dgvsub.Columns.Item(_dgvsub.CurrentCell.ColumnIndex).Name = "买家" Then
            viewBuyer_Click(Nothing, Nothing)

        Else
            viewTrade_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub importdatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TaoBaoDB.ImportExcel.ImportData("成交记录", _dgvsub)

    End Sub

    ''' <summary>
    ''' Same as copydata_Click, but for the drill-down grid.
    ''' </summary>
    Private Sub copydatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent())
    End Sub


    ''' <summary>
    ''' Lists every trade of the current row's buyer, oldest first, joined to item titles.
    ''' </summary>
    Private Sub viewBuyer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub

        Dim frm As New frmReportSub
        ' Reads the 买家 column, whose caption comes from the alias in viewdata_Click's query.
        Dim buyernick As String = _dgvsub.CurrentRow.Cells("买家").Value
        frm.Text = buyernick & "的所有成交记录"

        Dim cmd As New OleDbCommand
        Dim oda As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn

        Dim i As Integer
        Dim strproFields As String = ""

        For i = 0 To _pros.Count - 1

            strproFields &= ",a." & _pros(i).fieldname & " as " & _pros(i).name

        Next


        ' OleDb binds "?" markers by position, so the "@buyernick" name is only a label, and a
        ' Nothing nick is sent as an empty string. Only price is qualified with a.; the database
        ' resolves the other unqualified columns across the two joined tables.
        cmd.CommandText = "select  title  as 宝贝名称, buyernick as 买家,buyernickLevel as 信誉级别, a.price as 价格,amount as 数量,tradedate as 成交时间" & strproFields & " from (select * from tblTaoBaoTrade  where  buyernick=?) as a,tblTaoBaoItem as b where a.itemid=b.itemid  order by tradedate"
        cmd.Parameters.AddWithValue("@buyernick", If(buyernick, ""))
        oda.SelectCommand = cmd
        oda.Fill(ds)
        frm.dgv.DataSource = ds.Tables(0)

        frm.dgv.Columns(0).Width = 300
        frm.dgv.Columns(1).Width = 98
        frm.dgv.Columns(2).Width = 80
        frm.dgv.Columns(3).Width = 60
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(4).Width = 60
        frm.dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(5).Width = 100
        frm.Width = 760
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Lists every trade of the current row's item, newest first, from the trade table alone. That
    ''' is why the property fields here carry no a. prefix.
    ''' </summary>
    Private Sub viewTrade_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub

        Dim frm As New frmReportSub
        ' Comes from the hidden itemid column, which viewdata_Click keeps in the grid for this
        ' purpose.
        Dim itemid As Integer = _dgvsub.CurrentRow.Cells("itemid").Value
        frm.Text = _dgvsub.CurrentRow.Cells("宝贝名称").Value & "的所有成交记录"

        Dim cmd As New OleDbCommand
        Dim oda As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn

        Dim i As Integer
        Dim strproFields As String = ""

        For i = 0 To _pros.Count - 1

            strproFields &= "," & _pros(i).fieldname & " as " & _pros(i).name

        Next


        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 信誉级别, price as 价格,amount as 数量,tradedate as 成交时间" & strproFields & "  from  tblTaoBaoTrade  where  itemid=" & itemid & " order by tradedate desc"

        oda.SelectCommand = cmd
        oda.Fill(ds)
        frm.dgv.DataSource = ds.Tables(0)
        ' Here price and quantity sit at positions 2 and 3, because this query has no title
        ' column.
        frm.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Process.Start with a single string goes through the shell, so the url in the hidden column
    ''' opens in the default handler for its scheme.
    ''' </summary>
    Private Sub ie_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then Exit Sub
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub

        Dim url As String = _dgvsub.CurrentRow.Cells("url").Value
        System.Diagnostics.Process.Start(url)
    End Sub

End Class
