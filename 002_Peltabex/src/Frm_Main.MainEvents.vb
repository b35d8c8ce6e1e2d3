' Drives the main form: startup handling of command-line switches, opening the settings and
' database editor forms, and a periodic check that switches inverter polling between day and night
' work. CheckIfSunIsBelowHorizon first asks InvertersRunning, then CalculateSunPosition, and then
' reads BlSunBelowHorizon. It either enters sleep mode, with a one-time nightly export guarded by
' LastJsFilesSaved, or sets each inverter type's timers from its enabled state. MinuteCheck rounds
' the current time to a five-minute slot and saves and queues data on those boundaries. Shared
' flags such as BlNewDatabase, BLstartingUp and BlDoEventsEnabled change how these routines and
' ShowMain behave.
Imports System.Threading
Imports System.IO
Imports System.Net.Sockets
Imports System.Math
Imports Peltabex.MatrixOrbital
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports ZedGraph
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.Threading.Tasks.Task
Imports System.Reflection

Partial Friend Class Frm_Main
	Inherits System.Windows.Forms.Form

#Region "Main events and functions"
	Private Sub Frm_Main_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
		Text = "Peltabex V" & ApplicationVersion
		Dim StrMessage As String
		Dim Parameters() As String = Environment.GetCommandLineArgs()
		Dim AllParameters As String = Environment.CommandLine & " "

		' With a new database, the menu, status bar, tabs and summary panels are hidden and only
		' the start page is shown, so no command-line switch is processed.
		If BlNewDatabase Then
			' Nieuwe database gemaakt of de startupwizard draait.
			MnuMain.Visible = False
			stbStatusBar.Visible = False
			TabMain.Visible = False
			pnlInverters.Visible = False
			pnlSolarboiler.Visible = False
			pnlTotal.Visible = False
			pnlSmartMeter.Visible = False
			ShowStartPage()
		Else
			RegisterKey = ""
			' Index 0 is the executable path, so only real arguments are scanned, and one argument
			' can match several switches.
			For I As Integer = 1 To Parameters.Count - 1
				If Parameters(I).ToLower.Contains("tray") Then
					' Programma is opstart gestart met de tray als parameter
					WindowState = FormWindowState.Minimized
					ShowTray()
				End If

				If Parameters(I).ToLower.Contains("compactdatabase") Then
					Database.CompactDatabase()
					Database.OpenDatabase()
				End If

				If Parameters(I).ToLower.Contains("chart") Then
					' Programma is opstart gestart Chart draaien. Parameter chart gebruiken.
					ChkDailyChart.Checked = True
				End If
				' For an argument starting with "/", only its digits are kept: "/t2x" selects tab
				' 2, and a number at or above TabCount selects tab 0. Without digits the tab stays
				' unchanged.
				If Mid(Parameters(I), 1, 1) = "/" Then
					StrMessage = ""
					For T As Integer = 2 To Len(Parameters(I))
						If IsNumeric(Mid(Parameters(I), T, 1)) Then
							StrMessage = StrMessage + Mid(Parameters(I), T, 1)
						End If
					Next
					If StrMessage <> Nothing Then
						' tabblad is opgegeven in het startup icon
						If CInt(StrMessage) < TabMain.TabCount Then
							TabMain.SelectedIndex = CInt(StrMessage)
						Else
							TabMain.SelectedIndex = 0
						End If
					End If
				End If
				' RegisterKey collects every argument with a leading space, so the arguments tray
				' and /2 give " tray /2".
				RegisterKey &= " " & Parameters(I)
			Next

			TxtTotaalHuidigVermogen2.Font = CreateFont(WorkingDirectory & "lcd.ttf", FontStyle.Bold, 60, GraphicsUnit.Point)

			NtiTaskbaricon.BalloonTipTitle = "Peltabex"
			NtiTaskbaricon.BalloonTipIcon = ToolTipIcon.None

			' get the path name from the Information object
			NtiTaskbaricon.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\Peltabex.ico")
			NtiTaskbaricon.Visible = False
			Frm_Splash.Hide()
		End If

	End Sub

	Public Sub MnuInstellingen_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuSettings.Click
		' BlMainCall stays True only while the settings form is being set up, and is cleared at
		' the end of this handler.
		BlMainCall = True
		HideMain()
		TabMain.SelectedIndex = TabMain.SelectedIndex
		TabMain.Refresh()
		' Only tabs below NumberOfPVSystems have a matching settings tab; any other tab opens
		' settings tab 0.
		If TabMain.SelectedIndex < NumberOfPVSystems Then
			' Maak het huidige tabblad ook het huidige tabblad.
			Frm_parameters.TabParameters.SelectedIndex = TabMain.SelectedIndex
		Else
			Frm_parameters.TabParameters.SelectedIndex = 0
		End If
		SetPVGegevens(Frm_parameters.TabParameters.SelectedIndex)
		Frm_parameters.WindowState = FormWindowState.Normal
		Frm_parameters.ShowInTaskbar = True
		Frm_parameters.Show()
		' Selecting index 99 first moves the selection away, so assigning CurrentTabNumber next
		' counts as a change even when it equals the index set above.
		Frm_parameters.TabParameters.SelectedIndex = 99
		Frm_parameters.TabParameters.SelectedIndex = CurrentTabNumber
		BlMainCall = False

	End Sub
	Private Sub EditDatabaseTooLStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditDatabaseTooLStripMenuItem.Click
		HideMain()
		Frm_EditDatabase.WindowState = FormWindowState.Normal
		Frm_EditDatabase.ShowInTaskbar = True
		Frm_EditDatabase.Show()

	End Sub

	Public Sub CheckIfSunIsBelowHorizon(Optional ForceCheck As Boolean = False)
		Try
			' Guards against re-entry and skips the check entirely during startup; the flag is
			' cleared at the end of the method.
			If CheckIfSunIsBelowHorizonActive Or BLstartingUp Then Exit Sub
			CheckIfSunIsBelowHorizonActive = True
			Dim StrMessage As String
			' Running inverters are sampled before the sun position is calculated, and both feed
			' the sleep decision below.
			Dim HaveRunningInverters As Boolean = InvertersRunning(True)
			CalculateSunPosition()
			If BlRebuildJSFilesActive Then
				' Aanmaken JS files staat aan. Tijdens dit process niet checken naar de zon onder de horizon.
				BlSunBelowHorizon = False
			Else
				' ForceCheck runs the sleep branch even in daylight, but then keeps the LCD open
				' and never calls GotoSleep.
				If ForceCheck Or (BlSunBelowHorizon And Not HaveRunningInverters) Then
					' De zon is onder de horizon. 

					OmvormerTimers(0, 1, 0, 0, 0, 0, 0, 1, 2, 1, False)

					Countdown = 60
					TmrPing.Enabled = False
					stbStatusBar.Items(0).Text = ""
					BlDoEventsEnabled = False

					SetStatusBar1(99, TrlSleepMode)

					OmvormersSchermWissen(-1)

					If ForceCheck = False Then
						CloseLCD()
					End If

					' Both loops are inclusive of their upper bound, so entry 0 through
					' NumberOfOK4Inverters, and 0 through FORPvSys, are reset.
					For I As Integer = 0 To NumberOfOK4Inverters
						'OK teller resetten
						OK4Teller(I) = -1
					Next

					For I As Integer = 0 To FORPvSys
						' Communicatie met omvormers resetten
						ResetVariabelenOmvormer(I, False)
					Next

					If BlSunBelowHorizon = True And HaveRunningInverters = False Then
						If (StrGeneral(9) = "1" Or StrGeneral(18) = "1") And Frm_parameters.Visible = False Then
							' Alleen SleepMode uitvoeren als omvormer is ingeschakeld.
							GotoSleep()
						End If
					End If
					' The export runs at most once per night, because LastJsFilesSaved is set here
					' and only cleared once the sun is above the horizon again.
					If Not LastJsFilesSaved Then
						If StrGeneral(16) = "1" Then
							CalculateDailyBitmapChartInverter(True)
							MakePeltabexScripts()
							CreateAllSolarlogData(True)
						End If
						LastJsFilesSaved = True
					End If
					' Exit Sub inside the Try skips the reset after End Try, so the guard flag
					' must be cleared here.
					CheckIfSunIsBelowHorizonActive = False
					Exit Sub
				ElseIf BlSunBelowHorizon Then
					For teller As Integer = 0 To FORPvSys

						' Each call puts 0 (inverter off in settings) or 1 (on) in the position
						' tied to that inverter type and 2 in all other positions; the Windmaster
						' group gets the same arguments in both cases.
						If StrInverter(teller, 66) <> "1" And StrInverter(teller, 66) <> "4" Then
							' Omvormer staat uit in instellingen scherm.
							Select Case StrInverter(teller, 2)
								Case "Soladin"
									OmvormerTimers(0, 2, 2, 2, 2, 2, 2, 2, 2, 2, False)
								Case "Windmaster", "SolarEdge", TrlSolarboiler, TrlSmartMeter
									OmvormerTimers(2, 1, 2, 2, 2, 2, 2, 1, 1, 1, False)
								Case "OK4"
									OmvormerTimers(2, 2, 2, 0, 2, 2, 2, 2, 2, 2, False)
								Case "Chint"
									OmvormerTimers(2, 2, 0, 2, 2, 2, 2, 2, 2, 2, False)
								Case "Tress"
									OmvormerTimers(2, 2, 2, 2, 0, 2, 2, 2, 2, 2, False)
								Case "Mastervolt XS", "Mastervolt QS"
									OmvormerTimers(2, 2, 2, 2, 2, 0, 2, 2, 2, 2, False)
								Case "GroWatt"
									OmvormerTimers(2, 2, 2, 2, 2, 2, 0, 2, 2, 2, False)
							End Select
						Else
							' Omvormer staat aan in instellingen scherm.
							Select Case StrInverter(teller, 2)
								Case "Soladin"
									OmvormerTimers(1, 2, 2, 2, 2, 2, 2, 2, 2, 2, False)
								Case "Windmaster", "SolarEdge", TrlSolarboiler, TrlSmartMeter
									OmvormerTimers(2, 1, 2, 2, 2, 2, 2, 1, 1, 1, False)
								Case "OK4"
									OmvormerTimers(2, 2, 2, 1, 2, 2, 2, 2, 2, 2, False)
								Case "Chint"
									OmvormerTimers(2, 2, 1, 2, 2, 2, 2, 2, 2, 2, False)
								Case "Tress"
									OmvormerTimers(2, 2, 2, 2, 1, 2, 2, 2, 2, 2, False)
								Case "Mastervolt XS", "Mastervolt QS"
									OmvormerTimers(2, 2, 2, 2, 2, 1, 2, 2, 2, 2, False)
								Case "GroWatt"
									OmvormerTimers(2, 2, 2, 2, 2, 2, 1, 2, 2, 2, False)
							End Select
						End If

						' After its timers are set, a setting of "0" or "5" is rewritten to "2".
						If StrInverter(teller, 66) = "0" Or StrInverter(teller, 66) = "5" Then
							' omvormer uitgeschakeld of alleen error rapportage verwijderen
							StrInverter(teller, 66) = "2"
						End If
					Next
				End If
				' In daylight the LCD is started if it is inactive and StrLCD(0) is "0"; any
				' result other than "0" is printed as a communication error.
				If BlSunBelowHorizon = False Then
					If BlLCDActive = False And StrLCD(0) = "0" Then
						StrMessage = InitLCD()
						If StrMessage <> "0" Then
							StrMessage = Translate("LCD") & "    :    " & StrMessage
							PrintCommunication(StrMessage, True, True)
						End If
					End If
					OmvormerTimers(1, 1, 1, 1, 1, 1, 1, 1, 1, 1, False)
					LastJsFilesSaved = False
				End If
			End If
		Catch ex As Exception
			SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
		End Try
		CheckIfSunIsBelowHorizonActive = False
	End Sub

	Private Sub MinuteCheck()
		Try
			' The minute digit is rounded down to a five-minute slot: digits 0 to 4 become 0, 6 to
			' 9 become 5, and 5 stays, so 14:38 gives 1435 and 14:03 gives 1400.
			StrCurrentMinutes = StrToday & Format(Now, "HHmm")

			Dim TempValue As Integer = Mid(StrCurrentMinutes, 10, 1)
			If TempValue >= 0 And TempValue < 5 Then
				StrCurrentMinutes = Mid(StrCurrentMinutes, 1, 9) & "0"
			End If
			If TempValue >= 6 And TempValue <= 9 Then
				StrCurrentMinutes = Mid(StrCurrentMinutes, 1, 9) & "5"
			End If

			' On every fifth minute the day files are queued and the chart is redrawn; minute data
			' is saved and sent only while inverters run and StrGeneral(16) is "1".
			If Minute(Now) Mod 5 = 0 Then
				FillSolarlogQueue("min_day.js")
				FillSolarlogQueue("days.js")
				If StrGeneral(16) = "1" And InvertersRunning(True) Then
					Database.SaveMinutesData(False)
					SendDataToPVOutput()
				End If
				CalculateDailyBitmapChartInverter(True)
				' Minute 0 also passes the five-minute test, so full Solarlog data is rebuilt once
				' an hour while inverters run.
				If Minute(Now) = 0 AndAlso InvertersRunning(True) Then
					CreateAllSolarlogData(True)
				End If
			End If

			StartPeltabexWebServices(False)

			' Decremented on every call, then day data is saved regardless of the five-minute
			' slot.
			WakedUpToEarly -= 1
			Database.SaveDaysData(StrToday)
			If StrGeneral(16) = "1" And InvertersRunning(True) Then
				FillSolarlogQueue("min_cur.js")
			End If
			If StrSmartMeter(5) <> "" Then
				SendDataToDomoticz(True, False, False)
			End If

		Catch ex As Exception
			SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
		End Try
	End Sub

	Private Sub TabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabMain.SelectedIndexChanged
		' Tab changes made while starting up, including those from command-line switches, do not
		' redraw the panel or the LCD.
		If BLstartingUp Then
			Exit Sub
		End If
		ShowPanel()
		UpdateLCDScreen(False)
	End Sub
#End Region

#Region "Frm_main show"
	Public Sub ShowMain()
		' A normal window or a new database makes the form visible in the taskbar, with the tray
		' icon hidden.
		If WindowState = FormWindowState.Normal Or BlNewDatabase Then
			NtiTaskbaricon.Visible = False
			ShowInTaskbar = True
			Me.Visible = True
			ShowPanel()
			Show()
			' Switching TopMost on and then off brings the window to the front without leaving it
			' always on top.
			TopMost = True
			TopMost = False
		Else
			' A minimized window is shown only when the tray icon is not in use; otherwise it
			' stays hidden in the tray.
			If Not NtiTaskbaricon.Visible Then
				Show()
				TopLevel = True
			Else
				Hide()
			End If

			BlDoEventsEnabled = True
		End If
	End Sub

	Private Sub LblFoutmeldingen_Click(sender As Object, e As EventArgs) Handles LblInverterErrorsLowerScreen.Click
		' The main form is hidden while the inverter error list is shown.
		Hide()
		Frm_InverterErrors.Show()
	End Sub

#End Region

End Class
