Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' The Matrix Orbital LCD-4041 / LK404-25 (4 rows of 40 characters) on serial port LCDComm or over
''' TCP. Commands start with FE: 58 clear, 47 col row go to, 50 n contrast, 99 n brightness,
''' 42 0 backlight on, 46 backlight off, 54 and 4B cursors off, 52 auto scroll off, 44 line wrap
''' off. Any other byte is written on the screen.
''' </summary>
Module MatrixOrbital

    Private Const Kolommen As Integer = 40
    Private LCDVerbinding As TcpClient = Nothing

    ''' <summary>
    ''' Opens the display with the settings of StrLCD and prepares it. Returns "0", or the error
    ''' text when it cannot be opened.
    ''' </summary>
    Public Function InitLCD() As String
        Try
            Call SluitVerbinding()
            If StrLCD(4) = "0" Then
                LCDVerbinding = New TcpClient()
                Dim Poging As IAsyncResult = LCDVerbinding.BeginConnect(Trim(StrLCD(5)), CInt(Val(StrLCD(6))), Nothing, Nothing)
                If Not Poging.AsyncWaitHandle.WaitOne(3000) Then Throw New SocketException(SocketError.TimedOut)
                LCDVerbinding.EndConnect(Poging)
            Else
                LCDComm.PortName = "COM" & CInt(Val(StrLCD(3)))
                LCDComm.BaudRate = If(Val(StrLCD(7)) > 0, CInt(Val(StrLCD(7))), 19200)
                LCDComm.DataBits = If(Val(StrLCD(8)) > 0, CInt(Val(StrLCD(8))), 8)
                LCDComm.Parity = ParityFromCode(StrLCD(9))
                LCDComm.StopBits = StopBitsFromText(StrLCD(10))
                LCDComm.WriteTimeout = 3000
                LCDComm.Open()
            End If

            BlLCDActive = True
            LCDOutputBuffer = ""
            LCDCounter = -1
            ' Cursors, auto scroll and line wrap off, clear, backlight on.
            Schrijf(New Byte() {&HFE, &H54, &HFE, &H4B, &HFE, &H52, &HFE, &H44, &HFE, &H58, &HFE, &H42, 0})
            SetLCDContrast(CInt(Val(StrLCD(11))))
            If StrLCD(2) = "LK404-25" Then SetLCDBrightness(CInt(Val(StrLCD(14))))
            UpdateLCDScreen(False)
            Return "0"
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
            Call SluitVerbinding()
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Clears the display, switches the backlight off and closes the link.
    ''' </summary>
    Public Sub CloseLCD()
        Try
            If BlLCDActive Then Schrijf(New Byte() {&HFE, &H58, &HFE, &H46})
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
        Call SluitVerbinding()
    End Sub

    Private Sub SluitVerbinding()
        BlLCDActive = False
        LCDOutputBuffer = ""
        Try
            If LCDComm.IsOpen Then LCDComm.Close()
            If LCDVerbinding IsNot Nothing Then LCDVerbinding.Close()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
        LCDVerbinding = Nothing
    End Sub

    Public Sub SetLCDContrast(ByVal Contrast As Integer)
        Try
            If BlLCDActive Then Schrijf(New Byte() {&HFE, &H50, CByte(Math.Max(0, Math.Min(255, Contrast)))})
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    Public Sub SetLCDBrightness(ByVal Brightness As Integer)
        Try
            If BlLCDActive Then Schrijf(New Byte() {&HFE, &H99, CByte(Math.Max(0, Math.Min(255, Brightness)))})
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a page on the display and in the preview rows of the settings window: the overview
    ''' of all inverters (LCDCounter -1) or one inverter. NextPage moves to the next page when auto
    ''' rotate is on; otherwise the page follows the tab shown in the main window. Only a changed
    ''' screen is sent.
    ''' </summary>
    Public Sub UpdateLCDScreen(ByVal NextPage As Boolean)
        Try
            If NextPage And StrLCD(13) = "1" Then
                LCDCounter += 1
                If LCDCounter > FORPvSys Then LCDCounter = -1
            ElseIf CurrentTabNumber <= FORPvSys AndAlso StrInverter(CurrentTabNumber, 2) <> "" Then
                LCDCounter = CurrentTabNumber
            Else
                LCDCounter = -1
            End If

            Dim Titel As String, Vermogen, Piek, Dag, Totaal, CO2 As Double
            If LCDCounter < 0 Then
                Titel = TrlLCDOverview
                For Omvormer As Integer = 0 To FORPvSys
                    Vermogen += Val(StrInverter(Omvormer, 65))
                    Piek += Val(StrInverter(Omvormer, 12))
                    Dag += Val(StrInverter(Omvormer, 61))
                    Totaal += Val(StrInverter(Omvormer, 59))
                    CO2 += Val(StrInverter(Omvormer, 90))
                Next
            Else
                Titel = StrInverter(LCDCounter, 3)
                Vermogen = Val(StrInverter(LCDCounter, 65))
                Piek = Val(StrInverter(LCDCounter, 12))
                Dag = Val(StrInverter(LCDCounter, 61))
                Totaal = Val(StrInverter(LCDCounter, 59))
                CO2 = Val(StrInverter(LCDCounter, 90))
            End If

            Dim Tijd As String = Format(Now, "HH:mm")
            Dim Regels As String() = {
                Regel(Left(Titel, Kolommen - Tijd.Length - 1)).Substring(0, Kolommen - Tijd.Length) & Tijd,
                Regel(TrlLCDPower, Vermogen.ToString("0") & " W", TrlLCDPeakPower, Piek.ToString("0") & " W"),
                Regel(TrlLCDDailyYield & ": " & Dag.ToString("0.00").Replace(",", ".") & " kWh"),
                Regel(TrlLCDTotalYield, Totaal.ToString("0").Replace(",", ".") & " kWh", TrlLCDCO2Saved, CO2.ToString("0") & " kg")}

            With Frm_parameters
                .TxtRow0.Text = Regels(0)
                .TxtRow1.Text = Regels(1)
                .TxtRow2.Text = Regels(2)
                .TxtRow3.Text = Regels(3)
            End With

            Dim Scherm As String = String.Join("", Regels)
            If Not BlLCDActive Or Scherm = LCDOutputBuffer Then Exit Sub
            For Rij As Integer = 0 To 3
                Schrijf(New Byte() {&HFE, &H47, 1, CByte(Rij + 1)})
                Schrijf(Encoding.GetEncoding(28591).GetBytes(Regels(Rij)))
            Next
            LCDOutputBuffer = Scherm
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Text cut or padded to one row of the display.
    ''' </summary>
    Private Function Regel(ByVal Tekst As String) As String
        Return Left(Tekst & Space(Kolommen), Kolommen)
    End Function

    ''' <summary>
    ''' Two "label: value" pairs on one row. When they are too long for it, one of the two spaces
    ''' between them goes and then the labels are shortened, so the values stay on the display.
    ''' </summary>
    Private Function Regel(ByVal Label1 As String, ByVal Waarde1 As String, ByVal Label2 As String, ByVal Waarde2 As String) As String
        Dim Teveel As Integer = Len(Label1 & ": " & Waarde1 & " " & Label2 & ": " & Waarde2) - Kolommen
        If Teveel < 0 Then Return Regel(Label1 & ": " & Waarde1 & "  " & Label2 & ": " & Waarde2)
        Return Regel(Left(Label1, Math.Max(0, Len(Label1) - (Teveel + 1) \ 2)) & ": " & Waarde1 & " " & Left(Label2, Math.Max(0, Len(Label2) - Teveel \ 2)) & ": " & Waarde2)
    End Function

    Private Sub Schrijf(ByVal Bytes As Byte())
        If LCDVerbinding IsNot Nothing Then
            LCDVerbinding.GetStream().Write(Bytes, 0, Bytes.Length)
        ElseIf LCDComm.IsOpen Then
            LCDComm.Write(Bytes, 0, Bytes.Length)
        End If
    End Sub

End Module
