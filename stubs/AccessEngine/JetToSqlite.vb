' Stand-in for the Jet 4.0 database engine (part 1 of 3): turns the Jet connection strings and
' Jet SQL that 002_Peltabex and 003_PeltabexWebServices send into what SQLite (Mono.Data.Sqlite,
' Debian's libsqlite3 underneath) takes. Used by OleDb.vb and AdoxJroAdodb.vb beside this file.
' The database file keeps the name and place the code gives it (DATA\peltabex.mdb).
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetToSqlite

        ' Jet waits 30 seconds for a locked file; the same busy timeout lets 002 and 003 share the file.
        Private Const BusyTimeoutSeconds As Integer = 30

        ''' <summary>
        ''' The file named by "Data Source=" in a Jet connection string, with the backslashes the code
        ''' writes turned into this system's separator. Where the file is missing but one whose name
        ''' differs only in case is there (MONO_IOMAP lets managed code write "Peltabex.mdb" for
        ''' "peltabex.mdb"), that file is taken, since SQLite opens names exactly as given.
        ''' </summary>
        Friend Shared Function FilePath(connectionString As String) As String
            For Each Part As String In connectionString.Split(";"c)
                Dim KeyValue() As String = Part.Split(New Char() {"="c}, 2)
                If KeyValue.Length = 2 AndAlso KeyValue(0).Trim.Equals("data source", StringComparison.OrdinalIgnoreCase) Then
                    Dim FileName As String = KeyValue(1).Trim.Trim(""""c).Replace("\"c, Path.DirectorySeparatorChar)
                    Dim Folder As String = Path.GetDirectoryName(FileName)
                    If Not File.Exists(FileName) AndAlso Directory.Exists(Folder) Then
                        For Each Found As String In Directory.GetFiles(Folder)
                            If String.Equals(Path.GetFileName(Found), Path.GetFileName(FileName), StringComparison.OrdinalIgnoreCase) Then Return Found
                        Next
                    End If
                    Return FileName
                End If
            Next
            Throw New ArgumentException("The connection string names no data source: " & connectionString)
        End Function

        ''' <summary>
        ''' A closed SQLite connection to the file of a Jet connection string. With mustExist, opening
        ''' a missing file fails as Jet does instead of creating an empty database.
        ''' </summary>
        Friend Shared Function Connection(connectionString As String, mustExist As Boolean) As SqliteConnection
            Dim Builder As New SqliteConnectionStringBuilder()
            Builder.DataSource = FilePath(connectionString)
            Builder.FailIfMissing = mustExist
            Builder.DefaultTimeout = BusyTimeoutSeconds
            Return New SqliteConnection(Builder.ToString)
        End Function

        Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Private Shared ReadOnly SelectTop As New Regex("^\s*SELECT\s+TOP\s+(\d+)\s+(.*?)[\s;]*$", Opt)
        Private Shared ReadOnly DeleteStar As New Regex("^(\s*DELETE)\s+\*\s+(FROM\b)", Opt)
        Private Shared ReadOnly AlterColumn As New Regex("^\s*ALTER\s+TABLE\s+(\S+)\s+ALTER\s+COLUMN\s+(\S+)", Opt)
        Private Shared ReadOnly AddPrimaryKey As New Regex("^\s*ALTER\s+TABLE\s+(\S+)\s+ADD\s+PRIMARY\s+KEY\s*\(([^)]*)\)", Opt)
        Private Shared ReadOnly CreateOrAdd As New Regex("^\s*(CREATE\s+TABLE|ALTER\s+TABLE\s+\S+\s+ADD)\b", Opt)
        Private Shared ReadOnly TextType As New Regex("\bVARCHAR\s*\(\s*\d+\s*\)", Opt)

        ''' <summary>
        ''' The SQLite statement for a Jet statement. Jet shapes SQLite lacks are rewritten:
        ''' "SELECT TOP n …" becomes "SELECT … LIMIT n"; "DELETE * FROM" becomes "DELETE FROM".
        ''' SQLite neither limits a text column's length nor adds a key to an existing table, so
        ''' "ALTER TABLE t ALTER COLUMN c …" and "ALTER TABLE t ADD PRIMARY KEY (c)" change nothing:
        ''' they only check that the table and column are there, failing like Jet where they are not.
        ''' Text columns made by CREATE TABLE and ADD COLUMN compare without regard to case, as Jet's do.
        ''' </summary>
        Friend Shared Function Statement(jetSql As String) As String
            Dim Found As Match = SelectTop.Match(jetSql)
            If Found.Success Then Return "SELECT " & Found.Groups(2).Value & " LIMIT " & Found.Groups(1).Value

            Found = AlterColumn.Match(jetSql)
            If Not Found.Success Then Found = AddPrimaryKey.Match(jetSql)
            If Found.Success Then Return "SELECT " & Found.Groups(2).Value & " FROM " & Found.Groups(1).Value & " LIMIT 0"

            If CreateOrAdd.IsMatch(jetSql) Then Return TextType.Replace(jetSql, "$0 COLLATE NOCASE")

            Return DeleteStar.Replace(jetSql, "$1 $2")
        End Function

    End Class

End Namespace
