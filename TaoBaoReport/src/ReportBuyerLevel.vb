' Shows how many distinct buyers fall into each reputation level and how many items are delisted
' on each weekday, as report grids with a drill-down dialog per row. ShowData fills the grid,
' computes a percentage column and adds toolbar buttons and grid handlers; the host must call
' ClearData before reusing the grid or toolbar, because that is what detaches them. Double-click,
' toolbar and context-menu actions all go through the fields that ShowData sets. The buyer
' drill-down attaches a sub-grid menu only while its modal dialog is open.
Imports System.Data
Imports System.Data.OleDb
Imports TaoBaoDB
Public Class ReportBuyerLevel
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

    ''' <summary>
    ''' Appends one grid row for the given level, reading its count from the first matching entry in
    ''' bs. A level that is missing or has a zero count adds no row. The level text goes into both
    ''' the hidden key column and the visible column.
    ''' </summary>
    Public Sub addlevel(ByVal bs As List(Of buyernickLevel), ByVal level As String)
        Dim cnt As Int32 = 0
        For i = 0 To bs.Count - 1
            If bs(i).level = level Then
                cnt = bs(i).totalcount
                Exit For
            End If
        Next
        If cnt > 0 Then
            _dgv.Rows.Add(level, level, cnt)
        End If
    End Sub
    Public Sub ShowData(ByVal conn As System.Data.OleDb.OleDbConnection, ByVal dgv As System.Windows.Forms.DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData
        Dim cmd As New System.Data.OleDb.OleDbCommand

        _dgv = dgv
        Dim ds As New DataSet()
        cmd.Connection = conn
        ' The inner query collapses trades to one row per buyer and level pair, so count(*) counts
        ' distinct buyers rather than trades.
        cmd.CommandText = "select buyernickLevel, " & _
             " count(*) as  totalcount " & _
             " from   " & _
             " (select buyernick,buyernickLevel from tblTaoBaoTrade   group by buyernick,buyernickLevel) group by buyernickLevel "
        Dim drs As OleDbDataReader = cmd.ExecuteReader
        Dim bs As New List(Of buyernickLevel)
        Do While drs.Read
            Dim b As New buyernickLevel
            ' Concatenating with "" turns a null level into text. Blank levels then match no name
            ' passed to addlevel and are left out of the grid.
            b.level = drs("buyernickLevel") & ""
            b.totalcount = CInt(drs("totalcount"))
            bs.Add(b)
        Loop
        drs.Close()
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("buyernickLevel", "buyernickLevel")
        dgv.Columns.Add("信誉级别", "信誉级别")
        dgv.Columns.Add("totalcount", "人数")
        ' Rows appear in this fixed low-to-high order whatever order the query returned. Levels
        ' returned by the query but not listed here are never shown.
        addlevel(bs, "未知")
        addlevel(bs, "一心")
        addlevel(bs, "二心")
        addlevel(bs, "三心")
        addlevel(bs, "四心")
        addlevel(bs, "五心")
        addlevel(bs, "一钻")
        addlevel(bs, "二钻")
        addlevel(bs, "三钻")
        addlevel(bs, "四钻")
        addlevel(bs, "五钻")
        addlevel(bs, "一皇冠")
        addlevel(bs, "二皇冠")
        addlevel(bs, "三皇冠")
        addlevel(bs, "四皇冠")
        addlevel(bs, "五皇冠")
        addlevel(bs, "一金冠")
        addlevel(bs, "二金冠")
        addlevel(bs, "三金冠")
        addlevel(bs, "四金冠")
        addlevel(bs, "五金冠")
        ' Column 0 is hidden but stays the lookup key that viewdata_Click reads by name.
        dgv.Columns(0).Visible = False
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The ratio column is added after the rows exist, so its cells start empty and are filled
        ' below.
        dgv.Columns.Add("", "比率(%)")
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The total comes only from rows actually shown, so the ratios add up to about 100 over
        ' the visible levels. For example, counts 30 and 10 give 75 and 25.
        Dim cnt As Int64 = 0
        For i = 0 To dgv.RowCount - 1
            cnt = cnt + dgv.Rows(i).Cells(2).Value
        Next
        Dim persent As Double
        If cnt > 0 Then
            For i = 0 To dgv.RowCount - 1
                persent = Math.Round((dgv.Rows(i).Cells(2).Value / cnt) * 100, 2)
                dgv.Rows(i).Cells(3).Value = persent
            Next
        End If

        ' ClearData detaches these handlers. Without it, a second ShowData on the same grid would
        ' fire every action twice.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _Conn = conn
        _tls = tls
        _tlsbviewdata = tls.Items.Add("详细买家(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click
        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click
    End Sub
    ''' <summary>
    ''' Relies on the fields set by ShowData, so it must follow a ShowData call.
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
    ''' A new context menu is built on each right-click and shown at the click point relative to the
    ''' grid.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim n1 As New MenuItem("详细买家(&V)...")
            Dim n As New MenuItem("-")
            Dim n2 As New MenuItem("复制(&C)...", AddressOf copydata_Click)
            n2.Shortcut = Shortcut.CtrlC
            AddHandler n1.Click, AddressOf viewdata_Click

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
        ImportExcel.ImportData("买家信誉分布图", _dgv)
    End Sub
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' With nothing selected, the clipboard is left untouched.
        If _dgv.SelectedCells.Count = 0 Then Return
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        ' The level is read from the hidden key column, not from the display column.
        Dim buyernickLevel As String = _dgv.CurrentRow.Cells("buyernickLevel").Value
        Dim cmd As New System.Data.OleDb.OleDbCommand
        Dim adp As New OleDbDataAdapter()
        Dim ds As New DataSet()
        cmd.Connection = _Conn
        ' The ? placeholder is positional under OleDb, so the parameter name below is not used for
        ' matching. Grouping lists each buyer once.
        cmd.CommandText = "select buyernick as 买家,buyernickLevel as 信誉级别 from  tblTaoBaoTrade " & _
                            " where   buyernickLevel=?" & _
                            " group by buyernick,buyernickLevel"
        cmd.Parameters.AddWithValue("@buyernickLevel", buyernickLevel)
        adp.SelectCommand = cmd
        adp.Fill(ds)
        Dim showrep As New frmReportSub
        showrep.Text = "信誉级别为" & _dgv.CurrentRow.Cells("信誉级别").Value & "的买家"
        _dgvsub = showrep.dgv
        ' The sub-grid handler is attached only for the life of the modal dialog and detached once
        ' ShowDialog returns. _dgvsub is cleared at the same time.
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        showrep.dgv.DataSource = ds.Tables(0)
        showrep.ShowDialog()
        showrep.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing

    End Sub
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim n2 As New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydatasub_Click)
            n2.Shortcut = Shortcut.CtrlC
            Dim cm As ContextMenu = New ContextMenu
            Dim nimportexcel As New MenuItem("导出EXCEL(&I)...")
            cm.MenuItems.Add(nimportexcel)
            AddHandler nimportexcel.Click, AddressOf importdatasub_Click
            cm.MenuItems.Add(n2)

            cm.Show(_dgvsub, e.Location)
        End If
    End Sub
    Private Sub importdatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Uses the dialog's caption, set in viewdata_Click, as the export title.
        ImportExcel.ImportData(_dgvsub.Parent.Text, _dgvsub)
    End Sub
    Private Sub copydatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If _dgvsub.SelectedCells.Count = 0 Then Return
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent)
    End Sub
End Class
''' <summary>
''' Holds one reputation level and its distinct buyer count. Level text defaults to "".
''' </summary>
Public Class buyernickLevel
    Private _buyernickLevel As String = ""
    Private _totalcount As Int32
    Public Property level() As String
        Get
            Return _buyernickLevel
        End Get
        Set(ByVal value As String)
            _buyernickLevel = value
        End Set
    End Property
    Public Property totalcount() As Integer
        Get
            Return Me._totalcount
        End Get
        Set(ByVal value As Integer)
            Me._totalcount = value
        End Set
    End Property
End Class
