' Counts trades per weekday and shows each weekday's share of the total. ShowData groups the trade
' table by DatePart('w'), binds the result to the caller's grid, and adds an unbound percentage
' column computed from the column-1 counts. It also adds copy and export toolbar buttons and a
' right-click menu. ClearData later removes those buttons and the grid handler using the fields
' ShowData saved.
Imports TaoBaoDB
Imports TaoBaoCommon
Public Class ReportTradeWeek
    Implements IReport


    Private _dgv As DataGridView
    Private _Conn As OleDb.OleDbConnection
    Private _tlsbcopy As ToolStripButton
    Private _tlsbimportexcel As ToolStripButton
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
        Dim total As Long
        Dim rate As Double
        cmd.Connection = conn
        ' With no first-day argument, DatePart('w') numbers the days 1 to 7 starting from Sunday.
        ' The weekday column therefore shows numbers, and a day with no trades has no row.
        cmd.CommandText = "select DatePart('w',tradedate) as 购买星期,count(*)  as 人数 from " & _
         "  tblTaoBaoTrade       group by DatePart('w',tradedate) "
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        dgv.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The unbound ratio column is stored only in the grid cells. Rebinding the grid leaves it
        ' empty until the loop below runs again.
        dgv.Columns.Add("", "比率(%)")
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        total = 0
        For i = 0 To dgv.RowCount - 1
            total += dgv.Rows(i).Cells(1).Value
        Next
        ' Without this guard an empty trade table would divide by zero. Instead the ratio column
        ' is simply left unfilled.
        If total > 0 Then
            For i = 0 To dgv.RowCount - 1
                ' For example, 5 of 40 trades gives Round(12.5, 2) = 12.5. The shares can sum to
                ' slightly more or less than 100 because of rounding.
                rate = Math.Round((dgv.Rows(i).Cells(1).Value / total) * 100, 2)
                dgv.Rows(i).Cells(2).Value = rate
            Next
        End If

        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        _dgv = dgv
        _Conn = conn
        _tls = tls
        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click
    End Sub
    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tls.Items.Remove(_tlsbcopy)
        RemoveHandler _tlsbimportexcel.Click, AddressOf importdata_Click
        _tls.Items.Remove(_tlsbimportexcel)
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
    End Sub
    ''' <summary>
    ''' Export is listed before copy. The Ctrl+C shortcut only labels the menu item, and both
    ''' entries reuse the toolbar handlers.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim copy As New MenuItem("复制(&C)...", AddressOf copydata_Click)
            copy.Shortcut = Shortcut.CtrlC
            Dim cm As New ContextMenu
            Dim mi3 As New System.Windows.Forms.MenuItem("导出EXCEL(&I)...")
            cm.MenuItems.Add(mi3)
            AddHandler mi3.Click, AddressOf importdata_Click
            cm.MenuItems.Add(copy)
            cm.Show(_dgv, e.Location)
        End If
    End Sub
    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("成交星期", Me._dgv)
    End Sub
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            Return
        End If
        If _dgv.SelectedCells.Count = 0 Then
            Return

        End If
        Clipboard.SetDataObject(_dgv.GetClipboardContent())
    End Sub
End Class
