' Stores and loads one extra-information record for the shop in tblShopEx. Update first makes sure
' a row exists, inserting one that holds only the nick when the table is empty, and then
' overwrites the fields of the row with that nick. Read fills a ShopExt from the first row, or
' returns a default ShopExt when there is none.
Imports System.Data.OleDb
Imports TaoBaoCommon
Public Class ShopExManage
    Public Shared Sub Update(ByVal conn As OleDbConnection, ByVal ext As ShopExt)
        Dim cmd As New OleDbCommand()
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim cmd1 As New OleDbCommand()
        cmd1.CommandType = CommandType.Text
        cmd1.Connection = conn

        Dim sql As String = "select top 1 nick from tblShopEx"
        cmd.CommandText = sql

        Dim reader As OleDbDataReader
        reader = cmd.ExecuteReader()
        ' The existence check looks for any row, not for this nick, while the update below matches
        ' nick. A row stored under a different nick is therefore left unchanged.
        If (reader.Read() = False) Then
            cmd1.CommandText = "insert into tblShopEx(nick) values(?)"
            cmd1.Parameters.AddWithValue("@nick", If(ext.nick, ""))
            cmd1.ExecuteNonQuery()
        End If
        reader.Close()

        ' ShopDp, ShopCollection and ShopCreate go into the SQL text, with ShopCreate quoted as
        ' text. The ? markers bind by position, so the calls below must keep the order shoplevel,
        ' shoptype, ShopTitle, ShopArea, ShopServices, nick.
        cmd1.CommandText = "update tblShopEx set shoplevel=?,shoptype=?,shopdp=" & ext.ShopDp _
                        & ",ShopTitle=?,ShopCollection=" & ext.ShopCollection _
                        & ",ShopCreate='" & ext.ShopCreate & "',ShopArea=?,ShopServices=?" _
                        & " where nick=?"
        ' Removes the nick parameter left from the insert, which would otherwise shift every
        ' placeholder.
        cmd1.Parameters.Clear()
        cmd1.Parameters.AddWithValue("@shoplevel", If(ext.ShopLevel, ""))
        cmd1.Parameters.AddWithValue("@shoptype", If(ext.ShopType, ""))
        cmd1.Parameters.AddWithValue("@ShopTitle", If(ext.ShopTitle, ""))
        cmd1.Parameters.AddWithValue("@ShopArea", If(ext.ShopArea, ""))
        cmd1.Parameters.AddWithValue("@ShopServices", If(ext.ShopServices, ""))
        cmd1.Parameters.AddWithValue("@nick", If(ext.nick, ""))

        cmd1.ExecuteNonQuery()

    End Sub

    Public Shared Function Read(ByVal conn As OleDbConnection) As ShopExt
        Dim cmd As New OleDbCommand()
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim reader As OleDbDataReader
        Dim ext As New ShopExt()

        Dim sql As String = "select  * from tblShopEx"
        cmd.CommandText = sql

        reader = cmd.ExecuteReader()
        If (reader.Read()) Then
            ext.ShopLevel = reader("shoplevel").ToString()
            ext.ShopType = reader("ShopType").ToString()
            ' These conversions go through strings, so a NULL shopdp, ShopCollection or ShopCreate
            ' becomes "" and the conversion throws.
            ext.ShopDp = CDbl(reader("shopdp").ToString())

            ext.ShopTitle = reader("ShopTitle").ToString()
            ext.ShopCollection = CLng(reader("ShopCollection").ToString())
            ext.ShopCreate = CDate(reader("ShopCreate").ToString())
            ext.ShopArea = reader("ShopArea").ToString()
            ext.ShopServices = reader("ShopServices").ToString()
        End If

        reader.Close()


        Return ext
    End Function
End Class
