''' <summary>
''' Polls a Soladin 600 inverter over a serial port or TCP and stores its readings as strings in the
''' shared StrInverter row for that inverter. CommunicationSoladin picks an operation by
''' instruction, and each operation except the connection check first requires field 66 to be "4".
''' That value is set only by CheckSoladin600ConnectionEstablished, so the connection check must run
''' before any read. Every exchange goes through SendToSoladin600, which retries, classifies
''' failures, turns the reply into hex and verifies its checksum. The readers then cut fixed
''' character positions out of that hex and scale them. The two screen routines show or hide the
''' Soladin-specific controls on the main form.
''' </summary>
Module Soladin600
    ''' <summary>
    ''' Serialises all inverter traffic through the Soladin600CommunicationActive flag. Its holder is
    ''' further down this same thread's stack (events are let through during an exchange), so a
    ''' caller that finds it set leaves without sending: a polling tick tries at its next tick. The
    ''' instruction is matched case-insensitively, an unknown instruction sends nothing, and Dag is
    ''' only used by "readhistory".
    ''' </summary>
    Public Sub CommunicationSoladin(ByRef Instruction As String, ByRef InverterID As Integer, Optional ByRef Dag As Integer = 0)     '*************************************************************************************************************************************************************
        If Soladin600CommunicationActive Then Exit Sub
        Try
            Sleep(100, False, False)
            Soladin600CommunicationActive = True
            Select Case Instruction.ToLower()
                Case "searchsoladin" : SearchSoladin()
                Case "checkconnection" : CheckSoladin600ConnectionEstablished(InverterID)
                Case "readfirmware" : ReadFirmwareSoladin600(InverterID)
                Case "readpower" : ReadPowerSoladin600(InverterID)
                Case "readpeakpower" : ReadMaxPowerSoladin600(InverterID)
                Case "resetpeakpower" : ResetMaxPowerSoladin600(InverterID)
                Case "readhistory"
                    '**************************************************
                    'Read All History data
                    ReadHistorySoladin600(InverterID, Dag)
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        Finally
            Sleep(100, True, False)
        End Try

        ' The Catch swallows every exception, so this line runs after any instruction, failed or
        ' not, and the flag is always released for the next tick. A "readhistory" call with Dag -1
        ' returns with the caller's variable changed to 10, because Dag is passed ByRef down to
        ' the loop variable in ReadHistorySoladin600.
        Soladin600CommunicationActive = False
    End Sub

    Private Sub SearchSoladin()     '*************************************************************************************************************************************************************
        ' After a For loop runs out, VB leaves the counter one past its limit. So Counter ends as
        ' 5 when all five attempts fail, and as 0 when a connection was found and the loop exited
        ' early.
        Dim Counter As Integer

        For Counter = 0 To 4
            ' The flag is cleared on each attempt so the connection check really sends its probe
            ' instead of taking its dark branch. NumberOfPVSystems is used as the row of the
            ' inverter being added.
            BlSunBelowHorizon = False
            NoConnectionInverters(NumberOfPVSystems) = 0
            CheckSoladin600ConnectionEstablished(NumberOfPVSystems)
            If StrInverter(NumberOfPVSystems, 66) = "4" Then
                Counter = 0
                Exit For
            End If
        Next
        ' The Integer is tested as a Boolean, so any non-zero count, that is five failed attempts,
        ' shows the translated error and stops the search.
        If Counter Then
            Dim MsgTranslated As String = Translate("ConnectionError")
            MsgBox(MsgTranslated, MsgBoxStyle.OkOnly, MsgTranslated)
            Exit Sub
        End If

        ' These reads run in the same order as regular polling. Passing -1 makes the history
        ' reader fetch all ten days.
        ReadFirmwareSoladin600(NumberOfPVSystems)
        ReadPowerSoladin600(NumberOfPVSystems)
        ReadMaxPowerSoladin600(NumberOfPVSystems)
        ReadHistorySoladin600(NumberOfPVSystems, -1)

        ' Once the cancel flag is set, SendToSoladin600 returns "" without sending, so the reads
        ' above do nothing. The flag is cleared here so later polling works, and the half-added
        ' row is dropped.
        If BlCancelSearchSoladin Then
            BlCancelSearchSoladin = False
            DeleteDataNotAddedInverters()
        Else
            'Open window to edit inverter settings
            Frm_AddSoladinInverter.ShowSoladinData()
        End If
    End Sub

    Public Sub CheckSoladin600ConnectionEstablished(ByRef InverterID As Integer)    '*************************************************************************************************************************************************************
        Dim Uitvoer As String
        Dim UitvRec As String

        ' In the dark the inverter is not probed. The row is marked not connected ("2"), the poll
        ' timer takes the interval in field 8, and the status is reported as "0000" before the
        ' row's values are reset.
        If BlSunBelowHorizon Then
            With Frm_Main
                .TmrSoladin600.Interval = StrInverter(InverterID, 8)
            End With
            StrInverter(InverterID, 66) = "2"   'Not connected
            StrInverter(InverterID, 76) = "0"

            CheckMastervoltStatus(InverterID, "0000")

            ResetVariabelenOmvormer(InverterID, False)

            Exit Sub
        End If

        Uitvoer = "00000000C1000000C1"
        ' The probe expects a 9-byte reply. Only an empty result leaves field 66 unchanged; any
        ' other result marks the row connected.
        UitvRec = SendToSoladin600(Uitvoer, 9, InverterID)
        If UitvRec = "" Then Exit Sub     'No connection / noconnectionamounts remain within the limit

        StrInverter(InverterID, 66) = "4"
    End Sub

    Public Sub ReadFirmwareSoladin600(ByRef InverterID As Integer)    '*************************************************************************************************************************************************************
        Dim Uitvoer As String
        Dim UitvRec As String

        'No connection established yet
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Uitvoer = "11000000B4000000C5"
        ' 31 bytes are expected, and the reply comes back as hex, so positions below count hex
        ' characters (two per byte, 62 in all).
        UitvRec = SendToSoladin600(Uitvoer, 31, InverterID)
        'No connection / noconnectionamounts remain within the limit
        If UitvRec = Nothing Or UitvRec = "-1" Then Exit Sub

        StrInverter(InverterID, 33) = Mid(UitvRec, 27, 2)                                                           'Type inverter
        ' Major and minor parts come from separate bytes and the minor is padded to two digits, so
        ' bytes "05" at 31 and "02" at 33 give "2.05".
        StrInverter(InverterID, 34) = HexNaarDec(Mid(UitvRec, 33, 2), True) & "." & Format(HexNaarDec(Mid(UitvRec, 31, 2), True), "00")                      'Firmware version
        ' The two bytes are taken in swapped order, 37 before 35, to form the ddmm text.
        StrInverter(InverterID, 35) = Mid(UitvRec, 37, 2) & Mid(UitvRec, 35, 2)    'Firmware date (ddmm)
        StrInverter(InverterID, 13) = "1"   'Inverter serialnumber already known, read only 1 time inverter serial

        UpdateFirmwareVersionInverter(InverterID)     'Update firmware version
    End Sub

    Public Sub ReadPowerSoladin600(ByRef InverterID As Integer)     '*************************************************************************************************************************************************************
        Dim Uitvoer As String
        Dim UitvRec As String
        Dim Fstatus As String
        Dim Fac As Double

        'No connection established yet
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Uitvoer = "11000000B6000000C7"
        UitvRec = SendToSoladin600(Uitvoer, 31, InverterID)

        'No connection / noconnectionamounts remain within the limit
        If UitvRec = Nothing Or UitvRec = "-1" Then Exit Sub

        ' The four hex characters hold the status word. Mid returns "" when the reply is shorter,
        ' which the next line turns into "0000".
        Fstatus = Mid(UitvRec, 13, 4)
        If Fstatus = "" Then Fstatus = "0000"
        ' CheckMastervoltStatus runs only when the status differs from the one cached in field 71,
        ' so an unchanged fault is not reported again on every poll.
        If Fstatus <> StrInverter(InverterID, 71) Then  'StrInverter(inverterid, 71) contains the inverter status
            'Show faults
            CheckMastervoltStatus(InverterID, Fstatus)

            StrInverter(InverterID, 71) = Fstatus
        End If
        ' ToString("F2") uses the current culture, which may write a comma. Replacing it keeps a
        ' dot, the only decimal separator Val reads back in the lines below.
        StrInverter(InverterID, 45) = (HexNaarDec(Mid(UitvRec, 25, 4), True) / 100).ToString("F2").Replace(",", ".")                  'AC-Voltage
        StrInverter(InverterID, 46) = HexNaarDec(Mid(UitvRec, 29, 4), True).ToString("F2").Replace(",", ".")                           'AC-Current
        StrInverter(InverterID, 65) = HexNaarDec(Mid(UitvRec, 37, 4), True).ToString("F2").Replace(",", ".")                           'Energy delivered
        ' Dividing Double values by zero yields Infinity rather than an error. The guard keeps
        ' that out of field 47, which then keeps its previous value.
        If Val(StrInverter(InverterID, 46)) <> 0 Then StrInverter(InverterID, 47) = (Val(StrInverter(InverterID, 65)) / Val(StrInverter(InverterID, 46))).ToString("F2").Replace(",", ".")               'Real AC Power
        StrInverter(InverterID, 48) = (HexNaarDec(Mid(UitvRec, 17, 4), True) / 10).ToString("F2").Replace(",", ".")                    'DC-Voltage
        StrInverter(InverterID, 49) = (HexNaarDec(Mid(UitvRec, 21, 4), True) / 100).ToString("F2").Replace(",", ".")                  'DC-Current
        ' DC power is computed from the two already rounded strings, not the raw counts.
        StrInverter(InverterID, 50) = (Val(StrInverter(InverterID, 48)) * Val(StrInverter(InverterID, 49))).ToString("F2").Replace(",", ".")                'DC-Power

        Fac = HexNaarDec(Mid(UitvRec, 41, 6), True) / 100
        ' Field 59 holds a running maximum. The first reading is taken when the field is 0 or
        ' empty (Val gives 0), and after that only rises smaller than 25 are accepted. With 50.000
        ' stored, 50.02 is kept but 80.00 is ignored.
        If Val(StrInverter(InverterID, 59)) = 0 Or (Fac > 0 And Fac > Val(StrInverter(InverterID, 59)) And Fac - Val(StrInverter(InverterID, 59)) < 25) Then
            StrInverter(InverterID, 59) = Fac.ToString("F3").Replace(",", ".")
        End If
        StrInverter(InverterID, 57) = HexNaarDec(Mid(UitvRec, 47, 2), True).ToString("F2").Replace(",", ".")                          'Temperature
        ' The 12-character count is divided by 60, so a raw count of 120 gives "2.00".
        StrInverter(InverterID, 60) = (HexNaarDec(Mid(UitvRec, 49, 12), True) / 60).ToString("F2").Replace(",", ".")                   'Hours since startup inverter

        CalculateInverterEfficiency(InverterID)
    End Sub

    Public Sub ReadMaxPowerSoladin600(ByRef InverterID As Integer)     '*************************************************************************************************************************************************************
        Dim Uitvoer As String
        Dim UitvRec As String

        'No connection established yet
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Uitvoer = "11000000B9000000CA"
        UitvRec = SendToSoladin600(Uitvoer, 31, InverterID)
        'No connection / noconnectionamounts remain within the limit
        If UitvRec = Nothing Or UitvRec = "-1" Then Exit Sub

        ' Fields 73 to 75 are refreshed only while field 23 is "0" or empty.
        ' ResetMaxPowerSoladin600 sets it back to "0" after a successful reset.
        If StrInverter(InverterID, 23) = "0" Or StrInverter(InverterID, 23) = "" Then
            StrInverter(InverterID, 73) = HexNaarDec(Mid(UitvRec, 49, 4), True).ToString("F2").Replace(",", ".")                         'Maxapparent power since last reading
            StrInverter(InverterID, 74) = "0.00"                                'current apparent power
            StrInverter(InverterID, 75) = "0.00"                                'total power
        End If
    End Sub

    Public Sub ResetMaxPowerSoladin600(ByRef InverterID As Integer)    '*************************************************************************************************************************************************************
        Dim Uitvoer As String
        Dim UitvRec As String

        'No connection established yet
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub
        Uitvoer = "1100000097010000A9"
        ' Field 23 and the daily peak are reset only after the inverter acknowledged with a valid
        ' 9-byte reply.
        UitvRec = SendToSoladin600(Uitvoer, 9, InverterID)

        'No connection / noconnectionamounts remain within the limit
        If UitvRec = Nothing Or UitvRec = "-1" Then Exit Sub

        ResetDailyPeak(InverterID)
        StrInverter(InverterID, 23) = "0"
    End Sub

    Public Sub ReadHistorySoladin600(ByRef InverterID As Integer, ByRef Dag As Integer)  '*************************************************************************************************************************************************************
        'No connection established yet
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Dim Uitvoer As String = ""
        Dim UitvRec As String = Nothing

        ' Only -1 reads history; any other Dag returns without sending anything.
        If Dag = -1 Then
            Frm_Main.OpdrachtenUitvoeren()

            For Dag = 0 To 9
                ' The day number is inserted as a byte, and "00" to "09" read the same in hex and
                ' decimal. The trailing byte chosen below rises by one per day from AB, matching
                ' the byte sum that CheckDataSoladin600 applies to replies.
                Uitvoer = "110000009A" & Format(Dag, "00") & "0000"
                Select Case Dag
                    Case 0
                        Uitvoer = Uitvoer & "AB"
                    Case 1
                        Uitvoer = Uitvoer & "AC"
                    Case 2
                        Uitvoer = Uitvoer & "AD"
                    Case 3
                        Uitvoer = Uitvoer & "AE"
                    Case 4
                        Uitvoer = Uitvoer & "AF"
                    Case 5
                        Uitvoer = Uitvoer & "B0"
                    Case 6
                        Uitvoer = Uitvoer & "B1"
                    Case 7
                        Uitvoer = Uitvoer & "B2"
                    Case 8
                        Uitvoer = Uitvoer & "B3"
                    Case 9
                        Uitvoer = Uitvoer & "B4"
                End Select

                ' The status bar shows the date Dag days before today, so day 0 is today and day 9
                ' is nine days ago.
                SetStatusBar0(InverterID, TrlReadingHistory & " (" & Format(Date.FromOADate(Now.ToOADate - Dag), "dd-MM-yyyy") & ")")
                UitvRec = SendToSoladin600(Uitvoer, 9, InverterID)
                ' A VB string compared with Nothing also matches "", so an empty reply also stops
                ' the loop, leaving field 70 unset and the status text visible.
                If UitvRec = Nothing Then Exit Sub    'No connection

                ' Each inverter uses two columns, InverterID and InverterID + 1. The length guard
                ' skips storing while the array holds at most one element.
                If StrTienDagenGegevens.Length > 1 Then
                    StrTienDagenGegevens(Dag, InverterID) = (HexNaarDec(Mid(UitvRec, 13, 4), True) / 100).ToString("F3").Replace(",", ".")
                    ' The one-byte count is multiplied by 5 and divided by 60, so hex "0C" (12)
                    ' gives 12 × 5 / 60 = "1.00".
                    StrTienDagenGegevens(Dag, InverterID + 1) = (HexNaarDec(Mid(UitvRec, 11, 2), True) * 5 / 60).ToString("F2").Replace(",", ".")
                End If
                UitvRec = Nothing   'Reset previous Uitvrec
            Next
            ' Field 70 is set only after all ten days were read without a failed exchange.
            StrInverter(InverterID, 70) = "1"
            SetStatusBar0(InverterID, "")
        End If
    End Sub

    Public Function SendToSoladin600(ByRef Uitvoer As String, ByRef NumberOfBytesToReceive As Integer, InverterID As Integer) As String    '*************************************************************************************************************************************************************
        ' While a search is being cancelled, nothing is sent and callers see an empty reply.
        If BlCancelSearchSoladin Then Return ""

        Dim UitvRec As String = ""
        Dim NoConnection As Integer = 0
        Dim Counter As Integer = 0
        Dim Groep As String = "SLD-"

        '****************************************
        'RS232 or TCP/IP connection is detected
        '****************************************

        While Not (NumberOfBytesToReceive = UitvRec.Length) And Counter < 3
            ' Field 5 "1" selects the serial route with the port in field 4. Otherwise TCP is used
            ' with the address data in fields 6 and 7.
            UitvRec = If(StrInverter(InverterID, 5) = "1", RS232Connection(Uitvoer, NumberOfBytesToReceive, InverterID, cnstGroupSoladin, StrInverter(InverterID, 4)), TCPVerbinding(InverterID, cnstGroupSoladin, StrInverter(InverterID, 6), StrInverter(InverterID, 7), Uitvoer, NumberOfBytesToReceive))

            Counter += 1
            ' 999 marks a reply of unknown length, accepted as soon as it holds more than five
            ' characters. On TCP the "10060" result ends the retries at once.
            If (NumberOfBytesToReceive = 999 And UitvRec.Length > 5) Or (StrInverter(InverterID, 5) = "0" And UitvRec = "10060") Then Exit While 'Ethernet-connection>- no correct value received due to darkness
        End While

        '****************************************************************
        'Check if the answer is correct and belongs to the sent command
        '****************************************************************

        If Not (UitvRec.Length = NumberOfBytesToReceive) And Not NumberOfBytesToReceive = 999 Then NoConnection = 1
        ' Later checks override earlier ones, so codes 2 to 4 take priority over 1. On a serial row
        ' field 4 "0" (no port) forces code 2 even when a reply arrived.
        If UitvRec.Length = 0 Or (StrInverter(InverterID, 5) = "1" And StrInverter(InverterID, 4) = "0") Then NoConnection = 2
        ' These two strings are results from the connection routines rather than inverter data, so
        ' they get their own codes.
        If UitvRec = "10060" Then NoConnection = 3
        If UitvRec = "10061" Then NoConnection = 4

        'Convert Response string to Hex
        If NoConnection = 0 Then
            ' The expected length counts raw characters, so a 31-character reply becomes 62 hex
            ' characters for the readers.
            UitvRec = AscToHex(UitvRec)
            If Not CheckDataSoladin600(InverterID, UitvRec) Then NoConnection = 5
        End If

        ' CheckConnectionStatus gets the failure code and decides what callers receive. The
        ' readers treat Nothing, "" and "-1" as no data.
        UitvRec = CheckConnectionStatus(InverterID, Uitvoer, UitvRec, Groep, NoConnection)

        Return UitvRec
    End Function

    Private Function CheckDataSoladin600(ByVal InverterId As Integer, ByRef Invoer As String) As Boolean    '*************************************************************************************************************************************************************
        Dim TotalCheckSum As Integer
        Dim Indexer As Integer
        CheckDataSoladin600 = False
        If Invoer = "" Or Invoer = "0" Then Exit Function
        ' Every byte except the last is summed, stepping two hex characters at a time.
        For Indexer = 1 To Len(Invoer) - 2 Step 2
            TotalCheckSum = TotalCheckSum + HexToDec(Mid(Invoer, Indexer, 2), False)
        Next

        ' Mod binds tighter than minus, so the low byte of the sum is compared with the last byte.
        ' For "11B6C7", 0x11 + 0xB6 = 199, which equals 0xC7, so the result is 0 and the data
        ' passes.
        TotalCheckSum = TotalCheckSum Mod 256 - HexToDec(Right(Invoer, 2), False)

        'If the checksum matches the last byte
        If TotalCheckSum = 0 Then
            CheckDataSoladin600 = True
        Else
            CheckDataSoladin600 = False
        End If
    End Function

    Public Sub Soladin600ScreenOn(ByVal InverterID As Integer)    '*************************************************************************************************************************************************************
        With Frm_Main
            ' The picture is hidden while its size, place and image change, then shown and
            ' refreshed so it is redrawn at once.
            .imgInverter.Hide()
            .imgInverter.SizeMode = PictureBoxSizeMode.Zoom
            .imgInverter.Location = New Point(20, 16)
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

            ' Field 40 is reset to "0000" in the dark only if field 76 was never set. The dark
            ' branch of the connection check writes "0" there. This happens before EnableErrorLeds
            ' is called.
            If BlSunBelowHorizon And StrInverter(InverterID, 76) = "" Then
                StrInverter(InverterID, 40) = "0000"
            End If

            EnableErrorLeds(InverterID)

            ' The multiple-strings panel is hidden for this inverter type.
            .pnlMultipleStrings.Visible = False

            .LblEfficiencyLowerScreen.Visible = True
            .TxtEfficiencyLowerScreen.Visible = True
        End With
    End Sub

    Public Sub Soladin600ScreenOff()    '*************************************************************************************************************************************************************
        ' Only the fault indicators and the efficiency row are hidden here. The picture and the
        ' operating-hours, temperature, error and firmware rows keep their current visibility.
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
