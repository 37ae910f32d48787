' Groups trades by the values of one trade column, named by the public fieldname field, and shows
' total quantity and turnover for each value, with a drill-down to the trades that hold a chosen
' value. fieldname must be set before ShowData, because it is spliced into the grouping query and
' again into the drill-down filter. ShowData fills the grid and adds handlers and three toolbar
' buttons, and ClearData removes them again. The drill-down dialog's grid lives in _dgvsub only
' while that dialog is open, and it offers export and opening the item's web page.
Imports System.Data.OleDb
Imports TaoBaoCommon

Public Class ReportProperty
    Implements IReport
    ''' <summary>
    ''' The trade column whose distinct values become the report's rows; it is inserted into the SQL
    ''' text as a column name, not passed as a parameter.
    ''' </summary>
    Public fieldname As String

    ''' <summary>
    ''' Captured by ShowData for use by the handlers and ClearData; _dgvsub is set only while the
    ''' drill-down dialog is open.
    ''' </summary>
    Dim _dgv As System.Windows.Forms.DataGridView
    Dim _dgvsub As System.Windows.Forms.DataGridView
    Dim _Conn As System.Data.OleDb.OleDbConnection
    Dim _tlsbviewdata As System.Windows.Forms.ToolStripButton
    Dim _tlsbcopy As System.Windows.Forms.ToolStripButton
    Dim _tlsbimportexcel As System.Windows.Forms.ToolStripButton
    Dim _tls As System.Windows.Forms.ToolStrip

    Private _pros As System.Collections.Generic.List(Of TaoBaoCommon.ItemProperty)
    Public Property Pros() As System.Collections.Generic.List(Of TaoBaoCommon.ItemProperty) Implements IReport.Pros
        Get
            Return _pros
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of TaoBaoCommon.ItemProperty))
            _pros = value
        End Set
    End Property


    ''' <summary>
    ''' Removes each handler and button that ShowData added, using the fields ShowData set.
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
    ''' Each distinct value of fieldname becomes one row, ordered by that value, and trades with a
    ''' null value form one group of their own. For example, values A, A, B with amounts 1, 2, 5
    ''' give A with quantity 3 and B with quantity 5, both rounded to 2 places.
    ''' </summary>
    Public Sub ShowData(ByVal conn As OleDbConnection, ByVal dgv As DataGridView, ByVal tls As System.Windows.Forms.ToolStrip) Implements IReport.ShowData
        Dim cmd As New OleDbCommand
        Dim oda As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = conn
        cmd.CommandText = "SELECT   " & fieldname & " as 属性值,round(sum(amount),2) as 成交数量,round(sum(amount*price),2) as 成交额   from tblTaoBaoTrade group by  " & fieldname & " order by  " & fieldname
        oda.SelectCommand = cmd
        oda.Fill(ds)
        dgv.DataSource = ds.Tables(0)
        ' Handlers are added on every call, so each ShowData must be paired with one ClearData.
        AddHandler dgv.MouseClick, AddressOf dgv_MouseClick
        AddHandler dgv.DoubleClick, AddressOf dgv_DoubleClick
        _dgv = dgv
        _Conn = conn
        _tls = tls

        _tlsbviewdata = tls.Items.Add("详细成交记录(&V)")
        AddHandler _tlsbviewdata.Click, AddressOf viewdata_Click

        _tlsbcopy = tls.Items.Add("复制(&C)")
        AddHandler _tlsbcopy.Click, AddressOf copydata_Click
        _tlsbimportexcel = tls.Items.Add("导出EXCEL(&I)")
        AddHandler _tlsbimportexcel.Click, AddressOf importdata_Click

    End Sub

    ''' <summary>
    ''' Builds a new menu on each right click with the detail, export and copy actions, shown at the
    ''' click point.
    ''' </summary>
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim vview As New Windows.Forms.MenuItem("详细成交记录(&V)...")
            AddHandler vview.Click, AddressOf viewdata_Click
            Dim dvView As New Windows.Forms.MenuItem("-")
            Dim Cview As New Windows.Forms.MenuItem("复制(&C)...", AddressOf copydata_Click)
            Cview.Shortcut = Windows.Forms.Shortcut.CtrlC

            Dim c As New Windows.Forms.ContextMenu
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

        TaoBaoDB.ImportExcel.ImportData("属性数据", _dgv)

    End Sub

    ''' <summary>
    ''' Returns early when nothing is selected, leaving the clipboard unchanged.
    ''' </summary>
    Private Sub copydata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv Is Nothing Then Exit Sub
        If _dgv.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Windows.Forms.Clipboard.SetDataObject(_dgv.GetClipboardContent())
    End Sub

    Private Sub dgv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        viewdata_Click(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' property_value is built by concatenating "", so a null cell becomes "" for the title.
    ''' Whether the value is null is decided separately from the raw cell value.
    ''' </summary>
    Private Sub viewdata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgv.CurrentRow Is Nothing Then Exit Sub

        '得到所选择记录相应的属性值
        Dim property_value As String = _dgv.CurrentRow.Cells(0).Value & ""
        ' The group of trades saved before this property was added holds null, matched with "is null".
        Dim condition As String = If(IsDBNull(_dgv.CurrentRow.Cells(0).Value), " is null", "=?")

        '建立命令对象
        Dim cmd As New OleDbCommand
        Dim oda As New OleDbDataAdapter
        Dim ds As New DataSet
        cmd.Connection = _Conn

        Dim i As Integer
        Dim strproFields As String = ""

        ' Appends ",a.<fieldname> as <name>" for each property; an empty list adds nothing.
        For i = 0 To _pros.Count - 1

            strproFields &= ",a." & _pros(i).fieldname & " as " & _pros(i).name

        Next


        cmd.CommandText = "select b.title as 宝贝名称,a.buyernick as 买家,a.buyernickLevel as 信誉级别 ,a.price as 价格,a.amount as 数量,a.tradedate as 时间,b.url,b.itemid" & strproFields & " from (SELECT * FROM tblTaoBaoTrade where " & fieldname & condition & ") as a ,tblTaoBaoItem as b where a.itemid=b.itemid order by a.tradedate"
        ' The parameter is added only for "=?", so the parameter count matches the markers. For
        ' example, a cell of "red" with fieldname color filters "color=?" bound to "red", while a
        ' null cell filters "color is null" with no parameter.
        If condition = "=?" Then cmd.Parameters.AddWithValue("@property_value", If(property_value, ""))
        oda.SelectCommand = cmd
        oda.Fill(ds)

        Dim frm As New frmReportSub
        ' For the null group the title shows nothing between the two phrases, because
        ' property_value is "".
        frm.Text = "属性为" & property_value & "的成交记录"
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

        ' Only a right-click handler is attached, so a double-click does nothing here. After
        ' ShowDialog returns it is removed and _dgvsub is cleared.
        AddHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        frm.ShowDialog()
        frm.Dispose()
        RemoveHandler _dgvsub.MouseClick, AddressOf dgvsub_MouseClick
        _dgvsub = Nothing
    End Sub


    ''' <summary>
    ''' The menu holds only the web page and export actions for the trade in the current row.
    ''' </summary>
    Private Sub dgvsub_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ieview As New Windows.Forms.MenuItem("打开网页查看(&P)...", AddressOf ie_Click)


            Dim c As New Windows.Forms.ContextMenu
            c.MenuItems.Add(ieview)

            Dim eview As New Windows.Forms.MenuItem("导出EXCEL(&I)...")
            c.MenuItems.Add(eview)
            AddHandler eview.Click, AddressOf importdatasub_Click
            c.Show(_dgvsub, e.Location)
        End If
    End Sub

    Private Sub importdatasub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TaoBaoDB.ImportExcel.ImportData("成交记录", _dgvsub)

    End Sub

    ''' <summary>
    ''' Unlike the other sub-grid handlers, a Nothing _dgvsub shows a notice before returning.
    ''' Otherwise the hidden url column of the current row is opened through the shell.
    ''' </summary>
    Private Sub ie_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _dgvsub Is Nothing Then
            MsgBox("未选中记录!", MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If
        If _dgvsub.CurrentRow Is Nothing Then Exit Sub

        Dim url As String = _dgvsub.CurrentRow.Cells("url").Value
        System.Diagnostics.Process.Start(url)
    End Sub


End Class
