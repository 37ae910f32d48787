' Opens one shop's Jet database file at a time, holds its connection, and on opening checks that
' the file is new enough and adds any tables or columns it lacks. Open closes the previous file,
' checks the path, opens the connection, then runs ModifyShopDB before CheckDB, so an old file is
' rejected before its schema is changed. Each table check runs a probe query and creates the table
' only when the probe throws. Close resets the path and the open flag and closes the connection
' but keeps the object.
Imports TaoBaoDB
Imports System.Data.OleDb
Imports System

Public Class ShopDB
    ''' <summary>
    ''' Replaced by a new connection on each Open that gets past the file check; after Close it
    ''' stays set, so Conn returns the closed connection.
    ''' </summary>
    Private _conn As OleDbConnection = Nothing
    Private _FilePath As String = ""
    Private _blnOpen As Boolean = False

    Public ReadOnly Property blnOpen() As Boolean
        Get
            Return _blnOpen
        End Get
    End Property
    Public ReadOnly Property FilePath() As String
        Get
            Return _FilePath
        End Get
    End Property
    Public ReadOnly Property Conn() As OleDbConnection
        Get
            Return _conn
        End Get
    End Property
    '打开店铺数据库
    Public Sub Open(ByVal path As String)
        ' Opening the path that is already open does nothing, so Open can be called repeatedly; an
        ' empty path matches the cleared state and also returns at once.
        If path = _FilePath Then
            Return
        End If
        Me.Close()
        _FilePath = path
        ' The path is cleared before throwing, so a later Open of the same path is tried again
        ' instead of being skipped.
        If System.IO.File.Exists(_FilePath) = False Then
            _FilePath = ""
            Throw New Exception(path + "文件不存在！")
        End If
        _blnOpen = True
        _conn = New OleDbConnection()
        _conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _FilePath
        _conn.Open()
        ' The version check runs first; if it throws, the connection has already been closed and
        ' no schema change is made.
        ModifyShopDB()
        CheckDB()
    End Sub
    Private Sub CheckDB()
        ChecktblShopExTable()
        ChecktblitemcategoryTable()
        Checktblitemproperty()

        ' Each ALTER is tried on its own, so one that fails because its column already exists does
        ' not keep the later columns from being added.
        Dim cmd As New OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.Connection = _conn
        For Each cmdtext As String In {"alter table tblTaoBaoItem add Brand text(100)", _
                                       "alter table tblTaoBaoItem add  scid  varchar(30)", _
                                       "alter table tblTaoBaoItem add Huohao text(80)", _
                                       "alter table tblTaoBaoItem add  kcamount  integer, jh  integer"}
            Try
                cmd.CommandText = cmdtext
                cmd.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' The probe throws only when the table is missing; only then is the table created and seeded
    ''' with two default properties, so existing property rows are never touched.
    ''' </summary>
    Public Sub Checktblitemproperty()
        Dim cmd As New OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.Connection = _conn
        Dim cmdtext As String
        Try
            cmdtext = "select top 1 fieldname from tblitemproperty"
            cmd.CommandText = cmdtext
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmdtext = "create table tblitemproperty(fieldname varchar(10),name varchar(30))"
            cmd.CommandText = cmdtext
            cmd.ExecuteNonQuery()
            ' Seeding uses the same connection, which is still open here.
            PropertyManage.InsertItemProperty(Me.Conn, "颜色")
            PropertyManage.InsertItemProperty(Me.Conn, "尺码")
        End Try
    End Sub

    Public Sub ChecktblitemcategoryTable()
        Dim cmd As New OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.Connection = _conn
        Dim cmdtext As String
        Try
            cmdtext = "select top 1 scid from tblitemcategory"
            cmd.CommandText = cmdtext
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmdtext = "create table tblitemcategory(scid varchar(30),sname varchar(200))"
            cmd.CommandText = cmdtext
            cmd.ExecuteNonQuery()
        End Try
    End Sub
    Public Sub ChecktblShopExTable()
        Dim cmd As New OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.Connection = _conn
        Dim cmdtext As String
        Try
            cmdtext = "select top 1 nick from tblShopEx"
            cmd.CommandText = cmdtext
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmdtext = "create table tblShopEx(nick varchar(100),ShopLevel varchar(10),ShopType varchar(10),ShopDp double,ShopTitle varchar(200),ShopCollection long,ShopCreate date,ShopArea varchar(20),ShopServices varchar(100))"
            cmd.CommandText = cmdtext
            cmd.ExecuteNonQuery()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the first tblShop row only to prove that the table and its nick and prover columns
    ''' exist. Any failure closes the file and reports it as too old, including a null prover, which
    ''' cannot be assigned to a String. An empty table passes.
    ''' </summary>
    Private Sub ModifyShopDB()
        Dim prover As String = ""
        Try

            Dim cmd As New OleDb.OleDbCommand
            cmd.Connection = _conn
            cmd.CommandText = "select nick,prover from tblShop"
            Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
            If dr.Read Then
                prover = dr("prover")
                Dim nick As String = dr("nick")
            End If
            dr.Close()
            cmd.Dispose()

        Catch ex As Exception
            Me.Close()
            Throw New Exception("店铺数据文件太旧,请联系开发人员,或者删除店铺,然后重新下载!")
        End Try
    End Sub

    '关闭数据文件
    Public Sub Close()
        ' State is reset even when no connection exists.
        _blnOpen = False
        _FilePath = ""
        If _conn Is Nothing Then
            Return
        End If
        If _conn.State = ConnectionState.Open Then
            _conn.Close()
        End If
    End Sub

End Class
