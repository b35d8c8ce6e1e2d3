' Stand-in for the Jet 4.0 database engine (part 3 of 3): the Windows COM libraries ADOX
' (Catalog: create a database, rename a table or column), ADODB (Connection) and JRO (JetEngine:
' compact a database) as 002_Peltabex calls them, doing the work in SQLite through
' Mono.Data.Sqlite (see JetToSqlite.vb). Only the members the code calls.
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.ADODB

    Public Class Connection
        Friend Sqlite As SqliteConnection

        ''' <summary>Opens the existing database file named in the Jet connection string.</summary>
        Public Sub Open(ConnectionString As String, Optional UserID As String = "", Optional Password As String = "", Optional Options As Integer = -1)
            Sqlite = JetToSqlite.Connection(ConnectionString, True)
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
        End Sub

        Public ReadOnly Property State As ObjectStateEnum
            Get
                If Sqlite IsNot Nothing AndAlso Sqlite.State = ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
                Return ObjectStateEnum.adStateClosed
            End Get
        End Property
    End Class

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

End Namespace

Namespace Global.ADOX

    Public Class Catalog

        ''' <summary>The ADODB.Connection the renames go through.</summary>
        Public Property ActiveConnection As Object

        ''' <summary>Creates the database file named in the Jet connection string, with no tables,
        ''' and leaves it open as the ActiveConnection.</summary>
        Public Sub Create(ConnectString As String)
            Dim NewFile As New Global.ADODB.Connection With {.Sqlite = JetToSqlite.Connection(ConnectString, False)}
            NewFile.Sqlite.Open()
            ActiveConnection = NewFile
        End Sub

        Public ReadOnly Property Tables(Name As String) As Table
            Get
                Return New Table(Me, Name)
            End Get
        End Property

        Friend Sub Execute(sql As String)
            Using Command As New SqliteCommand(sql, DirectCast(ActiveConnection, Global.ADODB.Connection).Sqlite)
                Command.ExecuteNonQuery()
            End Using
        End Sub
    End Class

    Public Class Table
        Private ReadOnly Owner As Catalog
        Private TableName As String

        Friend Sub New(owner As Catalog, name As String)
            Me.Owner = owner
            TableName = name
        End Sub

        ''' <summary>Setting the name renames the table in the database; its rows stay.</summary>
        Public Property Name As String
            Get
                Return TableName
            End Get
            Set(value As String)
                Owner.Execute("ALTER TABLE [" & TableName & "] RENAME TO [" & value & "]")
                TableName = value
            End Set
        End Property

        Public ReadOnly Property Columns(Name As String) As Column
            Get
                Return New Column(Owner, Me, Name)
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly Owner As Catalog
        Private ReadOnly InTable As Table
        Private ColumnName As String

        Friend Sub New(owner As Catalog, table As Table, name As String)
            Me.Owner = owner
            InTable = table
            ColumnName = name
        End Sub

        ''' <summary>Setting the name renames the column in the database; its data stays.</summary>
        Public Property Name As String
            Get
                Return ColumnName
            End Get
            Set(value As String)
                Owner.Execute("ALTER TABLE [" & InTable.Name & "] RENAME COLUMN [" & ColumnName & "] TO [" & value & "]")
                ColumnName = value
            End Set
        End Property
    End Class

End Namespace

Namespace Global.JRO

    Public Class JetEngine

        ''' <summary>
        ''' Writes a compacted copy of the source database to the destination file, which must not
        ''' exist yet (as with Jet). The source stays as it is; 002 deletes it and renames the copy.
        ''' </summary>
        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Using Source As SqliteConnection = JetToSqlite.Connection(SourceConnection, True)
                Source.Open()
                Using Command As New SqliteCommand("VACUUM INTO @target", Source)
                    Command.Parameters.AddWithValue("@target", JetToSqlite.FilePath(Destconnection))
                    Command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
