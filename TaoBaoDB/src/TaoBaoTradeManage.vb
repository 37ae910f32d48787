' Stores trade rows for an item, each with a variable set of extra property columns, and finds an
' item's most recent trade date. It also recomputes each item's quantity sold over the last 30
' days into tblTaoBaoItem.tradecount3. Every routine works on the caller's open connection, and
' only the insert holds a lock on it.
Imports System.Data
Imports System.Data.OleDb
Imports System.Threading
Imports TaoBaoCommon

Public Class TaoBaoTradeManage

    '保存交易记录
    Public Shared Sub InsertTaobaoTrade(ByVal conn As OleDbConnection, ByVal itemid As Long, ByVal Trade As TaoBaoTrade, ByVal pros As List(Of ItemProperty))
        Try
            ' Threads sharing this connection insert one at a time. The Catch releases the lock on
            ' failure and rethrows, so the caller sees the error.
            Monitor.Enter(conn)
            Dim sqlcmd As New OleDbCommand
            Dim ProsName As String = ""
            Dim ProsValue As String = ""
            Dim i As Integer
            Dim j As Integer
            ' Builds the extra column list with each name prefixed by a comma. For example,
            ' properties color and size give ",color,size".
            For i = 0 To pros.Count - 1
                ProsName = ProsName & "," & pros.Item(i).fieldname
            Next

            ' Adds one ",?" per property, so two properties give ",?,?" to line up with the column
            ' list.
            For j = 0 To pros.Count - 1
                ProsValue = ProsValue & ",?"
            Next

            sqlcmd.CommandText = "Insert into tblTaoBaoTrade (itemid,buyernick,Price,amount,tradedate,buyernickLevel" & ProsName & ") values(" & itemid & ",?," & Trade.price & "," & Trade.amount & ",'" & Trade.tradedate & "',?" & ProsValue & ")"
            sqlcmd.Parameters.AddWithValue("@buyernick", Trade.buyernick & "")
            sqlcmd.Parameters.AddWithValue("@buyernickLevel", Trade.buyernickLevel & "")
            For j = 0 To pros.Count - 1
                ' Values come from Trade.propertys at the same index as pros, so that list must be
                ' in matching order and at least as long.
                sqlcmd.Parameters.AddWithValue("@p" & j, Trade.propertys.Item(j) & "")
            Next
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Connection = conn
            sqlcmd.ExecuteNonQuery()
            Monitor.Exit(conn)
        Catch ex As Exception
            Monitor.Exit(conn)
            Throw
        End Try
    End Sub

    '获取商品最后交易日期
    Public Shared Function GetLastTradeDate(ByVal conn As OleDbConnection, ByVal itemid As Long) As DateTime
        Dim sqlcmd As New OleDbCommand
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        sqlcmd.CommandText = "select top 1 tradedate from tblTaoBaoTrade where itemid=" & itemid & " order by tradedate desc"
        Dim dr As OleDbDataReader
        dr = sqlcmd.ExecuteReader
        ' An item with no trades returns 1990-01-01.
        Dim tradedate As DateTime = New DateTime(1990, 1, 1)
        If dr.Read Then
            tradedate = dr.Item("tradedate")
        End If
        dr.Close()
        sqlcmd.Dispose()
        Return tradedate
    End Function

    '计算30日内销售数量
    Public Shared Sub UpdagteTradeAmount30(ByVal conn As OleDbConnection)
        Dim sqlcmd As New OleDbCommand
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.Connection = conn
        Dim sqlcmd2 As New OleDbCommand
        sqlcmd2.CommandType = CommandType.Text
        sqlcmd2.Connection = conn
        ' Zeroing every item first means items with no trade in the window end at 0 instead of
        ' keeping an old count.
        sqlcmd.CommandText = "update tbltaobaoitem  set tradecount3=0"
        sqlcmd.ExecuteNonQuery()
        ' datediff >= 0 keeps trades on or after the day 30 days before today, so a trade from 30
        ' days ago counts and one from 31 days ago does not.
        sqlcmd.CommandText = "select itemid,sum(amount) as tradecount3 from  tbltaobaotrade where datediff('d','" & Date.Today.AddDays(-30) & "',tradedate)>=0 group by itemid"
        Dim dr As OleDbDataReader
        dr = sqlcmd.ExecuteReader
        While dr.Read
            ' A second command is used because the first one is still busy with its open reader.
            ' It runs one update per grouped itemid.
            sqlcmd2.CommandText = "update tbltaobaoitem  set tradecount3=" & dr.Item("tradecount3") & " where itemid=" & dr.Item("Itemid")
            sqlcmd2.ExecuteNonQuery()
        End While
        dr.Close()
        sqlcmd.Dispose()
    End Sub


End Class
