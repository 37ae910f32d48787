' Shows one row per trading day with its trade count, quantity and turnover. From a day, the user
' can open that day's individual trades, and from there a buyer's or an item's full trade history.
' ShowData fills the caller's grid, adds three toolbar buttons and hooks grid events, and
' ClearData removes exactly those, so the two are called in pairs on the same instance. Each
' drill-down opens in a modal frmReportSub, and while the day's trade list is open its grid is
' held in _dgvsub so the nested handlers can read the selected row. The Pros list supplies extra
' trade columns that are appended to the detail queries.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Linq
Imports TaoBaoCommon
Imports TaoBaoDB
Public Class ReportBaseInfo
    Implements IReport
    Dim _dgv As DataGridView
    ''' <summary>
    ''' Grid of the open day-detail dialog, set only while viewdata_Click has that dialog open and
    ''' Nothing otherwise, which is why the sub-grid handlers test it first.
    ''' </summary>
    Dim _dgvsub As DataGridView
    ''' <summary>
    ''' Connection kept from ShowData and reused by every drill-down query.
    ''' </summary>
    Dim _Conn As OleDb.OleDbConnection
    Dim _tlsbviewdata As ToolStripButton
    Dim _tlsbcopy As ToolStripButton
    Dim _tlsbimportexcel As ToolStripButton
    Dim _tls As ToolStrip
    ''' <summary>
    ''' Extra item properties, each adding a column "fieldname as name" to the detail queries, so it
    ''' must be set before any detail view is opened.
    ''' </summary>
    Dim _pros As List(Of ItemProperty)

    Property Pros() As List(Of ItemProperty) Implements IReport.Pros
        Get
            Return Me._pros
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of TaoBaoCommon.ItemProperty))
            Me._pros = value
        End Set
    End Property

    Public Sub ShowData(ByVal Conn As System.Data.OleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData

        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = Conn
        ' Each day key is the text produced by the Access format expression, so all trades on one
        ' calendar day share it; with the year first and fixed-width parts, the descending text
        ' sort puts the newest day first within one century. 成交额 sums amount*price per trade, so
        ' trades of 2 at 10.5 and 1 at 3 give 24.
        cmd.CommandText = "SELECT  format(tradedate,'yy年mm月dd日') as 日期,count(*) as 成交次数,sum(amount) as 成交数量,round(sum(amount*price),2) as 成交额    from tblTaoBaoTrade group by    format(tradedate,'yy年mm月dd日') order by   format(tradedate,'yy年mm月dd日') desc "
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)

        ' Columns 1 to 3 are the numeric totals, so they are right-aligned.
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Handlers are added on every ShowData call and removed only in ClearData.
        AddHandler dgv.MouseClick, AddressOf Me.dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick

        _tls = tls
        ' Items.Add(String) creates a ToolStripButton, and the reference is kept so ClearData can
        ' remove this exact button.
        _tlsbviewdata = tls.Items.Add("详细成交记录(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click
        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click
        _dgv = dgv
        _Conn = Conn

    End Sub

    ''' <summary>
    ''' Double-click is a shortcut for the day drill-down.
    ''' </summary>
    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.viewdata_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A new context menu is built on each right-click and shown at the click point relative to the
    ''' main grid, and its entries reuse the toolbar handlers.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _cm As ContextMenu
            Dim _mteurl As MenuItem
            Dim _mtecopy As MenuItem
            Dim _mtesplit As MenuItem
            Dim _mtimportexcel As MenuItem


            _mteurl = New MenuItem("详细成交记录(&V)...")
            AddHandler _mteurl.Click, AddressOf viewdata_Click

            _mtesplit = New MenuItem("-")
            _mtecopy = New MenuItem("复制(&C)...", AddressOf copydata_Click)
            _mtecopy.Shortcut = Shortcut.CtrlC

            _cm = New ContextMenu
            _cm.MenuItems.Add(_mteurl)
            _cm.MenuItems.Add(_mtesplit)
            _mtimportexcel = New MenuItem("导出EXCEL(&I)...")
            _cm.MenuItems.Add(_mtimportexcel)
            AddHandler _mtimportexcel.Click, AddressOf importdata_Click
            _cm.MenuItems.Add(_mtecopy)

            _cm.Show(_dgv, e.Location)
        End If
    End Sub


    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("每日销售数据", _dgv)
    End Sub
    ''' <summary>
    ''' Copies the selected cells in the grid's clipboard format, or tells the user when nothing is
    ''' selected.
    ''' </summary>
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            Exit Sub
        End If
        If _dgv.SelectedCells.Count = 0 Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub

    ''' <summary>
    ''' Opens the trades of the current row's day. The 日期 text is passed back as the parameter and
    ''' matched against the same format expression used in ShowData, so both format strings must
    ''' stay identical or nothing matches.
    ''' </summary>
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim currentdate As String = _dgv.CurrentRow.Cells("日期").Value
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn
        Dim i As Integer
        Dim tmpstr As String = ""
        For i = 0 To _pros.Count - 1
            ' Each property appends ",a.fieldname as name" after the fixed select list, and an
            ' empty Pros adds nothing.
            tmpstr = tmpstr & ",a." & _pros(i).fieldname & " as " & _pros(i).name
        Next
        ' That day's trades are joined to items on itemid for title, url, item id, Huohao and
        ' Brand, and are sorted by trade time.
        cmd.CommandText = "select b.title as 宝贝名称,a.buyernick as 买家,a.buyernickLevel as 信誉级别 ,a.price as 价格,a.amount as 数量,a.tradedate as 时间,b.url,b.itemid,Huohao as 货号,Brand as 品牌" & tmpstr & " from (SELECT * FROM tblTaoBaoTrade where  format(tradedate,'yy年mm月dd日')=? ) as a ,tblTaoBaoItem as b where a.itemid=b.itemid order by a.tradedate"
        ' OleDb parameters are positional, so the single ? receives this value, and a null cell is
        ' passed as an empty string.
        cmd.Parameters.AddWithValue("?", If(currentdate, ""))
        da.SelectCommand = cmd
        da.Fill(ds)

        Dim frm As New frmReportSub

        frm.Text = currentdate + "的成交记录"
        _dgvsub = frm.dgv
        _dgvsub.DataSource = ds.Tables(0)
        ' Widths follow the fixed select order: 0 title, 1 buyer, 2 level, 3 price, 4 quantity, 5
        ' time.
        _dgvsub.Columns(0).Width = 300
        _dgvsub.Columns(1).Width = 98
        _dgvsub.Columns(2).Width = 80
        _dgvsub.Columns(3).Width = 60
        _dgvsub.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(4).Width = 60
        _dgvsub.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(5).Width = 100

        ' The url and itemid columns stay in the table but are hidden, because ie_Click and
        ' viewTrade_Click read them by column name.
        _dgvsub.Columns(6).Visible = False
        _dgvsub.Columns(7).Visible = False
        frm.Width = 800
        AddHandler _dgvsub.MouseClick, AddressOf Me.dgvsub_MouseClick
        AddHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        ' ShowData blocks until the window closes, so _dgvsub and its handlers stay valid while
        ' the user works in it; afterwards they are detached and cleared.
        frm.ShowDialog()
        frm.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf Me.dgvsub_MouseClick
        RemoveHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        _dgvsub = Nothing
    End Sub

    Private Sub dgvsub_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub.CurrentRow Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' A double-click on the buyer column opens that buyer's history, and a double-click on any
        ' other column opens the item's history.
        If _dgvsub.Columns(_dgvsub.CurrentCell.ColumnIndex).Name = "买家" Then
            Me.viewBuyer_Click(Nothing, Nothing)
        Else
            Me.viewTrade_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same kind of per-click menu as the main grid, with item history, buyer history,
    ''' opening the item page, export and copy.
    ''' </summary>
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _cm As ContextMenu
            Dim _mteviewdata As MenuItem
            Dim _mteviewbuyer As MenuItem
            Dim _mteviewtrade As MenuItem

            Dim _mtecopy As MenuItem
            Dim _msplit As MenuItem
            Dim _mtimportexcel As MenuItem

            _mteviewtrade = New MenuItem("宝贝所有成交记录(&V)...", AddressOf viewTrade_Click)
            _mteviewbuyer = New MenuItem("买家所有成交记录(&B)...", AddressOf viewBuyer_Click)
            _msplit = New MenuItem("-")
            _mtecopy = New MenuItem("复制(&C)...", AddressOf copydatasub_Click)
            _mtecopy.Shortcut = Shortcut.CtrlC
            _mteviewdata = New MenuItem("打开网页查看(&P)...", AddressOf ie_Click)
            _cm = New ContextMenu
            _cm.MenuItems.Add(_mteviewtrade)
            _cm.MenuItems.Add(_mteviewbuyer)
            _cm.MenuItems.Add(_msplit)
            _cm.MenuItems.Add(_mteviewdata)
            _msplit = New MenuItem("-")
            _cm.MenuItems.Add(_msplit)
            _mtimportexcel = New MenuItem("导出EXCEL(&I)...")
            _cm.MenuItems.Add(_mtimportexcel)
            AddHandler _mtimportexcel.Click, AddressOf importdatasub_Click
            _cm.MenuItems.Add(_mtecopy)

            _cm.Show(_dgvsub, e.Location)
        End If
    End Sub

    Private Sub importdatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("成交记录", _dgvsub)
    End Sub

    Private Sub copydatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            Exit Sub
        End If
        If _dgvsub.SelectedCells.Count = 0 Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent)
    End Sub

    ''' <summary>
    ''' Lists every trade by the selected buyer on all days, with item titles taken from the join,
    ''' oldest first, using the buyer name as the only parameter.
    ''' </summary>
    Private Sub viewBuyer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            Exit Sub
        End If
        If _dgvsub.CurrentRow Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Dim frm As New frmReportSub
        Dim buyername As String = _dgvsub.CurrentRow.Cells("买家").Value
        frm.Text = buyername + "的所有成交记录"
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet


        cmd.Connection = _Conn
        Dim tmpstr As String = ""
        Dim i As Integer

        For i = 0 To _pros.Count - 1
            tmpstr = tmpstr & ",a." & _pros(i).fieldname & " as " & _pros(i).name
        Next

        cmd.CommandText = "select  title  as 宝贝名称, buyernick as 买家,buyernickLevel as 信誉级别, a.price as 价格,amount as 数量,tradedate as 成交时间" & tmpstr & " from (select * from tblTaoBaoTrade  where  buyernick=?) as a,tblTaoBaoItem as b where a.itemid=b.itemid  order by tradedate"
        cmd.Parameters.AddWithValue("?", If(buyername, ""))
        da.SelectCommand = cmd
        da.Fill(ds)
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
    ''' Lists all trades of the selected item, newest first, keyed by the hidden itemid column. This
    ''' query reads a single table, so the property fields carry no alias prefix.
    ''' </summary>
    Private Sub viewTrade_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            Exit Sub
        End If
        If _dgvsub.CurrentRow Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Dim frm As New frmReportSub
        Dim itemid As Integer = _dgvsub.CurrentRow.Cells("itemid").Value
        frm.Text = _dgvsub.CurrentRow.Cells("宝贝名称").Value & "的所有成交记录"
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet
        Dim i As Integer

        cmd.Connection = _Conn
        Dim tmpstr As String = ""
        For i = 0 To _pros.Count - 1
            tmpstr = tmpstr & "," & _pros(i).fieldname & " as " & _pros(i).name
        Next
        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 信誉级别, price as 价格,amount as 数量,tradedate as 成交时间" & tmpstr & "  from  tblTaoBaoTrade  where  itemid=" & itemid & " order by tradedate desc"
        da.SelectCommand = cmd
        da.Fill(ds)
        frm.dgv.DataSource = ds.Tables(0)
        frm.dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm.ShowDialog()
        frm.Dispose()

    End Sub


    ''' <summary>
    ''' Passes the item's url to Process.Start, which opens it with the shell's default handler for
    ''' that address.
    ''' </summary>
    Private Sub ie_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If _dgvsub.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim url As String = _dgvsub.CurrentRow.Cells("url").Value

        System.Diagnostics.Process.Start(url)
    End Sub

    ''' <summary>
    ''' Reverses ShowData by detaching each handler it added and removing its three buttons. It
    ''' relies on fields that ShowData sets, so ShowData must have run first.
    ''' </summary>
    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _tlsbviewdata.Click, AddressOf viewdata_Click
        _tls.Items.Remove(_tlsbviewdata)
        RemoveHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tls.Items.Remove(_tlsbcopy)
        RemoveHandler _tlsbimportexcel.Click, AddressOf importdata_Click
        _tls.Items.Remove(_tlsbimportexcel)
        RemoveHandler _dgv.MouseClick, AddressOf Me.dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick
    End Sub

End Class
