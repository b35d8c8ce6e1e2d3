Imports System.Diagnostics
Imports System.Reflection

' The web queue as 003 uses it: Main.vb's own database code on DATA\peltabex.mdb, which 003 finds
' through its DataDirectory (written with backslashes) and the connection string Sub Main builds.
Public Class DatabaseTests
    Implements IDisposable

    Private Shared ReadOnly MainModule As Type = GetType(Global.Peltabex_Web_Services.Main)
    Private ReadOnly ConnectionString As String
    Private ReadOnly DatabaseFile As String

    Public Sub New()
        Dim DataDirectory = CStr(MainModule.GetField("DataDirectory", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
        ConnectionString = "Provider=microsoft.jet.oledb.4.0;data source=" & DataDirectory & "peltabex.mdb"
        DatabaseFile = DataDirectory.Replace("\"c, Path.DirectorySeparatorChar) & "peltabex.mdb"
        Directory.CreateDirectory(Path.GetDirectoryName(DatabaseFile))
        File.Delete(DatabaseFile)

        ' 002 creates the database and its WebQueue table (Database.SaveAndSchema.vb CreateDatabase, Database.CreateTables.vb).
        Call New ADOX.Catalog().Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataDirectory & "peltabex.mdb")
        Dim Creator As Object = NewConnection()
        Creator.Open()
        NewCommand("CREATE TABLE WebQueue(Queue VARCHAR(255))", Creator).ExecuteNonQuery()
        Creator.Close()

        MainModule.GetField("conDatabase", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, NewConnection())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.Peltabex_Web_Services.Main.CloseDatabase()
        File.Delete(DatabaseFile)
    End Sub

    ' The stand-in's OleDb classes live in 003 under the framework's own names, so the test names them by reflection.
    Private Function NewConnection() As Object
        Return Activator.CreateInstance(MainModule.Assembly.GetType("System.Data.OleDb.OleDbConnection"), ConnectionString)
    End Function

    Private Shared Function NewCommand(sql As String, connection As Object) As Object
        Return Activator.CreateInstance(MainModule.Assembly.GetType("System.Data.OleDb.OleDbCommand"), sql, connection)
    End Function

    Private Shared Function CallMain(name As String, ParamArray args As Object()) As Object
        Dim Types = Array.ConvertAll(args, Function(a) a.GetType())
        Return MainModule.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static, Nothing, Types, Nothing).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub QueuedRowIsReadBackAndDeleted()
        Assert.True(CallMain("WriteQueueToDatabase", "ftp?base_vars.js"))
        Assert.Equal("ftp?base_vars.js", CallMain("GetDataFromDatabase", "ftp"))

        Assert.True(CallMain("DeleteWebQueue", "ftp?base_vars.js"))
        Assert.Equal("", CallMain("GetDataFromDatabase", "ftp"))
    End Sub

    <Fact>
    Public Sub StopRowIsDeletedWhateverItsCase()
        ' Jet compares text without regard to case: DeleteWebQueue("Stop") removes a row "stop".
        CallMain("WriteQueueToDatabase", "stop")
        Assert.True(CallMain("DeleteWebQueue", "Stop"))
        Assert.Equal("", CallMain("GetDataFromDatabase", "stop"))
    End Sub

    <Fact>
    Public Sub ReaderLeftOpenByOtherProgramDoesNotHoldOffWrites()
        CallMain("WriteQueueToDatabase", "domoticz http://127.0.0.1/json.htm?idx=1")
        ' 002 on the same file, in the middle of reading the queue.
        Dim Other As Object = NewConnection()
        Other.Open()
        Dim OtherReader As Object = NewCommand("SELECT * FROM WebQueue", Other).ExecuteReader()
        Assert.True(OtherReader.Read())

        Dim Clock = Stopwatch.StartNew()
        Assert.True(CallMain("WriteQueueToDatabase", "pvoutput?http://127.0.0.1/addstatus"))
        Assert.True(CallMain("DeleteWebQueue", "domoticz http://127.0.0.1/json.htm?idx=1"))
        Assert.True(Clock.Elapsed.TotalSeconds < 5)

        OtherReader.Close()
        Other.Close()
    End Sub

End Class
