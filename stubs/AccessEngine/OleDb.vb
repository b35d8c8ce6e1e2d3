' Stand-in for the Jet 4.0 database engine (part 2 of 3): the System.Data.OleDb classes that
' 002_Peltabex and 003_PeltabexWebServices call (Mono's OleDb throws "OleDb is not implemented").
' Declared in source under the framework's own namespace, so these classes are the ones the code
' uses; they hand the SQL to SQLite through Mono.Data.Sqlite (see JetToSqlite.vb). Only the
' members the code calls.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly JetConnectionString As String
        Friend Sqlite As SqliteConnection

        Public Sub New(connectionString As String)
            JetConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        ''' <summary>
        ''' Opens the file named in the connection string. Each Open looks the file up anew, so a
        ''' file that was replaced while closed (compaction) is the one opened. A missing file fails.
        ''' </summary>
        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = JetToSqlite.Connection(JetConnectionString, True)
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' Schema rows of the columns. Restriction 2 is the table name (case ignored, as in Jet); one
        ''' row per column, none for a table that does not exist.
        ''' </summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Columns Then Throw New NotSupportedException("Schema " & schema.ToString & " is not supported.")
            Return SchemaTable("Columns", "SELECT NULL, NULL, m.name, p.name, p.cid + 1 FROM sqlite_master m, pragma_table_info(m.name) p" &
                               " WHERE m.type = 'table' AND (@t IS NULL OR m.name = @t COLLATE NOCASE) ORDER BY m.name, p.cid",
                               restrictions, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME", "ORDINAL_POSITION")
        End Function

        ''' <summary>
        ''' The "Tables" schema collection: one row per user table, TABLE_NAME in column 2.
        ''' Restriction 2 is the table name; restriction 3 (the table type) has only "TABLE" here.
        ''' </summary>
        Public Function GetSchema(collectionName As String, restrictionValues As String()) As DataTable
            If Not collectionName.Equals("Tables", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException("Schema collection " & collectionName & " is not supported.")
            Return SchemaTable("Tables", "SELECT NULL, NULL, name, 'TABLE' FROM sqlite_master" &
                               " WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' AND (@t IS NULL OR name = @t COLLATE NOCASE) ORDER BY name",
                               restrictionValues, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE")
        End Function

        Private Function SchemaTable(name As String, sql As String, restrictions As Object(), ParamArray columns As String()) As DataTable
            Dim Result As New DataTable(name)
            For Each Column As String In columns
                Result.Columns.Add(Column, GetType(Object))
            Next
            Using Command As New SqliteCommand(sql, Sqlite)
                Dim TableName As Object = Nothing
                If restrictions IsNot Nothing AndAlso restrictions.Length > 2 Then TableName = restrictions(2)
                Command.Parameters.AddWithValue("@t", If(TableName, DBNull.Value))
                Using Reader As SqliteDataReader = Command.ExecuteReader()
                    While Reader.Read()
                        Dim Values(columns.Length - 1) As Object
                        Reader.GetValues(Values)
                        Result.Rows.Add(Values)
                    End While
                End Using
            End Using
            Return Result
        End Function

    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbParameterCollection
        ' Jet binds parameters by position; the names the code gives ("@Queue", "?") are not used.
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(parameterName As String, value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Connection As OleDbConnection

        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>The SQLite command for the current text and parameters (each "?" in turn).</summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim Result As New SqliteCommand(JetToSqlite.Statement(CommandText), Connection.Sqlite)
            For Each Value As Object In Parameters.Values
                Result.Parameters.Add(New SqliteParameter() With {.Value = If(Value, DBNull.Value)})
            Next
            Return Result
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using Command As SqliteCommand = ToSqlite()
                Return Command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Rows of a SELECT, by ordinal. HasRows, FieldCount and GetName are fixed when the reader opens,
    ''' as in OleDb (callers read HasRows after their read loop). Up to RowsReadAtOnce rows are taken
    ''' from SQLite at a time; once SQLite has given the last row its statement is ended, which lets
    ''' go of the file's read lock, so a reader left open does not hold off the other program's writes.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDisposable

        ' One day of the Minutes table (288 five-minute rows) fits in one take.
        Private Const RowsReadAtOnce As Integer = 300

        Private Command As SqliteCommand
        Private Source As SqliteDataReader
        Private ReadOnly Names() As String
        Private ReadOnly Waiting As New Queue(Of Object())
        Private Row() As Object
        Private ReadOnly RowsFound As Boolean

        Friend Sub New(command As SqliteCommand)
            Me.Command = command
            Try
                Source = command.ExecuteReader()
            Catch
                command.Dispose()
                Throw
            End Try
            ReDim Names(Source.FieldCount - 1)
            For Index As Integer = 0 To Names.Length - 1
                Names(Index) = Source.GetName(Index)
            Next
            TakeRows()
            RowsFound = Waiting.Count > 0
        End Sub

        Private Sub TakeRows()
            While Source IsNot Nothing AndAlso Waiting.Count < RowsReadAtOnce
                If Source.Read() Then
                    Dim Values(Names.Length - 1) As Object
                    Source.GetValues(Values)
                    Waiting.Enqueue(Values)
                Else
                    EndStatement()
                End If
            End While
        End Sub

        Private Sub EndStatement()
            If Source IsNot Nothing Then Source.Close()
            Source = Nothing
            If Command IsNot Nothing Then Command.Dispose()
            Command = Nothing
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return RowsFound
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Names.Length
            End Get
        End Property

        Public Function GetName(ordinal As Integer) As String
            Return Names(ordinal)
        End Function

        Public Function Read() As Boolean
            If Waiting.Count = 0 Then TakeRows()
            If Waiting.Count = 0 Then
                Row = Nothing
                Return False
            End If
            Row = Waiting.Dequeue()
            Return True
        End Function

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                If Row Is Nothing Then Throw New InvalidOperationException("No data exists for the row/column.")
                Return Row(ordinal)
            End Get
        End Property

        Public Sub Close()
            Waiting.Clear()
            Row = Nothing
            EndStatement()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly SelectCommand As OleDbCommand

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Fills the table; its columns are made even when no row comes back.</summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Using Command As SqliteCommand = SelectCommand.ToSqlite(), Adapter As New SqliteDataAdapter(Command)
                Return Adapter.Fill(dataTable)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
