Imports System.IO
Imports System.IO.Ports
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' The transport under the device modules: serial ports by the COM numbers the settings hold and
''' raw TCP connections. A request arrives as hex text (two characters per byte), as ASCII for
''' Tress, or empty for the P1 meter, which only sends. A reply is handed back with one Char per
''' byte, so AscToHex turns it into hex again. "10060" means no answer (time-out) and "10061" a
''' refused connection or a port that cannot be opened.
''' </summary>
Module mod_Communication

    ''' <summary>
    ''' Time in ms a device gets to start its reply, and the silence in ms that ends a reply of
    ''' variable length (999).
    ''' </summary>
    Private Const Wachttijd As Integer = 1500
    Private Const Stiltetijd As Integer = 200

    ''' <summary>
    ''' Open TCP connections, keyed by InverterID (the group name for ID 99, which the smart meter
    ''' and the solar boiler share), with the host:port they were made to.
    ''' </summary>
    Private TCPVerbindingen As New Dictionary(Of String, TcpClient)
    Private TCPAdressen As New Dictionary(Of String, String)
    ''' <summary>
    ''' What the P1 meter has sent and is not yet handed on. A telegram runs from "/" to "!" and its
    ''' CRC line.
    ''' </summary>
    Private P1Buffer As String = ""

    ''' <summary>
    ''' Fills ComportAvailable with the numbers of the serial ports there are, sorted: ports the
    ''' system names COMn, and the COMn links in the working folder.
    ''' </summary>
    Public Sub CheckComPorts()
        Dim Nummers As New List(Of Integer)
        Try
            Dim Namen As New List(Of String)(SerialPort.GetPortNames())
            For Each Bestand As String In Directory.GetFiles(Environment.CurrentDirectory, "COM*")
                Namen.Add(Path.GetFileName(Bestand))
            Next
            For Each Naam As String In Namen
                If Naam.ToUpper.StartsWith("COM") AndAlso IsNumeric(Mid(Naam, 4)) Then
                    Dim Nummer As Integer = CInt(Mid(Naam, 4))
                    If Not Nummers.Contains(Nummer) Then Nummers.Add(Nummer)
                End If
            Next
            Nummers.Sort()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try

        ' The forms fill their lists from 0 to MaximuMnumberOfComPorts, so no port gives -1.
        MaximuMnumberOfComPorts = Nummers.Count - 1
        ReDim ComportAvailable(Math.Max(Nummers.Count - 1, 0))
        For Teller As Integer = 0 To Nummers.Count - 1
            ComportAvailable(Teller) = Nummers(Teller).ToString
        Next
    End Sub

    ''' <summary>
    ''' Opens the serial ports of every device that uses one: the inverters, the smart meter and
    ''' the solar boiler. Search also opens the port of the device an add form is searching: the
    ''' inverter row NumberOfPVSystems and a smart meter not yet added.
    ''' </summary>
    Public Sub InitComports(ByVal Search As Boolean)
        Try
            Dim LaatsteRij As Integer = If(Search, NumberOfPVSystems, FORPvSys)
            For Rij As Integer = 0 To Math.Min(LaatsteRij, UBound(StrInverter, 1))
                If StrInverter(Rij, 5) = "1" And StrInverter(Rij, 4) <> "-1" Then
                    Call OpenComport(StrInverter(Rij, 4), StrInverter(Rij, 2))
                End If
            Next
            If (NumberOfSmartMeters > 0 Or (Search And SearchSmartmeterActive)) And StrSmartMeter(2) = "1" Then
                Call OpenComport(StrSmartMeter(1), cnstSmartMeter)
            End If
            If StrSolarboiler(0) = "0" And StrSolarboiler(4) = "1" Then
                Call OpenComport(StrSolarboiler(3), cnstSolarBoiler)
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the open port COMn for this COM number, opening it with the settings of the device
    ''' group first. A port that cannot be opened is logged and gives Nothing.
    ''' </summary>
    Private Function OpenComport(ByVal ComPort As String, ByVal Group As String) As SerialPort
        Dim Sleutel As String = Trim(ComPort)
        If Not IsNumeric(Sleutel) OrElse Val(Sleutel) <= 0 Then Return Nothing
        Sleutel = CInt(Sleutel).ToString

        If ComPorts.ContainsKey(Sleutel) Then
            If ComPorts(Sleutel).IsOpen Then Return ComPorts(Sleutel)
            ComPorts.Remove(Sleutel)
        End If

        Dim Poort As New SerialPort("COM" & Sleutel, 9600, Parity.None, 8, StopBits.One)
        Try
            If Group = cnstSmartMeter Then
                ' DSMR 4 and later send at 115200 8N1, DSMR 2.2 at 9600 7E1.
                If Val(StrSmartMeter(33)) >= 40 Then
                    Poort.BaudRate = 115200
                Else
                    Poort.Parity = Parity.Even
                    Poort.DataBits = 7
                End If
            ElseIf Group = cnstSolarBoiler Then
                If Val(StrSolarboiler(7)) > 0 Then Poort.BaudRate = CInt(Val(StrSolarboiler(7)))
                If Val(StrSolarboiler(8)) > 0 Then Poort.DataBits = CInt(Val(StrSolarboiler(8)))
                Poort.Parity = ParityFromCode(StrSolarboiler(9))
                Poort.StopBits = StopBitsFromText(StrSolarboiler(10))
            End If
            Poort.ReadTimeout = Wachttijd
            Poort.WriteTimeout = Wachttijd
            Poort.Open()
            ComPorts(Sleutel) = Poort
            Return Poort
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & " (COM" & Sleutel & "): " & ex.Message, False)
            Poort.Dispose()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The project's parity coding: 0 = Odd, 1 = Even, 2 = None (also for an empty setting).
    ''' </summary>
    Friend Function ParityFromCode(ByVal Code As String) As Parity
        Select Case Trim(Code)
            Case "0" : Return Parity.Odd
            Case "1" : Return Parity.Even
            Case Else : Return Parity.None
        End Select
    End Function

    Friend Function StopBitsFromText(ByVal Tekst As String) As StopBits
        Select Case Trim(Tekst)
            Case "1.5", "1,5" : Return StopBits.OnePointFive
            Case "2" : Return StopBits.Two
            Case Else : Return StopBits.One
        End Select
    End Function

    ''' <summary>
    ''' Closes the serial port with this COM number, or the TCP connection kept under this key
    ''' (the InverterID as text).
    ''' </summary>
    Public Sub CloseComport(ByVal Key As String)
        Try
            Dim Sleutel As String = Trim(Key)
            If IsNumeric(Sleutel) Then Sleutel = CInt(Val(Sleutel)).ToString
            If ComPorts.ContainsKey(Sleutel) Then
                If ComPorts(Sleutel).IsOpen Then ComPorts(Sleutel).Close()
                ComPorts(Sleutel).Dispose()
                ComPorts.Remove(Sleutel)
                If Sleutel = Trim(StrSmartMeter(1)) Then P1Buffer = ""
            End If
            If TCPVerbindingen.ContainsKey(Sleutel) Then
                TCPVerbindingen(Sleutel).Close()
                TCPVerbindingen.Remove(Sleutel)
                TCPAdressen.Remove(Sleutel)
                If Sleutel = cnstSmartMeter Then P1Buffer = ""
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Sends Uitvoer on serial port ComPort and returns the reply. NumberOfBytesToReceive 999 takes
    ''' a reply of any length. No reply gives "", a port that cannot be opened "10061". For the
    ''' smart meter nothing is sent: the latest whole telegram is returned, "0" when there is none,
    ''' and "DSMR" when the meter turns out to send as DSMR 4 while the port is set for DSMR 2.2.
    ''' </summary>
    Public Function RS232Connection(ByVal Uitvoer As String, ByVal NumberOfBytesToReceive As Integer, ByVal InverterID As Integer, ByVal Group As String, ByVal ComPort As String) As String
        Try
            Dim Poort As SerialPort = OpenComport(ComPort, Group)
            If Poort Is Nothing Then Return "10061"

            If Group = cnstSmartMeter Then
                Dim Telegram As String = LeesP1(Function() Poort.BytesToRead, Function(Buf, Aantal) Poort.Read(Buf, 0, Aantal))
                ' A DSMR 4 meter on a port still set for DSMR 2.2: the caller reopens it.
                If Poort.BaudRate <> 115200 And Telegram.Contains("1-3:0.2.8(") Then
                    Dim Positie As Integer = InStr(Telegram, "1-3:0.2.8(") + 10
                    If Val(Mid(Telegram, Positie, 2)) >= 40 Then Return "DSMR"
                End If
                Return Telegram
            End If

            Poort.DiscardInBuffer()
            Dim Bytes As Byte() = MaakUitvoer(Uitvoer, Group)
            Poort.Write(Bytes, 0, Bytes.Length)
            Return LeesAntwoord(Function() Poort.BytesToRead, Function(Buf, Aantal) Poort.Read(Buf, 0, Aantal), NumberOfBytesToReceive)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & " (COM" & ComPort & "): " & ex.Message, False)
            CloseComport(ComPort)
            Return "10061"
        End Try
    End Function

    ''' <summary>
    ''' Sends Uitvoer over TCP to Host:Port and returns the reply. The connection stays open for
    ''' the next request, keyed by InverterID. A refused connection gives "10061", a connection or
    ''' reply that does not come in time "10060". The smart meter is read as in RS232Connection,
    ''' with "0" when no whole telegram came.
    ''' </summary>
    Public Function TCPVerbinding(ByVal InverterID As Integer, ByVal Group As String, ByVal Host As String, ByVal Port As String, ByVal Uitvoer As String, ByVal NumberOfBytesToReceive As Integer) As String
        Dim Sleutel As String = If(InverterID = 99, Group, InverterID.ToString)
        Try
            Dim Client As TcpClient = MaakVerbinding(Sleutel, Trim(Host), CInt(Val(Port)))
            Dim Stroom As NetworkStream = Client.GetStream()

            If Group = cnstSmartMeter Then
                Return LeesP1(Function() Client.Available, Function(Buf, Aantal) Stroom.Read(Buf, 0, Aantal))
            End If

            ' Whatever came in since the last request does not belong to this one.
            While Client.Available > 0
                Dim Weg(Client.Available - 1) As Byte
                Stroom.Read(Weg, 0, Weg.Length)
            End While

            Dim Bytes As Byte() = MaakUitvoer(Uitvoer, Group)
            Stroom.Write(Bytes, 0, Bytes.Length)
            Dim Antwoord As String = LeesAntwoord(Function() Client.Available, Function(Buf, Aantal) Stroom.Read(Buf, 0, Aantal), NumberOfBytesToReceive)
            If Antwoord = "" Then Return "10060"
            Return Antwoord
        Catch ex As Exception
            CloseComport(Sleutel)
            Dim Socketfout As SocketException = TryCast(If(TypeOf ex Is SocketException, ex, ex.InnerException), SocketException)
            If Socketfout IsNot Nothing AndAlso Socketfout.SocketErrorCode = SocketError.ConnectionRefused Then
                If Group = cnstSmartMeter Then PrintCommunication("P1 :     " & ex.Message, True, False)
                Return "10061"
            End If
            If Group = cnstSmartMeter Then Return "0"
            Return "10060"
        End Try
    End Function

    ''' <summary>
    ''' The open connection under this key, or a new one when there is none, it went to another
    ''' address, or the other side has closed it.
    ''' </summary>
    Private Function MaakVerbinding(ByVal Sleutel As String, ByVal Host As String, ByVal Port As Integer) As TcpClient
        Dim Adres As String = Host & ":" & Port
        If TCPVerbindingen.ContainsKey(Sleutel) Then
            Dim Bestaand As TcpClient = TCPVerbindingen(Sleutel)
            Dim Gesloten As Boolean = Not Bestaand.Connected OrElse (Bestaand.Client.Poll(0, SelectMode.SelectRead) And Bestaand.Available = 0)
            If TCPAdressen(Sleutel) = Adres And Not Gesloten Then Return Bestaand
            CloseComport(Sleutel)
        End If

        Dim Client As New TcpClient()
        Dim Poging As IAsyncResult = Client.BeginConnect(Host, Port, Nothing, Nothing)
        If Not Poging.AsyncWaitHandle.WaitOne(Wachttijd) Then
            Client.Close()
            Throw New SocketException(SocketError.TimedOut)
        End If
        Client.EndConnect(Poging)
        Client.NoDelay = True
        TCPVerbindingen(Sleutel) = Client
        TCPAdressen(Sleutel) = Adres
        Return Client
    End Function

    ''' <summary>
    ''' The bytes to send: hex text two characters a byte, ASCII with a carriage return for Tress,
    ''' and nothing for the smart meter.
    ''' </summary>
    Private Function MaakUitvoer(ByVal Uitvoer As String, ByVal Group As String) As Byte()
        If Group = cnstSmartMeter Or String.IsNullOrEmpty(Uitvoer) Then Return New Byte() {}
        If Group = cnstGroupTress Then Return Encoding.ASCII.GetBytes(Uitvoer & vbCr)
        Dim Bytes(Uitvoer.Length \ 2 - 1) As Byte
        For Teller As Integer = 0 To Bytes.Length - 1
            Bytes(Teller) = Convert.ToByte(Mid(Uitvoer, Teller * 2 + 1, 2), 16)
        Next
        Return Bytes
    End Function

    ''' <summary>
    ''' Reads a reply of NumberOfBytesToReceive bytes, or for 999 until the device has been silent
    ''' for Stiltetijd. Each byte becomes one Char of the same value.
    ''' </summary>
    Private Function LeesAntwoord(ByVal Beschikbaar As Func(Of Integer), ByVal Lees As Func(Of Byte(), Integer, Integer), ByVal NumberOfBytesToReceive As Integer) As String
        Dim Antwoord As New StringBuilder
        Dim Begin As Integer = Environment.TickCount
        Dim Laatste As Integer = Begin
        Do
            Dim Aantal As Integer = Beschikbaar()
            If Aantal > 0 Then
                Dim Buffer(Aantal - 1) As Byte
                Aantal = Lees(Buffer, Aantal)
                For Teller As Integer = 0 To Aantal - 1
                    Antwoord.Append(ChrW(Buffer(Teller)))
                Next
                Laatste = Environment.TickCount
                If NumberOfBytesToReceive <> 999 And Antwoord.Length >= NumberOfBytesToReceive Then Exit Do
            Else
                If NumberOfBytesToReceive = 999 And Antwoord.Length > 0 And Environment.TickCount - Laatste >= Stiltetijd Then Exit Do
                If Environment.TickCount - Laatste >= Wachttijd Then Exit Do
                Threading.Thread.Sleep(10)
            End If
        Loop
        Return Antwoord.ToString
    End Function

    ''' <summary>
    ''' Adds what the meter has sent to P1Buffer, waiting up to Wachttijd for a telegram to be
    ''' complete, and returns the last whole telegram, or "0" when there is none.
    ''' </summary>
    Private Function LeesP1(ByVal Beschikbaar As Func(Of Integer), ByVal Lees As Func(Of Byte(), Integer, Integer)) As String
        Dim Begin As Integer = Environment.TickCount
        Do
            Dim Aantal As Integer = Beschikbaar()
            If Aantal > 0 Then
                Dim Buffer(Aantal - 1) As Byte
                Aantal = Lees(Buffer, Aantal)
                P1Buffer &= Encoding.GetEncoding(28591).GetString(Buffer, 0, Aantal)
            End If

            ' A telegram ends with the line that starts with "!" (and holds the CRC from DSMR 4 on).
            Dim Einde As Integer = P1Buffer.LastIndexOf("!")
            Do While Einde >= 0
                Dim RegelEinde As Integer = P1Buffer.IndexOf(vbLf, Einde)
                If RegelEinde >= 0 Then
                    Dim Start As Integer = P1Buffer.LastIndexOf("/", Einde)
                    If Start < 0 Then Exit Do
                    Dim Telegram As String = P1Buffer.Substring(Start, RegelEinde + 1 - Start)
                    P1Buffer = P1Buffer.Substring(RegelEinde + 1)
                    Return Telegram
                End If
                Einde = If(Einde > 0, P1Buffer.LastIndexOf("!", Einde - 1), -1)
            Loop
            If P1Buffer.Length > 20000 Then P1Buffer = P1Buffer.Substring(P1Buffer.Length - 5000)

            If Environment.TickCount - Begin >= Wachttijd Then Return "0"
            Threading.Thread.Sleep(20)
        Loop
    End Function

    ''' <summary>
    ''' Sends up to Aantal pings to Host and returns True at the first answer. SetPingtijd stores
    ''' its round-trip time in Pingtijd; Melden reports a host that does not answer.
    ''' </summary>
    Public Function PingIPAddress(ByVal Host As String, ByVal Aantal As Integer, ByVal SetPingtijd As Boolean, ByVal Melden As Boolean) As Boolean
        Try
            Using Pinger As New Ping()
                For Teller As Integer = 1 To Math.Max(Aantal, 1)
                    Dim Antwoord As PingReply = Pinger.Send(Trim(Host), 1000)
                    If Antwoord.Status = IPStatus.Success Then
                        If SetPingtijd Then Pingtijd = CInt(Antwoord.RoundtripTime)
                        Return True
                    End If
                Next
            End Using
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & " (" & Host & "): " & ex.Message, False)
        End Try
        If Melden Then PrintCommunication(Translate("NoConnectionWith") & Host, True, False)
        Return False
    End Function

    ''' <summary>
    ''' Puts a line on top of the status messages of the main window. Data lines (Melding False)
    ''' show only while the inverter messages are switched on; notices always show. Bewaren also
    ''' writes the text to the debug file.
    ''' </summary>
    Public Sub PrintCommunication(ByVal Tekst As String, ByVal Melding As Boolean, ByVal Bewaren As Boolean)
        Try
            If Bewaren Then SaveDebugText(Tekst, False)
            If Melding Or StrGeneral(GEN.ShowInverterMessages) = "1" Then
                With Frm_Main.TxtStatusMessages
                    .Text = Format(Now, "HH:mm:ss") & "  " & Tekst & vbCrLf & .Text
                End With
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the debug log DATA\name.cmn of an inverter, which exists only while the debug
    ''' mode is on. Uitwisseling True logs a request and its reply (as hex); False starts a capture
    ''' with a line naming the inverter type, which the timers pass as Invoer.
    ''' </summary>
    Public Sub SaveInverterData(ByVal Uitvoer As String, ByVal Invoer As String, ByVal InverterName As String, ByVal Uitwisseling As Boolean)
        Try
            Dim Bestand As String = DataDirectory & InverterName & ".cmn"
            If Not File.Exists(Bestand) Then Exit Sub
            Using Schrijver As New StreamWriter(Bestand, True)
                If Uitwisseling And Uitvoer <> Nothing Then
                    Schrijver.WriteLine(Format(Now, "dd-MM-yyyy HH:mm:ss") & " > " & Uitvoer)
                    Schrijver.WriteLine(Format(Now, "dd-MM-yyyy HH:mm:ss") & " < " & Invoer)
                Else
                    Schrijver.WriteLine(Format(Now, "dd-MM-yyyy HH:mm:ss") & " ---- " & Invoer & " " & InverterName & " ----")
                End If
            End Using
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the last telegram of the smart meter in DATA\P1.cmn while the debug mode is on.
    ''' </summary>
    Public Sub SaveP1Data(ByVal Telegram As String)
        Try
            If StrGeneral(GEN.DebugMode) <> "1" Then Exit Sub
            Using Schrijver As New StreamWriter(DataDirectory & "P1.cmn", False)
                Schrijver.WriteLine(Format(Now, "dd-MM-yyyy HH:mm:ss"))
                Schrijver.Write(Telegram)
                Schrijver.WriteLine()
            End Using
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

End Module
