' Moves settings for the display, the solar boiler link and the general options between this
' form's controls and the shared string arrays StrSolarboiler, StrLCD and StrGeneral, where each
' setting has a fixed slot number. LoadGeneralParameters fills controls from StrGeneral, using
' defaults when slot 0 is empty. The Update methods copy the controls back into the arrays and
' then call the database writers. Event handlers either write one slot directly or call
' LCDSolarboilerPanelChanged to unlock saving. ControleervrijgaveLCD must pass before
' CheckLCDConnection initialises the display.
Imports Microsoft.Win32

Partial Friend Class Frm_parameters
    Inherits Form

    ''' <summary>
    ''' Copies the solar boiler controls into StrSolarboiler and saves them, or clears the stored
    ''' record when the brand is TrlNone.
    ''' </summary>
    Public Sub UpdateSolarBoilerSettings()
        Dim lngCount1 As Integer
        ' Slot 0 holds the record ID "0", the same ID the delete below targets, so only one solar
        ' boiler record is kept.
        If CmbBrand.Text <> TrlNone Then
            StrSolarboiler(1) = CmbBrand.Text
            StrSolarboiler(0) = "0"
        Else
            ' With no brand, the stored row is deleted and every slot from 0 to
            ' NumberOfVariablesInSolarBoilerTable is emptied, so later code sees no configuration;
            ' nothing else is written.
            Database.DeleteRecord("Solarboiler", "ID='0'")
            For lngCount1 = 0 To NumberOfVariablesInSolarBoilerTable ' Number of variables in table Solarboiler
                StrSolarboiler(lngCount1) = Nothing
            Next
            Exit Sub
        End If

        ' Slot 4 (COM port or IP mode) is set by the radio-button handler, and slots 11 to 13 are
        ' only read back to the main form, so this method leaves those slots alone.
        StrSolarboiler(2) = CmbType.Text
        StrSolarboiler(3) = CmbLCDComPort.Text
        StrSolarboiler(5) = TxtLCDIpAddress.Text
        StrSolarboiler(6) = TxtLCDPort.Text
        StrSolarboiler(7) = CmbLCDBaudrate.Text
        StrSolarboiler(8) = CmbLCDDaTabits.Text
        ' Parity is stored as a code rather than as text: Odd becomes "0", Even "1" and None "2".
        ' Any other text leaves the slot empty.
        Select Case CmbLCDParity.Text
            Case "Odd"
                StrSolarboiler(9) = "0"
            Case "Even"
                StrSolarboiler(9) = "1"
            Case "None"
                StrSolarboiler(9) = "2"
            Case Else
                StrSolarboiler(9) = Nothing
        End Select
        StrSolarboiler(10) = CmbLCDStopbits.Text
        StrSolarboiler(14) = TxtIntervalZBLCD.Text
        StrSolarboiler(15) = TxtIdxSolarboilerP.Text
        StrSolarboiler(16) = TxtIdxSolarboilerC.Text
        StrSolarboiler(17) = TxtIdxSolarboilerB.Text
        ' The interval text is converted implicitly, so text that is not numeric raises a
        ' conversion error here, before the database write below runs.
        Frm_Main.TmrSolarboiler.Interval = StrSolarboiler(14)
        UpdateSolarBoilerDatabase(True)
    End Sub

    ''' <summary>
    ''' Records which connection mode was picked, in the array that belongs to the tab currently
    ''' shown.
    ''' </summary>
    Private Sub RdbLCDComport_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RdbLCDComport.CheckedChanged
        ' While the form is hidden, changes come from loading code, not from the user, so nothing
        ' is recorded.
        If Not Visible Then Exit Sub
        ' Both polling timers are stopped while the mode changes, and this handler does not start
        ' them again.
        Frm_Main.TmrSolarboiler.Enabled = False
        Frm_Main.TmrLCD.Enabled = False
        If RdbLCDComport.Checked Then
            If TabParameters.SelectedTab.Text = TrlSolarboiler Then
                StrSolarboiler(4) = "1"
            Else
                StrLCD(4) = "1"
            End If
        Else
            ' When this button is cleared, the Else branch stores "0". Slot 4 is written only
            ' here; the IP-address handler never writes it.
            If TabParameters.SelectedTab.Text = TrlSolarboiler Then
                StrSolarboiler(4) = "0"
            Else
                StrLCD(4) = "0"
            End If
        End If

        CheckLcdSolarBoilerRadioButtons()
        LCDSolarboilerPanelChanged()
    End Sub

    Private Sub RdbLCDIPaddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RdbLCDIPaddress.CheckedChanged
        LCDSolarboilerPanelChanged()
        CheckLcdSolarBoilerRadioButtons()
    End Sub

    ''' <summary>
    ''' The LCD settings are first copied from the controls, so the connection test uses what is on
    ''' screen.
    ''' </summary>
    Private Sub BtnConnectLCD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnConnectLCD.Click
        UpdateLCDSettings()
        CheckLCDConnection()
    End Sub

    ''' <summary>
    ''' Returns True when no brand is set, or when the inputs pass validation, even if the display
    ''' then reports an error. It returns the default False only when validation fails.
    ''' </summary>
    Public Function CheckLCDConnection() As Boolean
        If CmbBrand.Text = TrlNone Then
            CheckLCDConnection = True
            Exit Function
        End If
        If ControleervrijgaveLCD() Then
            ' The init routine returns "0" on success. Any other string is treated as error text
            ' and shown to the user as it is.
            Dim strFouten As String = MatrixOrbital.InitLCD()
            If strFouten <> "0" Then
                LblConnection.Text = TrlNotConnectedWith & " " & StrLCD(1) & " " & StrLCD(2)
                MsgBox(strFouten, MsgBoxStyle.OkOnly, Translate("ConnectionError"))
            End If
            CheckLCDConnection = True
        Else
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Checks the inputs in a fixed order. At the first empty field it shows a message, focuses
    ''' that field and returns False. Only emptiness is checked, not format.
    ''' </summary>
    Public Function ControleervrijgaveLCD() As Boolean
        If CmbBrand.Text = "" Then
            MsgBox(Translate("BrandEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
            CmbBrand.Focus()
            Exit Function
        End If
        If CmbType.Text = "" Then
            MsgBox(Translate("TypeEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
            CmbType.Focus()
            Exit Function
        End If
        ' COM-port mode needs all five serial fields. IP mode needs only the address and port. The
        ' write interval is needed in both modes.
        If RdbLCDComport.Checked Then
            If CmbLCDComPort.Text = "" Then
                MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbLCDComPort.Focus()
                Exit Function
            End If
            If CmbLCDBaudrate.Text = "" Then
                MsgBox(Translate("BaudrateEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbLCDBaudrate.Focus()
                Exit Function
            End If
            If CmbLCDDaTabits.Text = "" Then
                MsgBox(Translate("DaTabitsEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbLCDDaTabits.Focus()
                Exit Function
            End If
            If CmbLCDParity.Text = "" Then
                MsgBox(Translate("ParityEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbLCDParity.Focus()
                Exit Function
            End If
            If CmbLCDStopbits.Text = "" Then
                MsgBox(Translate("StopbitsEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbLCDStopbits.Focus()
                Exit Function
            End If
        Else
            If TxtLCDIpAddress.Text = "" Then
                MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtLCDIpAddress.Focus()
                Exit Function
            End If
            If TxtLCDPort.Text = "" Then
                MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtLCDPort.Focus()
                Exit Function
            End If
        End If
        If TxtIntervalZBLCD.Text = "" Then
            MsgBox(Translate("WriteIntervalEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
            TxtIntervalZBLCD.Focus()
            Exit Function
        End If
        ControleervrijgaveLCD = True
    End Function

    Private Sub CmbLCDComPort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbLCDComPort.SelectedIndexChanged
        ' In Visual Basic, comparing a string with Nothing treats Nothing as "", so an empty port
        ' disables the Connect button.
        If CmbLCDComPort.Text <> Nothing Then
            BtnConnectLCD.Enabled = True
        Else
            BtnConnectLCD.Enabled = False
        End If

        LCDSolarboilerPanelChanged()
    End Sub

    ''' <summary>
    ''' Turns the display inputs on or off together. CmbBrand is not in the list, so the brand stays
    ''' editable and can switch everything back on.
    ''' </summary>
    Private Sub EnableLCDParameters(ByVal YesNo As Boolean)
        CmbType.Enabled = YesNo
        CmbLCDComPort.Enabled = YesNo
        TxtLCDIpAddress.Enabled = YesNo
        TxtLCDPort.Enabled = YesNo
        TxtIntervalZBLCD.Enabled = YesNo
        ChkAutoRotate.Enabled = YesNo
        BtnConnectLCD.Enabled = YesNo
        CmbLCDBaudrate.Enabled = YesNo
        CmbLCDDaTabits.Enabled = YesNo
        CmbLCDParity.Enabled = YesNo
        CmbLCDStopbits.Enabled = YesNo
        TbrContrast.Enabled = YesNo
        TbrBrightness.Enabled = YesNo
    End Sub

    ''' <summary>
    ''' Slot 11 of StrLCD holds the contrast. The new value is also sent straight to the display so
    ''' the user sees the effect while dragging.
    ''' </summary>
    Private Sub TbrContrast_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TbrContrast.Scroll
        StrLCD(11) = TbrContrast.Value
        MatrixOrbital.SetLCDContrast(TbrContrast.Value)
        LCDSolarboilerPanelChanged()
    End Sub
    Private Sub TbrBrightness_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TbrBrightness.Scroll
        StrLCD(14) = TbrBrightness.Value
        MatrixOrbital.SetLCDBrightness(TbrBrightness.Value)
        LCDSolarboilerPanelChanged()
    End Sub
    ''' <summary>
    ''' Shows the stored brand, type and slots 11 to 13 (latest start, latest stop, operating hours)
    ''' on the main form.
    ''' </summary>
    Private Sub Zonneboiler_InstellingenLaden()
        Frm_Main.Txtbrand.Text = StrSolarboiler(1)
        Frm_Main.TxtSolarBoilerType.Text = StrSolarboiler(2)
        Frm_Main.TxtLatestStart.Text = StrSolarboiler(11)
        Frm_Main.TxtLatestStop.Text = StrSolarboiler(12)
        Frm_Main.TxtOperatingHours.Text = StrSolarboiler(13)
    End Sub

    ''' <summary>
    ''' One handler serves the port, IP address and interval text boxes, since any edit there only
    ''' needs to unlock saving.
    ''' </summary>
    Private Sub TxtLCDIpAddress_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtLCDPort.TextChanged, TxtLCDIpAddress.TextChanged, TxtIntervalZBLCD.TextChanged
        LCDSolarboilerPanelChanged()
    End Sub
    Private Sub ChkAutoRotate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAutoRotate.CheckedChanged
        ' The CheckState enum is stored as its number: "0" unchecked, "1" checked, "2"
        ' indeterminate.
        StrLCD(13) = ChkAutoRotate.CheckState
        LCDSolarboilerPanelChanged()
    End Sub

    Private Sub CmbLCDBaudrate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbLCDBaudrate.SelectedIndexChanged
        LCDSolarboilerPanelChanged()
    End Sub

    Private Sub CmbLCDDaTabits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbLCDDaTabits.SelectedIndexChanged
        LCDSolarboilerPanelChanged()
    End Sub

    Private Sub CmbLCDParity_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbLCDParity.SelectedIndexChanged
        LCDSolarboilerPanelChanged()
    End Sub

    Private Sub CmbLCDStopbits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbLCDStopbits.SelectedIndexChanged
        LCDSolarboilerPanelChanged()
    End Sub

    ''' <summary>
    ''' Choosing any type resets the serial settings to 19200 baud, 8 data bits, no parity, 1 stop
    ''' bit, and the interval to 5000, replacing earlier choices. Setting the interval text fires
    ''' its TextChanged handler, which marks the form changed.
    ''' </summary>
    Private Sub CmbType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbType.SelectedIndexChanged
        If CmbType.Text <> Nothing Then
            CmbLCDBaudrate.Text = "19200"
            CmbLCDDaTabits.Text = "8"
            CmbLCDParity.Text = "None"
            CmbLCDStopbits.Text = "1"
            TxtIntervalZBLCD.Text = "5000"
        End If
        ' Only the LK404-25 type gets the brightness control. For it, the stored slot 14 value is
        ' restored to the slider, so that value must lie within the slider's range.
        If CmbType.Text = "LK404-25" Then
            LblBrightness.Enabled = True
            TbrBrightness.Enabled = True
            TbrBrightness.Value = CInt(StrLCD(14))
            ' Writing the slider value back stores it in integer form. For example, a stored "07"
            ' becomes "7".
            StrLCD(14) = TbrBrightness.Value
            MatrixOrbital.SetLCDBrightness(TbrBrightness.Value)
        Else
            ' For every other type, brightness is forced to 0, both in slot 14 and on the display.
            LblBrightness.Enabled = False
            TbrBrightness.Enabled = False
            TbrBrightness.Value = 0
            StrLCD(14) = TbrBrightness.Value
            MatrixOrbital.SetLCDBrightness(TbrBrightness.Value)
        End If
    End Sub

    ''' <summary>
    ''' Marks the form as changed and enables Save, but only for user edits. During start-up, calls
    ''' from the main form and tab initialisation, controls are filled by code, and Save must stay
    ''' disabled.
    ''' </summary>
    Private Sub LCDSolarboilerPanelChanged()
        If Not BlMainCall And Not BLstartingUp Then
            If Not InitTab Then
                FormIsChanged()
                BtnSaveParameters.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the general controls and the main-form menu checks from StrGeneral, first writing
    ''' defaults when slot 0 is empty.
    ''' </summary>
    Public Sub LoadGeneralParameters()
        ' An empty slot 0 means no general record has been loaded yet. Slots 32 and 36 get no
        ' default here.
        If StrGeneral(0) = Nothing Then
            StrGeneral(1) = "0.000" ' Price per KW/h T1
            StrGeneral(2) = "0.000" ' Price per KW/h T2
            StrGeneral(3) = "0.000" ' Price per KW/h M2
            StrGeneral(4) = "0101" ' Startdate
            StrGeneral(5) = "52.0906" ' Latitude
            StrGeneral(6) = "5.1215" ' Longitude
            StrGeneral(7) = "250" ' Timeouttime
            StrGeneral(9) = "0" ' Hibernate modus On/Off
            StrGeneral(8) = "0" ' Show Communication with Inverter
            StrGeneral(10) = "0" ' Show FTP communication
            StrGeneral(11) = "0" ' Show Solarboiler communication
            StrGeneral(12) = Nothing ' FTP address
            StrGeneral(13) = Nothing ' FTP user name
            StrGeneral(14) = Nothing ' FTP password
            StrGeneral(17) = CurrentLanguage ' Current language
            StrGeneral(18) = "0" ' Suspend modus On/Off
            StrGeneral(16) = "0" ' Computer Use as logger On/Off
            StrGeneral(15) = Nothing ' Web address of the Sonnenertrag profile
            StrGeneral(19) = "0" ' Enable Auto Update
            StrGeneral(20) = "0" ' Reboot computer at sun dawn
            StrGeneral(21) = "0" ' Start whith Windows
            StrGeneral(22) = "1" ' Ftp Binary mode
            StrGeneral(23) = "0" ' Ftp Passive Mode
            StrGeneral(24) = "0" ' Ftp keeplive
            StrGeneral(25) = "5000" ' Ftp Timeout
            StrGeneral(26) = "0" ' Ftp transfer peltabex.js
            StrGeneral(27) = "0" ' Ftp transfer peltabex.php
            StrGeneral(28) = "60" ' Ftp transfer database to internet
            StrGeneral(29) = "0" ' Not transfer base vars js
            StrGeneral(30) = "0" ' Delete files bef uploading
            StrGeneral(31) = "0" ' Enable Debug mode
            StrGeneral(33) = "0" ' Shut down at sunset
            StrGeneral(34) = Nothing ' Address P1 client
            StrGeneral(34) = Nothing
            StrGeneral(35) = Nothing ' Peltabex P1 Port
            StrGeneral(37) = Nothing ' Domoticz HTTP address
            StrGeneral(39) = Nothing ' Domoticz Idx current consumption power
            StrGeneral(38) = Nothing ' Domoticz Idx total power inverters
            StrGeneral(40) = Nothing ' Domoticz Idx smart meter
        End If
        TxtStartDate.Text = StrGeneral(4)
        TxtTariffT1.Text = StrGeneral(1)
        TxtTariffT2.Text = StrGeneral(2)
        TxtTariffM2.Text = StrGeneral(3)
        TxtLatitude.Text = StrGeneral(5)
        TxtLongitude.Text = StrGeneral(6)
        TxtTimeOutTime.Text = StrGeneral(7)
        ' Check states are assigned from strings, so "0" gives Unchecked and "1" gives Checked.
        ChkHibernateModus.CheckState = StrGeneral(9)
        ChkSuspendModus.CheckState = StrGeneral(18)
        ChkShutDownAtSunset.CheckState = StrGeneral(33)
        ChkRebootComputerAtSunDawn.CheckState = StrGeneral(20)
        ChkStartWithWindows.CheckState = StrGeneral(21)
        TxtFTPaddress.Text = StrGeneral(12)
        TxtUsername.Text = StrGeneral(13)
        TxtPassword.Text = StrGeneral(14)
        TxtSonnenertragProfileaddress.Text = StrGeneral(15)
        ChkComputerAsLogger.CheckState = StrGeneral(16)
        ChkEnableAutoUpdate.CheckState = StrGeneral(19)
        ChkStartWithWindows.CheckState = StrGeneral(21)
        ChkFTPBinaryMode.CheckState = StrGeneral(22)
        ChkFTPPassiveMode.CheckState = StrGeneral(23)
        ChkFTPKeepConnectionAlive.CheckState = StrGeneral(24)
        TxtFTPTimeOut.Text = StrGeneral(25)
        ChkFTPTransferPeltabexJS.CheckState = StrGeneral(26)
        ChkFTPTransferPeltabexPHP.CheckState = StrGeneral(27)
        TxtFTPTransferSeconds.Text = StrGeneral(28)
        ChkDoNotUploadBaseVarsJs.CheckState = StrGeneral(29)
        ChkDeleteFilesBeforeUploading.CheckState = StrGeneral(30)
        TxtAddressP1Client.Text = StrGeneral(34)
        TxtPeltabexP1Port.Text = StrGeneral(35)
        TxtPeltabexWebserverPort.Text = StrGeneral(36)
        TxtDomoticzHttpAddress.Text = StrGeneral(37)
        TxtIdxCurrentConsumptionPower.Text = StrGeneral(39)
        TxtIdxTotalPowerInverters.Text = StrGeneral(38)
        TxtIdxSmartMeter.Text = StrGeneral(40)
        TxtIdxSolarboilerP.Text = StrSolarboiler(15)
        TxtIdxSolarboilerC.Text = StrSolarboiler(16)
        TxtIdxSolarboilerB.Text = StrSolarboiler(17)

        Frm_Main.MnuExportSolarLogData.Visible = True
        Frm_Main.MnuSolarLogFtpMessages.Visible = True
        Frm_Main.MnuExportSolarLogData.Visible = True
        ' Each message menu is checked only when its slot holds exactly "1". Any other value,
        ' including empty, clears it.
        If StrGeneral(8) = "1" Then
            Frm_Main.MnuInverterMessages.Checked = True
        Else
            Frm_Main.MnuInverterMessages.Checked = False
        End If

        ' Like the other message menus, a value other than "1" clears the check mark.
        If StrGeneral(10) = "1" Then
            Frm_Main.MnuSolarLogFtpMessages.Checked = True
        Else
            Frm_Main.MnuSolarLogFtpMessages.Checked = False
        End If

        If StrGeneral(11) = "1" Then
            Frm_Main.MnuSolarboilerMessages.Checked = True
        Else
            Frm_Main.MnuSolarboilerMessages.Checked = False
        End If
        If StrGeneral(31) = "1" Then
            Frm_Main.MnuDebugMode.Checked = True
        Else
            Frm_Main.MnuDebugMode.Checked = False
        End If

        ' When the inverter, FTP and solar boiler message flags are all "1", the all-messages menu
        ' shows the TrlNone text. Otherwise it shows its translated default.
        If StrGeneral(10) = "1" And StrGeneral(11) = "1" And StrGeneral(8) = "1" Then
            Frm_Main.MnuAllMessages.Text = TrlNone
        Else
            Frm_Main.MnuAllMessages.Text = Translate("MnuAllMessages")
        End If

        ' The third tariff field is shown only when the smart meter's translated name is neither
        ' "--" nor empty. There is no Else, so fields already shown stay visible.
        If Translate(StrSmartMeter(19)) <> "--" And Translate(StrSmartMeter(19)) <> Nothing Then
            LblTariffM2.Text = Translate(StrSmartMeter(19)) & ":"
            LblTariffM2.Visible = True
            TxtTariffM2.Visible = True
        End If
        ' The queue count needs an existing database, so it is skipped for a new database and
        ' during start-up.
        If Not BlNewDatabase And Not BLstartingUp Then
            LblNumberOfFilesInQueue.Text = TrlNumberOfFilesInQueue & " " & Database.GetNumberOfRowsFromTable("WebQueue", "Queue")
        End If
    End Sub

    ''' <summary>
    ''' Copies the general controls back into StrGeneral, updates the Windows start-up entry, then
    ''' saves and re-checks the transfer timer, in that order.
    ''' </summary>
    Public Sub UpdateGeneralSettings()
        StrGeneral(1) = TxtTariffT1.Text
        StrGeneral(2) = TxtTariffT2.Text
        StrGeneral(3) = TxtTariffM2.Text
        StrGeneral(4) = TxtStartDate.Text
        StrGeneral(5) = TxtLatitude.Text
        StrGeneral(6) = TxtLongitude.Text
        StrGeneral(7) = TxtTimeOutTime.Text
        StrGeneral(12) = TxtFTPaddress.Text
        StrGeneral(13) = TxtUsername.Text
        StrGeneral(14) = TxtPassword.Text
        StrGeneral(15) = TxtSonnenertragProfileaddress.Text
        ' Check states are stored as their numbers ("0" or "1"), the same form
        ' LoadGeneralParameters reads back.
        StrGeneral(16) = ChkComputerAsLogger.CheckState
        StrGeneral(9) = ChkHibernateModus.CheckState
        StrGeneral(18) = ChkSuspendModus.CheckState
        StrGeneral(33) = ChkShutDownAtSunset.CheckState
        StrGeneral(19) = ChkEnableAutoUpdate.CheckState
        StrGeneral(20) = ChkRebootComputerAtSunDawn.CheckState
        StrGeneral(21) = ChkStartWithWindows.CheckState
        StrGeneral(22) = ChkFTPBinaryMode.CheckState
        StrGeneral(23) = ChkFTPPassiveMode.CheckState
        StrGeneral(24) = ChkFTPKeepConnectionAlive.CheckState
        StrGeneral(25) = TxtFTPTimeOut.Text
        StrGeneral(26) = ChkFTPTransferPeltabexJS.CheckState
        StrGeneral(27) = ChkFTPTransferPeltabexPHP.CheckState
        StrGeneral(28) = TxtFTPTransferSeconds.Text
        StrGeneral(29) = ChkDoNotUploadBaseVarsJs.CheckState
        StrGeneral(30) = ChkDeleteFilesBeforeUploading.CheckState
        ' The message flags are taken from the main-form menu checks, not from controls on this
        ' form, because those menus are where they are toggled.
        StrGeneral(8) = Frm_Main.MnuInverterMessages.CheckState
        StrGeneral(10) = Frm_Main.MnuSolarLogFtpMessages.CheckState
        StrGeneral(11) = Frm_Main.MnuSolarboilerMessages.CheckState
        StrGeneral(31) = Frm_Main.MnuDebugMode.CheckState
        ' The version is stored with its dots removed. For example, "1.2.3" becomes "123".
        StrGeneral(32) = ApplicationVersion.Replace(".", "")
        StrGeneral(34) = TxtAddressP1Client.Text
        StrGeneral(35) = TxtPeltabexP1Port.Text
        StrGeneral(36) = TxtPeltabexWebserverPort.Text
        StrGeneral(37) = TxtDomoticzHttpAddress.Text
        StrGeneral(15) = TxtSonnenertragProfileaddress.Text
        StrGeneral(39) = TxtIdxCurrentConsumptionPower.Text
        StrGeneral(38) = TxtIdxTotalPowerInverters.Text
        StrGeneral(40) = TxtIdxSmartMeter.Text
        StrSolarboiler(15) = TxtIdxSolarboilerP.Text
        StrSolarboiler(16) = TxtIdxSolarboilerC.Text
        StrSolarboiler(17) = TxtIdxSolarboilerB.Text

        ' Start-up with Windows is controlled by a value under the current user's Run key.
        ' Checking the box adds the value, and clearing it deletes the value.
        If ChkStartWithWindows.CheckState = CheckState.Checked Then
            Dim addKey As RegistryKey
            ' CreateSubKey opens the Run key for writing, and creates it where it is missing (Mono).
            addKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
            ' The executable path is wrapped in double quotes, Chr(34), so a folder name with
            ' spaces stays one path. RegisterKey is appended after the closing quote.
            addKey.SetValue("Peltabex", Chr(34) + My.Application.Info.DirectoryPath + "\Peltabex.exe" + Chr(34) + RegisterKey)
            addKey.Close()
        Else
            Dim deleteKey As RegistryKey
            deleteKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
            ' Passing False means a missing "Peltabex" value raises no error, so unchecking is
            ' harmless when startup was never set.
            deleteKey.DeleteValue("Peltabex", False)
            deleteKey.Close()
        End If
        ' Saving runs only after every StrGeneral slot above has been filled, so the database gets
        ' the full set of values.
        UpdateGeneralSettingsDatabase(True)
        CheckTransferPeltabexTimer()
    End Sub

End Class
