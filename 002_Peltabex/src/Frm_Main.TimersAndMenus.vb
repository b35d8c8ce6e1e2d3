' Runs the main form's run-time housekeeping: a once-per-second dispatcher, the poll timer for
' each device family, shutdown, tray handling and the menu handlers. OpdrachtenUitvoeren is the
' periodic entry point; it detects a new day, runs MinuteCheck once a minute and spreads the
' display, queue and sunset checks over fixed second intervals. OmvormerTimers starts or stops
' each family's timer, and a started Soladin 600 timer runs at 100 ms until SetSoladin600Timer
' swaps in the stored interval. The message menu handlers share three flags in StrGeneral with
' CheckMessagesFlag and the all-messages item, and each change is written to the Gen row with ID
' 0. Closing goes through FormClosing, which sets Afsluiten before ExitProgram stops the timers,
' saves the day and closes files.
Imports Microsoft.VisualBasic.CompilerServices
Imports System.ComponentModel
Imports System.Globalization
Imports System.Math
Imports System.Threading

Partial Friend Class Frm_Main
    Inherits Form

    ''' <summary>
    ''' Sets the upper-screen daily yield and its money value for the current tab. The yield is the
    ''' sum of the two calculated day counters. When the inverter has no day energy, the value is
    ''' read from the stored day-of-year row instead.
    ''' </summary>
    Public Sub CalculateDailyYield()
        ' Tabs numbered NumberOfPVSystems and above have no inverter row of their own, so nothing
        ' is shown for them.
        If CurrentTabNumber > NumberOfPVSystems - 1 Then Exit Sub
        Dim TodayEnergy As String = StrInverter(CurrentTabNumber, INV.EdayInverter)
        Dim YieldPower As Double = Val(StrInverter(CurrentTabNumber, INV.EdayT1Calculated)) + Val(StrInverter(CurrentTabNumber, INV.EdayT2Calculated))

        ' The shown yield is never lower than EdayInverter. For example, EdayT1Calculated 1.2 plus
        ' EdayT2Calculated 0.8 gives 2.0, which rises to 2.5 if EdayInverter is 2.5.
        If YieldPower < Val(StrInverter(CurrentTabNumber, INV.EdayInverter)) Then YieldPower = Val(StrInverter(CurrentTabNumber, INV.EdayInverter))
        ' In VB, comparing with Nothing treats "" as equal, so an empty EdayInverter also falls
        ' back to the stored day row.
        If TodayEnergy <> Nothing Then
            ' Formatting with two decimals and then turning any comma into a dot gives a dot
            ' separator in every culture. Val on the next line needs that, since it only reads a
            ' dot as the decimal point.
            TxtDailyYieldUpperScreen.Text = YieldPower.ToString("F2").Replace(",", ".")
            If Val(TxtDailyYieldUpperScreen.Text) > 0 Then
                ' Money is shown only when the yield just written is above zero. A zero or
                ' negative yield shows "0.00" whatever DailyYieldCurrency holds.
                TxtDailyYieldMoney.Text = Val(StrInverter(CurrentTabNumber, INV.DailyYieldCurrency)).ToString("F2").Replace(",", ".")
            Else
                TxtDailyYieldMoney.Text = "0.00"
            End If
        Else
            ' Reads this inverter's column in today's row: the column is
            ' FirstVariableInverterInDaysTable plus NumberOfInverterVariablesInYearTable times the
            ' tab. With 1 and 3 on tab 2, that is column 7. Its first four characters are
            ' hundredths, so "0250" gives 2.50.
            TxtDailyYieldUpperScreen.Text = (Val(Mid(StrJaarGegevens(DagVanJaar, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * CurrentTabNumber), 1, 4)) / 100).ToString("F2").Replace(",", ".")
        End If
    End Sub

    ''' <summary>
    ''' Shows current power as a percentage of the highest power measured on this inverter, and
    ''' colours the progress bar from red through yellow to green.
    ''' </summary>
    Private Sub SetProcentStatusbar()
        Dim Percentage As Integer

        If StringToDouble(TxtCurrentPowerUpperScreen.Text) > 0 Then
            If Val(StrInverter(CurrentTabNumber, INV.MaxMeasuredPowerInverter)) > 0 Then
                ' The result is stored in an Integer, so it is rounded. For example, 1500 against
                ' a maximum of 2000 gives 75.
                Percentage = (Val(TxtCurrentPowerUpperScreen.Text) / Val(StrInverter(CurrentTabNumber, INV.MaxMeasuredPowerInverter))) * 100
            Else
                ' With no recorded maximum yet, any positive power counts as full scale.
                Percentage = 100
            End If
        Else
            Percentage = 0
        End If
        If Percentage > 100 Then Percentage = 100
        TxtCurrentPercent.Text = Percentage & " %"

        Select Case Percentage
            Case < 51
                ' Red stays at 255 while green rises. At 40 % green is 102, which gives an orange.
                prbCurrentPower.ForeColor = Color.FromArgb(255, Percentage * 2.55, 0)
            Case 51 To 100
                ' Red falls and green starts from 128. At 75 % red is 255 - 63.75, rounded to 191,
                ' and green is 128 + 64 = 192. At 100 % green would be 256, so Min caps it at 255.
                prbCurrentPower.ForeColor = Color.FromArgb(255 - ((Percentage - 50) * 2.55), Math.Min(255, 128 + CInt((Percentage - 50) * 2.55)), 0)
            Case Else
                prbCurrentPower.ForeColor = Color.FromArgb(0, 255, 0)
        End Select
        ' The value is clamped to 100 above, which keeps it inside the bar's range when that is
        ' the default 0 to 100.
        prbCurrentPower.Value = Int(Percentage)
    End Sub

    Private Sub Frm_Main_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If BLstartingUp Then Exit Sub
        ' Minimizing sends the form to the tray. The check is skipped while BLstartingUp is set,
        ' so resizes during startup do not hide it.
        If Me.WindowState = FormWindowState.Minimized Then ShowTray()
    End Sub

    ''' <summary>
    ''' Each argument controls one device family: 1 starts its timer, 0 stops it, and any other
    ''' value leaves it as it is. A family is only touched when it has devices; otherwise the
    ''' optional flag just logs that none are connected. Each change is guarded by the timer's
    ''' current state, so repeated calls neither log again nor reset an interval.
    ''' </summary>
    Public Sub OmvormerTimers(Soladin600 As Integer, Windmaster500 As Integer, Chint As Integer, OK4 As Integer, Tress As Integer, Mastervolt As Integer, GroWatt As Integer, SolarEdge As Integer, Solarboiler As Integer, SmartMeter As Integer, Optional ShowIfNoInvertersAreFound As Boolean = False)
        If NumberOfSoladin600Inverters > 0 Then
            Select Case Soladin600
                Case 0
                    If TmrSoladin600.Enabled Then
                        TmrSoladin600.Enabled = False
                        TmrSoladin600Active = False
                        SaveDebugText("Soladin 600 timer stopped.", False)
                    End If
                Case 1
                    If Not TmrSoladin600.Enabled Then
                        ' The 100 ms start gives a quick first tick. SetSoladin600Timer treats an
                        ' interval of exactly 100 as its cue to load the stored
                        ' CommunicationInterval.
                        TmrSoladin600.Interval = 100
                        ' The Active flag is cleared whether the timer starts or stops, so a
                        ' restarted timer never begins in the active state.
                        TmrSoladin600.Enabled = True
                        TmrSoladin600Active = False
                        SaveDebugText("Soladin 600 timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Soladin 600 inverters connected", False)
        End If

        If NumberOfWindmaster500Inverters > 0 Then
            Select Case Windmaster500
                Case 0
                    If TmrWindmaster500.Enabled Then
                        TmrWindmaster500.Enabled = False
                        TmrWindmaster500Active = False
                        SaveDebugText("Windmaster 500 timer stopped.", False)
                    End If
                Case 1
                    If Not TmrWindmaster500.Enabled Then
                        TmrWindmaster500.Interval = 100
                        TmrWindmaster500.Enabled = True
                        TmrWindmaster500Active = False
                        SaveDebugText("Winmaster 500 timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Windmaster 500 inverters connected", False)
        End If

        If NumberOfChintInverters > 0 Then
            Select Case Chint
                Case 0
                    If TmrChint.Enabled Then
                        TmrChint.Enabled = False
                        TmrChintActive = False
                        SaveDebugText("Chint timer stopped.", False)
                    End If
                Case 1
                    If Not TmrChint.Enabled Then
                        TmrChint.Interval = 100
                        TmrChint.Enabled = True
                        TmrChintActive = False
                        SaveDebugText("Chint timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Chint inverters connected", False)
        End If

        If NumberOfOK4Inverters > 0 Then
            Select Case OK4
                Case 0
                    If TmrOK4.Enabled Then
                        TmrOK4.Enabled = False
                        TmrOK4Active = False
                        SaveDebugText("OK4 timer stopped.", False)
                    End If
                Case 1
                    If Not TmrOK4.Enabled Then
                        TmrOK4.Interval = 100
                        TmrOK4.Enabled = True
                        TmrOK4Active = False
                        SaveDebugText("Ok4 timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No OK4 inverters connected", False)
        End If

        If NumberOfTressInverters > 0 Then
            Select Case Tress
                Case 0
                    If TmrTress.Enabled Then
                        TmrTress.Enabled = False
                        TmrTressActive = False
                        SaveDebugText("Tress timer stopped.", False)
                    End If
                Case 1
                    If Not TmrTress.Enabled Then
                        TmrTress.Interval = 100
                        TmrTress.Enabled = True
                        TmrTressActive = False
                        SaveDebugText("Tress timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Tress inverters connected", False)
        End If

        If NumberOfMastervoltInverters > 0 Then
            Select Case Mastervolt
                Case 0
                    If TmrMastervolt.Enabled Then
                        TmrMastervolt.Enabled = False
                        TmrMastervoltActive = False
                        SaveDebugText("Mastervolt timer stopped.", False)
                    End If
                Case 1
                    If Not TmrMastervolt.Enabled Then
                        TmrMastervolt.Interval = 100
                        TmrMastervolt.Enabled = True
                        TmrMastervoltActive = False
                        SaveDebugText("Mastervolt timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Mastervolt inverters connected", False)
        End If

        If NumberOfGroWattInverters > 0 Then
            Select Case GroWatt
                ' Unlike the families above, the GroWatt and SolarEdge branches leave any Active
                ' flag untouched.
                Case 0
                    If TmrGroWatt.Enabled Then
                        TmrGroWatt.Enabled = False
                        SaveDebugText("GroWatt timer stopped.", False)
                    End If
                Case 1
                    If Not TmrGroWatt.Enabled Then
                        TmrGroWatt.Interval = 100
                        TmrGroWatt.Enabled = True
                        SaveDebugText("GroWatt timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No GroWatt inverters connected", False)
        End If

        If NumberOfSolarEdgeInverters > 0 Then
            Select Case SolarEdge
                Case 0
                    If TmrSolarEdge.Enabled Then
                        TmrSolarEdge.Enabled = False
                        SaveDebugText("SolarEdge timer stopped.", False)
                    End If
                Case 1
                    If Not TmrSolarEdge.Enabled Then
                        TmrSolarEdge.Interval = 100
                        TmrSolarEdge.Enabled = True
                        SaveDebugText("SolarEdge timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Solaredge inverters connected", False)
        End If

        ' The solar boiler is gated on its stored ID being "0" rather than on a device count.
        If StrSolarboiler(SLB.ID) = "0" Then
            Select Case Solarboiler
                Case 0
                    If TmrSolarboiler.Enabled Then
                        TmrSolarboiler.Enabled = False
                        SaveDebugText("Solar boiler timer stopped.", False)
                    End If
                Case 1
                    If Not TmrSolarboiler.Enabled Then
                        ' The solar boiler and smart meter timers get no start interval here, so
                        ' they keep whatever interval they already have.
                        TmrSolarboiler.Enabled = True
                        SaveDebugText("Solar boiler timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Solarboiler connected", False)
        End If

        If NumberOfSmartMeters > 0 Then
            Select Case SmartMeter
                Case 0
                    If TmrSmartMeter.Enabled Then
                        TmrSmartMeter.Enabled = False
                        SaveDebugText("Smart meter timer stopped.", False)
                    End If
                Case 1
                    If Not TmrSmartMeter.Enabled Then
                        TmrSmartMeter.Enabled = True
                        SaveDebugText("Smart meter timer started.", False)
                    End If
            End Select
        Else
            If ShowIfNoInvertersAreFound Then SaveDebugText("No Smartmeter connected", False)
        End If
    End Sub

    Private Sub NtiTaskbaricon_Click(sender As Object, e As EventArgs) Handles _
        NtiTaskbaricon.Click, NtiTaskbaricon.DoubleClick
        ' Restores the form from the tray on a single or double click. Setting WindowState to
        ' Normal last undoes the minimize that sent it there.
        ShowMain()
        ShowPanel()
        Me.Visible = True
        Me.Refresh()
        Me.Show()
        Me.BringToFront()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' When the item reads unchecked, the status text is cleared and the flag set to "0"; otherwise
    ''' it is set to "1". The all-messages label is refreshed and the flag saved. The solar log and
    ''' solar boiler handlers below follow the same order.
    ''' </summary>
    Private Sub MnuOmvormers_Click(sender As Object, e As EventArgs) Handles MnuInverterMessages.Click
        If Not MnuInverterMessages.Checked Then
            TxtStatusMessages.Text = ""
            StrGeneral(GEN.ShowInverterMessages) = "0"
        Else
            StrGeneral(GEN.ShowInverterMessages) = "1"
        End If
        CheckMessagesFlag()
        ' The in-memory flag is written before it is saved, so the value saved is the one now in
        ' effect.
        UpdateData("Gen", "ShowInverterMessages='" & StrGeneral(GEN.ShowInverterMessages) & "'", "ID='0'")
    End Sub

    Private Sub MnuSolarLog_Click(sender As Object, e As EventArgs) Handles MnuSolarLogFtpMessages.Click
        If Not MnuSolarLogFtpMessages.Checked Then
            TxtStatusMessages.Text = ""
            StrGeneral(GEN.ShowSolarLogMessages) = "0"
        Else
            StrGeneral(GEN.ShowSolarLogMessages) = "1"
        End If
        CheckMessagesFlag()
        UpdateData("Gen", "ShowSolarLogMessages='" & StrGeneral(GEN.ShowSolarLogMessages) & "'", "ID='0'")
    End Sub

    Private Sub MnuZonneboilerBerichten_Click(sender As Object, e As EventArgs) Handles MnuSolarboilerMessages.Click
        If Not MnuSolarboilerMessages.Checked Then
            TxtStatusMessages.Text = ""
            StrGeneral(GEN.ShowSolarBoilerMessages) = "0"
        Else
            StrGeneral(GEN.ShowSolarBoilerMessages) = "1"
        End If
        CheckMessagesFlag()
        UpdateData("Gen", "ShowSolarBoilerMessages='" & StrGeneral(GEN.ShowSolarBoilerMessages) & "'", "ID='0'")
    End Sub

    Private Sub CheckMessagesFlag()
        ' With all three flags on, the all-messages item shows TrlNone, so clicking it turns every
        ' type off. MnuAlleBerichten_Click chooses its direction by comparing this label text.
        If StrGeneral(GEN.ShowInverterMessages) = "1" And StrGeneral(GEN.ShowSolarLogMessages) = "1" And StrGeneral(GEN.ShowSolarBoilerMessages) = "1" Then
            MnuAllMessages.Text = TrlNone
        Else
            MnuAllMessages.Text = Translate("MnuAllMessages")
        End If
    End Sub

    ''' <summary>
    ''' Hides every child form and the main form, then stops all timers before the day is saved, so
    ''' no poll runs while the totals and solar-log data are written.
    ''' </summary>
    Public Sub ExitProgram(Optional ByVal SaveInverterData As Boolean = True)
        Frm_AddChintInverter.Visible = False
        Frm_AddDSSBoiler.Visible = False
        Frm_AddGroWattInverter.Visible = False
        Frm_AddMastervoltInverter.Visible = False
        Frm_AddOK4Inverter.Visible = False
        Frm_AddSmartMeter.Visible = False
        Frm_AddSoladinInverter.Visible = False
        Frm_AddSolarEdgeInverter.Visible = False
        Frm_AddTressInverter.Visible = False
        Frm_Charts.Visible = False
        Frm_ChooseLanguage.Visible = False
        Frm_EditDatabase.Visible = False
        Frm_InverterErrors.Visible = False
        Frm_RemoveDevice.Visible = False
        HideMain()
        StopAllTimers()
        ' Data is saved unless a new inverter is flagged and the caller passes False. With the
        ' default True it is always saved.
        If Not BlNewInverter Or SaveInverterData Then
            SaveDaysData(StrToday)
            CalculateTotals()
            CreateAllSolarlogData(True)
        End If
        CompactDatabase()
        ' VB's Reset closes all files opened through the FileOpen functions. It runs after the
        ' database is compacted.
        Reset()

        OmvormersSchermWissen(-1)
        SaveDebugText("Peltabex Version " & ApplicationVersion & " Stopped.", True)
        SaveDebugText("*************************************************************", True)
        SaveDebugText("", True)
    End Sub

    Private Sub Frm_Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Afsluiten is set before ExitProgram runs. A close event raised again during shutdown
        ' therefore returns at once and does not run the shutdown twice.
        If Afsluiten Then Exit Sub
        If BlNewDatabase Then
            ' A database created in this session is discarded: its data directory is deleted and
            ' the process ends without saving anything.
            KillDirTree(DataDirectory)
            End
        End If
        Me.Hide()
        Frm_Splash.Visible = True
        Frm_Splash.Refresh()
        Afsluiten = True
        ' Clearing this flag during shutdown keeps the dispatcher from going on with its work.
        ' OpdrachtenUitvoeren sets it back to True on each pass that gets that far.
        BlDoEventsEnabled = False
        ExitProgram()
        If Frm_Splash.Visible Then
            If Not BlNewInverter Then Frm_Splash.TxtBericht.Text = Translate("GoodNight")
            ' The splash stays up for 1.5 seconds with its farewell text. After a new inverter it
            ' keeps whatever text it already had.
            Sleep(1500, False, True)
        End If
        End
    End Sub

    Private Sub MnuAlleBerichten_Click(sender As Object, e As EventArgs) Handles MnuAllMessages.Click
        ' The label text decides the direction: the translated "all messages" text turns all three
        ' types on, and any other text turns them all off. The label then flips to match, and all
        ' three flags are saved.
        If MnuAllMessages.Text = Translate("MnuAllMessages") Then
            StrGeneral(GEN.ShowSolarBoilerMessages) = "1"
            MnuSolarboilerMessages.Checked = True
            StrGeneral(GEN.ShowInverterMessages) = "1"
            MnuInverterMessages.Checked = True
            StrGeneral(GEN.ShowSolarLogMessages) = "1"
            MnuSolarLogFtpMessages.Checked = True
            MnuAllMessages.Text = TrlNone
        Else
            StrGeneral(GEN.ShowSolarBoilerMessages) = "0"
            MnuSolarboilerMessages.Checked = False
            StrGeneral(GEN.ShowInverterMessages) = "0"
            MnuInverterMessages.Checked = False
            StrGeneral(GEN.ShowSolarLogMessages) = "0"
            MnuSolarLogFtpMessages.Checked = False
            MnuAllMessages.Text = Translate("MnuAllMessages")
        End If
        UpdateData("Gen", "ShowInverterMessages='" & StrGeneral(GEN.ShowInverterMessages) & "'", "ID='0'")
        UpdateData("Gen", "ShowSolarLogMessages='" & StrGeneral(GEN.ShowSolarLogMessages) & "'", "ID='0'")
        UpdateData("Gen", "ShowSolarBoilerMessages='" & StrGeneral(GEN.ShowSolarBoilerMessages) & "'", "ID='0'")
    End Sub

    Private Sub MnuMaandEnJaarGrafieken_Click(sender As Object, e As EventArgs) Handles MnuMonthlyYearlyCharts.Click
        HideMain()
        Frm_Charts.tbcCharts.SelectedIndex = 1
        Frm_Charts.Show()
        ' Tabs past the last PV system select the last combo entry; any other tab selects the
        ' entry with the same index.
        If CurrentTabNumber > FORPvSys Then
            Frm_Charts.CmbInverterMonthYear.SelectedIndex = Frm_Charts.CmbInverterMonthYear.Items.Count - 1
        Else
            Frm_Charts.CmbInverterMonthYear.SelectedIndex = CurrentTabNumber
        End If
    End Sub

    Private Sub PicDagopbrengst_DoubleClick(sender As Object, e As EventArgs) Handles PicDailyGraph.DoubleClick
        HideMain()
        Frm_Charts.Initialize()
        ' Opens the charts form on today's date after re-initialising it.
        Frm_Charts.Calendar.SelectionStart = DateTime.Now
        Frm_Charts.Show()
    End Sub

    Private Sub Chk_Daggrafiek_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDailyChart.CheckedChanged
        ChkDailyChart.Refresh()
        If ChkDailyChart.Checked Then
            LblstatusMessages.Visible = False
            TxtStatusMessages.Visible = False
            ' Drawn anew from today's Minutes, so a picture saved by an earlier run is not shown.
            CalculateDailyBitmapChartInverter(True)
        Else
            LblstatusMessages.Visible = True
            TxtStatusMessages.Visible = True
        End If
    End Sub

    Private Sub MnuDaggrafieken_Click(sender As Object, e As EventArgs) Handles MnuDailyCharts.Click
        HideMain()
        Frm_Charts.tbcCharts.SelectedIndex = 0
        Frm_Charts.Show()
        Frm_Charts.WindowState = FormWindowState.Normal
        If CurrentTabNumber > FORPvSys Then
            Frm_Charts.CmbInverterDay.SelectedIndex = Frm_Charts.CmbInverterDay.Items.Count - 1
        Else
            Frm_Charts.CmbInverterDay.SelectedIndex = CurrentTabNumber
        End If
        Frm_Charts.RecalculateDailyGraph()
    End Sub

    Private Sub BtnResetPeakPowerLowerScreen_Click(sender As Object, e As EventArgs) Handles BtnResetPeakPowerLowerScreen.Click
        ' The ResetPMax flag is set for every inverter group. Only the listed groups also have
        ' their daily peak cleared and the field zeroed here at once.
        StrInverter(CurrentTabNumber, INV.ResetPMax) = "1"
        Select Case StrInverter(CurrentTabNumber, INV.InverterGroup)
            Case cnstGroupOK4, cnstGroupChint, cnstGroupMastervoltXS, cnstGroupMastervoltQS, cnstGroupTress, cnstGroupGroWatt, cnstGroupSolarEdge
                'allow reset on global units
                ResetDailyPeak(CurrentTabNumber)
                TxtDailyPeakPowerLowerScreen.Text = "0.00"
        End Select
    End Sub

    ''' <summary>
    ''' Called repeatedly, but does its work at most once per second. Any exception is only logged,
    ''' so one bad pass does not stop the next.
    ''' </summary>
    Public Sub OpdrachtenUitvoeren()
        Try

            ' Returning while the second is unchanged makes repeated calls within the same second
            ' do nothing.
            If CheckdayActive Or CurrentSecond = Second(Now) Or BLstartingUp Then Exit Sub

            ' When the stored day code differs from today's yyMMdd, CheckDay runs first with True.
            ' The loop waits until CheckdayActive is cleared, then CheckDay runs again with False.
            ' An empty StrToday, as before the first day is set, skips the rollover.
            If StrToday <> Format(Now, "yyMMdd") And StrToday <> Nothing And Not CheckdayActive Then
                CheckdayActive = True
                CheckDay(True)
                Do Until Not CheckdayActive
                    Sleep(100, False, True)
                Loop
                CheckdayActive = True
                CheckDay(False)
            End If

            ' This exit comes after the day check, so a day rollover still happens while the tabs
            ' are empty or the timers are inactive.
            If TabMain.RowCount = 0 Or Not TimersActive Then Exit Sub
            CurrentSecond = Second(Now)
            'Controlling Minute
            SetStatusBar0(CurrentTabNumber, "")
            If Not BlDoEventsEnabled Then BlDoEventsEnabled = True
            ' MinuteCheck runs once in seconds 0 to 44, and seconds 45 to 59 re-arm it. For
            ' example, it runs at 12:00:00, stays blocked until 12:00:45, then runs again at
            ' 12:01:00. If no pass falls in seconds 45 to 59, the next minute's check is skipped.
            Select Case CurrentSecond
                Case < 45
                    If MinuteDone = False Then
                        MinuteDone = True
                        MinuteCheck()
                    End If
                Case Else
                    MinuteDone = False
            End Select

            For i = 0 To FORPvSys
                ' Counts down once per second and stops at 0. While it is above 0, the inverter is
                ' marked "2" for StatusMessage.
                NoConnectionInverters(i) -= 1
                If NoConnectionInverters(i) < 0 Then NoConnectionInverters(i) = 0
                If NoConnectionInverters(i) > 0 Then
                    StrInverter(i, INV.StatusMessage) = "2"
                End If
            Next

            ' Second 0 matches all three moduli. So at the top of each minute the totals, the
            ' queue count (when the parameters form is visible) and the sunset check all run
            ' together.
            If CurrentSecond Mod 3 = 0 Then ShowTotalCollectedDataOnScreen()
            If CurrentSecond Mod 5 = 0 And Frm_parameters.Visible Then Frm_parameters.LblNumberOfFilesInQueue.Text = TrlNumberOfFilesInQueue & " " & GetNumberOfRowsFromTable("WebQueue", "Queue")
            If CurrentSecond Mod 15 = 0 Then CheckIfSunIsBelowHorizon(False)

        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    Private Sub BtnAddOK4E_Click(sender As Object, e As EventArgs) Handles BtnAddOK4E.Click, MnuAddOK4Inverter.Click
        HideMain()
        Frm_AddOK4Inverter.Visible = True
        MnuAddOK4Inverter.Enabled = False
    End Sub

    Private Sub BtnAddSolarboiler_Click(sender As Object, e As EventArgs) Handles BtnAddSolarboiler.Click
        HideMain()
        Frm_AddDSSBoiler.Visible = True
        MnuAddDSSBoiler.Enabled = False
    End Sub

    Private Sub MnuAbout_Click(sender As Object, e As EventArgs) Handles MnuAbout.Click
        Me.Hide()
        Frm_About.Show()
    End Sub

    ''' <summary>
    ''' Once the early-wake counter has reached zero, the program sleeps until the next sunrise.
    ''' Before today's sunrise it uses dtSunrise; later in the day tomorrow's times are calculated
    ''' and dtTempSunrise is used. For example, 05:10 (310 minutes) against a 06:20 sunrise (380)
    ''' sleeps until today's sunrise.
    ''' </summary>
    Public Sub GotoSleep()
        Try
            If WakedUpToEarly <= 0 Then
                TxtStatusMessages.Text = ""
                If Hour(Now) * 60 + Minute(Now) < dtSunrise.Hour * 60 + dtSunrise.Minute Then
                    SleepMode(dtSunrise, True)
                Else
                    CalculateSolarTimes(StringToDouble(StrGeneral(GEN.Latitude)), StringToDouble(StrGeneral(GEN.Longitude)), Now.AddDays(1), False)
                    SleepMode(dtTempSunrise, True)
                End If
            Else
                ' While the counter is above zero, the resume message is printed only when its
                ' value has changed since the last print, so each value appears once.
                If WakedUpToEarlyCounter <> WakedUpToEarly Then
                    PrintCommunication(String.Format(Translate("ResumeHibernateIn"), WakedUpToEarly), True, True)
                    WakedUpToEarlyCounter = WakedUpToEarly
                End If
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

