Imports System.Data.OleDb
Imports TaoBaoCommon

Public Class PropertyManage
    Public Shared Function GetPropertys(ByVal conn As OleDbConnection) As List(Of ItemProperty)
        Dim cmd As New OleDbCommand()
        cmd.CommandText = "select * from tblitemproperty"
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn

        Dim reader As OleDbDataReader
        Dim ps As New List(Of ItemProperty)
        Dim ip As ItemProperty = Nothing
        reader = cmd.ExecuteReader()
        Do While (reader.Read())
            ip = New ItemProperty()
            ip.fieldname = reader("fieldname").ToString() & ""
            ip.name = reader("name").ToString() & ""
            ps.Add(ip)
        Loop
        reader.Close()
        cmd.Dispose()
        Return ps
    End Function

    ''' <summary>
    ''' Tries define1, define2, ... until ALTER TABLE adds a varchar(30) column to tblTaoBaoTrade;
    ''' a number whose column already exists is skipped, and any other failure is thrown. With
    ''' define1 and define2 present, define3 is added, recorded in tblitemproperty with its display
    ''' name, and returned.
    ''' </summary>
    Public Shared Function InsertItemProperty(ByVal conn As OleDbConnection, ByVal name As String) As String
        Dim cmd As New OleDbCommand()
        Dim fieldname As String = ""
        Dim n As Integer = 0
        While (True)
            Try
                cmd.CommandType = CommandType.Text
                cmd.Connection = conn
                n += 1
                fieldname = "define" & n
                cmd.CommandText = "alter table tblTaoBaoTrade add  " & fieldname & "  varchar(30)"
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Only a column that already exists moves on to the next number; any other
                ' failure is passed on.
                cmd.CommandText = "select " & fieldname & " from tblTaoBaoTrade where 1=0"
                Try
                    cmd.ExecuteReader().Close()
                Catch
                    Throw ex
                End Try
                Continue While
            End Try
            Exit While
        End While

        ' The ALTER added no parameters, so this insert starts with an empty list; OLE DB binds ?
        ' placeholders by position, in the order they are added.
        cmd.CommandText = "Insert into tblitemproperty (fieldname,name) values(?,?)"
        cmd.Parameters.AddWithValue("@fieldname", fieldname)
        cmd.Parameters.AddWithValue("@name", If(name, ""))
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn
        cmd.ExecuteNonQuery()

        Return fieldname
    End Function

    ''' <summary>
    ''' The mapping row must match both fieldname and name; its column is dropped afterwards.
    ''' </summary>
    Public Shared Sub DeleteItemProperty(ByVal conn As OleDbConnection, ByVal pro As ItemProperty)
        Dim cmd As New OleDbCommand()
        cmd.CommandText = "delete from  tblitemproperty  where fieldname=? and name=?"
        cmd.Parameters.AddWithValue("@fieldname", If(pro.fieldname, ""))
        cmd.Parameters.AddWithValue("@name", If(pro.name, ""))
        cmd.CommandType = CommandType.Text
        cmd.Connection = conn
        cmd.ExecuteNonQuery()

        cmd.Parameters.Clear()
        cmd.CommandText = "alter table tblTaoBaoTrade DROP   " & pro.fieldname
        cmd.ExecuteNonQuery()
    End Sub
End Class
