' Creates and finds per-shop database files named after the shop nick with a .yyy extension, each
' copied from a template under the application's startup folder.
Imports TaoBaoDB
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.IO
Public Class ShopDBManage
    Public Shared _DBPath As String = Application.StartupPath + "\店铺数据"
    Public Shared Function ExistsShop(ByVal strpath As String, ByVal nick As String) As Boolean
        strpath += "\" + nick + ".yyy"
        Return File.Exists(strpath)
    End Function

    ''' <summary>
    ''' Copies the template, inserts the single tblShop row with placeholder 1990 dates, and returns
    ''' the new file's full path; File.Copy throws if that file already exists.
    ''' </summary>
    Public Shared Function CreateShop(ByVal strpath As String, ByVal nick As String, ByVal url As String) As String
        strpath += "\" + nick + ".yyy"
        File.Copy(_DBPath + "\nick.tpl", strpath)
        Dim conn As OleDbConnection
        conn = New OleDbConnection()
        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strpath
        conn.Open()
        Dim cmd As New OleDbCommand
        cmd.Connection = conn
        cmd.CommandText = "insert into tblShop(nick,url,lastUpdate,UpdateDate) values(?,?,'1990-1-1','1990-1-1')"
        cmd.Parameters.AddWithValue("@nick", If(nick, ""))
        cmd.Parameters.AddWithValue("@url", If(url, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        conn.Close()
        Return strpath
    End Function
End Class
