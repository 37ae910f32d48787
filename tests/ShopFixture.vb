''' <summary>A shop made, opened and filled through the program's own classes, shown on a grid.</summary>
Public MustInherit Class ShopTest
    Inherits ProgramTest
    Implements IDisposable

    Protected ReadOnly Db As New ShopDB
    Protected ReadOnly Host As New Form
    Protected ReadOnly Grid As New DataGridView With {.AllowUserToAddRows = False}
    Protected ReadOnly Tools As New ToolStrip
    ''' <summary>
    ''' Pros is read once, right after opening the shop. A test that adds a property must append it
    ''' here, because AddTrade and Show both use this list.
    ''' </summary>
    Protected ReadOnly Pros As List(Of ItemProperty)

    Protected Sub New()
        ' The shop must be open before its properties can be read. The host form is shown so that
        ' reports and grids run inside a live window.
        Db.Open(NewShop("shop1"))
        Pros = PropertyManage.GetPropertys(Db.Conn)
        Host.Controls.Add(Grid)
        Host.Controls.Add(Tools)
        Host.Show()
    End Sub

    Protected Function AddItem(ByVal itemid As Long, ByVal title As String, ByVal price As Double, Optional ByVal scid As String = "", Optional ByVal lastUpdate As Date = Nothing) As TaoBaoItem
        Dim item As New TaoBaoItem With {.itemid = itemid, .title = title, .Price = price, .pricetype = "一口价", .url = "http://item.taobao.com/item.htm?id=" & itemid, .scid = scid}
        TaoBaoItemManage.InsertTaobaoShortItem(Db.Conn, item)
        ' Date Nothing equals Date.MinValue, so an omitted lastUpdate becomes three days from
        ' today. UpdateDate is set a week earlier.
        item.lastUpdate = If(lastUpdate = Nothing, Date.Today.AddDays(3), lastUpdate)
        item.UpdateDate = item.lastUpdate.AddDays(-7)
        TaoBaoItemManage.UpdateTaobaoItemContent(Db.Conn, item)
        Return item
    End Function

    Protected Sub AddTrade(ByVal itemid As Long, ByVal buyer As String, ByVal level As String, ByVal price As Double, ByVal amount As Integer, ByVal tradedate As Date, ParamArray ByVal props As String())
        Dim t As New TaoBaoTrade With {.buyernick = buyer, .buyernickLevel = level, .price = price, .amount = amount, .tradedate = tradedate}
        t.propertys.AddRange(props)
        ' The list is padded with empty strings, so a trade always holds one value per property,
        ' in Pros order.
        While t.propertys.Count < Pros.Count
            t.propertys.Add("")
        End While
        TaoBaoTradeManage.InsertTaobaoTrade(Db.Conn, itemid, t, Pros)
    End Sub

    ''' <summary>Runs a report the way frmMain does and returns the grid's rows as text.</summary>
    Protected Function Show(ByVal report As IReport) As List(Of String())
        report.Pros = Pros
        report.ShowData(Db.Conn, Grid, Tools)
        ' Pending window messages are run first, so the grid is filled before it is read.
        Application.DoEvents()
        Return Rows(Grid)
    End Function

    Protected Shared Function Rows(ByVal dgv As DataGridView) As List(Of String())
        ' Cells whose Value is Nothing read as an empty string.
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString()).ToArray()).ToList()
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' The window is closed before the shop connection that its grid was showing.
        Host.Close()
        Db.Close()
    End Sub
End Class
