' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider, the Access database engine that
' Trips_Database.mdb needs. Mono leaves OleDb unimplemented and the Jet engine is a Windows host, so
' these classes, compiled into Trips.exe in place of System.Data's, keep only the members the Trips
' code calls and run its Jet SQL on SQLite through Mono.Data.Sqlite. A missing database file is
' created from Trips_Database.sql, which ships beside Trips.exe.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' One SQLite connection. The analysis thread and the windows share it, so each call through it
    ''' holds a lock on this object, as a transaction does, and calls never interleave.
    ''' </summary>
    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetFormat))
            SqliteFunction.RegisterFunction(GetType(JetDateDiff))
            SqliteFunction.RegisterFunction(GetType(JetCVar))
        End Sub

        Public Sub Open()
            Dim file As String = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Replace("\"c, Path.DirectorySeparatorChar)
            Dim isNew As Boolean = Not IO.File.Exists(file)
            Sqlite = New SqliteConnection("Data Source=" & file)
            Sqlite.Open()
            If isNew Then
                Dim schema As String = Path.Combine(Path.GetDirectoryName(GetType(OleDbConnection).Assembly.Location), "Trips_Database.sql")
                Using command As New SqliteCommand(IO.File.ReadAllText(schema), Sqlite)
                    command.ExecuteNonQuery()
                End Using
            End If
        End Sub

        ''' <summary>
        ''' SQLite's transaction covers the whole connection, so the lock is held from here to Commit
        ''' or Rollback: the other thread's calls wait instead of joining it.
        ''' </summary>
        Public Function BeginTransaction() As OleDbTransaction
            Threading.Monitor.Enter(Me)
            Try
                Return New OleDbTransaction(Me, Sqlite.BeginTransaction())
            Catch
                Threading.Monitor.Exit(Me)
                Throw
            End Try
        End Function
    End Class

    Public Class OleDbTransaction
        Private ReadOnly Connection As OleDbConnection
        Private ReadOnly Sqlite As SqliteTransaction

        Friend Sub New(ByVal connection As OleDbConnection, ByVal sqlite As SqliteTransaction)
            Me.Connection = connection
            Me.Sqlite = sqlite
        End Sub

        Public Sub Commit()
            Sqlite.Commit()
            Threading.Monitor.Exit(Connection)
        End Sub

        Public Sub Rollback()
            Try
                Sqlite.Rollback()
            Finally
                Threading.Monitor.Exit(Connection)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Jet binds '?' markers by position, whatever name a parameter is given.
    ''' </summary>
    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection
        Private ReadOnly Connection As OleDbConnection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            SyncLock Connection
                Using command As SqliteCommand = ToSqlite()
                    Return command.ExecuteNonQuery()
                End Using
            End SyncLock
        End Function

        ''' <summary>
        ''' The rows are read at once, so a reader left open holds nothing on the connection.
        ''' </summary>
        Public Function ExecuteReader() As OleDbDataReader
            Dim table As New DataTable
            Fill(table)
            Return New OleDbDataReader(table.CreateDataReader())
        End Function

        Friend Sub Fill(ByVal table As DataTable)
            SyncLock Connection
                Using command As SqliteCommand = ToSqlite(), adapter As New SqliteDataAdapter(command)
                    adapter.Fill(table)
                End Using
            End SyncLock
        End Sub

        ''' <summary>
        ''' Each call makes and frees its own SQLite command, so there is nothing left to free here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private Function ToSqlite() As SqliteCommand
            Dim command As New SqliteCommand(JetToSqlite(CommandText), Connection.Sqlite)
            For Each value As Object In Parameters.Values
                command.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return command
        End Function

        ''' <summary>
        ''' Rewrites the Jet SQL that SQLite cannot parse: #date# literals, and an alias used later in
        ''' the same select list, which gets the aliased expression in its place. Quoted literals are
        ''' set aside first, so that nothing inside them is rewritten.
        ''' </summary>
        Private Shared Function JetToSqlite(ByVal sql As String) As String
            Dim quoted As New List(Of String)
            sql = Regex.Replace(sql, "'(?:[^']|'')*'", Function(m)
                                                           quoted.Add(m.Value)
                                                           Return ChrW(1) & (quoted.Count - 1) & ChrW(1)
                                                       End Function)
            sql = Regex.Replace(sql, "#([^#]*)#", "'$1'")
            Dim list As Group = Regex.Match(sql, "^\s*select\s(.*?)\sfrom\s", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1)
            If list.Success Then
                Dim items As New List(Of String)
                Dim depth As Integer = 0
                Dim start As Integer = 0
                For i As Integer = 0 To list.Value.Length - 1
                    If list.Value(i) = "("c Then depth += 1
                    If list.Value(i) = ")"c Then depth -= 1
                    If list.Value(i) = ","c AndAlso depth = 0 Then
                        items.Add(list.Value.Substring(start, i - start))
                        start = i + 1
                    End If
                Next
                items.Add(list.Value.Substring(start))
                For i As Integer = 0 To items.Count - 1
                    Dim named As Match = Regex.Match(items(i), "^\s*(.*\S)\s+as\s+(\w+)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                    If Not named.Success Then Continue For
                    For j As Integer = i + 1 To items.Count - 1
                        items(j) = Regex.Replace(items(j), "(?<![\w.])" & named.Groups(2).Value & "(?!\w)", "(" & named.Groups(1).Value & ")", RegexOptions.IgnoreCase)
                    Next
                Next
                sql = sql.Substring(0, list.Index) & String.Join(",", items) & sql.Substring(list.Index + list.Length)
            End If
            Return Regex.Replace(sql, ChrW(1) & "(\d+)" & ChrW(1), Function(m) quoted(CInt(m.Groups(1).Value)))
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Rows As DataTableReader

        Friend Sub New(ByVal rows As DataTableReader)
            Me.Rows = rows
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Rows.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return Rows(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Rows(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return Rows.Read()
        End Function

        Public Sub Close()
            Rows.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        Public Sub Fill(ByVal table As DataTable)
            SelectCommand.Fill(table)
        End Sub
    End Class

    ''' <summary>
    ''' Jet's format(date, 'yyyy-mm-dd hh:nn:ss'): m is the month, n the minute, h the hour.
    ''' </summary>
    <SqliteFunction(Name:="format", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetFormat
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return args(0)
            Dim pattern As String = args(1).ToString.Replace("m", "M").Replace("n", "m").Replace("h", "H")
            Return Convert.ToDateTime(args(0), CultureInfo.InvariantCulture).ToString(pattern, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>
    ''' Jet's datediff(interval, date1, date2); its intervals ('s', 'n', 'd', ...) are Visual Basic's.
    ''' </summary>
    <SqliteFunction(Name:="datediff", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend Class JetDateDiff
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(1)) OrElse IsDBNull(args(2)) Then Return DBNull.Value
            Return DateDiff(args(0).ToString, Convert.ToDateTime(args(1), CultureInfo.InvariantCulture), Convert.ToDateTime(args(2), CultureInfo.InvariantCulture))
        End Function
    End Class

    <SqliteFunction(Name:="cvar", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetCVar
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return args(0)
        End Function
    End Class

End Namespace
