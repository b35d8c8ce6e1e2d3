' Polls the P1 port of a smart meter over a serial or TCP link, checks the reply and parses the
' telegram into the shared StrSmartMeter string array. The P1CommunicationActive flag blocks
' overlapping polls and is cleared on every exit except the initial guard. The function returns
' True once any reply other than "0" or "10061" arrives, even if the telegram is later rejected.
' Parsed values go to the parameters form, and the method ends by calling SendDataToDomoticz.
Imports System.Reflection
Module SmartMeter
    Public Function CommunicationSmartMeter() As Boolean
        Dim ans As String
        ' A poll already in progress makes this call return False at once and leave the flag
        ' untouched.
        If (P1CommunicationActive) Then Exit Function
        P1CommunicationActive = True
        Try
            ans = ""
            ' Slot 2 picks the transport: "1" reads the serial port named in slot 1, and anything
            ' else opens TCP using slots 3 and 4.
            If StrSmartMeter(2) = "1" Then
                ans = RS232Connection("", 999, 99, cnstSmartMeter, StrSmartMeter(1))
            Else
                ans = TCPVerbinding(99, cnstSmartMeter, StrSmartMeter(3), StrSmartMeter(4), "", 999)
            End If
            ' Stopping and starting the timer restarts its interval, so the next poll is timed
            ' from this reply whether or not the reply was valid.
            Frm_Main.TmrSmartMeter.Stop()
            Frm_Main.TmrSmartMeter.Start()
            ' Slots 49 and 66 record the outcome: both "0" on failure, and 66 becomes "1" on any
            ' usable reply.
            If ans = "0" Then
                StrSmartMeter(49) = "0" : StrSmartMeter(66) = "0"
                ' The status bar is only updated while the main form is visible with the smart
                ' meter tab selected.
                If Frm_Main.Visible Then If Frm_Main.TabMain.SelectedTab.Text = cnstSmartMeter Then SetStatusBar1(99, "")
                PrintCommunication("P1 :     No data received.", True, False)
                P1CommunicationActive = False : Exit Function
            ElseIf ans = "10061" Then
                StrSmartMeter(49) = "0" : StrSmartMeter(66) = "0"
                If Frm_Main.Visible Then If Frm_Main.TabMain.SelectedTab.Text = cnstSmartMeter Then SetStatusBar1(99, TrlDataError)
                PrintCommunication("P1 :     Data error.", True, False)
                P1CommunicationActive = False : Exit Function
            Else
                CommunicationSmartMeter = True
                StrSmartMeter(49) = "0" : StrSmartMeter(66) = "1"
                Try
                    If Frm_Main.Visible Then If Frm_Main.TabMain.SelectedTab.Text = cnstSmartMeter Then SetStatusBar1(99, TrlDataOk)
                Catch ex As Exception

                End Try
            End If

            If ans = "0" Then P1CommunicationActive = False : Exit Function
            ' A bare "DSMR" reply is recorded in slot 49 and ends the poll, with the return value
            ' already True.
            If ans = "DSMR" Then StrSmartMeter(49) = "DSMR" : P1CommunicationActive = False : Exit Function

            ' Characters are dropped from the end until the text ends with "!", the telegram's
            ' terminating marker, so trailing bytes after it are discarded.
            While ans.EndsWith("!") = False
                ans = Mid(ans, 1, Len(ans) - 1)
            End While
            StrTelegram = ans
            ' Replies shorter than 100 characters count as incomplete and are not parsed, though
            ' the function still returns True.
            If Len(StrTelegram) < 100 Then P1CommunicationActive = False : Exit Function

            Frm_parameters.TxtTelegram.Text = Format(Now, "HH:mm:ss") & vbCrLf & ans
            StrLastTelegram = ans & vbCrLf & "Recieved at: " & Now
            PrintCommunication("P1 :     " & Translate("TelegramReceived"), False, False)
            StrSmartMeter(50) = Format(Now, "HH:mm:ss dd-MM-yyyy")

            StrSmartMeter(0) = "0"
            SaveP1Data(ans)

            Dim a, b As Integer
            a = InStr(1, ans, vbCrLf, vbTextCompare)

            ' Characters 2–5 of the header are the manufacturer code, e.g. "/KFM5..." gives "KFM5"
            ' and so Kaifa. Unknown codes leave slot 5 unchanged.
            Select Case Mid(ans, 2, 4).ToUpper
                Case "ISK5"
                    StrSmartMeter(5) = "Iskra"
                Case "KMP5", "KFM5"
                    StrSmartMeter(5) = "Kaifa"
                Case "XMX5"
                    StrSmartMeter(5) = "Landis&Gyr"
                Case "ENE5"
                    StrSmartMeter(5) = "SagemCom"
                Case Else
            End Select
            ' Without "KAIFA", the type is the header from character 7 up to the first line break,
            ' with stray CR/LF removed.
            If ans.Contains("KAIFA") Then StrSmartMeter(6) = "Kaifa meter" Else StrSmartMeter(6) = Mid(ans, 7, a - 7).Replace(vbCrLf, "").Replace(vbCr, "")

            ' The protocol version in slot 33 is read only while it is unset or below 40, so a
            ' stored version of 40 or more is kept. A telegram without a version tag sets it to
            ' "22" when empty. Later branches pick the gas layout from this value.
            If ans.Contains("1-3:0.2.8") AndAlso (StrSmartMeter(33) = "" OrElse CInt(StrSmartMeter(33)) < 40) Then
                a = InStr(1, ans, "1-3:0.2.8(", vbTextCompare) + 10
                b = InStr(a, ans, ")", vbTextCompare) - a
                If a > 0 And b > 0 Then StrSmartMeter(33) = Mid(ans, a, b)
            ElseIf StrSmartMeter(33) = "" Then
                StrSmartMeter(33) = "22"
            End If

            ' Each field uses the same pattern: a is the first character after the tag, and b is
            ' the length up to the closing delimiter.
            a = InStr(1, ans, "96.1.1(", vbTextCompare) + 7
            b = InStr(a, ans, ")", vbTextCompare) - a
            If a > 0 And b > 0 Then StrSmartMeter(7) = Mid(ans, a, b)

            a = InStr(1, ans, "1.8.1(", vbTextCompare) + 6
            b = InStr(a, ans, "*", vbTextCompare) - a
            If a > 0 And b > 0 Then
                ' Val reads digits up to the "*" unit marker, e.g. "001234.567" becomes 1234.567.
                ' Formatting to three decimals with "," replaced by "." keeps a dot separator
                ' whatever the culture.
                StrSmartMeter(51) = Val(Mid(ans, a, b)).ToString("F3").Replace(",", ".")
                ' Slots 9 and 27 take the first reading seen and are never overwritten afterward;
                ' the same holds for the other three registers below.
                If StrSmartMeter(9) = "" Then StrSmartMeter(9) = StrSmartMeter(51)
                If StrSmartMeter(27) = "" Then StrSmartMeter(27) = StrSmartMeter(51)
            End If

            a = InStr(1, ans, "1.8.2(", vbTextCompare) + 6
            b = InStr(a, ans, "*", vbTextCompare) - a
            If a > 0 And b > 0 Then
                StrSmartMeter(54) = Val(Mid(ans, a, b)).ToString("F3").Replace(",", ".")
                If StrSmartMeter(10) = "" Then StrSmartMeter(10) = StrSmartMeter(54)
                If StrSmartMeter(28) = "" Then StrSmartMeter(28) = StrSmartMeter(54)
            End If

            a = InStr(1, ans, "2.8.1(", vbTextCompare) + 6
            b = InStr(a, ans, "*", vbTextCompare) - a
            If a > 0 And b > 0 Then
                StrSmartMeter(57) = Val(Mid(ans, a, b)).ToString("F3").Replace(",", ".")
                If StrSmartMeter(12) = "" Then StrSmartMeter(12) = StrSmartMeter(57)
                If StrSmartMeter(29) = "" Then StrSmartMeter(29) = StrSmartMeter(57)
            End If

            a = InStr(1, ans, "2.8.2(", vbTextCompare) + 6
            b = InStr(a, ans, "*", vbTextCompare) - a
            If a > 0 And b > 0 Then
                StrSmartMeter(60) = Val(Mid(ans, a, b)).ToString("F3").Replace(",", ".")
                If StrSmartMeter(13) = "" Then StrSmartMeter(13) = StrSmartMeter(60)
                If StrSmartMeter(30) = "" Then StrSmartMeter(30) = StrSmartMeter(60)
            End If

            a = InStr(1, ans, "96.14.0(", vbTextCompare) + 8
            b = InStr(a, ans, ")", vbTextCompare) - a
            ' The tariff is stored as a plain number, e.g. "0002" becomes "2", and copied to the
            ' shared CurrentTariff.
            If a > 0 And b > 0 Then StrSmartMeter(34) = Val(Mid(ans, a, b)) : CurrentTariff = StrSmartMeter(34)

            a = InStr(1, ans, "1.7.0(", vbTextCompare) + 6
            b = InStr(a, ans, "*", vbTextCompare) - a
            ' The value is scaled by 1000 and kept to two decimals, e.g. "01.193" becomes
            ' "1193.00".
            If a > 0 And b > 0 Then StrSmartMeter(35) = (StringToDouble(Mid(ans, a, b)) * 1000#).ToString("F2").Replace(",", ".")

            a = InStr(1, ans, "2.7.0(", vbTextCompare) + 6
            b = InStr(a, ans, "*", vbTextCompare) - a
            If a > 0 And b > 0 Then StrSmartMeter(39) = (StringToDouble(Mid(ans, a, b)) * 1000#).ToString("F2").Replace(",", ".")

            a = InStr(1, ans, "17.0.0(", vbTextCompare) + 7
            b = InStr(a, ans, "*", vbTextCompare) - a
            ' A missing tag makes InStr return 0, so a equals the tag length (7). The "a > 7" test
            ' catches this and stores "?".
            If a > 7 And b > 0 Then StrSmartMeter(14) = CStr(StringToDouble(Mid(ans, a, b))).Replace(",", ".") Else StrSmartMeter(14) = "?"

            a = InStr(1, ans, "96.3.10(", vbTextCompare) + 8
            b = InStr(a, ans, ")", vbTextCompare) - a
            If a > 8 And b > 0 Then StrSmartMeter(15) = CStr(StringToDouble(Mid(ans, a, b))).Replace(",", ".") Else StrSmartMeter(15) = "?"

            a = InStr(1, ans, "96.13.1(", vbTextCompare) + 8
            b = InStr(a, ans, ")", vbTextCompare) - a
            ' Here a missing tag leaves the slot empty rather than "?".
            If a = 8 Or b <= 0 Then StrSmartMeter(16) = "" Else StrSmartMeter(16) = CStr(StringToDouble(Mid(ans, a, b))).Replace(",", ".")

            a = InStr(1, ans, "96.13.0(", vbTextCompare) + 8
            b = InStr(a, ans, ")", vbTextCompare) - a
            If a = 8 Or b <= 0 Then StrSmartMeter(17) = "" Else StrSmartMeter(17) = CStr(StringToDouble(Mid(ans, a, b))).Replace(",", ".")

            ' The second-meter block only runs when a device-type tag is present. Its numeric code
            ' is mapped to a medium name, and unknown codes give "--".
            If ans.Contains("24.1.0") Then

                a = InStr(1, ans, "24.1.0(", vbTextCompare) + 7
                b = InStr(a, ans, ")", vbTextCompare) - a
                If a > 0 And b > 0 Then
                    StrSmartMeter(18) = CStr(StringToDouble(Mid(ans, a, b))).Replace(",", ".")
                    Select Case StrSmartMeter(18)
                        Case "3"
                            StrSmartMeter(19) = "Gas"
                        Case "5"
                            StrSmartMeter(19) = "Heat"
                        Case "6"
                            StrSmartMeter(19) = "Cold"
                        Case "8"
                            StrSmartMeter(19) = "ColdWater"
                        Case "9"
                            StrSmartMeter(19) = "HotWater"
                        Case Else
                            StrSmartMeter(19) = "--"
                    End Select

                    a = InStr(1, ans, "96.1.0(", vbTextCompare) + 7
                    b = InStr(a, ans, ")", vbTextCompare) - a
                    StrSmartMeter(8) = Mid(ans, a, b)

                    ' Slot 33 was set above, so CInt does not see an empty string here. Below 40,
                    ' the reading sits in the first parenthesised group after "24.2.1)".
                    If CInt(StrSmartMeter(33)) < 40 Then
                        a = InStr(1, ans, "24.2.1)(", vbTextCompare) + 8
                        a = InStr(a, ans, "(", vbTextCompare) + 1
                        b = InStr(a, ans, ")", vbTextCompare) - a
                        StrSmartMeter(63) = Val(Mid(ans, a, b)).ToString("F3").Replace(",", ".")
                    Else
                        ' From version 40, the tag is followed by a timestamp group, and the
                        ' reading is taken from the next group.
                        a = InStr(1, ans, "24.2.1(", vbTextCompare) + 7
                        a = InStr(a, ans, "(", vbTextCompare) + 1
                        b = InStr(a, ans, ")", vbTextCompare) - a
                        StrSmartMeter(63) = Val(Mid(ans, a, b)).ToString("F3").Replace(",", ".").Replace("*m3", "")
                        ' Slots 11 and 31 are seeded from the gas reading only in this layout.
                        If StrSmartMeter(11) = "" Then StrSmartMeter(11) = StrSmartMeter(63)
                        If StrSmartMeter(31) = "" Then StrSmartMeter(31) = StrSmartMeter(63)
                    End If

                    If CInt(StrSmartMeter(33)) < 40 Then
                        a = InStr(1, ans, "24.3.0(", vbTextCompare) + 7
                        b = InStr(a, ans, ")", vbTextCompare) - a
                        ' The YYMMDDhhmmss timestamp is rearranged to DD-MM-20YY hh:mm:ss, e.g.
                        ' "210315142500" becomes "15-03-2021 14:25:00".
                        StrSmartMeter(20) = Mid(ans, a + 4, 2) & "-" & Mid(ans, a + 2, 2) & "-20" & Mid(ans, a, 2) & " " & Mid(ans, a + 6, 2) & ":" & Mid(ans, a + 8, 2) & ":" & Mid(ans, a + 10, 2)
                    Else
                        a = InStr(1, ans, "24.2.1(", vbTextCompare) + 7
                        b = InStr(a, ans, ")", vbTextCompare) - a
                        StrSmartMeter(20) = Mid(ans, a + 4, 2) & "-" & Mid(ans, a + 2, 2) & "-20" & Mid(ans, a, 2) & " " & Mid(ans, a + 6, 2) & ":" & Mid(ans, a + 8, 2) & ":" & Mid(ans, a + 10, 2)
                    End If

                    a = InStr(1, ans, "24.4.0(", vbTextCompare) + 7
                    b = InStr(a, ans, ")", vbTextCompare) - a
                    If a > 7 And b > 0 Then StrSmartMeter(21) = CStr(StringToDouble(Mid(ans, a, b))).Replace(",", ".") Else StrSmartMeter(21) = "?"
                Else
                    ' A device-type tag without a closing parenthesis marks the medium as unknown.
                    StrSmartMeter(19) = "--"
                End If

            End If

            ' Parsed values are copied to the parameters form only after the whole telegram has
            ' been read.
            With Frm_parameters
                .TxtElecMeterManufacturer.Text = StrSmartMeter(5)
                .TxtElecMetertype.Text = StrSmartMeter(6)
                .TxtElecMeterSerailNumber.Text = StrSmartMeter(7)
                .TxtConsumedPowerT1.Text = StrSmartMeter(51)
                .TxtConsumedPowerT2.Text = StrSmartMeter(54)
                .TxtDeliveredPowerT1.Text = StrSmartMeter(57)
                .TxtDeliveredPowerT2.Text = StrSmartMeter(60)
                .TxtCurrenttariff.Text = StrSmartMeter(34)
                .TxtCurrentPowerConsumption.Text = StrSmartMeter(35)
                .TxtCurrentPowerFeedIn.Text = StrSmartMeter(39)

                .TxtOtherMeterSerailNumber.Text = StrSmartMeter(8)
                .TxtLastUpdateReceivedat.Text = StrSmartMeter(20)
                .TxtConsumedUnitsM2.Text = StrSmartMeter(63)
            End With

            ' Slot 32 is filled with today's date only when it is still empty.
            If StrSmartMeter(32) = "" Then StrSmartMeter(32) = StrToday

            Call SendDataToDomoticz(True, True, False)

        Catch ex As Exception
            ' Any parsing exception is logged with the method name. The return value stays True if
            ' it was already set.
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try

        ' Reached after both normal completion and a caught exception, so the next poll is not
        ' blocked.
        P1CommunicationActive = False
    End Function

End Module
