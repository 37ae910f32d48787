' Lists every buyer from the trade table with their totals and lets the user open each buyer's
' trade history, copy cells or export the grid. ShowData fills the caller's grid, then keeps the
' grid, connection and toolbar in fields and attaches three toolbar buttons and two grid handlers.
' The toolbar buttons, the double-click and the right-click menu all lead to the same click
' handlers, which read those fields. ClearData undoes what ShowData attached, so each ShowData
' call needs exactly one ClearData call after it.
Imports System.Data.OleDb
''' <summary>
''' 所有买家
''' </summary>
''' <remarks></remarks>
Public Class Buyer
    Implements IReport

    ''' <summary>
    ''' These fields stay Nothing until ShowData runs. ClearData and the click handlers all depend
    ''' on them.
    ''' </summary>
    Dim _dgv As DataGridView
    Dim _Conn As OleDb.OleDbConnection
    Dim _tlsbviewdata As System.Windows.Forms.ToolStripButton

    Dim _tlsbcopy As System.Windows.Forms.ToolStripButton

    Dim _tlsbimportexcel As System.Windows.Forms.ToolStripButton
    Dim _tls As ToolStrip
    ''' <summary>
    ''' Supplies the extra item columns for the detail query. It must be set before a detail view
    ''' opens, because its Count is read without a check.
    ''' </summary>
    Dim _pros As List(Of TaoBaoCommon.ItemProperty)
    Public Property Pros() As List(Of TaoBaoCommon.ItemProperty) Implements IReport.Pros
        Get
            Return _pros
        End Get
        Set(ByVal value As List(Of TaoBaoCommon.ItemProperty))
            _pros = value
        End Set
    End Property
    ''' <summary>
    ''' Removes every button and handler that ShowData added. Calling it before ShowData reaches
    ''' fields that are still Nothing.
    ''' </summary>
    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _tlsbviewdata.Click, AddressOf Me.viewdata_Click
        _tls.Items.Remove(_tlsbviewdata)

        RemoveHandler _tlsbcopy.Click, AddressOf Me.copydata_Click
        _tls.Items.Remove(_tlsbcopy)

        RemoveHandler _tlsbimportexcel.Click, AddressOf Me.importdata_Click
        _tls.Items.Remove(_tlsbimportexcel)

        RemoveHandler _dgv.MouseClick, AddressOf Me.dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf Me.dgv_DoubleClick
    End Sub

