' Recomputes shop summary figures from the item and trade tables, stores them in tblShop, and
' reads that summary back as a TaoBaoShop. UpdateShop runs its queries one after another on a
' single command, closing each reader before the command is reused.
Imports System.Data.OleDb
Imports TaoBaoCommon
Public Class ShopManage
    Public Shared Sub UpdateShop(ByVal conn As OleDbConnection)
        Dim cmd As New OleDbCommand()
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim reader As OleDbDataReader

        Dim itemcount As Long = 0
        Dim totalprice As Double = 0

        cmd.CommandText = "select count(*) as itemcount from tblTaoBaoItem"
        reader = cmd.ExecuteReader()
        If (reader.Read()) Then
            ' The empty-string test keeps the default of 0 when the aggregate gives no value, as
            ' SUM does over an empty trade table.
            If (reader("itemcount") & "" <> "") Then
                itemcount = CLng(reader("itemcount"))
            End If
        End If
        reader.Close()

        cmd.CommandText = "select sum(price*amount) as totalprice from tblTaoBaoTrade"
        reader = cmd.ExecuteReader()
        If (reader.Read()) Then
            If (reader("totalprice") & "" <> "") Then
                totalprice = CDbl(reader("totalprice"))
            End If
        End If
        reader.Close()

        Dim lastupdate As New Date(1990, 1, 1)

        ' Ascending order makes this the earliest tradedate, and that value is what UpdateDate
        ' receives.
        cmd.CommandText = "select top 1 tradedate from tblTaoBaoTrade order by tradedate"
        reader = cmd.ExecuteReader()
        If (reader.Read()) Then
            If (reader("tradedate") & "" <> "") Then
                lastupdate = CDate(reader("tradedate"))
            End If
        End If
        reader.Close()


        ' Marks every item whose lastUpdate is before the current time with State '下架' and clears
        ' remaindate. The current time is embedded as text in the local date format.
        cmd.CommandText = "update  tblTaoBaoItem  set State='下架',remaindate='' where datediff ('s',lastUpdate, '" & Date.Now & "')>0"
        cmd.ExecuteNonQuery()

        ' With no WHERE clause, every row of tblShop receives the same figures.
        cmd.CommandText = "update  tblShop  set lastUpdate='" & Date.Now & "',UpdateDate='" & lastupdate & "',itemcount=" & itemcount & ",totalprice=" & totalprice
        cmd.ExecuteNonQuery()

    End Sub

    Public Shared Function GetShop(ByVal conn As OleDbConnection) As TaoBaoShop
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim shop As New TaoBaoShop()

        cmd = New OleDbCommand()
        cmd.Connection = conn
        cmd.CommandText = "select * from tblShop"

        reader = cmd.ExecuteReader()
        Try
            ' Only the first row is read, and an empty tblShop throws; Finally still closes the
            ' reader. nick, url and both dates must be present or the casts fail.
            If (reader.Read()) Then
                shop.nick = CStr(reader("nick"))
                shop.url = CStr(reader("url"))
                If (reader("ItemCount") & "" <> "") Then
                    shop.ItemCount = CInt(reader("ItemCount"))
                End If
                If (reader("TotalPrice") & "" <> "") Then
                    shop.TotalPrice = CDbl(reader("TotalPrice"))
                End If
                If (reader("TotalPrice1") & "" <> "") Then
                    shop.TotalPrice1 = CDbl(reader("TotalPrice1"))
                End If
                shop.lastUpdate = CDate(reader("lastUpdate"))
                shop.UpdateDate = CDate(reader("UpdateDate"))
            Else
                Throw New Exception("数据库格式不对！")
            End If
        Finally
            reader.Close()
        End Try
        cmd.Dispose()

        Return shop
    End Function
End Class
