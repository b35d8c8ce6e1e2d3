' Event handlers for the parameters form's General, FTP and Inverter tabs. Each handler normalises
' or checks its control's input and copies some values into the shared StrGeneral and StrInverter
' arrays. A few handlers write straight to the database. Most then call one of the panel-changed
' helpers, which mark the form as changed and enable the save button. Those helpers do nothing
' while BlMainCall, InitTab or BLstartingUp is set, so filling the controls from code does not
' count as a user edit.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Environment
Imports System.Net.Mail
Imports System.Globalization


Imports Peltabex.Mod_Languages

Partial Class Frm_parameters
    Inherits System.Windows.Forms.Form

#Region "General"

    Private Sub MonthView1_DateChanged(sender As Object, e As System.Windows.Forms.DateRangeEventArgs) Handles MonthView1.DateChanged

        ' Changes made while the language picker is open, while this form is hidden or during
        ' start-up are ignored.
        If Frm_ChooseLanguage.Visible Or Not Me.Visible Or BLstartingUp Then Exit Sub

        ' FormIsChanged runs here before the tab check, so a date change marks the form dirty even
        ' when another tab is selected.
        FormIsChanged()
        If TabParameters.SelectedTab.Text = TrlGeneral And Me.Visible = True Then
            GeneralPanelChanged()
        End If
    End Sub

    Private Sub MonthView1_DateSelected(sender As Object, e As System.Windows.Forms.DateRangeEventArgs) Handles MonthView1.DateSelected
        ' The start date keeps only month and day, for example the 3rd of May becomes "0503".
        TxtStartDate.Text = Microsoft.VisualBasic.Format(e.Start, "MMdd")
        GeneralPanelChanged()
    End Sub

    Private Sub TxtLatitude_LostFocus(sender As Object, e As System.EventArgs) Handles TxtLatitude.LostFocus
        ' A comma typed as the decimal separator is turned into a dot before the sun times are
        ' recalculated from the coordinates.
        TxtLatitude.Text = Replace(TxtLatitude.Text, ",", ".")
        CheckSunRiseSetTime()
        GeneralPanelChanged()
    End Sub

    Private Sub TxtLongitude_LostFocus(sender As Object, e As System.EventArgs) Handles TxtLongitude.LostFocus
        TxtLongitude.Text = Replace(TxtLongitude.Text, ",", ".")
        CheckSunRiseSetTime()
        GeneralPanelChanged()
    End Sub

    Private Sub Text_TextChanged(sender As Object, e As System.EventArgs) Handles TxtLongitude.TextChanged, TxtLatitude.TextChanged,
                                                                                  TxtTariffT1.TextChanged, TxtTariffT2.TextChanged,
                                                                                  TxtTariffM2.TextChanged, TxtTimeoutTime.TextChanged

        GeneralPanelChanged()
    End Sub

    Private Sub TxtTariffT2_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtTariffT2.KeyUp
        ' Only releasing the comma key triggers the replacement. Setting Text moves the caret to
        ' the start, so the next line puts it back at the end so typing can continue.
        If e.KeyCode = Keys.Oemcomma Then
            TxtTariffT2.Text = Replace(TxtTariffT2.Text, ",", ".")
        End If
        TxtTariffT2.Select(TxtTariffT2.TextLength, 0)
        GeneralPanelChanged()
    End Sub

    Private Sub TxtTariffT2_LostFocus(sender As Object, e As System.EventArgs) Handles TxtTariffT2.LostFocus
        ' Val always reads a dot as the decimal point. F3 formats with the current culture, which
        ' may give a comma, so the result is forced back to a dot. For example "0.2" becomes
        ' "0.200" and "abc" becomes "0.000".
        TxtTariffT2.Text = Microsoft.VisualBasic.Val(TxtTariffT2.Text).ToString("F3").Replace(",", ".")
        GeneralPanelChanged()
    End Sub

    Private Sub TxtTariffT1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtTariffT1.KeyUp
        If e.KeyCode = Keys.Oemcomma Then
            TxtTariffT1.Text = Replace(TxtTariffT1.Text, ",", ".")
        End If
        TxtTariffT1.Select(TxtTariffT1.TextLength, 0)
        GeneralPanelChanged()
    End Sub

    Private Sub TxtTariffT1_LostFocus(sender As Object, e As System.EventArgs) Handles TxtTariffT1.LostFocus
        TxtTariffT1.Text = Microsoft.VisualBasic.Val(TxtTariffT1.Text).ToString("F3").Replace(",", ".")
        GeneralPanelChanged()
    End Sub

    Private Sub TxtTariffM2_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtTariffM2.KeyUp
        If e.KeyCode = Keys.Oemcomma Then
            TxtTariffM2.Text = Replace(TxtTariffM2.Text, ",", ".")
        End If
        TxtTariffM2.Select(TxtTariffM2.TextLength, 0)
        GeneralPanelChanged()
    End Sub

    Private Sub TxtTariffM2_LostFocus(sender As Object, e As System.EventArgs) Handles TxtTariffM2.LostFocus
        TxtTariffM2.Text = Microsoft.VisualBasic.Val(TxtTariffM2.Text).ToString("F3").Replace(",", ".")
        GeneralPanelChanged()
    End Sub

    Private Sub TxtStartDate_Click(sender As Object, e As System.EventArgs) Handles TxtStartDate.Click
        ' The start date text box is not edited directly; clicking it only tells the user to pick
        ' the date on the calendar.
        MsgBox(Translate("PickDate"), vbOKOnly + vbInformation, TrlGeneral)
        GeneralPanelChanged()
    End Sub

    Private Sub CheckSunRiseSetTime()
        ' Comparing a string with Nothing is the same as comparing with an empty string, so the
        ' sun position is only calculated when both coordinates are filled in.
        If Not TxtLatitude.Text = Nothing And Not TxtLongitude.Text = Nothing Then
            CalculateSunPosition()
        End If
        GeneralPanelChanged()
    End Sub

    Private Sub ChkHibernateModus_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkHibernateModus.CheckedChanged
        ' Suspend and hibernate are kept mutually exclusive: checking one here clears the other,
        ' and the suspend handler does the reverse.
        If ChkHibernateModus.CheckState = CheckState.Checked Then
            ChkSuspendModus.CheckState = CheckState.Unchecked
        End If
        CheckModii()
    End Sub

    Private Sub ChkShutDownAtSunset_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkShutDownAtSunset.CheckedChanged
        ' Both sleep modes are cleared whenever this box changes, whether it was checked or
        ' unchecked.
        ChkHibernateModus.CheckState = CheckState.Unchecked
        ChkSuspendModus.CheckState = CheckState.Unchecked

        CheckModii()
    End Sub

    Private Sub ChkStartWithWindows_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkStartWithWindows.CheckedChanged
        GeneralPanelChanged()
    End Sub

    Private Sub ChkComputerAsLogger_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkComputerAsLogger.CheckedChanged
        ' Unchecking the box, except on a new database, offers to drop and recreate the Minutes
        ' table, which empties it. The default button is No, so pressing Enter keeps the data.
        If ChkComputerAsLogger.CheckState = CheckState.Unchecked And Not BlNewDatabase Then
            If MsgBox(Translate("DeleteMinutesTable"), vbYesNo + vbQuestion + vbDefaultButton2, "Peltabex") = vbYes Then
                Database.DropTable("Minutes")
                Database.CreateMinutesTable()
                MsgBox(Translate("Ready"), vbOKOnly + vbExclamation, "Peltabex")
            End If
        End If
        GeneralPanelChanged()
    End Sub

    Private Sub ChkSuspendModus_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkSuspendModus.CheckedChanged
        If ChkSuspendModus.CheckState = CheckState.Checked Then
            ChkHibernateModus.CheckState = CheckState.Unchecked
        End If
        CheckModii()
    End Sub

    Private Sub ChkRebootComputerAtSunDawn_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkRebootComputerAtSunDawn.CheckedChanged
        CheckModii()
    End Sub

    Private Sub ChkEnableAutoUpdate_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkEnableAutoUpdate.CheckedChanged
        CheckModii()
    End Sub

    Private Sub TxtDomoticzHttpAddress_LostFocus(sender As Object, e As System.EventArgs)
        If TxtDomoticzHttpAddress.Text.Contains("443") Then
            Dim www As String = TxtDomoticzHttpAddress.Text
            www = www.Replace("http://", "").Replace("https://", "").Replace(":443", "").Replace("443", "")
            TxtDomoticzHttpAddress.Text = "https://" & www & "/"
        End If
        If Not TxtDomoticzHttpAddress.Text.EndsWith("/") Then TxtDomoticzHttpAddress.Text += "/"
        If Not TxtDomoticzHttpAddress.Text.StartsWith("http") Then TxtDomoticzHttpAddress.Text = "http://" & TxtDomoticzHttpAddress.Text
        GeneralPanelChanged()
    End Sub

    ''' <summary>
    ''' The reboot-at-dawn option and the two-minute test depend on a sleep mode. With neither
    ''' suspend nor hibernate checked, the reboot option is cleared and both controls are disabled.
    ''' With either checked, both are enabled again.
    ''' </summary>
    Private Sub CheckModii()
        If ChkSuspendModus.CheckState = CheckState.Unchecked And
                ChkHibernateModus.CheckState = CheckState.Unchecked Then
            ChkRebootComputerAtSunDawn.CheckState = CheckState.Unchecked
            ChkRebootComputerAtSunDawn.Enabled = False
            Btn2MinutesTest.Enabled = False
        End If
        If ChkSuspendModus.CheckState = CheckState.Checked Or
                ChkHibernateModus.CheckState = CheckState.Checked Then
            Btn2MinutesTest.Enabled = True
            ChkRebootComputerAtSunDawn.Enabled = True
        End If
        GeneralPanelChanged()
    End Sub

    Private Sub Btn2MinutesTest_Click(sender As Object, e As System.EventArgs) Handles Btn2MinutesTest.Click
        ' The sleep test is refused when no PV systems are configured.
        If NumberOfPVSystems = 0 Then
            Dim vbOK As Integer = MsgBox(Translate("SleepTestError"), vbOKOnly + vbExclamation, "Peltabex")
            Exit Sub
        End If
        Btn2MinutesTest.Enabled = False
        ' The form is hidden while SleepMode runs, and the test button stays disabled until it
        ' returns, so the test cannot be started twice.
        Me.Hide()
        ' start sleepmode for 2 minutes
        Dim frmWakeUp As New WakeUPTimer.WakeUP
        Dim TimeSleeping As New TimeSpan(0, 0, 2, 0)

        ' calculate bedtime
        SleepMode(Date.Now().Add(TimeSleeping), False)

        Btn2MinutesTest.Enabled = True
        ' when FRM_Parameters is shown again set wakeduptoearly to minimum. This will stop the suspend or hibernation
        WakedUpToEarly = 10
        Me.Show()
        GeneralPanelChanged()
    End Sub

    Private Sub GeneralPanelChanged()
        ' Nothing is recorded when there are no tabs or the form is hidden. On any tab other than
        ' General, FormChanged is cleared instead of set.
        If TabParameters.RowCount = 0 Or Me.Visible = False Then Exit Sub
        If TabParameters.SelectedTab.Text <> TrlGeneral Then
            FormChanged = False
            Exit Sub
        End If
        If BlMainCall Then Exit Sub
        If InitTab = True Then Exit Sub

        FormIsChanged()
        BtnSaveParameters.Enabled = True
    End Sub

#End Region

#Region "FTP"

    Private Sub TxtFTPaddress_LostFocus(sender As Object, e As System.EventArgs)
        TxtFTPaddress.Refresh()

        ' The Len guard keeps Mid from reading an empty string. A colon as the second character
        ' means a drive path, so the address must end with a backslash, for example "D:\web"
        ' becomes "D:\web\". Anything else must end with a slash.
        If Len(TxtFTPaddress.Text) > 0 Then
            ' if letter then drive is selected and folder must end with "\"
            If Mid(TxtFTPaddress.Text, 2, 1) = ":" Then
                If Not (Mid(TxtFTPaddress.Text, Len(TxtFTPaddress.Text), 1) = "\") Then
                    TxtFTPaddress.Text += "\"
                End If
                ' else ftp or web address is used
            Else
                If Not (Mid(TxtFTPaddress.Text, Len(TxtFTPaddress.Text), 1) = "/") Then
                    TxtFTPaddress.Text += "/"
                End If
            End If
        End If

        FTPPanelChanged()
    End Sub

    Private Sub TxtFTPaddress_TextChanged(sender As Object, e As System.EventArgs) Handles TxtFTPaddress.TextChanged

        ' The other FTP settings are only editable when an address is entered. The typed address
        ' is mirrored into StrGeneral(12) on every keystroke.
        If Not TxtFTPaddress.Text = Nothing Then
            Me.grpFTPParameters.Enabled = True
        Else
            Me.grpFTPParameters.Enabled = False
        End If
        StrGeneral(12) = TxtFTPaddress.Text
        ' For a drive path ("X:") or a network share ("\\"), the two-minute sleep test is
        ' disabled. Otherwise its state follows the suspend and hibernate boxes, as in CheckModii.
        If Mid(TxtFTPaddress.Text, 2, 1) = ":" Or Mid(TxtFTPaddress.Text, 1, 2) = "\\" Then
            Me.Btn2MinutesTest.Enabled = False
        Else
            Me.Btn2MinutesTest.Enabled = (ChkSuspendModus.CheckState = CheckState.Checked Or
                ChkHibernateModus.CheckState = CheckState.Checked)
        End If
        FTPPanelChanged()
    End Sub

    Private Sub Checked_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFTPKeepConnectionAlive.CheckedChanged, ChkFTPBinaryMode.CheckedChanged, ChkFTPPassiveMode.CheckedChanged, ChkDoNotUploadBaseVarsJs.CheckedChanged, ChkDeleteFilesBeforeUploading.CheckedChanged
        If BLstartingUp Then Exit Sub
        FTPPanelChanged()
    End Sub

    Private Sub TxtFTPTransferSeconds_TextChanged(sender As Object, e As EventArgs)
        If Not Me.Visible Then Exit Sub

        ' Zero seconds is rejected: focus returns to the box and nothing is stored.
        If TxtFTPTransferSeconds.Text = "0" Then
            Dim vbOK As Integer = MsgBox(Translate("FTPTransferSecondsError"), vbOKOnly + vbExclamation, Translate("InputError"))
            TxtFTPTransferSeconds.Focus()
            FTPPanelChanged()
            Exit Sub
        End If
        StrGeneral(28) = TxtFTPTransferSeconds.Text
        ' The value is written to the Gen row with ID '0' as soon as it is typed, with single
        ' quotes doubled so they stay inside the SQL string literal. The transfer timer is then
        ' checked against the new value.
        Database.UpdateData("Gen", "FTPTransferSeconds='" & Replace(StrGeneral(28), "'", "''") & "'", "ID = '0'")
        CheckTransferPeltabexTimer()
        FTPPanelChanged()
    End Sub

    Private Sub BtnFTPTest_Click(sender As Object, e As System.EventArgs) Handles BtnFTPTest.Click
        ' disable all other options
        Me.Enabled = False
        Dim FTPUpNOK As Boolean

        Dim MyString As String
        Dim iReturn As Integer
        Dim TestFileName As String = "Test.dat"
        Dim TestFileNumber As Integer = FreeFile()

        Dim iType As Integer = 0
        Dim sTitle As String = "Peltabex"

        ' The address, user name and password currently typed are copied into StrGeneral before
        ' FTPUp is called.
        StrGeneral(12) = TxtFTPaddress.Text
        StrGeneral(13) = TxtUsername.Text
        StrGeneral(14) = TxtPassword.Text

        ' first create a test file
        Try
            ' The test file holds a single line feed. A failure to write it is swallowed, and the
            ' upload result alone decides the outcome.
            Using writer As New System.IO.StreamWriter(SolarLogDirectory & TestFileName)
                writer.Write(vbLf)
            End Using
        Catch ex As Exception
        End Try

        ' try FTP upload
        If Not FTPUp(TestFileName) Then FTPUpNOK = True

        ' Check if ftp address was entered without "ftp://"
        ' Convert the Ftp address so it's automatic case insensitive
        If FTPUpNOK And Mid(TxtFTPaddress.Text, 1, 6).ToLower <> "ftp://" And Len(TxtFTPaddress.Text) > 0 Then

            StrGeneral(12) = "FTP://" & TxtFTPaddress.Text
            If FTPUp(TestFileName) = True Then
                FTPUpNOK = False
                TxtFTPaddress.Text = "FTP://" & TxtFTPaddress.Text
                StrGeneral(12) = TxtFTPaddress.Text
            Else
                StrGeneral(12) = TxtFTPaddress.Text
            End If
        End If

        If FTPUpNOK Then
            MyString = Translate("FTPTestUnSuccessful")
            ' 16 and 64 are the MsgBox styles for the critical and information icons.
            iType = iType + 16
        Else
            MyString = Translate("FTPTestSuccessful")
            iType = iType + 64
        End If
        Try
            ' The local test file is deleted whatever the result, and any error from the delete is
            ' ignored.
            FileSystem.Kill(SolarLogDirectory & TestFileName)
        Catch ex As Exception
        End Try
        iReturn = MsgBox(MyString, iType, sTitle)

        ' enable Parameters tab
        Me.Enabled = True
    End Sub

    Private Sub LnkSonnenErtragProfileaddress_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Flag the link as having been visited so its color changes.

        Try
            ' An empty profile box is filled with a template address. Process.Start then opens the
            ' text with the shell's default handler, and any failure, such as malformed text,
            ' shows the LinkError message.
            If TxtSonnenertragProfileaddress.Text = "" Then TxtSonnenertragProfileaddress.Text = "http://www.zonneStroomopbrengst.eu/nl/mycity/myuser/1000/1000.html"
            LnkSonnenErtragProfileaddress.LinkVisited = True
            System.Diagnostics.Process.Start(TxtSonnenertragProfileaddress.Text)
        Catch ex As Exception
            MessageBox.Show(Translate("LinkError"))
        End Try
    End Sub

    Private Sub TxtUsername_TextChanged(sender As Object, e As System.EventArgs) Handles TxtUsername.TextChanged
        StrGeneral(13) = TxtUsername.Text
        FTPPanelChanged()
    End Sub

    Private Sub TxtPassword_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPassword.TextChanged
        StrGeneral(14) = TxtPassword.Text
        FTPPanelChanged()
    End Sub

    Private Sub FTP_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPeltabexWebserverPort.TextChanged, TxtPeltabexP1Port.TextChanged, TxtAddressP1Client.TextChanged,
                                                                                 TxtFTPTimeOut.TextChanged, TxtDomoticzHttpAddress.TextChanged, TxtSonnenertragProfileaddress.TextChanged, TxtIdxCurrentConsumptionPower.TextChanged, TxtIdxTotalPowerInverters.TextChanged, TxtIdxSolarboilerP.TextChanged,
                                                                                 TxtIdxSolarboilerC.TextChanged, TxtIdxSolarboilerB.TextChanged, TxtIdxSmartMeter.TextChanged
        FTPPanelChanged()
    End Sub

    Private Sub FTPPanelChanged()
        ' Unlike the General helper, this does not check which tab is selected. It only skips
        ' updates made by code during start-up, a main call or tab initialisation.
        If BlMainCall Or BLstartingUp Then Exit Sub

        If InitTab = True Then Exit Sub

        FormIsChanged()
        BtnSaveParameters.Enabled = True
    End Sub

#End Region

#Region "Inverter"

    Private Sub CmbInverterType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbInverterType.SelectedIndexChanged
        InverterPanelChanged()
    End Sub

    Private Sub InverterText_TextChanged(sender As Object, e As System.EventArgs) Handles TxtSystemName.TextChanged, TxtSerialNumber.TextChanged, TxtDomoticzIdx.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub CmbInverterComPort_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbInverterComPort.SelectedIndexChanged
        InverterPanelChanged()
    End Sub

    Private Sub RdbInverterIpAddress_CheckedChanged(sender As Object, e As System.EventArgs) Handles RdbInverterIpAddress.CheckedChanged
        ' The radio-button handlers do nothing while the form is hidden, so setting the buttons
        ' during loading does not run CheckInverterRadioButtons.
        If Me.Visible = False Then Exit Sub
        CheckInverterRadioButtons()

    End Sub

    Private Sub TxtInverterIpAddress_TextChanged(sender As Object, e As System.EventArgs) Handles TxtInverterIpAddress.TextChanged
        Dim ip = Mid(TxtInverterIpAddress.Text, 1, 2)

        If ip <> "10" And ip <> "19" Then TxtTimeOutTime.Text = "250" Else TxtTimeOutTime.Text = "50"
        InverterPanelChanged()
    End Sub

    Private Sub TxtInverterPortNumber_TextChanged(sender As Object, e As System.EventArgs) Handles TxtInverterPortNumber.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub ChkUsePvOutput_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkUsePvOutput.CheckedChanged
        If ChkUsePvOutput.CheckState = CheckState.Checked Then
            TxtPvOutputAPIKey.Enabled = True
            TxtPvOutputSystemID.Enabled = True
            ' When PV output is enabled for the current system and it has no API key yet (column
            ' 43), the first non-empty key found among systems 0 to FORPvSys is copied over.
            ' Setting the text box also fires its TextChanged handler, which writes the same key
            ' back into column 43.
            If StrInverter(CurrentTabNumber, 43) = Nothing Then
                For count2 = 0 To FORPvSys
                    If Not StrInverter(count2, 43) = Nothing Then
                        StrInverter(CurrentTabNumber, 43) = StrInverter(count2, 43)
                        TxtPvOutputAPIKey.Text = StrInverter(CurrentTabNumber, 43)
                        Exit For
                    End If
                Next
            End If
        Else
            TxtPvOutputAPIKey.Enabled = False
            TxtPvOutputSystemID.Enabled = False
        End If
        ' The check state is stored in column 41 and saved to the database at once, not only when
        ' the user presses save.
        StrInverter(CurrentTabNumber, 41) = ChkUsePvOutput.CheckState
        UpdateInverterDatabase()
        InverterPanelChanged()
    End Sub

    Private Sub TxtPvOutputSystemID_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPvOutputSystemID.TextChanged
        StrInverter(CurrentTabNumber, 42) = TxtPvOutputSystemID.Text
        InverterPanelChanged()
    End Sub

    Private Sub TxtPvOutputAPIKey_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPvOutputAPIKey.TextChanged
        StrInverter(CurrentTabNumber, 43) = TxtPvOutputAPIKey.Text
        InverterPanelChanged()
    End Sub

    Private Sub TxtDomoticzIdx_LostFocus(sender As Object, e As System.EventArgs) Handles TxtDomoticzIdx.LostFocus
        If TxtDomoticzIdx.Text <> "" Then InverterPanelChanged()
    End Sub

    Private Sub CmbDay_Leave(sender As Object, e As System.EventArgs) Handles CmbDay.Leave
        ' Each date combo box that is left empty falls back to the matching part of today's date.
        If CmbDay.Text = "" Then CmbDay.Text = Microsoft.VisualBasic.Format(Now, "dd")
    End Sub

    Private Sub CmbDay_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbDay.SelectedIndexChanged
        InverterPanelChanged()
    End Sub

    Private Sub CmbDay_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CmbDay.KeyUp
        ' Releasing any key empties the combo box, so only list selections or the Leave fallback
        ' fill it. Each change of its text recalculates the days in operation.
        CmbDay.Text = ""
    End Sub

    Private Sub CmbMonth_Leave(sender As Object, e As System.EventArgs) Handles CmbMonth.Leave
        If CmbMonth.Text = "" Then CmbMonth.Text = Microsoft.VisualBasic.Format(Now, "MM")
    End Sub

    Private Sub CmbMonth_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbMonth.SelectedIndexChanged
        InverterPanelChanged()
    End Sub

    Private Sub CmbMonth_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CmbMonth.KeyUp
        CmbMonth.Text = ""
    End Sub

    Private Sub CmbYear_Leave(sender As Object, e As System.EventArgs) Handles CmbYear.Leave
        If CmbYear.Text = "" Then CmbYear.Text = Microsoft.VisualBasic.Format(Now, "yyyy")
    End Sub

    Private Sub CmbYear_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbYear.SelectedIndexChanged
        InverterPanelChanged()
    End Sub

    Private Sub CmbYear_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CmbYear.KeyUp
        CmbYear.Text = ""
    End Sub

    Private Sub TxtPurcahsePrice_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPurcahsePrice.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub TxtPowerDeliveredBeforeStartDate_Leave(sender As Object, e As System.EventArgs) Handles TxtPowerDeliveredBeforeStartDate.Leave
        ' An empty box is restored from the stored value in column 24 when focus leaves it.
        If TxtPowerDeliveredBeforeStartDate.Text = "" Then TxtPowerDeliveredBeforeStartDate.Text = StrInverter(CurrentTabNumber, 24)
    End Sub

    Private Sub TxtPowerDeliveredBeforeStartDate_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPowerDeliveredBeforeStartDate.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub TxtConnectedWpstring1_TextChanged(sender As Object, e As System.EventArgs) Handles TxtConnectedWpstring1.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub TxtConnectedWpstring2_TextChanged(sender As Object, e As System.EventArgs) Handles TxtConnectedWpstring2.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub TxtConnectedWpstring3_TextChanged(sender As Object, e As System.EventArgs) Handles TxtConnectedWpstring3.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub TxtInverterReadInterval_TextChanged(sender As Object, e As System.EventArgs) Handles TxtInverterReadInterval.TextChanged
        InverterPanelChanged()
    End Sub

    Private Sub BtnReset_Click(sender As Object, e As System.EventArgs) Handles BtnReset.Click

        ' when button is clicked, reset the max inverter power and set today as the starting day
        Dim vbOK As Integer = MsgBox(Translate("ResetMaximumPower"), vbYesNo + vbQuestion + vbDefaultButton2, "Peltabex")
        Dim Today_ As String
        If vbOK = 6 Then

            Today_ = Microsoft.VisualBasic.Format(Date.Today, "dd-MM-yyyy")
            LblTopDate.Text = Today_
            ' The selected tab index is used both as the row in StrInverter and as the ID of the
            ' Inverter database row.
            StrInverter(Me.TabParameters.SelectedIndex, 20) = Today_
            StrInverter(Me.TabParameters.SelectedIndex, 21) = Today_
            StrInverter(Me.TabParameters.SelectedIndex, 22) = Today_
            ' Five stored values (columns 11, 12, 17, 18 and 19) are reset to "0.00", and the
            ' three date columns 20 to 22 are set to today's date.
            StrInverter(Me.TabParameters.SelectedIndex, 17) = "0.00"
            StrInverter(Me.TabParameters.SelectedIndex, 18) = "0.00"
            StrInverter(Me.TabParameters.SelectedIndex, 19) = "0.00"
            StrInverter(Me.TabParameters.SelectedIndex, 11) = "0.00"
            StrInverter(Me.TabParameters.SelectedIndex, 12) = "0.00"
            Select Case StrInverter(Me.TabParameters.SelectedIndex, 2)
                ' Only inverters in these two groups also get column 23 set to "1".
                Case cnstGroupSoladin, cnstGroupWindmaster
                    StrInverter(Me.TabParameters.SelectedIndex, 23) = "1"
            End Select
            Me.TxtMaxMeasuredPowerInverter.Text = "0"
            Me.TxtPeakstring1.Text = "0"
            Me.TxtPeakstring2.Text = "0"
            Me.TxtPeakstring3.Text = "0"
            ' Each field is written in its own UPDATE against the same row. Each string's date is
            ' set to today in dd-MM-yyyy format, matching the in-memory values.
            Database.UpdateData("Inverter", "MaxMeasuredPowerInverter='0'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "MaxDailyMeasuredPowerInverter='0'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "PMaxstring1='0'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "PMaxDatestring1='" & Today_ & "'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "PMaxstring2='0'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "PMaxDatestring2='" & Today_ & "'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "PMaxstring3='0'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            Database.UpdateData("Inverter", "PMaxDatestring3='" & Today_ & "'", "ID='" & Me.TabParameters.SelectedIndex & "'")
            ' base_vars.js is queued for regeneration so the reset values are published. This is
            ' skipped during start-up.
            If Not BLstartingUp Then FillSolarlogQueue("base_vars.js")
        End If

        InverterPanelChanged()
    End Sub

    Private Sub RdbInverterComPort_CheckedChanged(sender As Object, e As System.EventArgs) Handles RdbInverterComPort.CheckedChanged
        If Me.Visible = False Then Exit Sub
        CheckInverterRadioButtons()
    End Sub

    Private Sub CmbDay_TextChanged(sender As Object, e As System.EventArgs) Handles CmbDay.TextChanged
        CalculateNumberOfDaysActive()
        InverterPanelChanged()
    End Sub

    Private Sub CmbMonth_TextChanged(sender As Object, e As System.EventArgs) Handles CmbMonth.TextChanged
        CalculateNumberOfDaysActive()
        InverterPanelChanged()
    End Sub

    Private Sub CmbYear_TextChanged(sender As Object, e As System.EventArgs) Handles CmbYear.TextChanged
        CalculateNumberOfDaysActive()
        InverterPanelChanged()
    End Sub

    Private Sub CalculateNumberOfDaysActive()
        Try

            ' Any missing part, a zero part or a year with fewer than four digits gives zero days.
            If CmbDay.Text = "" Or CmbMonth.Text = "" Or CmbYear.Text = "" Or
        Len(CmbYear.Text) < 4 Or CmbDay.Text = "0" Or CmbMonth.Text = "0" Or CmbYear.Text = "0" Then
                TxtNumberOfDaysInOperation.Text = "0"
                InverterPanelChanged()
                Exit Sub
            End If
            ' ParseExact needs two-digit day and month, so a part typed as "5" throws. The catch
            ' logs the error and leaves the days box unchanged. For a start date ten days before
            ' today the result is 10.
            Me.TxtNumberOfDaysInOperation.Text = DateDiff(DateInterval.Day,
                                                                          Date.ParseExact(CmbDay.Text & "-" & CmbMonth.Text & "-" & CmbYear.Text, "dd-MM-yyyy",
                                                                                          System.Globalization.CultureInfo.InvariantCulture), Today)
            InverterPanelChanged()
        Catch ex As Exception
            ' Errors are only written to the debug log; the user sees no message.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & "(" & ex.Message & ")", False)
        End Try
    End Sub
#End Region
End Class
