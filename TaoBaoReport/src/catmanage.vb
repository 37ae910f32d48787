' Loads the shop-search category list from an Access database next to the executable and returns
' cat name/value pairs in the order the reader yields them. When the table is empty, the list
' holds a single placeholder instead.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports TaoBaoDB

Public Class catmanage
    ''' <summary>
    ''' Resolved once, at type initialization, from the application's startup folder.
    ''' </summary>
    Private Shared _DBPath As String = Application.StartupPath & "\cats.mdb"

    Public Shared Function GetCats() As List(Of TaoBaoReport.cat)
        Dim liscat As List(Of TaoBaoReport.cat) = New List(Of TaoBaoReport.cat)
        Dim cat1 As TaoBaoReport.cat
        Dim DBConnection As New OleDbConnection
        DBConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _DBPath
        DBConnection.Open()
        Dim Stree As String = "select * from tblcats"
        Dim OleDBComm As New OleDbCommand(Stree, DBConnection)
        Dim Reader As OleDbDataReader = OleDBComm.ExecuteReader

        Do While Reader.Read
            ' DBNull columns become empty strings through ToString.
            cat1 = New cat(Reader("catname").ToString(), Reader("value").ToString())
            liscat.Add(cat1)
        Loop
        Reader.Close()
        DBConnection.Close()
        ' The placeholder's empty value makes GetSearchUrl take its branch without a category,
        ' because catid has length zero.
        If liscat.Count = 0 Then
            cat1 = New cat("所有类目", "")
            liscat.Add(cat1)
        End If
        Return liscat
    End Function
End Class
Public Class cat
    Private _Catname As String
    Public Property CatName() As String
        Get
            Return _Catname
        End Get
        Set(ByVal value As String)
            _Catname = value
        End Set
    End Property

    Private _value As String
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property
    Public Sub New(ByVal catname As String, ByVal value As String)
        _Catname = catname
        _value = value
    End Sub
End Class
