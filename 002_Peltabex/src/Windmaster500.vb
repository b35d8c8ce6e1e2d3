''' <summary>
''' Reads measurements, firmware data, peak power and ten days of history from a Windmaster 500
''' inverter, and shows or hides that inverter's controls on the main form.
''' CommunicationWindmaster500 waits on the shared Windmaster500CommunicationActive flag, then
''' routes an instruction to one reader. Each reader sends a fixed request frame through
''' SendToWindmaster500, which picks serial or TCP from StrInverter(InverterID, 5), retries, and
''' verifies the checksum. Parsed values are written into StrInverter as dot-decimal strings. The
''' connection check must succeed first, because only it sets column 66 to "4", and every reader
''' exits unless that value is present.
''' </summary>
Module Windmaster500
    Public Sub CommunicationWindmaster500(ByRef Instruction As String, ByRef InverterID As Integer, Optional ByRef Dag As Integer = 0)

        Try
            ' Polls every 20 ms until no other Windmaster call holds the flag, then claims it for
            ' this call.
            While Windmaster500CommunicationActive
                Sleep(20, True, True)
            End While
            Sleep(100, False, False)
            Windmaster500CommunicationActive = True

            ' The match is case-insensitive. An unknown instruction does nothing but still takes
            ' and releases the flag with its pauses.
            Select Case Instruction.ToLower
                Case "checkconnection"
                    ' When column 5 is "0", the transport is TCP (see SendToWindmaster500), so the
                    ' address in column 6 is pinged before the handshake.
                    If StrInverter(InverterID, 5) = "0" Then
                        Call PingIPAddress(StrInverter(InverterID, 6), 5, False, True)
                    End If
                    Call CheckWindmaster500ConnectionEstablished(InverterID)
                Case "readfirmware"
                    Call ReadFirmwareWindmaster500(InverterID)
                Case "readpower"
                    Call ReadPowerWindmaster500(InverterID)
                Case "readpeakpower"
                    Call ReadMaxPowerWindmaster500(InverterID)
                Case "resetpeakpower"
                    Call ResetMaxPowerWindmaster500(InverterID)
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        Finally
            ' Runs even after an exception, so a failed exchange never leaves later calls spinning
            ' in the wait loop above.
            Windmaster500CommunicationActive = False
            Sleep(250, True, False)
        End Try
    End Sub

    Private Sub CheckWindmaster500ConnectionEstablished(ByRef InverterID As Integer)
        Dim uitvoer As String = "00000000C1000000C1"
        Dim intAantal As Integer = 9
        ' Only a non-empty reply marks the inverter as connected ("4" in column 66). A failed
        ' check leaves any earlier value in place.
        Dim rData As String = SendToWindmaster500(uitvoer, intAantal, InverterID)
        If rData = "" Then Exit Sub
        StrInverter(InverterID, 66) = "4"
    End Sub

    Private Sub ReadFirmwareWindmaster500(ByRef InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Dim rData As String
        Dim uitvoer As String = "11000000B4000000C5"
        Dim intAantal As Integer = 31

        rData = SendToWindmaster500(uitvoer, intAantal, InverterID)
        ' In VB, a String compared with Nothing is treated as "", so an empty reply also exits
        ' here.
        If rData = Nothing Then Exit Sub
        'Firmwareversion: Byte 14 = A Bit 1
        StrInverter(InverterID, 33) = Mid(rData, 27, 2)
        'Firmware Revision = Byte 16: B, on position 8 C
        StrInverter(InverterID, 34) = HexNaarDec(Mid(rData, 33, 2), True) & "." & Format(HexNaarDec(Mid(rData, 31, 2), True), "00")
        'Firmware Date = Byte 17
        StrInverter(InverterID, 35) = Mid(rData, 37, 2) & Mid(rData, 35, 2)
        ' Column 13 is set only after all three firmware fields have been filled.
        StrInverter(InverterID, 13) = "1"
        Call UpdateFirmwareVersionInverter(InverterID)
    End Sub
    ''' <summary>
    ''' The reply is hex text with two characters per byte, so Mid(rData, p, 4) covers bytes (p+1)/2
    ''' and the next one. For example, position 25 covers bytes 13 and 14.
    ''' </summary>
    Private Sub ReadPowerWindmaster500(ByRef InverterID As Integer)
        Dim rData, Controlebyte As String
        Dim RData2 As Double
        Dim uitvoer As String = "11000000B6000000C7"
        Dim intAantal As Integer = 31

        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        rData = SendToWindmaster500(uitvoer, intAantal, InverterID)
        If rData = Nothing Then Exit Sub

        'Controlebyte
        Controlebyte = Mid(rData, 13, 4)
        ' Mid returns "" when the reply is shorter than 13 characters, so "0000" stands in and can
        ' still be compared with column 71.
        If Controlebyte = "" Then Controlebyte = "0000"

        ' CheckMastervoltStatus is called only when the status bytes differ from the last stored
        ' value in column 71, not on every poll.
        If Controlebyte <> StrInverter(InverterID, 71) Then
            CheckMastervoltStatus(InverterID, Controlebyte)
            StrInverter(InverterID, 71) = Controlebyte
        End If

        If rData = "" Then Exit Sub
        'huidig vermogen
        StrInverter(InverterID, 45) = (HexNaarDec(Mid(rData, 25, 4), True) / 100).ToString("F2").Replace(",", ".")
        'dagproductie
        StrInverter(InverterID, 46) = (HexNaarDec(Mid(rData, 29, 4), True)).ToString("F2").Replace(",", ".")
        'Totaal tot nu toe
        StrInverter(InverterID, 65) = (HexNaarDec(Mid(rData, 37, 4), True)).ToString("F2").Replace(",", ".")
        ' Column 47 holds total energy divided by today's production, guarded against division by
        ' zero. For example, 1500 / 3.00 gives "500.00".
        If Val(StrInverter(InverterID, 46)) <> 0 Then StrInverter(InverterID, 47) = (Val(StrInverter(InverterID, 65)) / Val(StrInverter(InverterID, 46))).ToString("F2").Replace(",", ".")
        'Volt en Amperetraling
        'Uac
        StrInverter(InverterID, 48) = (HexNaarDec(Mid(rData, 17, 4), True) / 10).ToString("F2").Replace(",", ".")
        'Iac
        StrInverter(InverterID, 49) = (HexNaarDec(Mid(rData, 21, 4), True) / 100).ToString("F2").Replace(",", ".")
        'Vermogen berekenen
        StrInverter(InverterID, 50) = (Val(StrInverter(InverterID, 48)) * Val(StrInverter(InverterID, 49))).ToString("F2").Replace(",", ".")
        ' Six hex characters give a three-byte value, scaled by 1/100.
        RData2 = HexNaarDec(Mid(rData, 41, 6), True) / 100
        ' A new reading is accepted only if nothing is stored yet, or if it is higher and less
        ' than 25 above the stored value. With 100.000 stored, 110.5 is kept, while 130 or 90 are
        ' ignored.
        If Val(StrInverter(InverterID, 59)) = 0 Or (RData2 > 0 And RData2 > Val(StrInverter(InverterID, 59)) And
                                             (RData2 - Val(StrInverter(InverterID, 59)) < 25)) Then
            StrInverter(InverterID, 59) = RData2.ToString("F3").Replace(",", ".")
        End If
        'Aantal netwerkonderbrekingen
        StrInverter(InverterID, 57) = CStr(HexNaarDec(Mid(rData, 47, 2), True))
        'Actieve bedrijfstijd
        StrInverter(InverterID, 60) = (HexNaarDec(Mid(rData, 49, 12), True) / 60).ToString("F2").Replace(",", ".")
        'Rendement berekenen
        Call CalculateInverterEfficiency(InverterID)
    End Sub

    Private Sub ReadMaxPowerWindmaster500(ByRef InverterID As Integer)
        Dim rData As String
        Dim uitvoer As String = "11000000B9000000CA"
        Dim intAantal As Integer = 31

        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        rData = SendToWindmaster500(uitvoer, intAantal, InverterID)
        If rData = Nothing Then Exit Sub
        ' The peak is only written while column 23 is "0", which ResetMaxPowerWindmaster500 sets
        ' after a successful reset.
        If StrInverter(InverterID, 23) = "0" Then
            StrInverter(InverterID, 73) = (HexNaarDec(Mid(rData, 49, 4), True)).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, 74) = "0.00"
            StrInverter(InverterID, 75) = "0.00"
        End If
    End Sub

    Private Sub ResetMaxPowerWindmaster500(ByRef InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Dim rData As String
        Dim uitvoer As String = "1100000097010000A9"
        Dim intAantal As Integer = 9

        rData = SendToWindmaster500(uitvoer, intAantal, InverterID)
        If rData = Nothing Then Exit Sub
        ' ResetDailyPeak and the column 23 flag only run once the inverter has answered the reset
        ' frame.
        Call ResetDailyPeak(InverterID)
        StrInverter(InverterID, 23) = "0"
    End Sub

    ''' <summary>
    ''' Work is done only when Dag is -1. Because Dag is ByRef, the caller's variable ends up
    ''' holding the last day index processed.
    ''' </summary>
    Public Sub ReadHistoryWindmaster500(ByRef InverterID As Integer, ByRef Dag As Integer)
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Dim uitvoer As String = ""
        Dim rData As String = Nothing

        If Dag = -1 Then
            Frm_Main.OpdrachtenUitvoeren()
            Dim ArrayOpbouw As String
            For itmp As Integer = 0 To 9
                Dag = itmp
                ' Format(itmp, "00") gives "00" to "09", so the day number is written into the
                ' frame. The trailing pair chosen below differs for each day.
                ArrayOpbouw = "110000009A" & Format(itmp, "00") & "0000"
                Select Case Dag
                    Case 0
                        uitvoer = ArrayOpbouw & "AB"
                    Case 1
                        uitvoer = ArrayOpbouw & "AC"
                    Case 2
                        uitvoer = ArrayOpbouw & "AD"
                    Case 3
                        uitvoer = ArrayOpbouw & "AE"
                    Case 4
                        uitvoer = ArrayOpbouw & "AF"
                    Case 5
                        uitvoer = ArrayOpbouw & "B0"
                    Case 6
                        uitvoer = ArrayOpbouw & "B1"
                    Case 7
                        uitvoer = ArrayOpbouw & "B2"
                    Case 8
                        uitvoer = ArrayOpbouw & "B3"
                    Case 9
                        uitvoer = ArrayOpbouw & "B4"
                End Select

                ' The status bar shows today's date minus Dag days, for example yesterday's date
                ' for Dag = 1.
                SetStatusBar0(InverterID, TrlReadingHistory & " (" & Format(Date.FromOADate(Now.ToOADate - Dag), "dd-MM-yyyy") & ")")
                rData = SendToWindmaster500(uitvoer, 9, InverterID)
                ' An empty reply aborts the whole loop, so column 70 is not set to "1" and the
                ' status bar text is not cleared.
                If rData = "" Then Exit Sub
                ' Each inverter uses two adjacent columns of StrTienDagenGegevens: InverterID for
                ' energy and InverterID + 1 for the second value.
                If StrTienDagenGegevens.Length > 1 Then
                    'Energie van deze dag opvragen
                    StrTienDagenGegevens(Dag, InverterID) = (HexNaarDec(Mid(rData, 13, 4), True) / 100).ToString("F3").Replace(",", ".")
                    'Vermogen van deze dag opvragen
                    StrTienDagenGegevens(Dag, InverterID + 1) = ((HexNaarDec(Mid(rData, 11, 2), True)) * 5 / 60).ToString("F2").Replace(",", ".")
                End If
                ' The reply is cleared so the next day never reuses it.
                rData = ""
            Next itmp
            StrInverter(InverterID, 70) = "1"
            SetStatusBar0(InverterID, "")
        End If
    End Sub

    ''' <summary>
    ''' A result of 999 for NumberOfBytesToReceive means "variable length": any reply longer than 5
    ''' characters is accepted, and the length check below is skipped.
    ''' </summary>
    Private Function SendToWindmaster500(ByRef Uitvoer As String, ByRef NumberOfBytesToReceive As Integer, ByVal InverterID As Integer) As String
        Dim rData As String = "", nSend As Integer = 0, nTemp As Integer = 0
        Dim strGroupWindmaster As String = "WDM-"

        ' At most three attempts are made, stopping early once the reply has exactly the expected
        ' length.
        While rData.Length <> NumberOfBytesToReceive And nTemp < 3
            If StrInverter(InverterID, 5) = "1" Then
                rData = RS232Connection(Uitvoer, NumberOfBytesToReceive, InverterID, cnstGroupWindmaster, StrInverter(InverterID, 4))
            Else
                rData = TCPVerbinding(InverterID, cnstGroupWindmaster, StrInverter(InverterID, 6), CInt(StrInverter(InverterID, 7)), Uitvoer, NumberOfBytesToReceive)
            End If

            nTemp += 1
            ' On TCP, "10060" is returned as the reply text and ends the retries at once.
            If (NumberOfBytesToReceive = 999 And rData.Length > 5) Or (StrInverter(InverterID, 5) = "0" And rData = "10060") Then Exit While
        End While

        ' Later checks overwrite earlier ones. 1 is a wrong length, 2 is empty or a
        ' serial row with StrInverter(InverterID, 4) = "0", 3 is "10060", 4 is "10061" and 5 is a bad checksum.
        ' Hex conversion and the checksum check only run when nothing failed.
        If rData.Length <> NumberOfBytesToReceive And NumberOfBytesToReceive <> 999 Then nSend = 1
        If rData.Length = 0 Or (StrInverter(InverterID, 5) = "1" And StrInverter(InverterID, 4) = "0") Then nSend = 2
        If rData = "10060" Then nSend = 3
        If rData = "10061" Then nSend = 4
        If nSend = 0 Then
            ' The raw reply is converted to hex text here, which is the form every Mid position in
            ' this module assumes.
            rData = AscToHex(rData)
            If Not CheckDataWindmaster500(InverterID, rData) Then
                nSend = 5
            End If
        End If
        ' The status code, the sent frame and the "WDM-" label go to CheckConnectionStatus, whose
        ' result is what every caller receives.
        Return CheckConnectionStatus(InverterID, Uitvoer, rData, strGroupWindmaster, nSend)

    End Function
    ''' <summary>
    ''' Adds every hex byte except the last, takes the sum modulo 256 and compares it with the last
    ''' byte. For example, "FF0201" gives 255 + 2 = 257, and 257 mod 256 = 1, which matches "01", so
    ''' the result is True.
    ''' </summary>
    Private Function CheckDataWindmaster500(InverterID As Integer, ByRef Invoer As String) As Boolean
        Dim n As Integer, i As Integer
        ' Exit Function returns the Boolean default False, so empty or "0" input always fails the
        ' check.
        If Invoer = "" Or Invoer = "0" Then Exit Function
        ' Stepping by 2 up to Len - 2 visits every byte pair except the final checksum pair.
        For j As Integer = 1 To Len(Invoer) - 2 Step 2
            Frm_Main.OpdrachtenUitvoeren()
            i = i + HexToDec(Mid(Invoer, j, 2), False)
        Next
        n = (i Mod 256) - HexToDec(Right(Invoer, 2), False)
        If n = 0 Then Return True Else Return False
    End Function


    Public Sub Windmaster500ScreenOn(ByVal InverterID As Integer)
        With Frm_Main
            ' The image is hidden while its size, position and picture change, then shown and
            ' refreshed at once.
            .imgInverter.Hide()
            .imgInverter.SizeMode = PictureBoxSizeMode.Zoom
            .imgInverter.Location = New Point(32, 16)
            .imgInverter.Size = New Size(42, 89)
            .imgInverter.Image = My.Resources.Soladin_On
            .imgInverter.Show()
            .imgInverter.Refresh()

            .LblUSolToGreat.Visible = True
            .PicUSolToGreat.Visible = True
            .LblUSolToLow.Visible = True
            .PicUSolToLow.Visible = True
            .LblNoGrid.Visible = True
            .PicNoGrid.Visible = True
            .LblTemperatureToBig.Visible = True
            .PicTemperatureToBig.Visible = True
            .LblUacToBig.Visible = True
            .PicUacToBig.Visible = True
            .LblUacToLow.Visible = True
            .PicUacToLow.Visible = True
            .LblFacToBig.Visible = True
            .PicFacToBig.Visible = True
            .LblFacToLow.Visible = True
            .PicFacToLow.Visible = True
            .LblPMax.Visible = True
            .PicPMax.Visible = True
            .LblImax.Visible = True
            .PicImax.Visible = True
            .LblHardWareFailure.Visible = True
            .PicHardWareFailure.Visible = True
            .LblstartingInverter.Visible = True
            .PicStarting.Visible = True

            .LblOperatingHoursLowerScreen.Visible = True
            .TxtOperatingHoursLowerScreen.Visible = True
            .LblInverterTempLowerScreen.Visible = True
            .LblInverterErrorsLowerScreen.Visible = True
            .TxtInverterErrorsLowerScreen.Visible = True

            .LblFirmwareVersionLowerScreen.Text = Translate("firmwareVersion")
            .LblFirmwareVersionLowerScreen.Visible = True
            .TxtFirmwareVersionLowerScreen.Visible = True
            .LblFirmwareRevisionLowerScreen.Text = Translate("firmwareRevision")
            .LblFirmwareRevisionLowerScreen.Visible = True
            .TxtFirmwareRevisionLowerScreen.Visible = True
            .LblFirmwareDateLowerScreen.Text = Translate("firmwareDate")
            .LblFirmwareDateLowerScreen.Visible = True
            .TxtFirmwareDateLowerScreen.Visible = True

            ' EnableErrorLeds runs after the status labels and pictures above have been made
            ' visible.
            EnableErrorLeds(InverterID)
            .pnlMultipleStrings.Visible = False

            .LblEfficiencyLowerScreen.Visible = True
            .TxtEfficiencyLowerScreen.Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Hides the status labels, pictures and efficiency fields. The image, operating hours and
    ''' firmware fields shown by Windmaster500ScreenOn are left as they are.
    ''' </summary>
    Public Sub Windmaster500ScreenOff()
        With Frm_Main
            .LblUSolToGreat.Visible = False
            .PicUSolToGreat.Visible = False
            .LblUSolToLow.Visible = False
            .PicUSolToLow.Visible = False
            .LblNoGrid.Visible = False
            .PicNoGrid.Visible = False
            .LblTemperatureToBig.Visible = False
            .PicTemperatureToBig.Visible = False
            .LblUacToBig.Visible = False
            .PicUacToBig.Visible = False
            .LblUacToLow.Visible = False
            .PicUacToLow.Visible = False
            .LblFacToBig.Visible = False
            .PicFacToBig.Visible = False
            .LblFacToLow.Visible = False
            .PicFacToLow.Visible = False
            .LblPMax.Visible = False
            .PicPMax.Visible = False
            .LblImax.Visible = False
            .PicImax.Visible = False
            .LblHardWareFailure.Visible = False
            .PicHardWareFailure.Visible = False
            .LblstartingInverter.Visible = False
            .PicStarting.Visible = False

            .LblEfficiencyLowerScreen.Visible = False
            .TxtEfficiencyLowerScreen.Visible = False
        End With
    End Sub

End Module