#Region "LANGUAGE"

    Private Sub MnuNederlands_Click(sender As Object, e As EventArgs) Handles MnuNederlands.Click
        ' Each language item loads the file for its two-letter code, passing True as the second
        ' argument.
        LoadLanguageFile("nl", True)
    End Sub

    Private Sub MnuEnglish_Click(sender As Object, e As EventArgs) Handles MnuEnglish.Click
        LoadLanguageFile("en", True)
    End Sub

    Private Sub MnuFrancais_Click(sender As Object, e As EventArgs) Handles MnuFrancais.Click
        LoadLanguageFile("fr", True)
    End Sub

    Private Sub MnuDeutsch_Click(sender As Object, e As EventArgs) Handles MnuDeutsch.Click
        LoadLanguageFile("de", True)
    End Sub

    Private Sub MnuCatalunya_Click(sender As Object, e As EventArgs) Handles MnuCatalunya.Click
        LoadLanguageFile("ca", True)
    End Sub

#End Region


#Region "BACKGROUND CREATION AND TIMER"

    ''' <summary>
    ''' Sets the Soladin 600 poll interval for one inverter. It reads the stored
    ''' CommunicationInterval from the database and also uses the copy held in StrInverter.
    ''' </summary>
    Public Sub SetSoladin600Timer(InverterID As Integer)
        Try
            ' The 100 ms start value set by OmvormerTimers marks a first call, so the stored
            ' interval replaces it before the checks below.
            If TmrSoladin600.Interval = 100 Then TmrSoladin600.Interval = CInt(GetDataFromDatabase("Inverter", "CommunicationInterval", "ID", InverterID, True))
            ' Polls every 1000 ms when V1dc is below 60, Vac is above 0 and no error
            ' is flagged. Otherwise the stored interval is used.
            If Val(StrInverter(InverterID, INV.V1dc)) < 60 And Not BlFoutmelding And Val(StrInverter(InverterID, INV.Vac)) > 0 Then
                TmrSoladin600.Interval = 1000
            Else
                TmrSoladin600.Interval = CInt(GetDataFromDatabase("Inverter", "CommunicationInterval", "ID", InverterID, True))
            End If
            ' This step runs last, so it overrides both branches above. Any CommunicationInterval
            ' below 1000 is stored as 2000 and used as the interval. A non-numeric value throws
            ' and is only logged.
            If CInt(StrInverter(InverterID, INV.CommunicationInterval)) < 1000 Then
                StrInverter(InverterID, INV.CommunicationInterval) = "2000"
                TmrSoladin600.Interval = CInt(StrInverter(InverterID, INV.CommunicationInterval))
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

#End Region

End Class
