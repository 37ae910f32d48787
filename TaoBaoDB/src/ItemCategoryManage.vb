' Reads, adds and removes rows of tblitemcategory over a connection the caller has already opened.
' Each row maps to an ItemCategory with its scid and sname.
Imports System.Data.OleDb
Imports TaoBaoCommon

Public Class ItemCategoryManage
    Public Shared Function GetItemCateorys(ByVal conn As OleDbConnection) As List(Of TaoBaoCommon.ItemCategory)
        Dim cmd As New OleDbCommand()
        cmd.CommandText = "select * from tblitemcategory"
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim reader As OleDbDataReader
        Dim ps As New List(Of TaoBaoCommon.ItemCategory)
        Dim ip As TaoBaoCommon.ItemCategory = Nothing
        reader = cmd.ExecuteReader()
        Do While (reader.Read())
            ip = New TaoBaoCommon.ItemCategory()
            ' CStr fails on a NULL column, so both fields must be filled in every row.
            ip.scid = CStr(reader("scid"))
            ip.sname = CStr(reader("sname"))
            ps.Add(ip)
        Loop
        reader.Close()
        cmd.Dispose()
        Return ps
    End Function

    Public Shared Sub InsertItemCateory(ByVal conn As OleDbConnection, ByVal ic As ItemCategory)
        Dim cmd As New OleDbCommand()
        cmd.CommandText = "Insert into tblitemcategory (scid,sname) values(?,?)"
        ' OleDb binds ? placeholders by position, so parameters must be added in the column order
        ' of the SQL. A Nothing field is stored as an empty string.
        cmd.Parameters.AddWithValue("@scid", If(ic.scid, ""))
        cmd.Parameters.AddWithValue("@sname", If(ic.sname, ""))
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn
        cmd.ExecuteNonQuery()
    End Sub

    Public Shared Sub DeleteItemCateory(ByVal conn As OleDbConnection, ByVal ic As ItemCategory)
        Dim cmd As New OleDbCommand()
        ' Only rows matching both scid and sname are removed; Nothing fields match empty strings.
        cmd.CommandText = "delete from  tblitemcategory  where scid=? and sname=?"
        cmd.Parameters.AddWithValue("@scid", If(ic.scid, ""))
        cmd.Parameters.AddWithValue("@sname", If(ic.sname, ""))
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn
        cmd.ExecuteNonQuery()
    End Sub
End Class
