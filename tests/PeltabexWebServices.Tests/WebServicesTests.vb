Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

' Every test class here drives the one Module Main of 003, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of 003 against stand-ins each test starts on 127.0.0.1: Debian's pyftpdlib (FTP), stubs/PVOutputDomoticz
''' (PVOutput and Domoticz) and a copy of sleep named Peltabex for the main program, which runs behind its licence check.
''' 003 runs as a user starts it (README): from Root/Peltabex Web Services beside Root/Peltabex, whose DATA is 002's.
''' </summary>
Public Class WebServicesTests
    Implements IDisposable

    ''' <summary>
    ''' Main's fields and methods are all NonPublic Shared, so the tests reach them through this
    ''' Type by reflection.
    ''' </summary>
    Private Shared ReadOnly MainModule As Type = GetType(Global.Peltabex_Web_Services.Main)
    ''' <summary>
    ''' Each test gets its own folder tree under the temp directory, named with a new GUID, and
    ''' Dispose deletes all of it.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "sws" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Data As String = Path.Combine(Root, "Peltabex", "DATA")
    Private ReadOnly Sws As String = Path.Combine(Root, "Peltabex Web Services")
    Private ReadOnly FtpFolder As String = Path.Combine(Root, "ftp")
    ''' <summary>
    ''' The pvoutput_domoticz.py script is given this path at startup and writes the request targets
    ''' it receives into it, one per line.
    ''' </summary>
    Private ReadOnly Received As String = Path.Combine(Root, "received.txt")
    ''' <summary>
    ''' Every process the overloads of Start launch is kept here so that Dispose can kill whatever
    ''' is still running.
    ''' </summary>
    Private ReadOnly Started As New List(Of Process)
    ''' <summary>
    ''' Collects 003's standard output line by line; the output handler appends to it on another
    ''' thread while the Done checks read it on the test thread.
    ''' </summary>
    Private ReadOnly Output As New Text.StringBuilder
    Private ReadOnly FtpPort As Integer = FreePort()
    Private ReadOnly WebPort As Integer = FreePort()
    ''' <summary>
    ''' The PVOutput tests replace the process-wide WebRequest.DefaultWebProxy, so the original is
    ''' kept here for Dispose to put back.
    ''' </summary>
    Private ReadOnly Proxy As IWebProxy = WebRequest.DefaultWebProxy

    Public Sub New()
        Dim Here = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(Data, "Solarlog"))
        Directory.CreateDirectory(FtpFolder)
        Directory.CreateDirectory(Sws)
        ' The pattern matches PeltabexWebServices.exe and any file whose name starts with it, so
        ' the program runs from Sws with those files beside it.
        For Each F In Directory.GetFiles(Here, "PeltabexWebServices.exe*")
            File.Copy(F, Path.Combine(Sws, Path.GetFileName(F)))
        Next
        Directory.CreateDirectory(Path.Combine(Root, "bin"))
        File.Copy("/bin/sleep", Path.Combine(Root, "bin", "Peltabex"))
        ' chmod +x makes sure the copied file can be executed before it is started.
        Process.Start("chmod", "+x """ & Path.Combine(Root, "bin", "Peltabex") & """").WaitForExit()
        ' sleep 600 keeps a process named Peltabex alive for ten minutes; with no port given,
        ' Start returns without waiting.
        Start(Path.Combine(Root, "bin", "Peltabex"), "600")
        Start("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & FtpPort & " -w -d """ & FtpFolder & """ -u peltabex -P secret", FtpPort)
        ' The trailing arguments match the values the tests' URLs carry: key=apikey, sid=12345 and
        ' idx=21.
        Start("/usr/bin/python3", """" & Path.Combine(Here, "pvoutput_domoticz.py") & """ " & WebPort & " """ & Received & """ apikey 12345 21,22", WebPort)

        ' The database as 002 leaves it: the WebQueue and the FTP settings in Gen (Database.CreateTables.vb CreateGeneralTable).
        Dim Mdb = "Provider=Microsoft.Jet.OLEDB.4.0;data source=" & Data & "\peltabex.mdb"
        Call New ADOX.Catalog().Create(Mdb)
        ' The OleDbConnection type is taken from 003's assembly, so it is created by reflection
        ' and used late-bound through Object.
        Dim Connection As Object = Activator.CreateInstance(MainModule.Assembly.GetType("System.Data.OleDb.OleDbConnection"), Mdb)
        Connection.Open()
        Sql(Connection, "CREATE TABLE WebQueue(Queue VARCHAR(255))")
        Sql(Connection, "CREATE TABLE Gen(ID VARCHAR(1) PRIMARY KEY, FTPAddressSolarLogData VARCHAR(100), LoginName VARCHAR(100), Passwrd VARCHAR(100), fTPBinaryMode VARCHAR(1), fTPPassiveMode VARCHAR(1), fTPKeepConnectionAlive VARCHAR(1), fTPTimeOut VARCHAR(5))")
        ' The single Gen row (ID '0') points the FTP upload at the local server, with the same
        ' login pyftpdlib was started with and a timeout value of 5000.
        Sql(Connection, "INSERT INTO Gen VALUES('0', ?, 'peltabex', 'secret', '1', '1', '0', '5000')", "ftp://127.0.0.1:" & FtpPort & "/")
        Connection.Close()
        ' A new, unopened connection on the same file goes into Main's conDatabase, so that Main's
        ' own queue methods in this test process work on this database.
        MainModule.GetField("conDatabase", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Activator.CreateInstance(Connection.GetType(), Mdb))
        ' This is the file that an "ftp min251203.js" row names, placed in DATA\Solarlog with one
        ' minute record.
        File.WriteAllText(Path.Combine(Data, "Solarlog", "min251203.js"), "var m=[""03.12.25 12:00:00|1250;1180""];")
    End Sub

    <Fact>
    Public Sub FtpRowUploadsTheSolarLogFileOfPeltabex()
        CallMain("WriteQueueToDatabase", "ftp min251203.js")
        ' RunSws returns when the upload is on the server and the row is gone, or after 20
        ' seconds; the asserts after it decide the outcome.
        RunSws(Function() File.Exists(Path.Combine(FtpFolder, "min251203.js")) AndAlso Queued("ftp") = "")
        Assert.Equal(File.ReadAllText(Path.Combine(Data, "Solarlog", "min251203.js")), File.ReadAllText(Path.Combine(FtpFolder, "min251203.js")))
        Assert.Equal("", Queued("ftp"))
    End Sub

    <Fact>
    Public Sub FtpUploadWithWrongPasswordIsQueuedAgain()
        ' Opens Main's own connection to change the password in Gen, so that the FTP server
        ' rejects the login.
        Dim Connection As Object = MainModule.GetField("conDatabase", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Connection.Open()
        Sql(Connection, "UPDATE Gen SET Passwrd='wrong'")
        CallMain("WriteQueueToDatabase", "ftp min251203.js")
        ' The test waits for both the failure message and the row being queued again; the 530
        ' reply is the FTP server's refusal of the login.
        RunSws(Function() Output.ToString().Contains("Upload unsuccessful") AndAlso Queued("ftp") = "ftp min251203.js")
        Assert.Contains("530", Output.ToString())
        Assert.False(File.Exists(Path.Combine(FtpFolder, "min251203.js")))
    End Sub

    <Fact>
    Public Sub PVOutputRowIsSentToPVOutput()
        ' PVOutput's host is fixed in the row; the proxy stands where http_proxy puts it for a run. Its timer first
        ' ticks after a minute, so the test calls the tick itself.
        Const Url = "http://pvoutput.org/service/r1/addstatus.jsp?key=apikey&sid=12345&d=20251203&t=12%3A00&v1=1250&v2=1180"
        CallMain("WriteQueueToDatabase", "pvoutput " & Url)
        ' Requests are routed to the local script; because they go through a proxy, their request
        ' line carries the absolute URL, which is why the whole Url is recorded.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & WebPort)
        ' The tick is invoked directly in the test process with Nothing for sender and event
        ' arguments, so no 003 process is started.
        MainModule.GetMethod("PVOutputTimerTick", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {Nothing, Nothing})
        Assert.Equal({Url}, File.ReadAllLines(Received))
        Assert.Equal("", Queued("pvoutput"))
    End Sub

    <Fact>
    Public Sub PVOutputRowStaysQueuedWhilePVOutputCannotBeReached()
        Const Url = "http://pvoutput.org/service/r1/addstatus.jsp?key=apikey&sid=12345&d=20251203&t=12%3A00&v1=1250&v2=1180"
        CallMain("WriteQueueToDatabase", "pvoutput " & Url)
        ' FreePort releases its port at once, so nothing listens there and the request through
        ' this proxy fails.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
        MainModule.GetMethod("PVOutputTimerTick", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {Nothing, Nothing})
        Assert.Equal("pvoutput " & Url, Queued("pvoutput"))
    End Sub

    <Fact>
    Public Sub DomoticzRowIsSentToDomoticz()
        ' The Domoticz URL addresses the local script directly, so only the path and query are
        ' recorded, unlike the proxied PVOutput URL.
        Dim Url = "http://127.0.0.1:" & WebPort & "/json.htm?type=command&param=udevice&idx=21&svalue=1250"
        CallMain("WriteQueueToDatabase", "domoticz " & Url)
        RunSws(Function() File.Exists(Received) AndAlso Queued("domoticz") = "")
        Assert.Equal({"/json.htm?type=command&param=udevice&idx=21&svalue=1250"}, File.ReadAllLines(Received))
        Assert.Contains("Update Domoticz device idx 21 -> OK", Output.ToString())
    End Sub

    <Fact>
    Public Sub StopRowEndsTheRun()
        CallMain("WriteQueueToDatabase", "Stop")
        ' With Done always False and Seconds 0, RunSws returns right after starting 003.
        Dim Run = RunSws(Function() False, 0)
        Assert.True(Run.WaitForExit(15000), "003 did not end")
        ' The untimed WaitForExit also waits for the redirected output to finish, so the closing
        ' message is already in Output.
        Run.WaitForExit()
        Assert.Contains("Closing SWS due to command from Peltabex.", Output.ToString())
    End Sub

    ''' <summary>Starts 003 as the README does and waits (at most Seconds) until Done.</summary>
    Private Function RunSws(Done As Func(Of Boolean), Optional Seconds As Integer = 20) As Process
        ' Standard output is redirected so that the handler below can collect it; 003 runs with
        ' Sws as its working directory, as a user would start it.
        Dim Info As New ProcessStartInfo("mono", "PeltabexWebServices.exe") With {.UseShellExecute = False, .WorkingDirectory = Sws, .RedirectStandardOutput = True, .RedirectStandardInput = True}
        ' MONO_IOMAP=all lets Mono resolve 003's backslash paths and differently cased names on
        ' this file system.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Info.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & WebPort
        Dim Run = Start(Info)
        ' At the end of the stream e.Data is Nothing, which adds an empty line.
        AddHandler Run.OutputDataReceived, Sub(s, e)
                                               SyncLock Output
                                                   Output.AppendLine(e.Data)
                                               End SyncLock
                                           End Sub
        Run.BeginOutputReadLine()
        Dim Clock = Stopwatch.StartNew()
        ' Polls every 200 ms and gives up silently after Seconds, returning the still-running
        ' process.
        Do Until Clock.Elapsed.TotalSeconds > Seconds OrElse Done()
            Threading.Thread.Sleep(200)
        Loop
        Return Run
    End Function

    Private Function Queued(Command As String) As String
        ' Returns what Main's GetDataFromDatabase finds for that command; the tests treat "" as no
        ' matching row.
        Return CallMain("GetDataFromDatabase", Command)
    End Function

    Private Shared Function CallMain(Name As String, Argument As String) As Object
        ' Selects the overload of Name that takes a single String.
        Return MainModule.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(String)}, Nothing).Invoke(Nothing, {Argument})
    End Function

    Private Shared Sub Sql(Connection As Object, Text As String, ParamArray Values As String())
        Dim Command As Object = Activator.CreateInstance(MainModule.Assembly.GetType("System.Data.OleDb.OleDbCommand"), Text, Connection)
        For Each Value In Values
            ' OleDb parameters are positional, so each "?" in Text takes the Values in the given
            ' order.
            Command.Parameters.AddWithValue("?", Value)
        Next
        Command.ExecuteNonQuery()
    End Sub

    Private Function Start(FileName As String, Arguments As String, Optional Port As Integer = 0) As Process
        Dim StandIn = Start(New ProcessStartInfo(FileName, Arguments) With {.UseShellExecute = False})
        Dim Clock = Stopwatch.StartNew()
        ' When a port is given, a TCP connect is retried every 100 ms until it succeeds or 10
        ' seconds pass; after that the process is returned anyway.
        Do While Port <> 0 AndAlso Clock.Elapsed.TotalSeconds < 10
            Try
                Using Client As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Loop
        Return StandIn
    End Function

    Private Function Start(Info As ProcessStartInfo) As Process
        Dim Run = Process.Start(Info)
        Started.Add(Run)
        Return Run
    End Function

    Private Shared Function FreePort() As Integer
        ' Binding to port 0 lets the system pick a free port, which is read and then released.
        Dim Free As New TcpListener(IPAddress.Loopback, 0)
        Free.Start()
        FreePort = CType(Free.LocalEndpoint, IPEndPoint).Port
        Free.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each P In Started
            ' Processes are stopped before Root is deleted, because they run from and write into
            ' it.
            If Not P.HasExited Then P.Kill()
            P.WaitForExit()
        Next
        WebRequest.DefaultWebProxy = Proxy
        Global.Peltabex_Web_Services.Main.CloseDatabase()
        Directory.Delete(Root, True)
    End Sub

End Class
