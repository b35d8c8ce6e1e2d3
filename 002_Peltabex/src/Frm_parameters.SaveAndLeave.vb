' Shows one settings panel at a time and handles saving or leaving the parameters form. Closing
' the window goes through LeaveForm and is cancelled, so the form instance survives. While a new
' database is being set up, leaving deletes the data directory and ends the program. Saving
' validates, accepts the selected tab's values and, with a single tab row, returns to the main
' form and starts its timers.
Partial Friend Class Frm_parameters
    Inherits System.Windows.Forms.Form

	Public Sub ShowPanel(ByVal PanelName As String)
		' All panels are hidden first, so an unmatched name leaves none visible.
		pnlGeneral.Visible = False
		pnlLCDSolarBoiler.Visible = False
		pnlFTP.Visible = False
		pnlSolarLog.Visible = False
		pnlInverters.Visible = False
		pnlSmartMeter.Visible = False
		' ToLower makes the panel name match case-insensitive.
		Select Case PanelName.ToLower
			Case "pnlgeneral"
				pnlGeneral.BringToFront()
				pnlGeneral.Visible = True
			Case "pnllcdsolarboiler"
				pnlLCDSolarBoiler.BringToFront()
				pnlLCDSolarBoiler.Visible = True
			Case "pnlftp"
				pnlFTP.BringToFront()
				pnlFTP.Visible = True
			Case "pnlsolarlog"
				pnlSolarLog.BringToFront()
				pnlSolarLog.Visible = True
			Case "pnlinverters"
				pnlInverters.BringToFront()
				pnlInverters.Visible = True
			Case "pnlsmartmeter"
				pnlSmartMeter.BringToFront()
				' The other-meter tab is shown only when the translated entry is not "--".
				If Translate(StrSmartMeter(19)) <> "--" Then TabOtherMeter.Show Else TabOtherMeter.Hide()
				pnlSmartMeter.Visible = True
		End Select
	End Sub
	Private Sub Frm_parameters_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If Not BlNewDatabase Then
			LeaveForm()
			' Cancelling stops the form from being closed and disposed.
			eventArgs.Cancel = True
		Else
			KillDirTree(DataDirectory)
			End
		End If
	End Sub
	Public Sub LeaveForm()
		If Not BlNewDatabase Then
			' During start-up, a disabled save button means settings were saved, and leaving then
			' terminates the application.
			If Not BtnSaveParameters.Enabled And BLstartingUp Then End
		Else
			KillDirTree(DataDirectory)
			End
		End If
		SchermVerlaten()
		LblParametersRequired.Visible = False
		Lbl_Noodzakelijk.Visible = False
		' Clears the highlight colour from required fields.
		TxtSystemName.BackColor = System.Drawing.SystemColors.Window
		CmbDay.BackColor = System.Drawing.SystemColors.Window
		CmbMonth.BackColor = System.Drawing.SystemColors.Window
		CmbYear.BackColor = System.Drawing.SystemColors.Window
		TxtPurcahsePrice.BackColor = System.Drawing.SystemColors.Window
		TxtConnectedWpstring1.BackColor = System.Drawing.SystemColors.Window
		TxtConnectedWpstring2.BackColor = System.Drawing.SystemColors.Window
		TxtConnectedWpstring3.BackColor = System.Drawing.SystemColors.Window
		TxtStartDate.BackColor = System.Drawing.SystemColors.Window
		TxtTariffT2.BackColor = System.Drawing.SystemColors.Window
		TxtTariffT1.BackColor = System.Drawing.SystemColors.Window
		TxtLatitude.BackColor = System.Drawing.SystemColors.Window
		TxtLongitude.BackColor = System.Drawing.SystemColors.Window
	End Sub

	Sub ScreenRefresh()
		Try
			' Errors here are logged rather than raised.
			If Not BlMainCall Then
				Me.Hide()
				If BlNewDatabase Then
					Frm_Main.WindowState = FormWindowState.Normal
				End If
				Frm_Main.ShowPanel()
				Frm_Main.Show()
				If Not BlNewDatabase Then
					Frm_Main.OmvormersSchermWissen(-1)
				End If
			End If
		Catch ex As Exception
			SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & "(" & ex.Message & ")", False)
		End Try
	End Sub
	Private Sub BtnSaveParameters_Click(eventSender As Object, eventArgs As EventArgs) Handles BtnSaveParameters.Click
		BLstartingUp = False
		If Not Controleervrijgave() Then Exit Sub 'Controleer vrijgave
		BlDoEventsEnabled = False
		' Reloads the current year's data first, except for a new database.
		If Not BlNewDatabase Then JaarGegevensInlezen(CStr(Year(Now)))
		If AcceptValues(TabParameters.SelectedIndex) Then
			' A True result returns early, skipping the DoEvents reset and button disabling below.
			If CheckNewInverters() Then Exit Sub
		End If

		If TabSolarlog.SelectedTab.Text = Translate("TabBanner") Then RefreshWebbrowser()
		BlDoEventsEnabled = True
		BtnSaveParameters.Enabled = False
		' Returns to the main form only when the tab control has a single row.
		If TabParameters.RowCount = 1 Then
			Me.Hide()
			Frm_Main.ShowMain()
			Frm_Main.StartAllTimers()
		End If
	End Sub

	Private Sub LeaveForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnCloseForm.Click
		LeaveForm()
	End Sub
End Class
