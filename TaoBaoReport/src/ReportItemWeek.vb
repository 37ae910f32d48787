' Groups delisting dates by weekday abbreviation. The abbreviation is also carried in a hidden
' column, so the drill-down can query by it after the visible column has been relabelled.
Imports System.Data
Imports System.Data.OleDb
Imports TaoBaoDB
Public Class ReportItemWeek
    Implements IReport

    Private _dgv As DataGridView
    Private _dgvsub As DataGridView
    Private _Conn As OleDb.OleDbConnection
    Private _tlsbviewdata As ToolStripButton
    Private _tlsbcopy As ToolStripButton
    Private _tlsbimportexcel As ToolStripButton
    Private _tls As ToolStrip
    Private _pros As List(Of TaoBaoCommon.ItemProperty)
    Public Property Pros() As List(Of TaoBaoCommon.ItemProperty) Implements IReport.Pros
        Get
            Return _pros
        End Get
        Set(ByVal value As List(Of TaoBaoCommon.ItemProperty))
            _pros = value
        End Set
    End Property

    Public Sub ClearData() Implements IReport.ClearData
        RemoveHandler _tlsbviewdata.Click, AddressOf ViewData
        _tls.Items.Remove(_tlsbviewdata)
        RemoveHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tls.Items.Remove(_tlsbcopy)
        RemoveHandler _tlsbimportexcel.Click, AddressOf importdata_Click
        _tls.Items.Remove(_tlsbimportexcel)
        RemoveHandler _dgv.MouseClick, AddressOf dgv_MouseClick
        RemoveHandler _dgv.DoubleClick, AddressOf dgv_DoubleClick
    End Sub
    Public Sub ShowData(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData
        Dim cmd As New System.Data.OleDb.OleDbCommand
        Dim i As Int64
        Dim adp As New OleDbDataAdapter()
        Dim ds As New DataSet()
        cmd.Connection = conn
        ' The weekday abbreviation appears twice. Column 0 is overwritten with Chinese day names
        ' below, while the hidden column 2 keeps the raw value for ViewData's parameter. Rows come
        ' back with the largest item count first.
        cmd.CommandText = "select format(lastUpdate,'ddd') as 下架星期,count(*) as 宝贝个数,format(lastUpdate,'ddd')  as lastupdate from  tblTaoBaoitem group by format(lastUpdate,'ddd') order by count(*) desc"
        adp.SelectCommand = cmd
        adp.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        dgv.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(2).Visible = False
        Dim weektitle As String
        ' The comparison is case-insensitive through ToLower. A value that matches no listed day
        ' keeps its original text.
        For i = 0 To dgv.RowCount - 1
            weektitle = dgv.Rows(i).Cells(0).Value.ToString.ToLower
            If weektitle = "mon" Then
                dgv.Rows(i).Cells(0).Value = "星期一"
            ElseIf weektitle = "tue" Then
                dgv.Rows(i).Cells(0).Value = "星期二"
            ElseIf weektitle = "wed" Then
                dgv.Rows(i).Cells(0).Value = "星期三"
            ElseIf weektitle = "thu" Then
                dgv.Rows(i).Cells(0).Value = "星期四"
            ElseIf weektitle = "fri" Then
                dgv.Rows(i).Cells(0).Value = "星期五"
            ElseIf weektitle = "sat" Then
                dgv.Rows(i).Cells(0).Value = "星期六"
            ElseIf weektitle = "sun" Then
                dgv.Rows(i).Cells(0).Value = "星期日"
            End If
        Next
        ' Lands at index 3 after the three query columns. Each cell holds that row's count divided
        ' by the total, times 100, rounded to 2 places. For example, counts 3 and 1 give 75 and
        ' 25. An empty table gives a total of 0, which skips the division.
        dgv.Columns.Add("", "比率(%)")
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim cnt As Int64 = 0
        For i = 0 To dgv.RowCount - 1
            cnt = cnt + dgv.Rows(i).Cells(1).Value
        Next
        Dim persent As Double
        If cnt > 0 Then
            For i = 0 To dgv.RowCount - 1
                persent = Math.Round((dgv.Rows(i).Cells(1).Value / cnt) * 100, 2)
                dgv.Rows(i).Cells(3).Value = persent
            Next
        End If
        ' These handlers are attached before _dgv is assigned. Both only run later from UI events,
        ' by which time the field is set.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
        _tls = tls
        _tlsbviewdata = tls.Items.Add("详细下架宝贝(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf ViewData
        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click

    End Sub

    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ViewData(Nothing, Nothing)
    End Sub
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim n1 As New MenuItem("详细下架宝贝(&V)...")
            AddHandler n1.Click, AddressOf ViewData
            Dim n As New MenuItem("-")
            Dim n2 As New MenuItem("复制(&C)...", AddressOf copydata_Click)
            n2.Shortcut = Shortcut.CtrlC
            Dim cm As ContextMenu = New ContextMenu
            cm.MenuItems.Add(n1)
            cm.MenuItems.Add(n)
            Dim nimportexcel As New MenuItem("导出EXCEL(&I)...")
            cm.MenuItems.Add(nimportexcel)
            AddHandler nimportexcel.Click, AddressOf importdata_Click
            cm.MenuItems.Add(n2)
            cm.Show(_dgv, e.Location)
        End If
    End Sub
    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("宝贝下架星期", _dgv)
    End Sub
    ''' <summary>
    ''' Unlike the buyer report, an empty selection shows a message here instead of returning
    ''' silently.
    ''' </summary>
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Return
        If _dgv.SelectedCells.Count = 0 Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub
    Private Sub ViewData(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' Reads the raw abbreviation from the hidden column, so the filter below compares like
        ' with like against format(lastupdate,'ddd').
        Dim lastupdate As String = _dgv.CurrentRow.Cells("lastupdate").Value
        Dim cmd As New System.Data.OleDb.OleDbCommand
        Dim adp As New OleDbDataAdapter()
        Dim ds As New DataSet()
        cmd.Connection = _Conn
        Dim showrep As New frmReportSub
        showrep.Text = _dgv.CurrentRow.Cells("下架星期").Value & "下架的所有宝贝"
        _dgvsub = showrep.dgv
        ' Column order is fixed by this select list, and the index-based formatting below depends
        ' on it. Indexes 0 and 1 (itemid, url) are hidden, and index 6, the delisting time, keeps
        ' default width.
        cmd.CommandText = "select itemid,url,title as 宝贝名称, tradecount3 as 30天成交数量,CollectionCount as 收藏人气,ViewCount as 浏览次数,lastUpdate as 下架时间,price as 价格 from tblTaoBaoItem " & _
                            "  where format(lastupdate,'ddd')=? order by tradecount3 desc"
        cmd.Parameters.AddWithValue("@lastupdate", lastupdate)
        adp.SelectCommand = cmd
        adp.Fill(ds)
        _dgvsub.DataSource = ds.Tables(0)
        _dgvsub.Columns(0).Visible = False
        _dgvsub.Columns(1).Visible = False
        _dgvsub.Columns(2).Width = 150

        _dgvsub.Columns(3).Width = 100
        _dgvsub.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(4).Width = 80
        _dgvsub.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(5).Width = 80
        _dgvsub.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        _dgvsub.Columns(7).Width = 60
        _dgvsub.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' No extra menu is attached to the sub-grid here, and _dgvsub still points at the disposed
        ' grid after the dialog closes.
        showrep.ShowDialog()
        showrep.Dispose()
    End Sub
End Class
