Imports System.Diagnostics
Imports System.Drawing
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports Peltabex
Imports Peltabex.Database
Imports Peltabex.mod_Declarations
Imports Peltabex.mod_SolarLog
Imports Peltabex.mod_WebServices

''' <summary>
''' The SolarLog files, the WebQueue rows for PeltabexWebServices and the day chart, behind the licence check: each test
''' starts with a database of one inverter in a folder of its own, made by the program's own Create*Table.
''' </summary>
<Collection("Peltabex globals")>
Public Class SolarLogTests
    Implements IDisposable

    ''' <summary>
    ''' A folder unique to each test instance: the GUID in "N" form adds 32 hex digits with no
    ''' dashes under the temp path, so tests never share files, and Dispose removes the whole tree.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "sl" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A fixed past day in the yyMMdd form that the Days and Minutes keys use; the SolarLog lines
    ''' below write the same day in dd.MM.yy form.
    ''' </summary>
    Private Const PastDay As String = "240603"

    ''' <summary>
    ''' The Solarlog and Backup folders are made first, and the connection from an earlier test is
    ''' closed before the directory globals and the connection are pointed at this test's empty
    ''' database.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Root, "DATA", "Solarlog"))
        Directory.CreateDirectory(Path.Combine(Root, "DATA", "Backup"))
        CloseDatabase()
        DataDirectory = Root & "\DATA\"
        SolarLogDirectory = DataDirectory & "Solarlog\"
        BackUpDirectory = DataDirectory & "Backup\"
        ' ADOX creates an empty Jet 4.0 .mdb file; the connection is then rebuilt from the type of
        ' the existing one, so it is the same connection class the program uses, now aimed at the
        ' new file.
        Dim Catalog As New ADOX.Catalog()
        Catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataDirectory & "peltabex.mdb")
        conDatabase = Activator.CreateInstance(conDatabase.GetType(), "Provider=microsoft.jet.oledb.4.0;data source=" & DataDirectory & "peltabex.mdb")
        ' These globals are shared by every test in the collection, so each one is reset here: one
        ' PV system at index 0, no smart meter, and the minute and day column counts used with the
        ' tables made below.
        NumberOfPVSystems = 1 : FORPvSys = 0 : NumberOfSmartMeters = 0 : NumberOfVariablesInMinutesTable = 15 : FirstVariableInverterInDaysTable = 4
        BlNewDatabase = True : StrToday = Format(Now, "yyMMdd")
        ' Only row 0 of StrInverter is cleared, since these tests use a single inverter; the other
        ' arrays are blanked whole so no value from another test leaks in.
        For i = 0 To StrGeneral.Length - 1 : StrGeneral(i) = "" : Next
        For i = 0 To StrSolarLog.Length - 1 : StrSolarLog(i) = "" : Next
        For i = 0 To StrInverter.GetUpperBound(1) : StrInverter(0, i) = "" : Next
        StrInverter(0, 13) = "1"
        ' With an FTP address set, FillFTPQueue queues files; the queue test blanks it to show
        ' that nothing is queued once it is empty.
        StrGeneral(12) = "ftp://127.0.0.1:21/"
        CreateGeneralTable() : CreateInverterTable() : CreateLCDTable() : CreateSolarBoilerTable() : CreateSmartMeterTable() : CreateSolarLogTable()
        CreateWebQueueTable() : CreateDaysTable() : CreateMonthsTable() : CreateYearsTable() : CreateMinutesTable()
    End Sub

    ''' <summary>
    ''' The connection is closed before the folder is deleted so the .mdb is not held open; a failed
    ''' delete is ignored, leaving at most a stray temp folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of each row as text, or an empty list when nothing matches. The
    ''' command is built late-bound from the connection's own assembly, and the connection is left
    ''' open for the program's next call.
    ''' </summary>
    Private Function Rows(Sql As String) As List(Of String)
        Dim Result As New List(Of String)
        OpenDatabase()
        Dim Command As Object = Activator.CreateInstance(conDatabase.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"), Sql, conDatabase)
        Dim Reader As Object = Command.ExecuteReader()
        While Reader.Read()
            Result.Add(Convert.ToString(Reader(0)))
        End While
        Reader.Close()
        Command.Dispose()
        Return Result
    End Function

    ''' <summary>
    ''' The format text lacks its outer quotes, which WriteToDatabase adds. It fills 16 values: Dat,
    ''' 230, Pac, 1, 50, V1dc, P1dc, 3, six zeros, T and Eday. InvariantCulture keeps the decimal
    ''' point, so Pac 1000 becomes '1000.00' and Eday 1.0 becomes '1.000'.
    ''' </summary>
    Private Sub AddMinute(Dat As String, Pac As Double, P1dc As Double, V1dc As Double, Temperature As Double, Eday As Double)
        WriteToDatabase("Minutes", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}','230.00','{1:F2}','1.00','50.00','{2:F2}','{3:F2}','3.00','0','0','0','0','0','0','{4:F2}','{5:F3}", Dat, Pac, V1dc, P1dc, Temperature, Eday))
    End Sub

    <Fact>
    Public Sub DayDataGivesJsFilesThatTheImportReadsBack()
        WriteToDatabase("Gen", "0','0.22','0.20','en','secret", "(ID,Tariff_T1,Tariff_T2,Lang,Passwrd)")
        WriteToDatabase("Inverter", "0','Soladin 600','Soladin','Roof','1','3600','key123", "(ID,Type,InverterGroup,Name,StringsConnected,PConnectedstring1,PVOutputAPIKey)")
        ' The Days values come back after the round trip as DailyrevT1_0 plus DailyrevT2_0 equal
        ' to 12.345 and Peak_0 equal to 2345.
        WriteToDatabase("Days", PastDay & "','0.22','0.20','0.00','0.000','12.345','6.50','2345.00")
        AddMinute(PastDay & "0820", 1000, 1100, 300, 35, 1.0)
        AddMinute(PastDay & "0815", 990, 1089, 299, 34, 0.9)

        CreateAllSolarlogData(True)
        FillSolarlogQueue("min" & PastDay & ".js")
        Assert.Equal("m[mi++]=""03.06.24 08:20:00|1000;1100;1000;300;35""", File.ReadAllLines(Path.Combine(Root, "DATA", "Solarlog", "min" & PastDay & ".js"))(0))

        ' A new database filled from the SolarLog folder, in the order CheckDatabase uses.
        DeleteRecord("Gen", "ID='0'") : DeleteRecord("Inverter", "ID='0'")
        ' The Days and Minutes tables are dropped and rebuilt empty, so every value asserted below
        ' can only have come from the .js files.
        DropTable("Days") : CreateDaysTable() : DropTable("Minutes") : CreateMinutesTable()
        FillGeneralTable() : FillInverterTable() : FillDaysTable() : FillMinutesTable(False)

        Assert.Equal("en", GetDataFromDatabase("Gen", "Lang", "ID", "0"))
        Assert.Equal("0.22", GetDataFromDatabase("Gen", "Tariff_T1", "ID", "0"))
        Assert.Equal("secret", GetDataFromDatabase("Gen", "Passwrd", "ID", "0"))
        Assert.Equal("key123", GetDataFromDatabase("Inverter", "PVOutputAPIKey", "ID", "0"))
        Assert.Equal("Roof", GetDataFromDatabase("Inverter", "Name", "ID", "0"))
        Assert.Equal("3600", GetDataFromDatabase("Inverter", "PConnectedstring1", "ID", "0"))
        ' The day's yield may be split across the two tariff columns, so their sum is compared to
        ' 3 decimal places.
        Assert.Equal(12.345, Val(GetDataFromDatabase("Days", "DailyrevT1_0", "Dat", PastDay)) + Val(GetDataFromDatabase("Days", "DailyrevT2_0", "Dat", PastDay)), 3)
        Assert.Equal(2345.0, Val(GetDataFromDatabase("Days", "Peak_0", "Dat", PastDay)))
        Assert.Equal(1000.0, Val(GetDataFromDatabase("Minutes", "Pac_0", "Dat", PastDay & "0820")))
        Assert.Equal(1100.0, Val(GetDataFromDatabase("Minutes", "P1dc_0", "Dat", PastDay & "0820")))
        Assert.Equal(300.0, Val(GetDataFromDatabase("Minutes", "V1dc_0", "Dat", PastDay & "0820")))
        Assert.Equal(35.0, Val(GetDataFromDatabase("Minutes", "T_0", "Dat", PastDay & "0820")))
        Assert.Equal(1.0, Val(GetDataFromDatabase("Minutes", "Eday_0", "Dat", PastDay & "0820")), 3)
        Assert.Equal(990.0, Val(GetDataFromDatabase("Minutes", "Pac_0", "Dat", PastDay & "0815")))
    End Sub

    ''' <summary>days_hist.js of a smart meter and two inverters: each inverter's peak is read from its own field.</summary>
    <Fact>
    Public Sub ImportReadsEachPeakOfADaysLineBesideTheMeter()
        ' One smart meter beside two inverters changes the layout of each days_hist.js line, with
        ' the meter's group first.
        NumberOfSmartMeters = 1 : FORPvSys = 1 : NumberOfPVSystems = 2
        DropTable("Days") : CreateDaysTable()
        ' The line holds the day, then the meter's pair 1000;2000, then one yield;peak pair per
        ' inverter: 12345;2345 for inverter 0 and 6000;1500 for inverter 1. The asserts check that
        ' each inverter's peak is taken from its own pair.
        File.WriteAllLines(SolarLogDirectory & "days_hist.js", {"da[dx++]=""03.06.24|1000;2000|12345;2345|6000;1500"""})
        ' An empty tariff_hours.js is provided beside days_hist.js for FillDaysTable.
        File.WriteAllText(SolarLogDirectory & "tariff_hours.js", "")
        ' The private static flag is set by reflection as if base_vars.js had already been read,
        ' so no base_vars.js file is needed here.
        GetType(Database).GetField("VariablesFoundInBaseVarsJS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, True)
        FillDaysTable()
        Assert.Equal(2345.0, Val(GetDataFromDatabase("Days", "Peak_0", "Dat", PastDay)))
        Assert.Equal(1500.0, Val(GetDataFromDatabase("Days", "Peak_1", "Dat", PastDay)))
    End Sub

    ''' <summary>Two minute files after days_hist.js: each one's day gets its yield, not only the first file's.</summary>
    <Fact>
    Public Sub ImportGivesTheDayOfEachMinuteFileItsYield()
        ' The days_hist.js lines carry zero yields, so the yields asserted below come only from
        ' the minute files.
        File.WriteAllLines(SolarLogDirectory & "days_hist.js", {"da[dx++]=""04.06.24|0;0""", "da[dx++]=""03.06.24|0;0"""})
        File.WriteAllText(SolarLogDirectory & "tariff_hours.js", "")
        ' The third field of the latest minute is the day's energy in Wh: 1500 for this file and
        ' 2500 for the next, read back as 1.5 and 2.5 kWh.
        File.WriteAllLines(SolarLogDirectory & "min240603.js", {"m[mi++]=""03.06.24 08:20:00|1000;1100;1500;300;35""", "m[mi++]=""03.06.24 08:15:00|990;1089;1400;299;34"""})
        File.WriteAllLines(SolarLogDirectory & "min240604.js", {"m[mi++]=""04.06.24 08:20:00|1000;1100;2500;300;35""", "m[mi++]=""04.06.24 08:15:00|990;1089;2400;299;34"""})
        GetType(Database).GetField("VariablesFoundInBaseVarsJS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, True)
        FillDaysTable() : FillMinutesTable(False)
        Assert.Equal(1.5, Val(GetDataFromDatabase("Days", "DailyrevT1_0", "Dat", "240603")) + Val(GetDataFromDatabase("Days", "DailyrevT2_0", "Dat", "240603")), 3)
        Assert.Equal(2.5, Val(GetDataFromDatabase("Days", "DailyrevT1_0", "Dat", "240604")) + Val(GetDataFromDatabase("Days", "DailyrevT2_0", "Dat", "240604")), 3)
    End Sub

    <Fact>
    Public Sub QueueRowsHaveTheFormsPeltabexWebServicesParses()
        ' The Domoticz base URL and three device numbers (38, 39 and 40) give the rows with idx
        ' 21, 22 and 23 below.
        StrGeneral(37) = "http://127.0.0.1:8080/" : StrGeneral(38) = "21" : StrGeneral(39) = "22" : StrGeneral(40) = "23"
        ' These settings give the PVOutput row its sid=12345 and key=abc, and the inverter's
        ' Domoticz row its idx=7.
        StrInverter(0, 41) = "1" : StrInverter(0, 42) = "12345" : StrInverter(0, 43) = "abc" : StrInverter(0, 44) = "7"
        ' The asserts expect Pac 1234.4 to be sent as 1234 W, and 1.5 plus 4.178 kWh to be sent as
        ' 5678 Wh (v1=5678 and svalue 1234;5678).
        StrInverter(0, 65) = "1234.4" : StrInverter(0, 62) = "1.5" : StrInverter(0, 63) = "4.178"
        ' Meter readings in kWh are sent in Wh: 1000.123 becomes 1000123 and 2000 becomes 2000000,
        ' with 450 and 0 appended at the end of idx 23's svalue.
        StrSmartMeter(35) = "450" : StrSmartMeter(39) = "0" : StrSmartMeter(51) = "1000.123" : StrSmartMeter(54) = "2000" : StrSmartMeter(57) = "300" : StrSmartMeter(60) = "400"
        ' Boiler slot 15 is left empty, so no row is queued for it; 31 sends 65.3 as given, and 32
        ' sends 55 with one decimal as 55.0, for 9 rows in all with Stop.
        StrSolarboiler(15) = "" : StrSolarboiler(16) = "31" : StrSolarboiler(17) = "32" : StrSolarboiler(18) = "65.3" : StrSolarboiler(19) = "55"

        ' The order of these calls is the order of the queue rows, and StopSWS adds the closing
        ' Stop row.
        FillFTPQueue("days.js")
        SendDataToPVOutput()
        SendDataToDomoticz(True, True, True)
        StopSWS()

        Dim Queue = Rows("SELECT Queue FROM WebQueue")
        Assert.Equal(9, Queue.Count)
        Assert.Equal("ftp days.js", Queue(0))
        ' The consumer strips the 4-character "ftp " prefix, and the 9-character "pvoutput "
        ' prefix below, to get the file name or URL.
        Assert.Equal("days.js", Queue(0).Substring(4))
        Assert.Matches("^pvoutput http://pvoutput\.org/service/r1/addstatus\.jsp\?key=abc&sid=12345&d=\d{8}&t=\d\d%3A\d\d&v1=5678&v2=1234$", Queue(1))
        Assert.StartsWith("http://pvoutput.org/", Trim(Mid(Queue(1), 9, 500)))
        Dim Domoticz = "domoticz http://127.0.0.1:8080/json.htm?type=command&param=udevice&idx="
        Assert.Equal(Domoticz & "7&nvalue=0&svalue=1234;5678", Queue(2))
        Assert.Equal(Domoticz & "21&nvalue=0&svalue=1234", Queue(3))
        Assert.Equal(Domoticz & "22&nvalue=0&svalue=450", Queue(4))
        Assert.Equal(Domoticz & "23&nvalue=0&svalue=1000123;2000000;300000;400000;450;0", Queue(5))
        Assert.Equal(Domoticz & "31&nvalue=0&svalue=65.3", Queue(6))
        Assert.Equal(Domoticz & "32&nvalue=0&svalue=55.0", Queue(7))
        Assert.Equal("http://127.0.0.1:8080/json.htm?type=command&param=udevice&idx=7&nvalue=0&svalue=1234;5678", Queue(2).Replace("domoticz ", ""))
        Assert.Equal("Stop", Queue(8))
    End Sub

    <Fact>
    Public Sub QueueKeepsOneRowPerFileAndNothingThatCannotBeSent()
        ' The same file queued twice is kept once; base_vars.js is not queued with general setting
        ' 29 at "1"; months.js is not queued once the FTP address is blank.
        FillFTPQueue("days.js")
        FillFTPQueue("days.js")
        StrGeneral(29) = "1"
        FillFTPQueue("base_vars.js")
        StrGeneral(12) = ""
        FillFTPQueue("months.js")
        ' With no Pac set, the idx 21 row carries svalue=0.
        StrGeneral(37) = "http://127.0.0.1:8080/" : StrGeneral(38) = "21"
        SendDataToDomoticz(True, False, False)
        ' The first batch still waits for 003.
        SendDataToDomoticz(True, False, False)
        ' A second Stop is not added while one is already waiting.
        StopSWS()
        StopSWS()
        Assert.Equal({"ftp days.js", "domoticz http://127.0.0.1:8080/json.htm?type=command&param=udevice&idx=21&nvalue=0&svalue=0", "Stop"}, Rows("SELECT Queue FROM WebQueue"))
    End Sub

    <Fact>
    Public Sub PeltabexScriptsHoldTheInverterDataAndAreQueued()
        ' With these two switches, only peltabex.js is made and queued, not peltabex.php.
        StrGeneral(26) = "1" : StrGeneral(27) = "0"
        StrInverter(0, 3) = "Roof" : StrInverter(0, 65) = "1234"
        MakePeltabexScripts()
        Dim Script = File.ReadAllText(Path.Combine(Root, "DATA", "Solarlog", "peltabex.js"))
        Assert.StartsWith("var PeltabexData = {", Script)
        Assert.Contains("""Pac"" : 1234", Script)
        Assert.False(File.Exists(Path.Combine(Root, "DATA", "Solarlog", "peltabex.php")))
        Assert.Equal({"ftp peltabex.js"}, Rows("SELECT Queue FROM WebQueue"))
    End Sub

    <Fact>
    Public Sub RebuildOnAThreadWritesAndQueuesTheMinuteFiles()
        StrGeneral(16) = "1"
        ' Two days back, so the rebuild treats it as a finished day rather than today.
        Dim Day = Now.AddDays(-2)
        WriteToDatabase("Days", Format(Day, "yyMMdd") & "','0.22','0.20','0.00','0.000','12.345','6.50','2345.00")
        AddMinute(Format(Day, "yyMMdd") & "1200", 1500, 1600, 300, 35, 4.5)
        ' The rebuild runs on its own thread. The loop polls every 100 ms, for at most about 60 s,
        ' until the minute file and days_hist.js exist and the active flag is cleared; the extra
        ' 500 ms lets the queue rows be written.
        ThreadRebuildMinXXXXXXjs()
        Dim MinuteFile = Path.Combine(Root, "DATA", "Solarlog", "min" & Format(Day, "yyMMdd") & ".js")
        Dim Waited = 0
        Do Until (File.Exists(MinuteFile) And Not BlRebuildJSFilesActive And File.Exists(Path.Combine(Root, "DATA", "Solarlog", "days_hist.js"))) Or Waited > 600
            Threading.Thread.Sleep(100) : Waited += 1
        Loop
        Threading.Thread.Sleep(500)
        ' Eday 4.5 kWh appears as 4500 Wh in the third field.
        Assert.Equal({"m[mi++]=""" & Format(Day, "dd.MM.yy") & " 12:00:00|1500;1600;4500;300;35"""}, File.ReadAllLines(MinuteFile))
        Assert.Contains("ftp min" & Format(Day, "yyMMdd") & ".js", Rows("SELECT Queue FROM WebQueue"))
    End Sub

    <Fact>
    Public Sub SolarLogDataFillsWhatIsMissingAndKeepsWhatIsSet()
        ' A Solarlog row holding only an ID gives CalculateSolarLogData a row to update.
        WriteToDatabase("Solarlog", "0", "(ID)")
        ' The two inverter values 2000 and 1600 are expected as their sum 3600 in slot 18 and in
        ' AnlagenKWP, and the ddMMyyyy text in column 9 is expected back dotted as dd.MM.yyyy.
        StrInverter(0, 14) = "2000" : StrInverter(0, 15) = "1600" : StrInverter(0, 9) = "15032012"
        ' Slots 3 and 11 are already set and must keep their values, while the empty monthly start
        ' and end lists get filled.
        StrSolarLog(3) = "1,2,3,4,5,6,7,8,9,10,11,34" : StrSolarLog(11) = "my power"
        CalculateSolarLogData()
        Dim Starts = Split(StrSolarLog(1), ","), Ends = Split(StrSolarLog(2), ",")
        Assert.Equal(12, Starts.Length)
        Assert.Equal(12, Ends.Length)
        For MonthIndex As Integer = 0 To 11
            Assert.True(Val(Starts(MonthIndex)) < Val(Ends(MonthIndex)))
        Next
        Assert.Equal("1,2,3,4,5,6,7,8,9,10,11,34", StrSolarLog(3))
        Assert.Equal("3600", StrSolarLog(18))
        Assert.Equal("my power", StrSolarLog(11))
        Assert.Equal("15.03.2012", StrSolarLog(12))
        Assert.Equal("3600", GetDataFromDatabase("Solarlog", "AnlagenKWP", "ID", "0"))
    End Sub

    <Fact>
    Public Sub MainWindowShowsTheDayChartOfTheMinutes()
        ' Every month gets the same start and end value, so the chart span does not depend on
        ' today's month.
        StrSolarLog(1) = "6,6,6,6,6,6,6,6,6,6,6,6" : StrSolarLog(2) = "20,20,20,20,20,20,20,20,20,20,20,20"
        ' Power from 08:00 to 11:55 only: the left of the chart is filled, its right stays empty.
        For Slot = 96 To 143
            AddMinute(StrToday & Format(Slot \ 12, "00") & Format((Slot Mod 12) * 5, "00"), 2000, 2100, 300, 35, 1)
        Next
        Dim Main = Global.Peltabex.My.MyProject.Forms.Frm_Main
        ' A blank picture that an earlier run saved: ticking the box shows today's chart, not it.
        Using Earlier As New Bitmap(400, 200)
            Earlier.Save(Path.Combine(Root, "DATA", "Solarlog", "daychart_total.bmp"), Imaging.ImageFormat.Bmp)
        End Using
        ' Unchecking first makes the second assignment a real change, so the box's handler runs
        ' even if it was already checked.
        Main.ChkDailyChart.Checked = False
        Main.ChkDailyChart.Checked = True

        Assert.True(File.Exists(Path.Combine(Root, "DATA", "Solarlog", "daychart_total.bmp")))
        Dim Chart As Bitmap = Main.PicDailyGraph.Image
        Assert.NotNull(Chart)
        ' A column counts as drawn when any pixel in it is strong blue with little red and green;
        ' 30% of the width falls in the powered morning and 80% falls after it.
        Dim IsBlue = Function(X As Integer) Enumerable.Range(0, Chart.Height).Any(Function(Y) Chart.GetPixel(X, Y).B > 200 And Chart.GetPixel(X, Y).R < 80 And Chart.GetPixel(X, Y).G < 80)
        Assert.True(IsBlue(CInt(Chart.Width * 0.3)))
        Assert.False(IsBlue(CInt(Chart.Width * 0.8)))

        ' The year view: every earlier day of this year brought 2 kWh, today so far 0.01 kWh.
        For Day As Integer = 0 To Now.DayOfYear - 2
            WriteToDatabase("Days", Format(New Date(Now.Year, 1, 1).AddDays(Day), "yyMMdd") & "','0.22','0.20','0.00','0.000','2.000','6.50','500.00")
        Next
        WriteToDatabase("Days", StrToday & "','0.22','0.20','0.00','0.000','0.010','0.50','100.00")
        ' The year-table counts and DagvanJaar (today's zero-based day of the year) are set as the
        ' charts form expects them.
        NumberOfInverterVariablesInYearTable = 4 : NumberOfLooseVariablesInDaysTables = 3 : SetNumberOfVariablesInDaysTable() : DagvanJaar = Now.DayOfYear - 1
        LoadLanguageFile("en", False)
        Main.MnuMonthlyYearlyCharts.PerformClick()
        ' On the first day of the year only today's row exists, so no least day is shown;
        ' otherwise 01-01 with 2.00 kWh is the least.
        Assert.Equal(If(Now.DayOfYear > 1, "01-01 (2.00) kWh.", ""), Global.Peltabex.My.MyProject.Forms.Frm_Charts.TxtLeastProducedAt.Text)
        Global.Peltabex.My.MyProject.Forms.Frm_Charts.Close()
    End Sub

    <Fact>
    Public Sub FtpTestButtonUploadsWithTheSettings()
        ' Binding to port 0 lets the OS pick a free port; the listener is stopped so the FTP
        ' server can take it.
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        Dim FtpRoot = Directory.CreateDirectory(Path.Combine(Root, "ftp")).FullName
        Dim Python = If(File.Exists("/usr/bin/python3"), "/usr/bin/python3", "python3")
        ' pyftpdlib serves FtpRoot on loopback with user "user", password "pass" and write
        ' permission (-w).
        Using Server = Process.Start(New ProcessStartInfo(Python, "-m pyftpdlib -i 127.0.0.1 -p " & Port & " -u user -P pass -w -d """ & FtpRoot & """") With {.UseShellExecute = False, .RedirectStandardError = True})
            Try
                Dim Tries = 0
                ' Connections are retried every 100 ms, about 100 times, until the server accepts
                ' one.
                Do
                    Try
                        Using Client As New TcpClient("127.0.0.1", Port)
                        End Using
                        Exit Do
                    Catch ex As SocketException
                        Tries += 1 : Threading.Thread.Sleep(100)
                    End Try
                Loop Until Tries > 100
                LoadLanguageFile("en", False)
                StrGeneral(22) = "1" : StrGeneral(23) = "1" : StrGeneral(25) = "5000"
                Dim Settings = Global.Peltabex.My.MyProject.Forms.Frm_parameters
                ' The button answers in a message box: a timer on this thread reads and closes it.
                Dim Message As String = Nothing
                Dim Closer As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Closer.Tick, Sub()
                                            For Each Box As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                                If Box.Modal Then
                                                    Message = CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
                                                    Box.Close()
                                                    Exit For
                                                End If
                                            Next
                                        End Sub
                ' The settings window is not shown here (its Load is the start with the licence
                ' check), so the click is raised the way the button raises it.
                Dim ClickTest = Function(Address As String, Password As String) As String
                                    Settings.TxtFTPaddress.Text = Address : Settings.TxtUsername.Text = "user" : Settings.TxtPassword.Text = Password
                                    Message = Nothing
                                    Closer.Start()
                                    ' OnClick is protected, so it is invoked by reflection; the
                                    ' timer on this thread reads and closes the message box the
                                    ' click shows.
                                    GetType(Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Settings.BtnFTPTest, New Object() {EventArgs.Empty})
                                    Closer.Stop()
                                    Return Message
                                End Function

                Assert.Equal(Translate("FTPTestSuccessful"), ClickTest("ftp://127.0.0.1:" & Port & "/", "pass"))
                ' The test upload leaves Test.dat holding a single line feed.
                Assert.Equal(vbLf, File.ReadAllText(Path.Combine(FtpRoot, "Test.dat")))
                Assert.Equal(Translate("FTPTestUnSuccessful"), ClickTest("ftp://127.0.0.1:" & Port & "/", "wrong"))
                ' An address typed without "ftp://" is tried again with it, and kept so when that works.
                Assert.Equal(Translate("FTPTestSuccessful"), ClickTest("127.0.0.1:" & Port & "/", "pass"))
                Assert.Equal("FTP://127.0.0.1:" & Port & "/", Settings.TxtFTPaddress.Text)
            Finally
                ' The server is killed in Finally so it never outlives a failed assert.
                Server.Kill()
            End Try
        End Using
    End Sub

End Class
