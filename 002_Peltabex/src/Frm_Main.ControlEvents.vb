' Event handlers of the main form. The solar-boiler timer polls readings through LeesDSS, and the
' ping timer counts down to a reconnect attempt. CalculateMaxMeasuredPower keeps running peaks for
' the smart meter and the inverters, in the shared StrSmartMeter and StrInverter arrays and
' through UpdateData. Add buttons and menus hide the main form and show an add-device form.
' Clicking an error LED toggles it and rechecks the LEDs of the current tab. The debug-mode menu
' creates, empties or deletes debug files.
Imports System
Imports System.Net.NetworkInformation
Imports System.Threading
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports System.Runtime.InteropServices
Imports ZedGraph
Imports System.IO
Imports System.IO.Ports
Imports System.Drawing.Color

Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every tick of TmrSolarboiler. The timerSolarboilerActive flag makes overlapping
    ''' ticks return at once, and the Finally block always clears it, so a failing tick cannot block
    ''' later ones.
    ''' </summary>
    Private Sub TmrSolarboiler_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TmrSolarboiler.Tick
        ' If the previous tick is still inside this handler, this tick is skipped entirely instead
        ' of reading the boiler a second time.
        If timerSolarboilerActive Then Exit Sub
        timerSolarboilerActive = True

        Try

            'Voorkomen dat er twee timers tegelijkertijd werken! DOet zich voor bij PING!
            If CollectorTemperature = Nothing Or BoilerTemperature = Nothing Or BoilerPump = Nothing Or TmrPing.Enabled = True Then
                ' While any reading is still missing, or while TmrPing is counting down, only a
                ' plain read is done and no interval or counter logic runs. Exit Sub inside the
                ' Try still runs the Finally block, so the flag is cleared twice here, which is
                ' harmless.
                LeesDSS()
                TmrSolarboiler.Enabled = True
                timerSolarboilerActive = False
                Exit Sub
            End If

            '******************************************************************************************************************
            'Interval van het uitlezen van de temperaturen is 1000 milliseconden, maar dat is vrij snel, maar...
            'vaak heer je toch niet iets aan de actuele temperatuur als je aan het analyseren bent, na 20 seconden meten krijg je
            'hetzelfde resultaat, zelfs na 2 minuten meten krijg je nog hetzelfde resultaat. Wat wel leuk is om te zien, om
            'te meten hoe lang het duurt voordat een zonneboiler in werking gaat, na dat het al een beetje bewolkt is en de
            'temperatuur een beetje daalt. Er wordt daarom nu gemeten, en dat wordt aangegeven met een oplopende teller,
            'dit zorgt ervoor dat er maar 1 meting per minuut wordt gedaan van de temperaturen van de zonneboiler.
            '******************************************************************************************************************

            'Opbouwen van de timer-interval op 1 minuut.
            If StrSolarboiler(20) <> "0" Then ZonneboilerTimerTeller += 1

            'Eerste keer 1 minuut wachten voordat ie begint met meten.
            If TxtOperatingHours.Text = "" Then
                ' An empty TxtOperatingHours.Text puts the counter at 75, which is over the
                ' threshold of 60 below, so the extended read happens on this very tick and the
                ' counter drops back to 0.
                ZonneboilerTimerTeller = 75          'Eerste keer niet te lang wachten op meten.
            End If

            ' Chooses the polling speed. For example, collector 55 and boiler 44 give a difference
            ' of 11, which is over 9, so the interval becomes 1500 ms; a running pump (BoilerPump
            ' not "0") gives the same result. Val turns text that is not numeric into 0, so
            ' missing digits count as 0 degrees.
            If Val(CollectorTemperature) - Val(BoilerTemperature) > 9 Or BoilerPump <> "0" Then
                TmrSolarboiler.Interval = 1500
            Else
                ' Otherwise the configured interval from StrSolarboiler(14) is used, but only when
                ' it is positive; 0 or a negative value leaves the current interval as it was,
                ' which may still be 1500. Text that is not numeric makes CInt throw, and the
                ' Catch below logs it.
                If CInt(StrSolarboiler(14)) > 0 Then TmrSolarboiler.Interval = CInt(StrSolarboiler(14))    ' 6000 is 6 seconden
            End If

            ' The counter counts ticks, not seconds, so the extended read comes every 60 ticks:
            ' about 60 s at a 1000 ms interval, but 90 s at 1500 ms. If StrSolarboiler(20) is "0"
            ' the counter never rises, and this branch only runs after the 75 reset above.
            If ZonneboilerTimerTeller >= 60 Then
                'nieuwe temperaturen
                LeesDSS()
                ' Runs after the plain LeesDSS call on the same tick; the counter is reset only
                ' after both calls return.
                LeesDSS("O")
                ZonneboilerTimerTeller = 0
            Else
                LeesDSS()
            End If

            ' Checking CurrentTabNumber against TabCount first keeps TabPages.Item from being
            ' called with an index outside the collection.
            If StrSolarboiler(21) = "4" And CurrentTabNumber < TabMain.TabCount Then       'chint
                If TabMain.TabPages.Item(CurrentTabNumber).Text = TrlSolarboiler Then       'Only display status when tab is active
                    SetStatusBar0(99, TrlConnected)
                End If
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown, so the timer keeps running.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        Finally
            timerSolarboilerActive = False
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the status bar and the on-screen data only when the tab that is showing has the
    ''' index InverterID. This relies on tab positions matching inverter IDs.
    ''' </summary>
    Private Sub ShowCurrentStatusInTab(ByVal InverterID As Integer)
        If CurrentTabNumber = InverterID Then
            SetStatusBar0(InverterID, "")
            ShowCollectedDataOnScreen(False)
        End If

    End Sub

    ''' <summary>
    ''' Counts down once per tick. For example, Countdown 3 shows 2 on the next tick, the tick after
    ''' that (1) updates nothing, and the following tick (0) starts the reconnect.
    ''' </summary>
    Private Sub TmrPing_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TmrPing.Tick
        Countdown = Countdown - 1

        Try
            ' The message only changes while the value is above 1, so the last number the user
            ' sees is 2.
            If Countdown > 1 Then stbStatusBar.Items(0).Text = String.Format(Translate("ReconnectingInSeconds"), CStr(Countdown))

            If Countdown <= 0 Then
                ' The timer is switched off before pinging so that no further tick can start
                ' another reconnect while PingIPAddress runs.
                TmrPing.Enabled = False
                PingIPAddress(Frm_parameters.TxtInverterIpAddress.Text, 5, True, True)
                ' The inverter timers are restarted only while the sun is not below the horizon;
                ' otherwise they stay as they are after the ping.
                If Not BlSunBelowHorizon Then OmvormerTimers(1, 1, 1, 1, 1, 1, 1, 1, 2, 1, False)
            End If

        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the button and the menu item, so both open the same form with the main form
    ''' hidden.
    ''' </summary>
    Private Sub BtnAddChint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddChint.Click, MnuAddChintInverter.Click
        HideMain()
        Frm_AddChintInverter.Visible = True
    End Sub

    ''' <summary>
    ''' Running maximums. InverterID -1 selects the smart meter, whose database row is ID 0. Any
    ''' other value is used directly as the first index of StrInverter and as the Inverter row ID.
    ''' Each peak is raised only when the new reading is higher, and then written to both the array
    ''' and the database.
    ''' </summary>
    Private Sub CalculateMaxMeasuredPower(ByVal InverterID As Integer)
        Try
            If InverterID = -1 Then
                'SmartMeter: ID=0
                Select Case StrSmartMeter(34)
                    ' The tariff mode in StrSmartMeter(34) decides which peak slots take the same
                    ' current readings: consumed (35) and delivered (39) go to T1 slots 22/24 in
                    ' mode "1" and to T2 slots 23/25 in mode "2". Any other value updates nothing.
                    Case "1"    'One measurement tariff
                        ' --------------------------------------------------------------------------------
                        ' One measurement tariff.
                        ' --------------------------------------------------------------------------------
                        'Berekenen van maximum T1 Consumed in een dag.
                        If Val(StrSmartMeter(35)) > Val(StrSmartMeter(22)) Then
                            ' Formatting with F2 and then swapping comma for dot gives a dot
                            ' decimal under any culture. For example, 1234.567 becomes "1234,57"
                            ' on a Dutch system and then "1234.57", which Val reads back correctly
                            ' on the next comparison.
                            StrSmartMeter(22) = (Val(StrSmartMeter(35))).ToString("F2").Replace(",", ".")
                            ' The meter row keeps the current peak, and the Days row for StrToday
                            ' keeps the same value as that day's history.
                            UpdateData("SmartMeter", "PeakConsumedT1='" & StrSmartMeter(22) & "'", "ID='0'")
                            UpdateData("Days", "ConsumedPeak_T1='" & StrSmartMeter(22) & "'", "Dat='" & StrToday & "'")
                        End If

                        'Berekenen van maximum T1 Delivered in een dag (feedIn).
                        If Val(StrSmartMeter(39)) > Val(StrSmartMeter(24)) Then
                            StrSmartMeter(24) = (Val(StrSmartMeter(39))).ToString("F2").Replace(",", ".")
                            UpdateData("SmartMeter", "PeakDeliveredT1='" & StrSmartMeter(24) & "'", "ID='0'")
                            UpdateData("Days", "feedInPeak_T1='" & StrSmartMeter(24) & "'", "Dat='" & StrToday & "'")
                        End If

                    ' Same comparison as the T1 case, but against the T2 peak slots.
                    Case "2"     'Two measurement tariffs (normal and low hours).

                        ' --------------------------------------------------------------------------------
                        ' Meettarief T2 verbruikt (gebruik in uren lage tarief).
                        ' --------------------------------------------------------------------------------
                        'Berekenen van maximum T2 Consumed in een dag.
                        If Val(StrSmartMeter(35)) > Val(StrSmartMeter(23)) Then
                            ' The T2 consumed peak follows the same format-then-save pattern as
                            ' T1.
                            StrSmartMeter(23) = (Val(StrSmartMeter(35))).ToString("F2").Replace(",", ".")
                            UpdateData("SmartMeter", "PeakConsumedT2='" & StrSmartMeter(23) & "'", "ID='0'")
                            UpdateData("Days", "ConsumedPeak_T2='" & StrSmartMeter(23) & "'", "Dat='" & StrToday & "'")
                        End If

                        'Berekenen van maximum T2 Delivered in een dag (feedIn).
                        'BUGFIX DHS-85
                        If Val(StrSmartMeter(39)) > Val(StrSmartMeter(25)) Then
                            ' The T2 delivered peak is written to both the meter row and today's
                            ' Days row.
                            StrSmartMeter(25) = (Val(StrSmartMeter(39))).ToString("F2").Replace(",", ".")
                            UpdateData("SmartMeter", "PeakDeliveredT2='" & StrSmartMeter(25) & "'", "ID='0'")
                            UpdateData("Days", "feedInPeak_T2='" & StrSmartMeter(25) & "'", "Dat='" & StrToday & "'")
                        End If

                End Select
            Else
                ' --------------------------------------------------------------------------------
                ' Omvormer-gerelateerde maximaliseringen
                ' --------------------------------------------------------------------------------
                'Berekenen van omvormer MaxDailyMeasuredPowerInverter (maximaal gemeten vermogen van de omvormer per dag).
                '
                ' DIT IS NIET HETZELFDE ALS PMAXSTRING1 ETC!!!
                '
                If Val(StrInverter(InverterID, 65)) > Val(StrInverter(InverterID, 12)) Then
                    ' The daily maximum (12) takes the current power reading (65) as raw text,
                    ' without the F2 formatting used for the meter.
                    StrInverter(InverterID, 12) = StrInverter(InverterID, 65)
                    UpdateData("Inverter", "MaxDailyMeasuredPowerInverter='" & StrInverter(InverterID, 12) & "'", "ID='" & InverterID & "'")
                End If

                '
                ' DIT IS DE HELE MAANDELIJKSE MAXIMALE VERMOGEN DAT IS BEHAALD
                '
                'Berekenen van maximale MaxMeasuredPowerInverter gedurende een maand (Max Inverter Power).
                If Val(StrInverter(InverterID, 12)) > Val(StrInverter(InverterID, 11)) Then
                    ' This runs after the daily update, so a new reading can raise the daily and
                    ' the monthly maximum (11) in the same call.
                    StrInverter(InverterID, 11) = StrInverter(InverterID, 12)
                    UpdateData("Inverter", "MaxMeasuredPowerInverter='" & StrInverter(InverterID, 11) & "'", "ID='" & InverterID & "'")
                End If

                '
                ' DIT IS VOOR GRAFIEKEN PT1M00000001.JS
                '
                'Berekenen van maximale Pmaxstring1.
                If Val(StrInverter(InverterID, 73)) > Val(StrInverter(InverterID, 17)) Then     ' kijkt naar de extended meting
                    ' Plausibility filter on the string 1 reading (73), checked against
                    ' StrInverter(InverterID, 14). With 3000 there, a reading of 2600 gives 3120,
                    ' which is over 3000, so it is rejected and replaced by the stored maximum. A
                    ' reading of 2400 gives 2880, so it is accepted. If slot 14 is empty, Val
                    ' gives 0 and every positive reading is rejected.
                    If Val(StrInverter(InverterID, 73)) * 1.2 > Val(StrInverter(InverterID, 14)) Then
                        StrInverter(InverterID, 73) = StrInverter(InverterID, 17)
                    Else
                        StrInverter(InverterID, 17) = StrInverter(InverterID, 73)
                        ' The date of the new peak is stored as day-month-year text next to the
                        ' value.
                        StrInverter(InverterID, 20) = Format(Now, "dd-MM-yyyy")
                        ' Both the peak and its date are saved to the Inverter row.
                        UpdateData("Inverter", "Pmaxstring1='" & StrInverter(InverterID, 17) & "'", "ID='" & InverterID & "'")
                        UpdateData("Inverter", "PmaxDatestring1='" & StrInverter(InverterID, 20) & "'", "ID='" & InverterID & "'")
                    End If
                End If

                'Berekenen van maximale Pmaxstring2.
                If Val(StrInverter(InverterID, 74)) > Val(StrInverter(InverterID, 18)) Then
                    ' Same filter for string 2: reading 74, stored maximum 18, limit 15.
                    If Val(StrInverter(InverterID, 74)) * 1.2 > Val(StrInverter(InverterID, 15)) Then
                        StrInverter(InverterID, 74) = StrInverter(InverterID, 18)
                    Else
                        StrInverter(InverterID, 18) = StrInverter(InverterID, 74)
                        ' The string 2 date goes to slot 21.
                        StrInverter(InverterID, 21) = Format(Now, "dd-MM-yyyy")
                        UpdateData("Inverter", "Pmaxstring2='" & StrInverter(InverterID, 18) & "'", "ID='" & InverterID & "'")
                        UpdateData("Inverter", "PmaxDatestring2='" & StrInverter(InverterID, 21) & "'", "ID='" & InverterID & "'")
                    End If
                End If

                'Berekenen van maximale Pmaxstring3.
                If Val(StrInverter(InverterID, 75)) > Val(StrInverter(InverterID, 19)) Then
                    ' Same filter for string 3: reading 75, stored maximum 19, limit 16.
                    If Val(StrInverter(InverterID, 75)) * 1.2 > Val(StrInverter(InverterID, 16)) Then
                        StrInverter(InverterID, 75) = StrInverter(InverterID, 19)
                    Else
                        StrInverter(InverterID, 19) = StrInverter(InverterID, 75)
                        ' The string 3 date goes to slot 22.
                        StrInverter(InverterID, 22) = Format(Now, "dd-MM-yyyy")
                        UpdateData("Inverter", "Pmaxstring3='" & StrInverter(InverterID, 19) & "'", "ID='" & InverterID & "'")
                        UpdateData("Inverter", "PmaxDatestring3='" & StrInverter(InverterID, 22) & "'", "ID='" & InverterID & "'")
                    End If

                End If
            End If
        Catch ex As Exception
            ' Any failure, such as an InverterID outside the array, is only logged.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub


    Private Sub MnuInstallSoftwareUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuInstallSoftwareUpdate.Click
        InstallSoftwareUpdate()
    End Sub

    Private Sub TmrSecond_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TmrSecond.Tick
        ' All per-second work is handed to OpdrachtenUitvoeren.
        OpdrachtenUitvoeren()
    End Sub

    Private Sub TmrTransferPeltabex_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TmrTransferPeltabex.Tick
        ' VB's And does not short-circuit, so InvertersRunning(True) is called on every tick even
        ' when StrGeneral(16) is not "1".
        If StrGeneral(16) = "1" And InvertersRunning(True) Then MakePeltabexScripts()
    End Sub

    Private Sub MnuAddTressInverter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAddTressInverter.Click
        HideMain()
        ' This menu path shows the Tress form without presetting a type, unlike the button handler
        ' below.
        Frm_AddTressInverter.Visible = True
    End Sub

    Private Sub BtnAddTress_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddTress.Click
        HideMain()
        ' The button first writes "Tress" into the type slot of the row at NumberOfPVSystems, the
        ' index past the last existing system if indices start at 0.
        StrInverter(NumberOfPVSystems, 1) = "Tress"
        Frm_AddTressInverter.Visible = True
    End Sub

    Private Sub BtnAddMastervolt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddMastervolt.Click
        HideMain()
        Frm_AddMastervoltInverter.Visible = True
    End Sub

    Private Sub BtnAddGroWatt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddGroWatt.Click
        HideMain()
        Frm_AddGroWattInverter.Visible = True
    End Sub

    Private Sub BtnAddSolarEdge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddSolarEdge.Click
        HideMain()
        Frm_AddSolarEdgeInverter.Visible = True
    End Sub

    Private Sub BtnAddSmartMeter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddSmartMeter.Click, MnuAddSmartMeter.Click
        HideMain()
        Frm_AddSmartMeter.Visible = True
    End Sub

    Private Sub PicUSolToGreat_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicUSolToGreat.Click
        ' Toggles the LED. A back colour equal to SystemColors.InactiveCaption counts as off, and
        ' anything else counts as on. Color equality also compares the known-colour identity, so
        ' only a colour set from SystemColors.InactiveCaption is treated as off. Turning it on
        ' uses a fixed OLE colour and shows the label in normal text colour.
        If PicUSolToGreat.BackColor = SystemColors.InactiveCaption Then
            PicUSolToGreat.BackColor = ColorTranslator.FromOle(64)
            LblUSolToGreat.ForeColor = SystemColors.ControlText
        Else
            PicUSolToGreat.BackColor = SystemColors.InactiveCaption
            LblUSolToGreat.ForeColor = SystemColors.InactiveCaption
        End If
        ' CheckErrorLedsEnabled is called after every toggle to re-evaluate the current tab.
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicUSolToLow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicUSolToLow.Click
        ' Same on/off toggle as the other error LEDs, for the low solar voltage LED.
        If PicUSolToLow.BackColor = SystemColors.InactiveCaption Then
            PicUSolToLow.BackColor = ColorTranslator.FromOle(64)
            LblUSolToLow.ForeColor = SystemColors.ControlText
        Else
            PicUSolToLow.BackColor = SystemColors.InactiveCaption
            LblUSolToLow.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicNoGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicNoGrid.Click
        ' Same toggle for the no-grid LED.
        If PicNoGrid.BackColor = SystemColors.InactiveCaption Then
            PicNoGrid.BackColor = ColorTranslator.FromOle(64)
            LblNoGrid.ForeColor = SystemColors.ControlText
        Else
            PicNoGrid.BackColor = SystemColors.InactiveCaption
            LblNoGrid.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicTemperatureToBig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicTemperatureToBig.Click
        ' Same toggle for the temperature LED.
        If PicTemperatureToBig.BackColor = SystemColors.InactiveCaption Then
            PicTemperatureToBig.BackColor = ColorTranslator.FromOle(64)
            LblTemperatureToBig.ForeColor = SystemColors.ControlText
        Else
            PicTemperatureToBig.BackColor = SystemColors.InactiveCaption
            LblTemperatureToBig.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicUacToBig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicUacToBig.Click
        ' Same toggle for the high AC voltage LED.
        If PicUacToBig.BackColor = SystemColors.InactiveCaption Then
            PicUacToBig.BackColor = ColorTranslator.FromOle(64)
            LblUacToBig.ForeColor = SystemColors.ControlText
        Else
            PicUacToBig.BackColor = SystemColors.InactiveCaption
            LblUacToBig.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicUacToLow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicUacToLow.Click
        ' Same toggle for the low AC voltage LED.
        If PicUacToLow.BackColor = SystemColors.InactiveCaption Then
            PicUacToLow.BackColor = ColorTranslator.FromOle(64)
            LblUacToLow.ForeColor = SystemColors.ControlText
        Else
            PicUacToLow.BackColor = SystemColors.InactiveCaption
            LblUacToLow.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicFacToBig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicFacToBig.Click
        ' Same toggle for the high frequency LED.
        If PicFacToBig.BackColor = SystemColors.InactiveCaption Then
            PicFacToBig.BackColor = ColorTranslator.FromOle(64)
            LblFacToBig.ForeColor = SystemColors.ControlText
        Else
            PicFacToBig.BackColor = SystemColors.InactiveCaption
            LblFacToBig.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicFacToLow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicFacToLow.Click
        ' Same toggle for the low frequency LED.
        If PicFacToLow.BackColor = SystemColors.InactiveCaption Then
            PicFacToLow.BackColor = ColorTranslator.FromOle(64)
            LblFacToLow.ForeColor = SystemColors.ControlText
        Else
            PicFacToLow.BackColor = SystemColors.InactiveCaption
            LblFacToLow.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicPMax_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicPMax.Click
        ' Same toggle for the PMax LED.
        If PicPMax.BackColor = SystemColors.InactiveCaption Then
            PicPMax.BackColor = ColorTranslator.FromOle(64)
            LblPMax.ForeColor = SystemColors.ControlText
        Else
            PicPMax.BackColor = SystemColors.InactiveCaption
            LblPMax.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicImax_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicImax.Click
        ' Same toggle for the Imax LED.
        If PicImax.BackColor = SystemColors.InactiveCaption Then
            PicImax.BackColor = ColorTranslator.FromOle(64)
            LblImax.ForeColor = SystemColors.ControlText
        Else
            PicImax.BackColor = SystemColors.InactiveCaption
            LblImax.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub PicHardWareFailure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicHardWareFailure.Click
        ' Same toggle for the hardware failure LED; like the others it ends by rechecking the
        ' current tab.
        If PicHardWareFailure.BackColor = SystemColors.InactiveCaption Then
            PicHardWareFailure.BackColor = ColorTranslator.FromOle(64)
            LblHardWareFailure.ForeColor = SystemColors.ControlText
        Else
            PicHardWareFailure.BackColor = SystemColors.InactiveCaption
            LblHardWareFailure.ForeColor = SystemColors.InactiveCaption
        End If
        CheckErrorLedsEnabled(CurrentTabNumber)
    End Sub

    Private Sub TxtStatusMessages_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TxtStatusMessages.DoubleClick
        ' A double-click clears the whole message log.
        TxtStatusMessages.Text = ""
    End Sub

    Private Sub TxtStatusMessages_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtStatusMessages.TextChanged
        ' Keeps only the first 15000 characters and drops the newest end. Setting Text raises
        ' TextChanged again, but the length is then exactly 15000, so the handler does not repeat.
        If Len(TxtStatusMessages.Text) > 15000 Then TxtStatusMessages.Text = Mid(TxtStatusMessages.Text, 1, 15000)
    End Sub

    Private Sub RebuildMinXXXXXXjs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRebuildSolarLogData.Click
        ' MsgBoxResult.Yes and DialogResult.Yes share the same numeric value, so the integer
        ' comparison below works. DefaultButton2 makes No the default, so pressing Enter does not
        ' start a rebuild.
        Dim Answer As Integer = MsgBox(Translate("QuestionRebuildMinXXXXXXData"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + _
                  MsgBoxStyle.DefaultButton2, "Peltabex")

        If Answer = DialogResult.Yes Then
            ThreadRebuildMinXXXXXXjs()
        End If
    End Sub


    ''' <summary>
    ''' Nothing is persisted, created or asked while BLstartingUp is set. Afterwards, checking the
    ''' menu creates any missing debug files and offers to empty existing ones. Unchecking it offers
    ''' to delete them.
    ''' </summary>
    Private Sub MnuDebugMode_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MnuDebugMode.CheckStateChanged
        Dim FileExists As Boolean
        Dim Answer As Integer
        Dim FileName As String

        Try
            If Not BLstartingUp Then
                ' The check state is stored in the general settings and saved to the Gen row.
                StrGeneral(31) = MnuDebugMode.CheckState
                UpdateData("Gen", "DebugMode='" & StrGeneral(31) & "'", "ID = '0'")
            End If

            If MnuDebugMode.Checked Then

                'filenames die we nodig hebben voor het debug mode
                FileName = DebugDatFile
                ' FileExists also becomes True through the Else branch during startup, but it is
                ' only read when not starting up.
                If My.Computer.FileSystem.FileExists(FileName) = False And Not BLstartingUp Then
                    'File does not exist and we need to create it.
                    Try
                        ' A Using block with an empty body creates an empty file. Errors are
                        ' swallowed so the other files are still tried.
                        Using objStreamWriter As New StreamWriter(FileName)
                        End Using
                    Catch ex As Exception

                    End Try
                Else
                    FileExists = True
                End If

                ' Each system from 0 to FORPvSys gets its own .cmn file, named after
                ' StrInverter(Cnt1, 3), in DataDirectory.
                For Cnt1 = 0 To FORPvSys
                    FileName = DataDirectory & StrInverter(Cnt1, 3) & ".cmn"
                    If My.Computer.FileSystem.FileExists(FileName) = False And Not BLstartingUp Then
                        'File does not exist and we need to create it.
                        Try
                            Using objStreamWriter As New StreamWriter(FileName)
                            End Using
                            ' Debug data collection is switched on only for a system whose file
                            ' was just created.
                            GetInverterDebugData(Cnt1) = True
                        Catch ex As Exception

                        End Try
                    Else
                        FileExists = True
                    End If
                Next
            End If
            If Not BLstartingUp And MnuDebugMode.Checked Then
                'Wanneer debug aanstaat en we zitten in het hoofdprogramma en er bestaan al bestanden, dan verwijderen.
                If FileExists Then
                    ' Asked only when at least one debug file already existed. The default is No,
                    ' which keeps the existing files.
                    Answer = MsgBox(Translate("QuestionOverwriteDebugFiles"), MsgBoxStyle.Question + _
                                                MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Peltabex")
                    If Answer = DialogResult.Yes Then
                        'bestanden verwijderen
                        FileName = DebugDatFile
                        Try
                            ' Opening a StreamWriter on an existing path truncates the file, which
                            ' empties it without deleting it.
                            Using objStreamWriter As New StreamWriter(FileName)
                            End Using
                        Catch ex As Exception

                        End Try
                        For Cnt1 = 0 To FORPvSys
                            FileName = DataDirectory & StrInverter(Cnt1, 3) & ".cmn"
                            Try
                                ' Each inverter file is emptied the same way, and a failure on one
                                ' does not stop the loop.
                                Using objStreamWriter As New StreamWriter(FileName)
                                End Using
                            Catch ex As Exception

                            End Try
                        Next Cnt1
                    End If
                End If
            End If

            ' Unchecking after startup always asks whether to delete the files, whether or not
            ' they exist.
            If Not BLstartingUp And Not MnuDebugMode.Checked Then
                'Wanneer debug uitstaat en we zitten in het hoofdprogramma dan alle bestanden verwijderen.
                Answer = MsgBox(Translate("QuestionDeleteDebugFiles"), MsgBoxStyle.Question + _
                                                MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Peltabex")
                If Answer = DialogResult.Yes Then
                    Try
                        ' Kill throws if the file is missing; the empty Catch lets the inverter
                        ' files still be deleted.
                        Kill(DebugDatFile)
                    Catch ex As Exception

                    End Try

                    For Cnt1 = 0 To FORPvSys
                        FileName = DataDirectory & StrInverter(Cnt1, 3) & ".cmn"
                        Try
                            ' Each inverter file is deleted on its own, so a failure on one does
                            ' not stop the loop.
                            Kill(FileName)
                        Catch ex As Exception

                        End Try
                    Next Cnt1
                End If


            End If
        Catch ex As Exception
            ' Errors outside the per-file blocks are only logged.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

    Private Sub MnuAddGroWattInverter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAddGroWattInverter.Click
        HideMain()
        Frm_AddGroWattInverter.Visible = True
        ' Unlike the GroWatt button handler, the menu item is disabled after use.
        MnuAddGroWattInverter.Enabled = False
    End Sub

    Private Sub MnuAddMastervoltInverters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAddMastervoltInverter.Click
        HideMain()
        Frm_AddMastervoltInverter.Visible = True
        ' The Mastervolt menu item is disabled after use, unlike its button handler.
        MnuAddMastervoltInverter.Enabled = False
    End Sub

    Private Sub MnuAddSolarEdgeInverter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAddSolarEdgeInverter.Click
        HideMain()
        ' Same as the SolarEdge button: the main form is hidden before the add form is shown.
        Frm_AddSolarEdgeInverter.Visible = True
    End Sub

    Private Sub MnuAddDSSBoiler_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAddDSSBoiler.Click
        HideMain()
        ' The DSS boiler form opens with the main form hidden.
        Frm_AddDSSBoiler.Visible = True
    End Sub

    Private Sub MnuDataFromOldDatabaseTooLStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuDataFromOldDatabaseTooLStripMenuItem.Click
        ' Sets the default extension and the starting folder before the dialog opens.
        OpenFileDialog.DefaultExt = "dat"
        OpenFileDialog.InitialDirectory = WorkingDirectory
        OpenFileDialog.ShowDialog()
    End Sub

End Class
