' Shows how many buyers traded on how many distinct days, with each group's share of all buyers.
' From a group, the user can list its buyers and then one buyer's full trade history. ShowData
' fills the caller's grid, computes the percentage column in code, adds three toolbar buttons and
' hooks grid events, and ClearData removes exactly those, so the calls pair. The buyer list opens
' in a modal frmReportSub whose grid is held in _dgvsub only while it is open, which lets the
' nested menu and double-click handlers reach the selected buyer.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Linq
Imports TaoBaoCommon
Imports TaoBaoDB

Public Class ReportBuyerCount
    Implements IReport
    Dim _dgv As DataGridView
    Dim _Conn As OleDb.OleDbConnection
    ''' <summary>
    ''' Grid of the open buyer-list dialog, and Nothing whenever that dialog is closed.
    ''' </summary>
    Dim _dgvsub As DataGridView
    Dim _tlsbviewdata As ToolStripButton
    Dim _tlsbcopy As ToolStripButton
    Dim _tlsbimportexcel As ToolStripButton
    Dim _tls As ToolStrip
    ''' <summary>
    ''' Extra property columns appended to the buyer-history query.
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
        ' The innermost query keeps one row per buyer per calendar day, the middle query counts
        ' those days per buyer, and the outer query counts buyers per day count. A buyer with two
        ' trades on one day and one trade on another counts 2, not 3, and so adds 1 to the 人数 of
        ' group 2.
        cmd.CommandText = "select buyercount, '购买' &  buyercount & '次的买家' as 购买次数,count(*) as 人数 from (select count(*) as buyercount from (select buyernick,format(tradedate,'yyyy-mm-dd')  from tblTaoBaoTrade group by buyernick,format(tradedate,'yyyy-mm-dd'))  group by buyernick) group by buyercount"
        da.SelectCommand = cmd
        da.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        ' The raw count is hidden because viewdata_Click reads it back by name.
        dgv.Columns(0).Visible = False
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Adds an unbound column at index 3, which the loops below fill from 人数 in column 2.
        dgv.Columns.Add("", "比率(%)")
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        '获取买家总数
        Dim buyercount As Long = 0
        ' Sums 人数 over all groups; each buyer falls in exactly one group, so the total is the
        ' number of distinct buyers.
        For i = 0 To dgv.RowCount - 1
            buyercount = buyercount + dgv.Rows(i).Cells(2).Value
        Next
        ' This is skipped on an empty result to avoid dividing by zero. For example, groups of 3
        ' and 1 buyers give a total of 4 and shares of 75 and 25.
        If buyercount > 0 Then
            For i = 0 To dgv.RowCount - 1
                Dim buyercount2 As Double = Math.Round((dgv.Rows(i).Cells(2).Value / buyercount) * 100, 2)
                dgv.Rows(i).Cells(3).Value = buyercount2
            Next
        End If

        AddHandler dgv.MouseClick, AddressOf Me.dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick

        _dgv = dgv
        _Conn = Conn
        _tls = tls
        _tlsbviewdata = tls.Items.Add("详细买家(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click
        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click
    End Sub

    ''' <summary>
    ''' Undoes ShowData's buttons and handlers, and needs the fields that ShowData set.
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

    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.viewdata_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds a fresh context menu on each right-click and shows it at the click point on the main
    ''' grid.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _cm As ContextMenu
            Dim _mteviewdata As MenuItem
            Dim _mtecopy As MenuItem
            Dim _msplit As MenuItem
            Dim _mtimportexcel As MenuItem

            _mteviewdata = New MenuItem("查看买家(&V)...")
            _msplit = New MenuItem("-")
            _mtecopy = New MenuItem("复制当前选中的单元格(&C)...", AddressOf copydata_Click)
            _mtecopy.Shortcut = Shortcut.CtrlC
            AddHandler _mteviewdata.Click, AddressOf viewdata_Click
            _cm = New ContextMenu
            _cm.MenuItems.Add(_mteviewdata)
            _cm.MenuItems.Add(_msplit)
            _mtimportexcel = New MenuItem("导出EXCEL(&I)...")
            _cm.MenuItems.Add(_mtimportexcel)
            AddHandler _mtimportexcel.Click, AddressOf importdata_Click
            _cm.MenuItems.Add(_mtecopy)

            _cm.Show(_dgv, e.Location)
        End If
    End Sub

    Private Sub importdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("买家忠诚度", _dgv)
    End Sub
    ''' <summary>
    ''' Puts the selected cells on the clipboard in the grid's own clipboard format.
    ''' </summary>
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If _dgv.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgv.GetClipboardContent)
    End Sub

    ''' <summary>
    ''' Lists the buyers whose distinct-day count equals the selected group's count. DateValue drops
    ''' the time just as the format expression in ShowData does, so both count the same days and the
    ''' list length matches that row's 人数.
    ''' </summary>
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        Dim currentbuyercount As Integer = _dgv.CurrentRow.Cells("buyercount").Value
        Dim cmd As New OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim ds As New DataSet

        cmd.Connection = _Conn

        ' The Integer from the hidden column is joined into the HAVING clause.
        cmd.CommandText = "select buyernick as 买家  from   (select buyernick,DateValue(tradedate) as tradedate1 from tblTaoBaoTrade group by buyernick,DateValue(tradedate)) group by  buyernick  having count(*)=" & currentbuyercount
        da.SelectCommand = cmd
        da.Fill(ds)
        Dim frm As New frmReportSub

        frm.Text = "购买" & currentbuyercount & "次的买家"
        frm.dgv.DataSource = ds.Tables(0)
        ' Kept so the nested handlers can read the dialog's selection, then detached and cleared
        ' once the modal dialog closes.
        _dgvsub = frm.dgv
        AddHandler _dgvsub.MouseClick, AddressOf Me.dgvsub_MouseClick
        AddHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick
        frm.ShowDialog()
        frm.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf Me.dgvsub_MouseClick
        RemoveHandler _dgvsub.DoubleClick, AddressOf dgvsub_DoubleClick

        _dgvsub = Nothing
    End Sub
    ''' <summary>
    ''' Double-click goes straight to the selected buyer's history.
    ''' </summary>
    Private Sub dgvsub_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.viewBuyer_Click(Nothing, Nothing)
    End Sub

    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _cm As ContextMenu
            Dim _mteviewdata As MenuItem
            Dim _mtecopy As MenuItem
            Dim _msplit As MenuItem
            Dim _mtimportexcel As MenuItem

            _mteviewdata = New MenuItem("查看买家所有成交记录(&B)...", AddressOf viewBuyer_Click)
            _msplit = New MenuItem("-")
            _mtecopy = New MenuItem("复制(&C)...", AddressOf copydatasub_Click)
            _mtecopy.Shortcut = Shortcut.CtrlC
            _cm = New ContextMenu
            _cm.MenuItems.Add(_mteviewdata)
            _cm.MenuItems.Add(_msplit)
            _mtimportexcel = New MenuItem("导出EXCEL(&I)...")
            _cm.MenuItems.Add(_mtimportexcel)
            AddHandler _mtimportexcel.Click, AddressOf importdatasub_Click
            _cm.MenuItems.Add(_mtecopy)

            _cm.Show(_dgvsub, e.Location)
        End If
    End Sub

    Private Sub importdatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ImportExcel.ImportData("买家", _dgvsub)
    End Sub

    Private Sub copydatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If _dgvsub.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Clipboard.SetDataObject(_dgvsub.GetClipboardContent)
    End Sub

    ''' <summary>
    ''' Lists every trade of the selected buyer, joined to items for the title and ordered oldest
    ''' first, with property columns taken from the trade alias a.
    ''' </summary>
    Private Sub viewBuyer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If _dgvsub.CurrentRow Is Nothing Then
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
        ' Single positional parameter, where a null name is passed as an empty string.
        cmd.Parameters.AddWithValue("?", If(buyername, ""))
        da.SelectCommand = cmd
        da.Fill(ds)
        frm.dgv.DataSource = ds.Tables(0)
        ' Widths follow the fixed select order: title, buyer, level, price, quantity, time.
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


End Class
