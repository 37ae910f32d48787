' Shared routines that read and write the tblTaoBaoItem table on an OleDbConnection the caller has
' already opened and still owns afterwards. One routine loads every item into a list and another
' finds the highest itemid. One inserts a new item, and two update different column sets of an
' existing item keyed by itemid. Numbers and the key are written straight into the SQL text, while
' text fields go through positional ? parameters that are filled in the order they are added.
Imports System.Data
Imports System.Data.OleDb
Imports TaoBaoCommon

Public Class TaoBaoItemManage

    '读取淘宝商品（简要）
    Public Shared Function GetTaoBaoItems(ByVal conn As OleDbConnection) As List(Of TaoBaoItem)
        Dim sqlcmd As New OleDbCommand
        sqlcmd.CommandText = "select * from tblTaoBaoItem"
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        Dim dr As OleDbDataReader
        Dim item As TaoBaoItem
        Dim TaoBaoItems As New List(Of TaoBaoItem)
        item = Nothing
        dr = sqlcmd.ExecuteReader
        While dr.Read
            item = New TaoBaoItem
            ' itemid, title, price, priceType and remaindate are cast directly, so each of them
            ' needs a non-null value in every row.
            item.itemid = dr.Item("itemid")
            item.title = dr.Item("title")
            item.Price = dr.Item("price")
            item.pricetype = dr.Item("priceType")
            item.remaindate = dr.Item("remaindate")
            ' Appending "" turns a null column into an empty string, so TradeUrl, url and brand
            ' may be empty in the table.
            item.TradeUrl = dr.Item("TradeUrl") & ""
            item.url = dr.Item("url") & ""
            item.Brand = dr.Item("brand") & ""
            TaoBaoItems.Add(item)
        End While
        dr.Close()
        ' Only the reader and the command are released, and the connection stays open for the
        ' caller's next call.
        sqlcmd.Dispose()
        Return TaoBaoItems
    End Function

    '获取最大商品id
    Public Shared Function GetMaxItemid(ByVal conn As OleDbConnection) As Long
        Dim sqlcmd As New OleDbCommand
        sqlcmd.CommandText = "select max(itemid) as itemid from tblTaoBaoItem"
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        Dim dr As OleDbDataReader
        dr = sqlcmd.ExecuteReader
        Dim itemid As Long = 0
        If dr.Read Then
            ' On an empty table, max returns one null row, which becomes "" here, so the result is
            ' 0.
            If dr.Item(0) & "" <> "" Then
                itemid = dr.Item(0)
            Else
                itemid = 0
            End If
        End If
        dr.Close()
        sqlcmd.Dispose()
        Return itemid
    End Function


    '更新商品部分信息
    Public Shared Sub UpdateTaobaoShortItem(ByVal conn As OleDbConnection, ByVal item As TaoBaoItem)
        Dim sqlcmd As New OleDbCommand
        ' OleDb fills ? by position and ignores the names, so pricetype must be added before
        ' remaindate.
        sqlcmd.CommandText = "update  tblTaoBaoItem  set  price=" & item.Price & ",pricetype=?,remaindate=? where itemid=" & item.itemid
        sqlcmd.Parameters.AddWithValue("@pricetype", item.pricetype & "")
        sqlcmd.Parameters.AddWithValue("@remaindate", item.remaindate & "")
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        sqlcmd.ExecuteNonQuery()
    End Sub


    '新增新商品
    Public Shared Sub InsertTaobaoShortItem(ByVal conn As OleDbConnection, ByVal item As TaoBaoItem)
        Dim sqlcmd As New OleDbCommand
        ' Every new item gets State '上架'. The five parameters below are added in the order url,
        ' title, pricetype, remaindate, scid to match the ? order.
        sqlcmd.CommandText = "Insert into tblTaoBaoItem (itemid,url,title,Price,priceType,remaindate,State,scid) values(" & item.itemid & ",?,?," & item.Price & ",?,?,'上架',?)"
        sqlcmd.Parameters.AddWithValue("@url", item.url & "")
        sqlcmd.Parameters.AddWithValue("@title", item.title & "")
        sqlcmd.Parameters.AddWithValue("@pricetype", item.pricetype & "")
        sqlcmd.Parameters.AddWithValue("@remaindate", item.remaindate & "")
        sqlcmd.Parameters.AddWithValue("@scid", item.scid & "")
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        sqlcmd.ExecuteNonQuery()
    End Sub

    '更新商品详细信息
    Public Shared Sub UpdateTaobaoItemContent(ByVal conn As OleDbConnection, ByVal item As TaoBaoItem)
        Dim sqlcmd As New OleDbCommand
        ' lastUpdate and UpdateDate are quoted as text literals. The three ? are filled by
        ' TradeUrl, Huohao and Brand in that order.
        sqlcmd.CommandText = "update  tblTaoBaoItem  set TradeUrl=?,ViewCount=" & item.ViewCount & ",CollectionCount=" & item.CollectionCount & ",lastUpdate='" & item.lastUpdate & "',UpdateDate='" & item.UpdateDate & "',kcAmount=" & item.kcamount & ",Huohao=?,Brand=? where itemid=" & item.itemid
        sqlcmd.Parameters.AddWithValue("@TradeUrl", item.TradeUrl & "")
        sqlcmd.Parameters.AddWithValue("@Huohao", item.Huohao & "")
        sqlcmd.Parameters.AddWithValue("@Brand", item.Brand & "")
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        sqlcmd.ExecuteNonQuery()
    End Sub


End Class
