Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Peltabex

''' <summary>
''' Starts the device stand-in (stubs/devices/devices.py) on free 127.0.0.1 ports with its clock
''' at noon, and sets what the start of the program sets before any device is searched.
''' </summary>
Public Class DeviceStandIn
    Implements IDisposable

    ''' <summary>
    ''' The key is the device kind, for example "soladin" or "p1", and the value is the port passed
    ''' to devices.py for it.
    ''' </summary>
    Public ReadOnly Ports As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' devices.py writes the LCD's text to this file, and the LCD test polls it.
    ''' </summary>
    Public ReadOnly LcdScreen As String = Path.Combine(Path.GetTempPath(), "peltabex-lcd-" & Guid.NewGuid().ToString("N") & ".txt")
    Public ReadOnly StubFolder As String
    Private ReadOnly Proces As Process
    Private ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "peltabex-dev-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The search climbs parent folders from the test binaries' folder until it finds
        ' stubs/devices/devices.py.
        Dim Map As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(Map, "stubs", "devices", "devices.py"))
            Map = Path.GetDirectoryName(Map.TrimEnd(Path.DirectorySeparatorChar))
        End While
        StubFolder = Path.Combine(Map, "stubs", "devices")

        ' "--time 12:00" sets the device clock at noon, and each kind gets a "--kind port" pair in
        ' the loop below.
        Dim Argumenten As String = """" & Path.Combine(StubFolder, "devices.py") & """ --time 12:00 --lcd-screen """ & LcdScreen & """"
        For Each Soort As String In {"soladin", "windmaster", "ok4", "chint", "mastervolt", "growatt", "tress", "solaredge", "p1", "dss", "lcd"}
            Ports(Soort) = FreePort()
            Argumenten &= " --" & Soort & " " & Ports(Soort)
        Next
        ' Standard output is redirected, so the script's output does not appear in the test
        ' output.
        Proces = Process.Start(New ProcessStartInfo("python3", Argumenten) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Every port must accept connections before any test talks to a device.
        For Each Port As Integer In Ports.Values
            WaitForPort(Port)
        Next

        DataDirectory = DataFolder & Path.DirectorySeparatorChar
        DebugDatFile = DataDirectory & "Debug.dat"
        ' conDatabase is rebuilt through its own runtime type, pointed at peltabex.mdb in this
        ' temporary data folder.
        conDatabase = Activator.CreateInstance(conDatabase.GetType(), "Provider=microsoft.jet.oledb.4.0;data source=" & DataDirectory & "peltabex.mdb")
        Directory.CreateDirectory(DataFolder)
        ' English is loaded, so Translate returns the texts that the tests compare against, such
        ' as "ConnectionError".
        LoadLanguageFile("en", False)
        Peltabex.My.MyProject.Forms.Frm_parameters.GetIPAddress()
        ' CheckComPorts fills ComportAvailable; the serial test calls it again once its pty link
        ' exists.
        CheckComPorts()
        cnstGroupSoladin = "Soladin" : cnstGroupWindmaster = "Windmaster" : cnstGroupOK4 = "OK4"
        cnstGroupChint = "Chint" : cnstGroupTress = "Tress" : cnstGroupMastervoltXS = "Mastervolt XS"
        cnstGroupMastervoltQS = "Mastervolt QS" : cnstGroupGroWatt = "GroWatt" : cnstGroupSolarEdge = "SolarEdge"
        cnstSolarBoiler = TrlSolarboiler : cnstSmartMeter = TrlSmartMeter
    End Sub

    ''' <summary>
    ''' Port 0 lets the system pick a free loopback port. The listener is stopped at once, so
    ''' devices.py or the web server can bind that port.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim Luisteraar As New TcpListener(IPAddress.Loopback, 0)
        Luisteraar.Start()
        FreePort = CType(Luisteraar.LocalEndpoint, IPEndPoint).Port
        Luisteraar.Stop()
    End Function

    ''' <summary>
    ''' Up to 100 connect attempts 100 ms apart, about 10 seconds; if the port never opens it
    ''' returns without an error and the later use fails.
    ''' </summary>
    Friend Shared Sub WaitForPort(Port As Integer)
        For Poging As Integer = 1 To 100
            Try
                Using Client As New TcpClient("127.0.0.1", Port)
                    Exit Sub
                End Using
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill is called only while the process is running; the LCD file may not exist if no LCD
        ' test ran.
        If Not Proces.HasExited Then Proces.Kill()
        If File.Exists(LcdScreen) Then File.Delete(LcdScreen)
        Directory.Delete(DataFolder, True)
    End Sub
