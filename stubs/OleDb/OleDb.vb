' STAND-IN for System.Data.OleDb. The KnowledgeCentreDatabaseAPI was written for SQL Server over OLE
' DB, which cannot be had here (Mono's System.Data.OleDb throws "OleDb is not implemented"). These
' classes keep the API's calls unchanged and hand every statement to SQLite through Mono.Data.Sqlite.
' Only the members the API calls are here. The SQL runs as written but for three SQL Server forms:
' an outer "SELECT TOP n ..." becomes "SELECT ... LIMIT n", and GETDATE() and COL_LENGTH(table,
' column) are SQLite functions registered below.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    ''' <summary>
    ''' A connection to the SQLite database named by the connection string, e.g.
    ''' "Data Source=knowledgecentre.db".
    ''' </summary>
    Public Class OleDbConnection

        Friend ReadOnly Connection As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(GetDateFunction))
            SqliteFunction.RegisterFunction(GetType(ColumnLengthFunction))
        End Sub

        Public Sub New(ByVal ConnectionString As String)
            Connection = New SqliteConnection(ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private Shared ReadOnly OuterTop As New Regex("^\s*SELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
        ''' <summary>
        ''' The database of the statement being run, which COL_LENGTH looks into.
        ''' </summary>
        <ThreadStatic> Friend Shared RunningConnectionString As String
        Private ReadOnly CommandText As String
        Private ReadOnly Connection As OleDbConnection

        ''' <summary>
        ''' Values bound in order to the "?" marks of the statement.
        ''' </summary>
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(MakeSqliteCommand())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using Command As SqliteCommand = MakeSqliteCommand()
                Return Command.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' The API disposes its commands before it closes their readers, so a reader frees its own
        ''' SQLite command when it is closed; there is nothing else to free here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private Function MakeSqliteCommand() As SqliteCommand
            Dim SqliteText As String = CommandText
            Dim TopMatch As Match = OuterTop.Match(CommandText)
            If TopMatch.Success Then SqliteText = "SELECT " & CommandText.Substring(TopMatch.Length) & " LIMIT " & TopMatch.Groups(1).Value

            RunningConnectionString = Connection.Connection.ConnectionString
            Dim Command As New SqliteCommand(SqliteText, Connection.Connection)
            For Each ParameterValue As Object In Parameters.Values
                Command.Parameters.Add(New SqliteParameter With {.Value = ParameterValue})
            Next
            Return Command
        End Function

    End Class

    Public Class OleDbParameterCollection

        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' OLE DB binds by position, so the name is not used.
        ''' </summary>
        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Values.Add(Value)
        End Sub

    End Class

    Public Class OleDbDataReader

        Private ReadOnly Command As SqliteCommand
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal Command As SqliteCommand)
            Me.Command = Command
            Reader = Command.ExecuteReader()
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        ''' <summary>
        ''' The value of the named column in the current row; DBNull.Value for NULL.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal ColumnName As String) As Object
            Get
                Return Reader(ColumnName)
            End Get
        End Property

        Public Sub Close()
            Reader.Close()
            Command.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' GETDATE(): the local date and time, in the form SQLite's date functions read.
    ''' </summary>
    <SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class GetDateFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal Arguments() As Object) As Object
            Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

    End Class

    ''' <summary>
    ''' COL_LENGTH(table, column): NULL when the table has no such column, otherwise the byte size
    ''' SQL Server gives a column of its declared type (bit 1, int 4, datetime 8, numeric 9, text 16).
    ''' </summary>
    <SqliteFunction(Name:="COL_LENGTH", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class ColumnLengthFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal Arguments() As Object) As Object
            Dim ColumnType As String = Nothing

            Using SchemaConnection As New SqliteConnection(OleDbCommand.RunningConnectionString)
                SchemaConnection.Open()
                Using TableInfo As New SqliteCommand("SELECT type FROM pragma_table_info(?) WHERE name = ? COLLATE NOCASE", SchemaConnection)
                    TableInfo.Parameters.Add(New SqliteParameter With {.Value = Arguments(0)})
                    TableInfo.Parameters.Add(New SqliteParameter With {.Value = Arguments(1)})
                    ColumnType = TryCast(TableInfo.ExecuteScalar(), String)
                End Using
            End Using

            If ColumnType Is Nothing Then Return DBNull.Value
            ColumnType = ColumnType.ToLower
            If ColumnType.Contains("bit") Then Return 1
            If ColumnType.Contains("int") Then Return 4
            If ColumnType.Contains("date") Then Return 8
            If ColumnType.Contains("numeric") Then Return 9
            Return 16
        End Function

    End Class

End Namespace
