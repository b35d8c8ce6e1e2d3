' Fills the main form's text boxes from the shared string tables StrInverter (one row of columns
' per inverter), StrSmartMeter and StrGeneral. ShowCollectedDataOnScreen shows either the selected
' inverter's row or the smart meter figures. ShowTotalCollectedDataOnScreen sums every inverter
' for the overview tab and writes the combined current power into StrSmartMeter(37), which the
' smart meter view later displays. OmvormersSchermWissen blanks the inverter fields and zeroes
' column 65 of that inverter, so later totals count it as producing nothing. Numbers are formatted
' and commas are replaced by dots because Val only reads a period as the decimal separator.
Imports System.Reflection.MethodBase

Partial Friend Class Frm_Main
    Inherits System.Windows.Forms.Form

    Public Sub ShowCollectedDataOnScreen(Optional ForceUpdate As Boolean = False)

        ' Unless forced, this returns early when the form is hidden, when no tab is selected, or
        ' when the tab index is past the last PV system. When NumberOfPVSystems is 0 the index
        ' test does not apply, so any tab index from 0 upwards gets through.
        If ForceUpdate = False And (Visible = False Or CurrentTabNumber = -1 Or (CurrentTabNumber > NumberOfPVSystems - 1 And NumberOfPVSystems > 0)) Then Exit Sub

        Try

            ' The inverter branch runs only when the selected tab is not the smart meter tab and
            ' ForceUpdate is False. Any forced call always goes to the smart meter branch,
            ' whatever tab is showing.
            If TabMain.SelectedTab.Text <> cnstSmartMeter And ForceUpdate = False Then

                Dim strDailyPV As String = StrInverter(CurrentTabNumber, 58)
                Dim strDailyPVtellerMicro As String = StrInverter(CurrentTabNumber, 61)
                ' Sums columns 58 and 61 of the current inverter. For example, "3.2" and "1.05"
                ' give "4.25", with a dot even under a comma culture.
                Dim strTotal As String = (Val(strDailyPVtellerMicro) + Val(strDailyPV)).ToString("F2").Replace(",", ".")

                TxtCurrentPowerUpperScreen.Text = StrInverter(CurrentTabNumber, 65)
                TxtTotPowerUpperScreen.Text = strTotal
                TxtTotalCO2SavedUpperScreen.Text = StrInverter(CurrentTabNumber, 90)
                TxtHigestPeak.Text = StrInverter(CurrentTabNumber, 11)

                ' This runs before the column 66 check, so it is called even when the screen is
                ' about to be cleared.
                CalculateDailyYield()

                ' When column 66 is exactly "0", the lower-screen fields are blanked through
                ' OmvormersSchermWissen and the method returns. None of the detail fields below
                ' are filled.
                If StrInverter(CurrentTabNumber, 66) = "0" Then 'Zonder fout
                    OmvormersSchermWissen(CurrentTabNumber)
                    TxtInverterErrorsLowerScreen.Text = ""
                    TxtInverterErrorsLowerScreen.Visible = False

                    Exit Sub

                End If

                SetProcentStatusbar()
                ' Val drops any text after the number, and "F0" rounds to a whole number, so
                ' "1234.6" is shown as "1235".
                TxtOperatingHoursLowerScreen.Text = Val(StrInverter(CurrentTabNumber, 60)).ToString("F0")
                TxtInverterErrorsLowerScreen.Text = StrInverter(CurrentTabNumber, 72)
                TxtTotPowerInverterLowerScreen.Text = Val(StrInverter(CurrentTabNumber, 59)).ToString("F2").Replace(",", ".")
                TxtEfficiencyLowerScreen.Text = StrInverter(CurrentTabNumber, 79)
                TxtMainsLowerScreen.Text = StrInverter(CurrentTabNumber, 46)
                TxtMainsFrequencyLowerScreen.Text = StrInverter(CurrentTabNumber, 45)
                ' Copies the upper-screen value already set from column 65, so both fields always
                ' match.
                TxtCurrentyPowerLowerScreen.Text = TxtCurrentPowerUpperScreen.Text
                TxtInverterTempLowerScreen.Text = StrInverter(CurrentTabNumber, 57)
                TxtDailyPeakPowerLowerScreen.Text = Val(StrInverter(CurrentTabNumber, 12)).ToString("F2").Replace(",", ".")

                ' Column 13 selects the layout with one, two or three strings. Any other value
                ' leaves all panel and string fields as they were.
                Select Case Val(StrInverter(CurrentTabNumber, 13))
                    Case 1
                        TxtPanelVoltageLowerScreen.Text = StrInverter(CurrentTabNumber, 48)
                        TxtPanelCurrentLowerScreen.Text = StrInverter(CurrentTabNumber, 49)

                    Case 2
                        Txtstring1Voltage.Text = StrInverter(CurrentTabNumber, 48)
                        Txtstring2Voltage.Text = StrInverter(CurrentTabNumber, 51)
                        Txtstring1Current.Text = StrInverter(CurrentTabNumber, 49)
                        Txtstring2Current.Text = StrInverter(CurrentTabNumber, 52)
                        Txtstring1Power.Text = StrInverter(CurrentTabNumber, 50)
                        Txtstring2Power.Text = StrInverter(CurrentTabNumber, 53)

                        ' For two strings the voltage is averaged and the current is summed. For
                        ' example, 400 V and 380 V give 390.00, and 5 A plus 4 A give 9.00.
                        TxtPanelVoltageLowerScreen.Text = ((Val(StrInverter(CurrentTabNumber, 48)) + Val(StrInverter(CurrentTabNumber, 51))) / 2).ToString("F2").Replace(",", ".")
                        TxtPanelCurrentLowerScreen.Text = (Val(StrInverter(CurrentTabNumber, 49)) + Val(StrInverter(CurrentTabNumber, 52))).ToString("F2").Replace(",", ".")

                    Case 3
                        Txtstring1Voltage.Text = StrInverter(CurrentTabNumber, 48)
                        Txtstring2Voltage.Text = StrInverter(CurrentTabNumber, 51)
                        Txtstring3Voltage.Text = StrInverter(CurrentTabNumber, 54)
                        Txtstring1Current.Text = StrInverter(CurrentTabNumber, 49)
                        Txtstring2Current.Text = StrInverter(CurrentTabNumber, 52)
                        Txtstring3Current.Text = StrInverter(CurrentTabNumber, 55)
                        Txtstring1Power.Text = StrInverter(CurrentTabNumber, 50)
                        Txtstring2Power.Text = StrInverter(CurrentTabNumber, 53)
                        Txtstring3Power.Text = StrInverter(CurrentTabNumber, 56)

                        ' With three strings the voltage is averaged over 3 and the current is
                        ' again summed. For example, 300, 310 and 320 V give 310.00.
                        TxtPanelVoltageLowerScreen.Text = ((Val(StrInverter(CurrentTabNumber, 48)) + Val(StrInverter(CurrentTabNumber, 51)) + Val(StrInverter(CurrentTabNumber, 54))) / 3).ToString("F2").Replace(",", ".")
                        TxtPanelCurrentLowerScreen.Text = (Val(StrInverter(CurrentTabNumber, 49)) + Val(StrInverter(CurrentTabNumber, 52)) + Val(StrInverter(CurrentTabNumber, 55))).ToString("F2").Replace(",", ".")
                End Select

                TxtFirmwareVersionLowerScreen.Text = StrInverter(CurrentTabNumber, 33)
                TxtFirmwareRevisionLowerScreen.Text = StrInverter(CurrentTabNumber, 34)
                TxtFirmwareDateLowerScreen.Text = StrInverter(CurrentTabNumber, 35)

            Else

                ' Each figure adds the T1 and T2 column of a pair and formats the sum with two
                ' decimals and a dot.
                Dim strT1 As String = (Val(StrSmartMeter(51)) + Val(StrSmartMeter(54))).ToString("F2").Replace(",", ".")
                Dim strfeedToday As String = (Val(StrSmartMeter(9)) + Val(StrSmartMeter(10))).ToString("F2").Replace(",", ".")
                Dim strConsumptionToday As String = (Val(StrSmartMeter(40)) + Val(StrSmartMeter(41))).ToString("F2").Replace(",", ".")
                Dim strFeedInT1 As String = (Val(StrSmartMeter(57)) + Val(StrSmartMeter(60))).ToString("F2").Replace(",", ".")
                Dim strFeedInToday As String = (Val(StrSmartMeter(12)) + Val(StrSmartMeter(13))).ToString("F2").Replace(",", ".")
                Dim strDailyFeedInturn As String = (Val(StrSmartMeter(46)) + Val(StrSmartMeter(47))).ToString("F2").Replace(",", ".")

                ' If the pair 51/54 sums to zero, columns 27/28 are copied into 51/54 in the
                ' shared array and the total is recomputed. Every later read of 51 and 54, here
                ' and elsewhere, then sees the fallback values.
                If Val(strT1) = 0 Then
                    StrSmartMeter(51) = StrSmartMeter(27)
                    StrSmartMeter(54) = StrSmartMeter(28)
                    strT1 = (Val(StrSmartMeter(27)) + Val(StrSmartMeter(28))).ToString("F2").Replace(",", ".")
                End If

                ' The same fallback applies to the pair 57/60, taking columns 29/30. Column 63
                ' falls back to column 31 on the next line.
                If Val(strFeedInT1) = 0 Then
                    StrSmartMeter(57) = StrSmartMeter(29)
                    StrSmartMeter(60) = StrSmartMeter(30)
                    strFeedInT1 = (Val(StrSmartMeter(29)) + Val(StrSmartMeter(30))).ToString("F2").Replace(",", ".")
                End If

                If Val(StrSmartMeter(63)) = 0 Then StrSmartMeter(63) = StrSmartMeter(31)

                If strFeedInToday <> Nothing Then

                    TxtDailyConsumptionSmartMeter.Text = strConsumptionToday
                    TxtDailyConsumptionT1.Text = Val(StrSmartMeter(40)).ToString("F2").Replace(",", ".")
                    ' The amount is the quantity times the rate in StrGeneral(1), divided by 100.
                    ' For example, 3.5 × 22 / 100 gives 0.77.
                    TxtDailyConsumptionMoneyT1.Text = (Val(StrSmartMeter(40)) * Val(StrGeneral(1)) / 100).ToString("F2").Replace(",", ".")
                    TxtDailyConsumptionT2.Text = Val(StrSmartMeter(41)).ToString("F2").Replace(",", ".")
                    TxtDailyConsumptionMoneyT2.Text = (Val(StrSmartMeter(41)) * Val(StrGeneral(2)) / 100).ToString("F2").Replace(",", ".")
                    TxtTotalConsumptionSmartMeter.Text = Val(strT1).ToString("F2").Replace(",", ".")
                    TxtTotalConsumptionT1.Text = Val(StrSmartMeter(51)).ToString("F2").Replace(",", ".")
                    TxtTotalConsumptionT2.Text = Val(StrSmartMeter(54)).ToString("F2").Replace(",", ".")
                    ' The daily total amount is (T1 quantity × rate 1 + T2 quantity × rate 2) /
                    ' 100. For example, (3.5×22 + 2×18)/100 gives 1.13.
                    TxtDailyConsumptionMoneySmartMeter.Text = ((Val(StrSmartMeter(40)) * Val(StrGeneral(1)) + Val(StrSmartMeter(41)) * Val(StrGeneral(2))) / 100).ToString("F2").Replace(",", ".")
                    ' The CO2 figures multiply kWh by dblCO2kWh. The totals use strT1, which
                    ' already includes the fallback from column 27/28.
                    TxtTotalCO2EmittedSmartMeter.Text = (Val(strT1) * dblCO2kWh).ToString("F2").Replace(",", ".")
                    TxtTotalCO2EmittedT1.Text = (Val(StrSmartMeter(51)) * dblCO2kWh).ToString("F2").Replace(",", ".")
                    TxtTotalCO2EmittedT2.Text = (Val(StrSmartMeter(54)) * dblCO2kWh).ToString("F2").Replace(",", ".")

                    ' When column 35 is positive, the column 38 value is shown in red. Otherwise
                    ' "0.00" is shown in green. Column 34 equal to "1" picks the T1 field, and any
                    ' other value picks T2, whose partner field is emptied.
                    If Val(StrSmartMeter(35)) > 0 Then

                        If StrSmartMeter(34) = "1" Then
                            TxtMainsPowerSmartMeterT1.ForeColor = Color.Red
                            TxtMainsPowerSmartMeterT1.Text = StrSmartMeter(38)
                            TxtMainsPowerSmartMeterT2.Text = ""
                        Else
                            TxtMainsPowerSmartMeterT2.ForeColor = Color.Red
                            TxtMainsPowerSmartMeterT2.Text = StrSmartMeter(38)
                            TxtMainsPowerSmartMeterT1.Text = ""
                        End If

                    Else

                        If StrSmartMeter(34) = "1" Then
                            TxtMainsPowerSmartMeterT1.ForeColor = Color.Green
                            TxtMainsPowerSmartMeterT1.Text = "0.00"
                            TxtMainsPowerSmartMeterT2.Text = ""
                        Else
                            TxtMainsPowerSmartMeterT2.ForeColor = Color.Green
                            TxtMainsPowerSmartMeterT2.Text = "0.00"
                            TxtMainsPowerSmartMeterT1.Text = ""
                        End If

                    End If

                    If StrSmartMeter(34) = "1" Then 'T1 Aktief
                        TxtCurrentPowerConsumptionT1.Text = StrSmartMeter(36)
                        TxtCurrentPowerConsumptionT2.Text = ""
                    Else
                        TxtCurrentPowerConsumptionT2.Text = StrSmartMeter(36)
                        TxtCurrentPowerConsumptionT1.Text = ""

                    End If

                    'ren vermogen Toon In T1 of T2
                    If Val(StrSmartMeter(37)) > 0 Then
                        If StrSmartMeter(34) = "1" Then
                            TxtCurrentPowerInvertersT1.Text = StrSmartMeter(37)
                            TxtCurrentPowerInvertersT2.Text = ""
                        Else
                            TxtCurrentPowerInvertersT2.Text = StrSmartMeter(37)
                            TxtCurrentPowerInvertersT1.Text = ""
                        End If
                    Else
                        If StrSmartMeter(34) = "1" Then
                            TxtCurrentPowerInvertersT1.Text = "0.00"
                            TxtCurrentPowerInvertersT2.Text = ""
                        Else
                            TxtCurrentPowerInvertersT1.Text = ""
                            TxtCurrentPowerInvertersT2.Text = "0.00"
                        End If
                    End If


                    ' The second meter's labels and fields are made visible and filled only when
                    ' column 19 is not "--". For "--" they keep their earlier visibility and text.
                    If StrSmartMeter(19) <> "--" Then

                        LblDailyConsumptionM2.Visible = True
                        LblDailyConsumptionMoneyM2.Visible = True
                        LblTotalConsumptionM2.Visible = True
                        TxtDailyConsumptionM2.Visible = True
                        TxtDailyConsumptionMoneyM2.Visible = True
                        TxtTotalConsumptionM2.Visible = True
                        ' The translated column 19 value is inserted into the translated label
                        ' template as its format argument.
                        LblDailyConsumptionM2.Text = String.Format(Translate("LblDailyConsumptionM2"), Translate(StrSmartMeter(19)))
                        LblDailyConsumptionMoneyM2.Text = String.Format(Translate("LblDailyConsumptionMoneyM2"), Translate("Currency"))
                        LblTotalConsumptionM2.Text = String.Format(Translate("LblTotalConsumptionM2"), Translate(StrSmartMeter(19)))
                        ' Second-meter quantities and amounts use three decimals ("F3"), and the
                        ' amount uses the rate in StrGeneral(3) divided by 100.
                        TxtDailyConsumptionM2.Text = Val(StrSmartMeter(48)).ToString("F3").Replace(",", ".")
                        TxtDailyConsumptionMoneyM2.Text = (Val(StrGeneral(3)) * Val(StrSmartMeter(48)) / 100).ToString("F3").Replace(",", ".")
                        TxtTotalConsumptionM2.Text = Val(StrSmartMeter(63)).ToString("F3").Replace(",", ".")

                    End If

                    TxtHigestConsumptionPeakT1.Text = Val(StrSmartMeter(22)).ToString("F2").Replace(",", ".")
                    TxtHigestConsumptionPeakT2.Text = Val(StrSmartMeter(23)).ToString("F2").Replace(",", ".")
                    TxtHigestFeedInPeakT1.Text = Val(StrSmartMeter(24)).ToString("F2").Replace(",", ".")
                    TxtHigestFeedInPeakT2.Text = Val(StrSmartMeter(25)).ToString("F2").Replace(",", ".")

                    ' The feed-in fields mirror the consumption fields. They use the same rates
                    ' StrGeneral(1)/(2) and the same divide-by-100 rule.
                    TxtDailyFeedInSmartMeter.Text = strDailyFeedInturn
                    TxtDailyFeedInT1.Text = Val(StrSmartMeter(46)).ToString("F2").Replace(",", ".")
                    TxtDailyFeedInMoneyT1.Text = (Val(StrSmartMeter(46)) * Val(StrGeneral(1)) / 100).ToString("F2").Replace(",", ".")
                    TxtDailyFeedInT2.Text = Val(StrSmartMeter(47)).ToString("F2").Replace(",", ".")
                    TxtDailyFeedInMoneyT2.Text = (Val(StrSmartMeter(47)) * Val(StrGeneral(2)) / 100).ToString("F2").Replace(",", ".")
                    TxtTotalFeedInSmartMeter.Text = Val(strFeedInT1).ToString("F2").Replace(",", ".")
                    TxtDailyFeedInMoneySmartMeter.Text = ((Val(StrSmartMeter(46)) * Val(StrGeneral(1)) + Val(StrSmartMeter(47)) * Val(StrGeneral(2))) / 100).ToString("F2").Replace(",", ".")
                    TxtTotalFeedInT1.Text = Val(StrSmartMeter(57)).ToString("F2").Replace(",", ".")
                    TxtTotalFeedInT2.Text = Val(StrSmartMeter(60)).ToString("F2").Replace(",", ".")
                    ' The CO2 saving uses strFeedInT1, which may come from the column 29/30
                    ' fallback above.
                    TxtTotalCO2SavedSmartMeter.Text = (Val(strFeedInT1) * dblCO2kWh).ToString("F2").Replace(",", ".")
                    TxtTotalCO2SavedT1.Text = (Val(StrSmartMeter(57)) * dblCO2kWh).ToString("F2").Replace(",", ".")
                    TxtTotalCO2SavedT2.Text = (Val(StrSmartMeter(60)) * dblCO2kWh).ToString("F2").Replace(",", ".")

                    ' The current feed-in power goes into the T1 or T2 field following column 34,
                    ' and the other field is emptied.
                    If StrSmartMeter(34) = "1" Then
                        TxtCurrentPowerFeedInT1.Text = Val(StrSmartMeter(39)).ToString("F2").Replace(",", ".")
                        TxtCurrentPowerFeedInT2.Text = ""
                    Else
                        TxtCurrentPowerFeedInT2.Text = Val(StrSmartMeter(39)).ToString("F2").Replace(",", ".")
                        TxtCurrentPowerFeedInT1.Text = ""
                    End If

                    ' Mid counts from 1. Characters 10 to 19 go first, then a space, then
                    ' characters 1 to 8. For example, "abcdefgh ijklmnopqr" becomes "ijklmnopqr
                    ' abcdefgh". A shorter string gives shorter or empty parts without raising an
                    ' error.
                    LblLastTelegram.Text = Mid(StrSmartMeter(50), 10, 10) + " " + Mid(StrSmartMeter(50), 1, 8)

                End If

            End If

        Catch ex As Exception

            ' Any exception is logged with this method's name from GetCurrentMethod and then
            ' ignored, so the screen may be left partly updated.
            SaveDebugText("Error in " + GetCurrentMethod.Name + ": " + ex.Message, False)

        End Try

    End Sub

    Public Sub ShowTotalCollectedDataOnScreen()

        Try

            ' The flag blocks re-entry while a run is in progress. Every exit path below sets it
            ' back to False, or the method would never run again.
            If ShowTotalCollectedDataOnScreenAktief = True Then Exit Sub
            ShowTotalCollectedDataOnScreenAktief = True

            ' The method does nothing while the form is minimized or hidden, or while the overview
            ' tab is not selected.
            If WindowState = FormWindowState.Minimized Or Visible = False Or TabMain.SelectedTab.Text <> TrlOverview Then
                ShowTotalCollectedDataOnScreenAktief = False
                Exit Sub
            End If

#Region "Overzicht Gegevens van alle omvormers"

            Dim dblsngMAXTotalPower As Double

#Region "Alle omvormer Totaal vermogens optellen"

            Dim dblTotDayPower As Double 'Voor de dagopbrengst en Totaal vermogen
            Dim dblMGS_AC2 As Double
            Dim intPercent As Integer

            ' FORPvSys is the last index, not the count, so the loop includes it. Each inverter
            ' adds columns 58, 62 and 63, and its current power (65) to dblMGS_AC2.
            For FORPV As Integer = 0 To FORPvSys
                dblTotDayPower += Val(StrInverter(FORPV, 58)) + Val(StrInverter(FORPV, 62)) + Val(StrInverter(FORPV, 63))
                dblMGS_AC2 += Val(StrInverter(FORPV, 65))
            Next

            ' The "f" format uses the culture's default number of decimals, and the comma is then
            ' turned into a dot.
            TxtTotaalVermogen.Text = dblTotDayPower.ToString("f").Replace(",", ".")

#End Region

#Region "Toon totale dagopbrengst en dagopbrengst opbrengst"

            ' The accumulator is reused, so it must be reset before each new sum.
            dblTotDayPower = 0
            For FORPV As Integer = 0 To FORPvSys
                'totaal daagopbrengst
                dblTotDayPower += Val(StrInverter(FORPV, 62)) + Val(StrInverter(FORPV, 63))
            Next
            TxtTotaalDagopbrengst.Text = dblTotDayPower.ToString("f").Replace(",", ".")

            dblTotDayPower = 0
            For FORPV As Integer = 0 To FORPvSys
                'totaal daagopbrengst
                dblTotDayPower += Val(StrInverter(FORPV, 62)) * Val(StrJaarGegevens(DagvanJaar, kWhTariffT1InDaysTable)) + Val(StrInverter(FORPV, 63)) * Val(StrJaarGegevens(DagvanJaar, kWhTariffT2InDaysTable))
            Next
            TxtTotalDailyYieldMoney.Text = (dblTotDayPower / 100).ToString("F2").Replace(",", ".")

#End Region

            ' The inverters' current power, with or without a smart meter.
            StrSmartMeter(37) = dblMGS_AC2.ToString("F2").Replace(",", ".")

            ' The displayed total is taken from the value just stored in the smart meter column,
            ' so the two cannot differ.
            TxtTotaalHuidigVermogen2.Text = StrSmartMeter(37) + " W"
            ' The CO2 figure parses TxtTotaalVermogen back with Val. It depends on the text set
            ' above, with its dot decimal.
            TxtTotalCO2Saved.Text = (Val(TxtTotaalVermogen.Text) * dblCO2kWh).ToString("F2").Replace(",", ".")

#Region "Alle omvormer Max vermogens optellen"

            dblTotDayPower = 0

            For FORPV As Integer = 0 To FORPvSys
                dblTotDayPower += Val(StrInverter(FORPV, 11))
            Next

            ' The sum of every inverter's column 11 becomes the maximum that the current power is
            ' compared against.
            dblsngMAXTotalPower = Val(dblTotDayPower)
            TxtTotaalMaximaalVermogen.Text = dblTotDayPower.ToString("F2").Replace(",", ".")

#End Region

            'percentage berekeningen

            If Val(dblsngMAXTotalPower) > 0 Then
                ' The current total is taken as a share of the summed maximum, and CInt rounds it.
                ' For example, 1500 of 3000 gives 50.
                intPercent = CInt(Val(dblMGS_AC2) / Val(dblsngMAXTotalPower) * 100)
            Else
                intPercent = 0
            End If

            ' The value is capped at 100 so the label and the progress bar never show more than
            ' full.
            If intPercent > 100 Then intPercent = 100
            TxtTotalPercent.Text = intPercent & " %"

            If intPercent < 51 Then
                ' Up to 50 % the color goes from red towards orange. For example, 40 % gives green
                ' 102, so the color is (255,102,0).
                prbTotaalPercent.ForeColor = Color.FromArgb(255, CInt(intPercent * 2.55), 0)
            Else
                ' Above 50 % red falls and green rises from 128. For example, 70 % gives
                ' (204,179,0). Math.Min keeps green within 255.
                prbTotaalPercent.ForeColor = Color.FromArgb(255 - CInt((intPercent - 50) * 2.55), Math.Min(255, 128 + CInt((intPercent - 50) * 2.55)), 0)
            End If

            prbTotaalPercent.Value = intPercent

#End Region
            ShowTotalCollectedDataOnScreenAktief = False

        Catch ex As Exception

            ShowTotalCollectedDataOnScreenAktief = False
            SaveDebugText("Error in " + GetCurrentMethod.Name + ": " + ex.Message, False)

        End Try

    End Sub

    Public Sub OmvormersSchermWissen(InverterID As Integer)

        ' Returns immediately when the tab control reports no rows of tabs.
        If TabMain.RowCount = 0 Then Exit Sub

        ' CurrentTabNumber and CurrentTabName are resynced to the live selection as a side effect.
        ' Other methods read these shared values.
        CurrentTabNumber = TabMain.SelectedIndex
        If CurrentTabNumber >= 0 Then CurrentTabName = TabMain.SelectedTab.Name

        ' Only the inverter on the selected tab can be cleared. An ID of -1 means the current tab,
        ' whatever its index.
        If InverterID <> CurrentTabNumber And InverterID <> -1 Then Exit Sub

        'wissen van het scherm gegevens over de omvormer!

        If InverterID <> -1 Then
            ' A specific ID must also fall inside the configured PV systems. The -1 case skips
            ' this range check.
            If CurrentTabNumber = -1 Or CurrentTabNumber > NumberOfPVSystems - 1 Then
                Exit Sub
            End If
        End If

        Dim strDailyPV As String = StrInverter(CurrentTabNumber, 58)
        ' Columns 62 and 63 are summed first, then added to column 58 for the upper total. For
        ' example, 5 + 1.5 + 0.5 gives 7.00.
        Dim strDailyPVtellerMicro As String = (Val(StrInverter(CurrentTabNumber, 62)) + Val(StrInverter(CurrentTabNumber, 63))).ToString("F2").Replace(",", ".")

        'wat relevante gegevens over de omvormers
        TxtTotPowerUpperScreen.Text = (Val(strDailyPV) + Val(strDailyPVtellerMicro)).ToString("F2").Replace(",", ".")

        ' CStr follows the current culture, so a decimal comma is replaced before Val parses the
        ' result for the CO2 figure.
        Dim strTotal As String = CStr(Val(StrInverter(CurrentTabNumber, 58)) + Val(StrInverter(CurrentTabNumber, 62)) + Val(StrInverter(CurrentTabNumber, 63))).Replace(",", ".")
        TxtTotalCO2SavedUpperScreen.Text = (Val(strTotal) * dblCO2kWh).ToString("F2").Replace(",", ".")
        TxtHigestPeak.Text = StrInverter(CurrentTabNumber, 11)
        TxtCurrentPowerUpperScreen.Text = "0.00"
        TxtMainsLowerScreen.Text = ""
        TxtMainsFrequencyLowerScreen.Text = ""
        TxtPanelVoltageLowerScreen.Text = ""
        TxtPanelCurrentLowerScreen.Text = ""
        TxtCurrentyPowerLowerScreen.Text = ""
        TxtDailyPeakPowerLowerScreen.Text = ""
        TxtTotPowerInverterLowerScreen.Text = ""
        TxtEfficiencyLowerScreen.Text = ""
        TxtOperatingHoursLowerScreen.Text = ""
        TxtInverterTempLowerScreen.Text = ""
        TxtInverterErrorsLowerScreen.Text = ""

        TxtCurrentPercent.Text = "0 %"
        prbCurrentPower.Value = 0
        ' Writing "0.00" into column 65 makes the overview total and the next inverter display
        ' count this inverter as producing no power.
        StrInverter(CurrentTabNumber, 65) = "0.00"

    End Sub

End Class