End Class

''' <summary>
''' Each device kind searched or read through its own module against the stand-in, over TCP and
''' for one brand over a serial link, and a search where nothing answers.
''' </summary>
Public Class DeviceTests
    Implements IClassFixture(Of DeviceStandIn)

    ''' <summary>
    ''' As an IClassFixture, one DeviceStandIn is made for all tests in this class and disposed
    ''' after the last one.
    ''' </summary>
    Private ReadOnly StandIn As DeviceStandIn

    Public Sub New(Fixture As DeviceStandIn)
        StandIn = Fixture
    End Sub

    ''' <summary>
    ''' Shortcut to the program's default form instances, whose text boxes the tests read.
    ''' </summary>
    Private Shared ReadOnly Property Forms As Peltabex.My.MyProject.MyForms
        Get
            Return Peltabex.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' No inverters yet; row 0 is the search row, set as the add forms set it for a TCP search.
    ''' </summary>
    Private Sub SearchRow(Group As String, Port As Integer)
        ' FORPvSys -1 with no PV systems means no inverter is configured; every column of row 0 is
        ' then blanked so nothing carries over from the previous test.
        NumberOfPVSystems = 0 : FORPvSys = -1
        For Kolom As Integer = 0 To UBound(StrInverter, 2)
            StrInverter(0, Kolom) = ""
        Next
        StrInverter(0, 2) = Group
        ' Column 5 "0" selects the TCP link to the address in column 6 and the port in column 7;
        ' the serial test sets "1" with a COM number in column 4.
        StrInverter(0, 5) = "0"
        StrInverter(0, 6) = "127.0.0.1"
        StrInverter(0, 7) = Port.ToString
        StrInverter(0, 8) = "5000"
        StrInverter(0, 76) = "0"
        NoConnectionInverters(0) = 0
        BlSunBelowHorizon = False
    End Sub

    <Fact>
    Public Sub SoladinSearchFindsTheInverterAndReadsIt()
        SearchRow(cnstGroupSoladin, StandIn.Ports("soladin"))
        Soladin600.CommunicationSoladin("SearchSoladin", 0, 0)

        ' A found Soladin leaves state "4", firmware "1.10" in column 34 and 540.00 in column 65.
        ' The counter is checked with >= only, and the add form shows the same counter text.
        Assert.Equal("4", StrInverter(0, 66))
        Assert.Equal("1.10", StrInverter(0, 34))
        Assert.Equal("540.00", StrInverter(0, 65))
        Assert.True(Val(StrInverter(0, 59)) >= 1234.56)
        Assert.Equal(StrInverter(0, 59), Forms.Frm_AddSoladinInverter.TxtDeliveredPower.Text)
    End Sub

    <Fact>
    Public Sub SoladinSearchOverASerialLink()
        ' The serial test needs the preload library; without it the assertion stops the test with
        ' the build hint.
        Assert.True(If(Environment.GetEnvironmentVariable("LD_PRELOAD"), "").Contains("libptymodem"),
                    "start the tests with LD_PRELOAD=stubs/devices/libptymodem.so (built by stubs/devices/start.sh)")
        Const Com As Integer = 97
        Dim Link As String = Path.Combine(Environment.CurrentDirectory, "COM" & Com)
        ' socat makes a pty linked as a "COM97" file in the working directory and bridges it to
        ' the Soladin TCP port.
        Using Socat As Process = Process.Start(New ProcessStartInfo("socat", "pty,link=" & Link & ",raw,echo=0 tcp:127.0.0.1:" & StandIn.Ports("soladin")) With {.UseShellExecute = False})
            Try
                ' Waits up to 5 seconds for socat to create the link file.
                For Poging As Integer = 1 To 50
                    If File.Exists(Link) Then Exit For
                    Thread.Sleep(100)
                Next
                CheckComPorts()
                Assert.Contains(Com.ToString, ComportAvailable)

                ' SearchRow clears the row with port 0, then the row is switched to serial: the
                ' COM number goes in column 4 and "1" in column 5.
                SearchRow(cnstGroupSoladin, 0)
                StrInverter(0, 4) = Com.ToString
                StrInverter(0, 5) = "1"
                ' InitComports(True) opens the port before the search, and CloseComport frees it
                ' before the asserts.
                InitComports(True)
                Soladin600.CommunicationSoladin("SearchSoladin", 0, 0)
                CloseComport(Com.ToString)

                Assert.Equal("4", StrInverter(0, 66))
                Assert.Equal("1.10", StrInverter(0, 34))
            Finally
                ' Killing socat and deleting the link run even when an assertion fails, so COM97
                ' is gone for later tests.
                Socat.Kill()
                File.Delete(Link)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A Soladin on COM95 and a Windmaster on COM96: the Windmaster timer ticks inside the Soladin
    ''' tick's DoEvents, while the Soladin link is held further down the stack, and reads its peak
    ''' over its own link. A watchdog frees a tick that waits on the Soladin link.
    ''' </summary>
    <Fact>
    Public Sub SoladinAndWindmasterOnSerialLinksArePolledInTurn()
        Dim Main As Frm_Main = Forms.Frm_Main
        Dim Links As New List(Of Process)
        Dim Waited As Boolean
        ' If the Soladin tick is still waiting after 15 seconds, the watchdog records it and
        ' clears Soladin600CommunicationActive so the tick can return.
        Dim Watchdog As New System.Windows.Forms.Timer With {.Interval = 15000}
        AddHandler Watchdog.Tick, Sub()
                                      Waited = True
                                      Soladin600CommunicationActive = False
                                  End Sub
        ' Two systems: rows 0 and 1, with FORPvSys as the last row index. GetInverterDebugData and
        ' dblAverage are sized to match.
        NumberOfPVSystems = 2 : FORPvSys = 1 : BlSunBelowHorizon = False : BlCancelSearchSoladin = False
        ReDim GetInverterDebugData(FORPvSys) : ReDim dblAverage(MaxNumberOfInverters, NumberOfAverageVariables)
        Try
            For Row As Integer = 0 To 1
                Dim Link As String = Path.Combine(Environment.CurrentDirectory, "COM" & (95 + Row))
                ' Row 0 bridges COM95 to the Soladin port and row 1 bridges COM96 to the
                ' Windmaster port; the array literal picks the kind by row.
                Links.Add(Process.Start(New ProcessStartInfo("socat", "pty,link=" & Link & ",raw,echo=0 tcp:127.0.0.1:" & StandIn.Ports({"soladin", "windmaster"}(Row))) With {.UseShellExecute = False}))
                For Column As Integer = 0 To UBound(StrInverter, 2) : StrInverter(Row, Column) = "" : Next
                StrInverter(Row, 2) = {cnstGroupSoladin, cnstGroupWindmaster}(Row)
                StrInverter(Row, 4) = (95 + Row).ToString : StrInverter(Row, 5) = "1" : StrInverter(Row, 8) = "5000"
                ' Each row gets the same fixed values in columns 70, 76, 23 and 14, and its
                ' failed-connection count is cleared.
                StrInverter(Row, 70) = "1" : StrInverter(Row, 76) = "0" : StrInverter(Row, 23) = "0" : StrInverter(Row, 14) = "1000" : NoConnectionInverters(Row) = 0
                For Poging As Integer = 1 To 50
                    If File.Exists(Link) Then Exit For
                    Thread.Sleep(100)
                Next
            Next
            InitComports(False)
            ' A 50 ms Windmaster interval makes that timer fire while the Soladin tick is running,
            ' inside its DoEvents.
            Main.TmrWindmaster500.Interval = 50 : Main.TmrWindmaster500.Start() : Watchdog.Start()
            ' The private tick handler is called through reflection with no sender; it runs on the
            ' test thread.
            Main.GetType().GetMethod("TmrSoladin600_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, {Nothing, EventArgs.Empty})
        Finally
            Main.TmrWindmaster500.Stop() : Watchdog.Stop()
            ' Both ports are closed and both links killed and deleted even when the tick throws.
            CloseComport("95") : CloseComport("96")
            For Row As Integer = 0 To Links.Count - 1
                Links(Row).Kill()
                File.Delete(Path.Combine(Environment.CurrentDirectory, "COM" & (95 + Row)))
            Next
        End Try

        ' Waited stays False only if the tick finished before the watchdog fired. Both rows must
        ' then be connected, with the Windmaster's 450.00 in column 65 and in column 73.
        Assert.False(Waited, "a tick waited on the Soladin link that its own thread held")
        Assert.Equal("4", StrInverter(0, 66))
        Assert.Equal("540.00", StrInverter(0, 65))
        Assert.Equal("4", StrInverter(1, 66))
        Assert.Equal("450.00", StrInverter(1, 65))
        Assert.Equal("450.00", StrInverter(1, 73))
    End Sub

    <Fact>
    Public Sub SearchWhereNothingAnswersEndsWithTheConnectionError()
        ' The listener accepts connections but never sends anything, so the search connects and
        ' gets no reply.
        Dim Stil As New TcpListener(IPAddress.Loopback, 0)
        Stil.Start()
        Dim Melding As String = Nothing
        ' The connection error box is modal, so the search call blocks; this timer runs in the
        ' box's message loop, notes its title and closes it.
        Dim Sluiter As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler Sluiter.Tick, Sub()
                                     For Each Venster As Form In Application.OpenForms
                                         If Venster.Modal AndAlso Venster.Text = Translate("ConnectionError") Then
                                             Melding = Venster.Text
                                             Venster.Close()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        Try
            SearchRow(cnstGroupSoladin, CType(Stil.LocalEndpoint, IPEndPoint).Port)
            Sluiter.Start()
            ' The call returns only after the timer has closed the error box.
            Soladin600.CommunicationSoladin("SearchSoladin", 0, 0)
        Finally
            Sluiter.Stop()
            Stil.Stop()
        End Try

        ' The error box must have been seen, and the row must not be marked as connected.
        Assert.Equal(Translate("ConnectionError"), Melding)
        Assert.NotEqual("4", StrInverter(0, 66))
    End Sub

    <Fact>
    Public Sub WindmasterConnectsAndReadsPower()
        SearchRow(cnstGroupWindmaster, StandIn.Ports("windmaster"))
        ' CheckConnection sets state "4"; ReadPower then fills 450.00 in column 65 and 230.00 in
        ' column 46.
        Windmaster500.CommunicationWindmaster500("CheckConnection", 0, 0)
        Windmaster500.CommunicationWindmaster500("ReadPower", 0, 0)

        Assert.Equal("4", StrInverter(0, 66))
        Assert.Equal("450.00", StrInverter(0, 65))
        Assert.Equal("230.00", StrInverter(0, 46))
    End Sub

    <Fact>
    Public Sub OK4SearchFindsTheInverterAtItsBusAddressAndReadsIt()
        SearchRow(cnstGroupOK4, StandIn.Ports("ok4"))
        ' The search works through the shown add form, so the form is set to the IP link with the
        ' device's address and port before the call and hidden after.
        With Forms.Frm_AddOK4Inverter
            .Show()
            .RdbComPort.Checked = False
            .RdbIpAddress.Checked = True
            .TxtIPaddress.Text = "127.0.0.1"
            .TxtPort.Text = StandIn.Ports("ok4").ToString
            .BtnSearchInverter.Text = Translate("cancel")
            ' CommunicationOK4 returns 1 here, while the GroWatt search below returns 0; each test
            ' expects its own module's value.
            Assert.Equal(1, OK4.CommunicationOK4("SearchOK4", 0))
            .Hide()
        End With

        Assert.Equal("OK4-412345", StrInverter(0, 3))
        Assert.Equal("1", StrInverter(0, 13))
        Assert.Equal("1", StrInverter(0, 25))
        Assert.Equal("123.456", StrInverter(0, 59))
        Assert.Equal("230", StrInverter(0, 27))

        ' State "4" is set by hand before ReadMainsVoltage, as a completed search leaves it.
        StrInverter(0, 66) = "4"
        OK4.CommunicationOK4("ReadMainsVoltage", 0)
        Assert.Equal("230.00", StrInverter(0, 46))
    End Sub

    <Fact>
    Public Sub ChintSearchRegistersTheInverterAndReadsIt()
        SearchRow(cnstGroupChint, StandIn.Ports("chint"))
        ' The command is passed in lower case, as the Chint module is called with it.
        Chint.CommunicationChint("searchchint", 0)

        Assert.Equal("CMS2K00417", StrInverter(0, 32))
        Assert.Equal("CMS 2000", StrInverter(0, 1))
        Assert.Equal("V1.30", StrInverter(0, 33))
        Assert.Equal("1", StrInverter(0, 39))
        Assert.Equal("1800.00", StrInverter(0, 65))
        Assert.Equal("CMS2K00417", Forms.Frm_AddChintInverter.TxtSerialNumber.Text)
    End Sub

    <Fact>
    Public Sub MastervoltSearchFindsTheInverterAndReadsIt()
        SearchRow(cnstGroupMastervoltXS, StandIn.Ports("mastervolt"))
        With Forms.Frm_AddMastervoltInverter
            .Show()
            .RdbComPort.Checked = False
            .RdbIpAddress.Checked = True
            .TxtIPaddress.Text = "127.0.0.1"
            .TxtPort.Text = StandIn.Ports("mastervolt").ToString
            Assert.Equal(1, Mastervolt.CommunicationMastervolt("SearchMastervolt", 0))
            .Hide()
        End With

        Assert.Equal("XS-2000", StrInverter(0, 1))
        Assert.Equal("0005", StrInverter(0, 25))
        Assert.Equal("XS05A3456", StrInverter(0, 32))
        Assert.Equal("1800.00", StrInverter(0, 65))
    End Sub

    <Fact>
    Public Sub GroWattSearchFindsTheInverterAndReadsIt()
        SearchRow(cnstGroupGroWatt, StandIn.Ports("growatt"))
        With Forms.Frm_AddGroWattInverter
            .Show()
            .RdbComPort.Checked = False
            .RdbIpAddress.Checked = True
            .TxtIPaddress.Text = "127.0.0.1"
            .TxtPort.Text = StandIn.Ports("growatt").ToString
            .BtnSearchInverter.Text = Translate("cancel")
            ' The button shows the translated "cancel" text during the call, as in the OK4 test.
            Assert.Equal(0, GroWatt.CommunicationGroWatt("SearchGroWatt", 0))
            .Hide()
        End With

        Assert.Equal("GW30A41017", StrInverter(0, 32))
        Assert.Equal("GroWatt 3000TL", StrInverter(0, 1))
        Assert.Equal("G.1.5", StrInverter(0, 33))
        Assert.Equal("2700.00", StrInverter(0, 65))
    End Sub

    <Fact>
    Public Sub TressSearchFindsTheInverterAndReadsIt()
        SearchRow(cnstGroupTress, StandIn.Ports("tress"))
        Tress.CommunicationTress("SearchTress", 0, 0)

        Assert.Equal("TLS3KTS", StrInverter(0, 1))
        Assert.Equal("2691.00", StrInverter(0, 65))
        Assert.Equal("4567.000", StrInverter(0, 59))
    End Sub

    <Fact>
    Public Sub SolarEdgeSearchFindsTheInverterAndReadsIt()
        SearchRow(cnstGroupSolarEdge, StandIn.Ports("solaredge"))
        With Forms.Frm_AddSolarEdgeInverter
            .Show()
            .RdbComPort.Checked = False
            .RdbIpAddress.Checked = True
            .TxtIPAddress.Text = "127.0.0.1"
            .TxtPort.Text = StandIn.Ports("solaredge").ToString
            Assert.Equal(1, SolarEdge.CommunicationSolarEdge("searchsolaredge", 0))
            .Hide()
        End With

        Assert.Equal("SolarEdge", StrInverter(0, 2))
        Assert.Equal("SE5000", StrInverter(0, 1))
        Assert.Equal("7E1A2B3C", StrInverter(0, 32))
        Assert.Equal("4", StrInverter(0, 66))
        Assert.True(Val(StrInverter(0, 59)) >= 5678.901)
    End Sub

    <Fact>
    Public Sub SmartMeterTelegramValuesAreRead()
        ' Index 2 "0" together with an address in 3 and a port in 4, as in the other smart meter
        ' tests.
        StrSmartMeter(2) = "0"
        StrSmartMeter(3) = "127.0.0.1"
        StrSmartMeter(4) = StandIn.Ports("p1").ToString
        ' An upgraded database stores no DSMR version yet.
        StrSmartMeter(33) = ""

        ' The empty DSMR version is filled from the telegram as "50", and index 16 stays empty
        ' because the telegram has no such field.
        Assert.True(SmartMeter.CommunicationSmartMeter())
        Assert.Equal("Iskra", StrSmartMeter(5))
        Assert.Equal("50", StrSmartMeter(33))
        ' The telegram has no 96.13.1 field.
        Assert.Equal("", StrSmartMeter(16))
        Assert.Equal("2", StrSmartMeter(34))
        Assert.True(Val(StrSmartMeter(51)) >= 1234.567)
        Assert.True(Val(StrSmartMeter(39)) > 0)
    End Sub

    <Fact>
    Public Sub SmartMeterTabOfTheMainWindowShowsTheTelegramBesideAnInverter()
        StrSmartMeter(2) = "0" : StrSmartMeter(3) = "127.0.0.1" : StrSmartMeter(4) = StandIn.Ports("p1").ToString
        NumberOfPVSystems = 1 : FORPvSys = 0
        Dim Tabs As TabControl = Forms.Frm_Main.TabMain
        ' With one inverter tab and the smart meter tab last, selecting the last tab and setting
        ' CurrentTabNumber to 1 makes the tick fill the smart meter fields.
        Tabs.TabPages.Add("Roof") : Tabs.TabPages.Add(cnstSmartMeter)
        Try
            Tabs.SelectedIndex = Tabs.TabCount - 1 : CurrentTabNumber = 1
            Forms.Frm_Main.GetType().GetMethod("TmrSmartMeter_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forms.Frm_Main, {Nothing, EventArgs.Empty})
            Assert.Equal(Val(StrSmartMeter(51)).ToString("F2"), Forms.Frm_Main.TxtTotalConsumptionT1.Text)
            ' The JSON is parsed to prove it is well formed, both for a single command and for two
            ' commands joined with "&".
            Assert.NotNull(New Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(JsonWebCommand("jsongetsmartmeterdata")))
            StrInverter(0, 65) = "100.00"
            Assert.NotNull(New Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(JsonWebCommand("jsongetinverterstatus&jsongetsmartmeterdata")))
        Finally
            Tabs.TabPages.Clear() : CurrentTabNumber = 0
            ' Setting the default form to Nothing disposes it, so the next access makes a fresh
            ' Frm_Main without the added tabs.
            Forms.Frm_Main = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The web server with a P1 client connected: a client slow to send its request and one that
    ''' sends at once are each answered on their own connection, and the meter's next telegram
    ''' still goes to the P1 client.
    ''' </summary>
    <Fact>
    Public Sub WebServerAnswersEachClientBesideTheP1Client()
        StrSmartMeter(2) = "0" : StrSmartMeter(3) = "127.0.0.1" : StrSmartMeter(4) = StandIn.Ports("p1").ToString
        ' The web server gets a free port in StrGeneral(36), and StrGeneral(35) is cleared before
        ' StartWebserver.
        StrGeneral(35) = "" : StrGeneral(36) = DeviceStandIn.FreePort().ToString
        StartWebserver()
        Dim Server As New IPEndPoint(PeltabexServerIP, CInt(StrGeneral(36)))
        StrGeneral(34) = PeltabexServerIP.ToString
        Dim Connect = Function(From As IPAddress) As Socket
                          Dim Client As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp) With {.ReceiveTimeout = 20000}
                          Client.Bind(New IPEndPoint(From, 0))
                          Client.Connect(Server)
                          Return Client
                      End Function
        ' Collects bytes until the server closes the connection (Receive returns 0) or the receive
        ' times out; either way it returns what arrived.
        Dim Answer = Function(Client As Socket) As String
                         Dim Received As String = "", Buffer(4095) As Byte, Size As Integer
                         Try
                             Do
                                 Size = Client.Receive(Buffer)
                                 Received &= Text.Encoding.ASCII.GetString(Buffer, 0, Size)
                             Loop While Size > 0
                         Catch ex As SocketException
                         End Try
                         Return Received
                     End Function
        Dim Other As IPAddress = If(IPAddress.IsLoopback(PeltabexServerIP), IPAddress.Parse("127.0.0.2"), IPAddress.Loopback)
        Using P1 As Socket = Connect(PeltabexServerIP)
            ' The pauses let the server register each connection before the next step.
            Thread.Sleep(500)
            Assert.True(SmartMeter.CommunicationSmartMeter())
            Using Slow As Socket = Connect(Other)
                Thread.Sleep(500)
                Using Quick As Socket = Connect(Other)
                    ' Quick connects after Slow but sends first. Slow's request follows 500 ms
                    ' later, and each must get its own answer on its own connection.
                    Quick.Send(Text.Encoding.ASCII.GetBytes("GET /jsongetsmartmeterdata HTTP/1.0" & vbCrLf & vbCrLf))
                    Thread.Sleep(500)
                    Slow.Send(Text.Encoding.ASCII.GetBytes("GET /getlasttelegram HTTP/1.0" & vbCrLf & vbCrLf))
                    Assert.Contains(StrLastTelegram, Answer(Slow))
                    Assert.Contains(Chr(34) & "ServerTime", Answer(Quick))
                End Using
            End Using
            ' The P1 client waits up to 5 seconds; a telegram ends with "!", so that character
            ' shows a telegram arrived.
            P1.ReceiveTimeout = 5000
            Assert.Contains("!", Answer(P1))
        End Using
    End Sub

    <Fact>
    Public Sub SmartMeterDayValuesFollowTheRegistersFromTheStartOfTheDay()
        StrSmartMeter(2) = "0" : StrSmartMeter(3) = "127.0.0.1" : StrSmartMeter(4) = StandIn.Ports("p1").ToString
        ' The private tick handler is called directly through reflection on the default Frm_Main.
        Dim Tick As Reflection.MethodInfo = Forms.Frm_Main.GetType().GetMethod("TmrSmartMeter_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Try
            ' The meter row's day start is of an earlier day: today's feed-in read from Days goes on.
            StrToday = Format(Now, "yyMMdd") : StrSmartMeter(32) = "000101" : StrSmartMeter(47) = "1.500"
            Tick.Invoke(Forms.Frm_Main, {Nothing, EventArgs.Empty})
            Assert.Equal("1.500", StrSmartMeter(47))
            ' The day started at 789.000 kWh delivered T2: the day value is the register less that.
            StrSmartMeter(30) = "789.000"
            Tick.Invoke(Forms.Frm_Main, {Nothing, EventArgs.Empty})
            ' For example, a register of 790.250 in index 60 gives 1.250 kWh in index 47.
            Assert.Equal((Val(StrSmartMeter(60)) - 789).ToString("F3"), StrSmartMeter(47))
        Finally
            Forms.Frm_Main = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SolarBoilerValuesAreRead()
        StrSolarboiler(0) = "0"
        StrSolarboiler(4) = "0"
        StrSolarboiler(5) = "127.0.0.1"
        StrSolarboiler(6) = StandIn.Ports("dss").ToString
        ' LeesDSS is called first with "O", then without an argument; the values asserted below
        ' come from these two calls.
        LeesDSS("O")
        LeesDSS()

        Assert.Equal("4", StrSolarboiler(21))
        Assert.Equal("75.0", StrSolarboiler(18))
        Assert.Equal("60", StrSolarboiler(20))
        Assert.Equal("1234", StrSolarboiler(13))
        ' The collector temperature also appears on the main form, in the same "75.0" text as
        ' index 18.
        Assert.Equal("75.0", Forms.Frm_Main.TxtCollectorTemperature.Text)
    End Sub

    <Fact>
    Public Sub LcdReceivesTheScreenText()
        ' One Soladin named Roof on tab 0 supplies the screen text, with 450.00 in column 65 and
        ' 1619 in columns 59 and 90.
        NumberOfPVSystems = 1 : FORPvSys = 0 : CurrentTabNumber = 0
        StrInverter(0, 2) = cnstGroupSoladin
        StrInverter(0, 3) = "Roof"
        StrInverter(0, 65) = "450.00" : StrInverter(0, 59) = "1619" : StrInverter(0, 90) = "1619"
        StrLCD(2) = "LCD-4041" : StrLCD(4) = "0" : StrLCD(5) = "127.0.0.1" : StrLCD(6) = StandIn.Ports("lcd").ToString
        StrLCD(11) = "168" : StrLCD(13) = "0"

        ' InitLCD returns "0" here. The loop below waits up to 5 seconds for the screen file to
        ' contain " kg", the last asserted text.
        Assert.Equal("0", MatrixOrbital.InitLCD())
        Dim Scherm As String = ""
        For Poging As Integer = 1 To 50
            If File.Exists(StandIn.LcdScreen) Then Scherm = File.ReadAllText(StandIn.LcdScreen)
            If Scherm.Contains(" kg") Then Exit For
            Thread.Sleep(100)
        Next
        ' CloseLCD runs before the asserts, so the LCD link is released even when an assertion
        ' fails.
        MatrixOrbital.CloseLCD()

        Assert.StartsWith("Roof", Scherm)
        Assert.Contains(TrlLCDPower & ": 450 W", Scherm)
        Assert.Contains(TrlLCDCO2Saved & ": 1619 kg", Scherm)
    End Sub

End Class
