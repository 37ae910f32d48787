' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono leaves empty: the same
' classes and members the program calls, on SQLite through Mono.Data.Sqlite. It takes the file from
' "Data Source=" of the Jet connection string, binds ? by position, turns the Jet SQL forms the
' program uses into SQLite (top N, & joins, aliases starting with a digit, ALTER TABLE with several
' columns, and the functions format, DatePart, DateValue, datediff, year, month), stores date
' literals as yyyy-MM-dd HH:mm:ss so text order is date order, and runs one statement at a time per
' connection. JRO.JetEngine compacts a database into a new file.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
    Public Class OleDbConnection
        Inherits ComponentModel.Component

        Friend Inner As SqliteConnection
        Friend ReadOnly SyncRoot As New Object
        Public Property ConnectionString As String = ""

        Shared Sub New()
            JetFunctions.Register()
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The file named by "Data Source=" in the Jet connection string.</summary>
        Friend Shared Function DataSource(ByVal connectionString As String) As String
            Dim m = Regex.Match(connectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New OleDbException("未指定数据源")
            Return If(IO.Path.DirectorySeparatorChar = "/"c, m.Groups(1).Value.Trim().Replace("\", "/"), m.Groups(1).Value.Trim())
        End Function

        ''' <summary>
        ''' Each call makes a fresh SQLite connection and drops any earlier one without closing it.
        ''' OleDb instead throws InvalidOperationException when Open is called on a connection that
        ''' is already open.
        ''' </summary>
        Public Sub Open()
            Inner = New SqliteConnection("Data Source=" & DataSource(ConnectionString) & ";FailIfMissing=True;Synchronous=Off")
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message)
            End Try
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Close()
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Carries only the message; the Errors collection and provider error details of the real
    ''' OleDbException are absent.
    ''' </summary>
    Public Class OleDbException
        Inherits DbException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            Items.Add(p)
            Return p
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Inherits ComponentModel.Component

        Public Property CommandText As String = ""
        ''' <summary>
        ''' CommandType is stored but never read, so every command text runs as SQL and a
        ''' stored-procedure call is not handled as OleDb would handle it.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>The SQLite statements for the command text, with the parameters bound by position.</summary>
        Friend Function Prepare() As List(Of SqliteCommand)
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then Throw New InvalidOperationException("连接未打开")
            Dim list As New List(Of SqliteCommand)
            For Each statement In JetSql.Translate(CommandText)
                Dim cmd As New SqliteCommand(statement, Connection.Inner)
                If list.Count = 0 Then
                    For Each p In Parameters.Items
                        cmd.Parameters.Add(New SqliteParameter With {.Value = If(p.Value, DBNull.Value)})
                    Next
                End If
                list.Add(cmd)
            Next
            Return list
        End Function

        Public Function ExecuteNonQuery() As Integer
            SyncLock Connection.SyncRoot
                Dim n = 0
                Try
                    For Each cmd In Prepare()
                        n += cmd.ExecuteNonQuery()
                    Next
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message)
                End Try
                Return n
            End SyncLock
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            SyncLock Connection.SyncRoot
                Try
                    Return New OleDbDataReader(Prepare()(0).ExecuteReader(), Connection.SyncRoot)
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message)
                End Try
            End SyncLock
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly _inner As SqliteDataReader
        Private ReadOnly _lock As Object

        Friend Sub New(ByVal inner As SqliteDataReader, ByVal lock As Object)
            _inner = inner
            _lock = lock
        End Sub

        Public Function Read() As Boolean
            SyncLock _lock
                Return _inner.Read()
            End SyncLock
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Item(_inner.GetOrdinal(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                SyncLock _lock
                    Return _inner.GetValue(ordinal)
                End SyncLock
            End Get
        End Property

        Public Sub Close()
            SyncLock _lock
                _inner.Close()
            End SyncLock
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        ''' <summary>
        ''' Shadows hides the base SelectCommand rather than setting it, so only the Fill(DataSet)
        ''' override below sees this command; Fill overloads inherited from DbDataAdapter do not.
        ''' </summary>
        Public Shadows Property SelectCommand As OleDbCommand

        Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer
            SyncLock SelectCommand.Connection.SyncRoot
                Try
                    Return New SqliteDataAdapter(SelectCommand.Prepare()(0)).Fill(dataSet)
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message)
                End Try
            End SyncLock
        End Function
    End Class

    ''' <summary>Turns the Jet SQL of the program into SQLite statements.</summary>
    Friend Class JetSql
        Private Shared ReadOnly Literal As New Regex("'(?:[^']|'')*'")
        Private Shared ReadOnly DateLiteral As New Regex("^\d{1,4}[-/.]\d{1,2}[-/.]\d{1,4}(\s+\d{1,2}:\d{1,2}(:\d{1,2})?(\s*[AP]M)?)?$", RegexOptions.IgnoreCase)

        Public Shared Function Translate(ByVal sql As String) As List(Of String)
            ' String literals are set aside so that only the SQL around them is rewritten; a date
            ' literal (written in the current culture) is stored as yyyy-MM-dd HH:mm:ss.
            Dim literals As New List(Of String)
            Dim code = Literal.Replace(sql, Function(m)
                                                 Dim text = m.Value.Substring(1, m.Value.Length - 2)
                                                 Dim d As Date
                                                 If DateLiteral.IsMatch(text.Trim()) AndAlso Date.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then
                                                     text = d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                                                 End If
                                                 literals.Add("'" & text & "'")
                                                 Return "\" & (literals.Count - 1) & "\"
                                             End Function)
            code = code.Replace("&", "||")
            code = Regex.Replace(code, "\bformat\s*\(", "jetformat(", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\bas\s+(\d[^\s,()]*)", "as [$1]", RegexOptions.IgnoreCase)
            Dim top = Regex.Match(code, "^\s*select\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If top.Success Then code = "select " & code.Substring(top.Length) & " limit " & top.Groups(1).Value
            Dim statements As New List(Of String)
            Dim alter = Regex.Match(code, "^\s*alter\s+table\s+(\S+)\s+add\s+(.+)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If alter.Success Then
                For Each column In Regex.Split(alter.Groups(2).Value, ",(?![^(]*\))")
                    statements.Add("alter table " & alter.Groups(1).Value & " add column " & column.Trim())
                Next
            Else
                statements.Add(code)
            End If
            Return statements.Select(Function(s) Regex.Replace(s, "\\(\d+)\\", Function(m) literals(CInt(m.Groups(1).Value)))).ToList()
        End Function
    End Class

    ''' <summary>The Jet functions the program's SQL calls, on dates stored as text.</summary>
    Friend Class JetFunctions
        Private Shared _registered As Boolean

        Public Shared Sub Register()
            If _registered Then Return
            _registered = True
            For Each t In GetType(JetFunctions).GetNestedTypes(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        Friend Shared Function ToDate(ByVal value As Object, ByRef d As Date) As Boolean
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return False
            If TypeOf value Is Date Then d = CDate(value) : Return True
            Return Date.TryParse(value.ToString(), CultureInfo.InvariantCulture, DateTimeStyles.None, d)
        End Function

        <SqliteFunction(Name:="jetformat", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Public Class JetFormat
            Inherits SqliteFunction

            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date
                If Not ToDate(args(0), d) Then Return DBNull.Value
                ' Jet's mm is the month in a date pattern; nn would be minutes.
                Dim pattern = args(1).ToString().Replace("m", "M").Replace("n", "m")
                Return d.ToString(pattern, CultureInfo.InvariantCulture)
            End Function
        End Class

        <SqliteFunction(Name:="datepart", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Public Class DatePartFunction
            Inherits SqliteFunction

            ''' <summary>
            ''' Only the intervals h and w are handled; any other interval, such as yyyy, m or d,
            ''' gives Null, whereas Jet's DatePart answers them.
            ''' </summary>
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date
                If Not ToDate(args(1), d) Then Return DBNull.Value
                Select Case args(0).ToString().ToLower()
                    Case "h" : Return d.Hour
                    Case "w" : Return CInt(d.DayOfWeek) + 1
                End Select
                Return DBNull.Value
            End Function
        End Class

        <SqliteFunction(Name:="datevalue", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Public Class DateValueFunction
            Inherits SqliteFunction

            ''' <summary>
            ''' Returns text in the stored date form rather than a Date value as Jet does, so the
            ''' result compares with stored dates as text.
            ''' </summary>
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date
                If Not ToDate(args(0), d) Then Return DBNull.Value
                Return d.ToString("yyyy-MM-dd 00:00:00", CultureInfo.InvariantCulture)
            End Function
        End Class

        <SqliteFunction(Name:="datediff", Arguments:=3, FuncType:=FunctionType.Scalar)>
        Public Class DateDiffFunction
            Inherits SqliteFunction

            ''' <summary>
            ''' Only d and s are handled; other intervals such as yyyy, m, h or n give Null instead
            ''' of the count Jet returns. For d the time of day is dropped first, so 23:00 to 01:00
            ''' on the next day gives 1.
            ''' </summary>
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim a, b As Date
                If Not ToDate(args(1), a) OrElse Not ToDate(args(2), b) Then Return DBNull.Value
                Select Case args(0).ToString().ToLower()
                    Case "d" : Return CLng((b.Date - a.Date).TotalDays)
                    Case "s" : Return CLng(Math.Floor((b - a).TotalSeconds))
                End Select
                Return DBNull.Value
            End Function
        End Class

        <SqliteFunction(Name:="year", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Public Class YearFunction
            Inherits SqliteFunction

            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date
                Return If(ToDate(args(0), d), CObj(d.Year), DBNull.Value)
            End Function
        End Class

        <SqliteFunction(Name:="month", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Public Class MonthFunction
            Inherits SqliteFunction

            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date
                Return If(ToDate(args(0), d), CObj(d.Month), DBNull.Value)
            End Function
        End Class
    End Class
End Namespace

Namespace JRO
    ''' <summary>Compacts a database into a new file (SQLite VACUUM INTO).</summary>
    <Runtime.InteropServices.ProgId("JRO.JetEngine"), Runtime.InteropServices.ComVisible(True)>
    Public Class JetEngine
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Dim target = System.Data.OleDb.OleDbConnection.DataSource(Destconnection)
            If IO.File.Exists(target) Then Throw New IO.IOException(target & " 已存在")
            Using conn As New SqliteConnection("Data Source=" & System.Data.OleDb.OleDbConnection.DataSource(SourceConnection) & ";FailIfMissing=True")
                conn.Open()
                Using cmd As New SqliteCommand("vacuum into ?", conn)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = target})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class
End Namespace