#Region "类成员"
    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        viewdata_Click(Nothing, Nothing)
    End Sub
    Public Sub ShowData(ByVal conn As OleDb.OleDbConnection, ByVal dgv As DataGridView, ByVal tls As ToolStrip) Implements IReport.ShowData


        Dim SQLCommand As New OleDbCommand
        Dim SQLAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim SQLDataSet As New DataSet

        SQLCommand.Connection = conn
        ' The inner query groups trades per buyer per calendar day, because DateValue drops the
        ' time, so 购买次数 counts purchase days rather than trades. For example, three trades on one
        ' day and one on another give 2, while the amounts and totals still cover all four trades.
        SQLCommand.CommandText = "select 买家,sum(totalamount) as 成交数量,sum(totalprice) as 成交额,count(*) as 购买次数 from ( SELECT buyernick as 买家,sum(amount) as totalamount,sum(amount*price) as totalprice,DateValue(tradedate) as trade1  FROM tblTaoBaoTrade  group by buyernick,DateValue(tradedate)) group by 买家 order by  count(*) desc"
        SQLAdapter.SelectCommand = SQLCommand
        SQLAdapter.Fill(SQLDataSet)

        dgv.DataSource = SQLDataSet.Tables(0)
        ' Columns 1 to 3 are the numeric aggregates, indexed by their position in the select list.
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        AddHandler dgv.MouseClick, AddressOf Me.dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf Me.dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
        _tls = tls
        ' Items.Add with a text argument creates a ToolStripButton, so the result fits the button
        ' field.
        _tlsbviewdata = tls.Items.Add("详细成交记录(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf Me.viewdata_Click

        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf Me.copydata_Click

        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf Me.importdata_Click
    End Sub

    ''' <summary>
    ''' Each right-click builds a new menu at the pointer, and its items call the same handlers as
    ''' the toolbar.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim itemdsv2 As New System.Windows.Forms.MenuItem("详细成交记录(&V)...")
            Dim itemseparator As New System.Windows.Forms.MenuItem("-")
            Dim itemfk As System.Windows.Forms.MenuItem
            Dim itemcopy As New System.Windows.Forms.MenuItem("复制(&C)...", New System.EventHandler(AddressOf Me.copydata_Click))
            itemcopy.Shortcut = Windows.Forms.Shortcut.CtrlC
            AddHandler itemdsv2.Click, AddressOf Me.viewdata_Click

            Dim mnuContextMenu = New System.Windows.Forms.ContextMenu
            mnuContextMenu.MenuItems.Add(itemdsv2)
            mnuContextMenu.MenuItems.Add(itemseparator)
            itemfk = New System.Windows.Forms.MenuItem("导出EXCEL(&I)...")
            mnuContextMenu.MenuItems.Add(itemfk)
            AddHandler itemfk.Click, AddressOf Me.importdata_Click
            mnuContextMenu.MenuItems.Add(itemcopy)
            mnuContextMenu.Show(_dgv, e.Location)
        End If

    End Sub


    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hands the whole bound grid and the report title to the export routine.
        TaoBaoDB.ImportExcel.ImportData("所有买家", _dgv)
    End Sub

    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Return
        End If
        If _dgv.SelectedCells.Count = 0 Then
            Return
        End If
        ' Copies only the selected cells in the grid's clipboard format. Nothing happens when no
        ' cell is selected.
        Clipboard.SetDataObject(_dgv.GetClipboardContent())

    End Sub
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Return
        End If
        If _dgv.CurrentRow Is Nothing Then
            Return
        End If
        Dim _frm As New frmReportSub
        ' Concatenating with an empty string forces the cell value to a String.
        Dim itemname As String = _dgv.CurrentRow.Cells("买家").Value & ""
        _frm.Text = itemname & "的所有成交记录"

        Dim SQLCommand As New OleDbCommand
        Dim SQLAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim SQLDataSet As New DataSet

        SQLCommand.Connection = _Conn
        Dim fields As String = ""

        ' Each property appends ", a.<fieldname> as <name>". For example, a property with field x
        ' and name y adds ", a.x as y" after the fixed columns.
        For i As Integer = 0 To _pros.Count - 1
            Dim n As String() = New String(4) {}
            n(0) = fields
            n(1) = ",a."
            n(2) = _pros(i).fieldname
            n(3) = " as "
            n(4) = _pros(i).name

            fields = String.Concat(n)
        Next
        ' The buyer name goes in through the positional ? parameter. The item join supplies the
        ' title, and rows are sorted by trade time.
        SQLCommand.CommandText = "select  title  as 宝贝名称, buyernick as 买家,buyernickLevel as 信誉级别, a.price as 价格,amount as 数量,tradedate as 成交时间" & fields & " from (select * from tblTaoBaoTrade  where  buyernick=?) as a,tblTaoBaoItem as b where a.itemid=b.itemid  order by tradedate"
        SQLCommand.Parameters.AddWithValue("?", If(itemname, ""))
        SQLAdapter.SelectCommand = SQLCommand
        SQLAdapter.Fill(SQLDataSet)

        _frm.dgv.DataSource = SQLDataSet.Tables(0)
        ' Widths are set by index and match the six fixed columns. The extra property columns keep
        ' their default widths.
        _frm.dgv.Columns(0).Width = 300
        _frm.dgv.Columns(1).Width = 98
        _frm.dgv.Columns(2).Width = 80
        _frm.dgv.Columns(3).Width = 60
        _frm.dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _frm.dgv.Columns(4).Width = 60
        _frm.dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _frm.dgv.Columns(5).Width = 100
        _frm.Width = 760
        ' The form is shown modally and disposed only after the user closes it.
        _frm.ShowDialog()
        _frm.Dispose()
    End Sub

#End Region
End Class
