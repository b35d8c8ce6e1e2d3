''' <summary>
''' Lets the user choose a serial port or an IP address and port, searches for a smart meter there
''' and shows the values it reports, which come from the shared StrSmartMeter array. The search
''' button both starts and cancels a search. Starting fills the connection entries of StrSmartMeter,
''' opens the port with InitComports and enables two timers. TmrReadSmartMeter polls
''' SmartMeter.CommunicationSmartMeter and redraws through RefreshScreen, while TmrTimeOut appends
''' dots and ends the search after 20 ticks without a new telegram time. The Add button stores the
''' meter and disposes the form.
''' </summary>
Public Class Frm_AddSmartMeter

    ''' <summary>
    ''' Re-entry guard for TmrReadSmartMeter_Tick, because the Sleep with DoEvents inside a tick can
    ''' let another tick start before the first one ends.
    ''' </summary>
    Dim timerSmartmeterActive As Boolean
    ''' <summary>
    ''' Counts TmrTimeOut ticks since the last new telegram time; RefreshScreen and each completed
    ''' read tick set it back to 0.
    ''' </summary>
    Dim TimeoutCounter As Integer = 0
    ''' <summary>
    ''' Starts True, so no timeout message appears until RefreshScreen sees a changed telegram time
    ''' and sets it False; the timeout sets it True again, so the message is shown once.
    ''' </summary>
    Dim ShowErrorMessage As Boolean = True

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        Call CloseForm()
    End Sub

    Private Sub BtnSearchSmartMeter_Click(sender As Object, e As EventArgs) Handles BtnSearchSmartMeter.Click

        ' The checks run in order and stop at the first empty field, so the port is only checked
        ' once an IP address has been entered.
        If RdbComPort.Checked And CmbComport.Text = "" Then 'Checks if the user has selected a comport
            Dim strError As String = Translate("ComPortEmpty")
            MsgBox(strError, MsgBoxStyle.OkOnly, Translate("InputError"))
            CmbComport.Focus()
            Exit Sub
        ElseIf RdbIpAddress.Checked And TxtIPAddress.Text = "" Then 'Checks if the input field is not empty
            Dim strError As String = Translate("IPAddressEmpty")
            MsgBox(strError, MsgBoxStyle.OkOnly, Translate("InputError"))
            TxtIPAddress.Focus()
            Exit Sub
        ElseIf RdbIpAddress.Checked And TxtPort.Text = "" Then 'Checks if the input field is not empty
            Dim strError As String = Translate("PortEmpty")
            MsgBox(strError, MsgBoxStyle.OkOnly, Translate("InputError"))
            TxtPort.Focus()
            Exit Sub
        Else
            ' ClearScreen empties StrSmartMeter entries, including the connection entries, so it
            ' must run before they are filled below.
            Call ClearScreen()
            ' The button caption holds the state: the translated search text starts a search, and
            ' any other caption (cancel) stops it.
            If BtnSearchSmartMeter.Text = Translate("btnSearchSmartMeter") Then

                BtnSearchSmartMeter.Text = Translate("cancel")
                BlDoEventsEnabled = True
                BtnCloseForm.Enabled = False
                BtnAddMeter.Enabled = False
                If RdbComPort.Checked Then
                    StrSmartMeter(2) = "1"  'Connection through comport
                    StrSmartMeter(3) = "000.000.000.000" 'Internet address
                    TxtIPAddress.Text = "000.000.000.000"
                    StrSmartMeter(4) = "0000" 'Internet address portnumber
                    TxtPort.Text = "0000"
                Else
                    CmbComport.Text = "0"
                    StrSmartMeter(2) = "0"  'Connection through IP-Address
                    StrSmartMeter(3) = TxtIPAddress.Text  'Internet address
                    StrSmartMeter(4) = TxtPort.Text 'Internet address portnumber
                End If
                ' Repaints so the new caption and disabled buttons are visible before the port is
                ' initialised.
                Me.Refresh()
                Call Frm_Main.OpdrachtenUitvoeren()  'Disable main menu options 
                StrSmartMeter(1) = CmbComport.Text    'Comport
                Call InitComports(True)  'Initialize comport for addning a new smart meter
                LblWaitForSignal.Text = Translate("LblWaitForSignal")
                LblWaitForSignal.Visible = True
                TmrTimeOut.Enabled = True
                TmrReadSmartMeter.Enabled = True

            Else
                ' Cancel path: closes the port, clears and redraws the fields, and stops both
                ' timers.
                Call CloseComport(CmbComport.Text)
                Call ClearScreen()
                Call RefreshScreen()
                TmrTimeOut.Enabled = False
                TmrReadSmartMeter.Enabled = False
                BtnSearchSmartMeter.Text = Translate("btnSearchSmartMeter")
            End If
        End If
    End Sub

    Private Sub FrmAddSmartMeter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The close button is disabled while a search is starting and is enabled again by
        ' RefreshScreen, so the form cannot be closed during that time.
        If BtnCloseForm.Enabled = False Then
            e.Cancel = True
            Exit Sub
        End If
        TmrReadSmartMeter.Enabled = False 'Timer has to be stopped
        CloseComport(CmbComport.Text)  'Comport has to be closed
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
    End Sub
    ''' <summary>
    ''' Closes the port and stops the timeout, then hides and clears the form, marks the search
    ''' inactive, restores the main window and disposes this form.
    ''' </summary>
    Private Sub CloseForm()
        CloseComport(CmbComport.Text)
        TmrTimeOut.Enabled = False
        Me.Hide()
        Call ClearScreen()

        SearchSmartmeterActive = False  'Search for a smartmeter is not active
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
        MyBase.Dispose()

    End Sub
    Private Sub FrmAddSmartMeter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Marks the smart meter screen as active until CloseForm resets the flag.
        SearchSmartmeterActive = True 'Smartmeter screen is now active
        Call TranslateAddSmartMeter()
        TimeoutCounter = 0
        ' The loop includes MaximuMnumberOfComPorts itself, so ComportAvailable must have an entry
        ' at that index.
        For Counter = 0 To MaximuMnumberOfComPorts   'Puts alle available comports in comport list
            CmbComport.Items.Add(ComportAvailable(Counter))
        Next Counter
        Call RefreshScreen()

    End Sub

    Private Sub RefreshScreen()
        ' Only tariff "1" highlights the T1 fields; any other value, including empty, highlights
        ' the T2 fields.
        If StrSmartMeter(34) = "1" Then 'light tariff
            TxtDeliveredPowerT1.BackColor = Color.LightGreen
            TxtConsumedPowerT1.BackColor = Color.LightGreen
            TxtDeliveredPowerT2.BackColor = SystemColors.Control
            TxtConsumedPowerT2.BackColor = SystemColors.Control
        Else
            TxtDeliveredPowerT1.BackColor = SystemColors.Control
            TxtConsumedPowerT1.BackColor = SystemColors.Control
            TxtDeliveredPowerT2.BackColor = Color.LightGreen
            TxtConsumedPowerT2.BackColor = Color.LightGreen
        End If
        'The following part sets the backgroundcolor of the powers
        If Val(StrSmartMeter(35)) > Val(StrSmartMeter(39)) Then
            TxtCurrentPowerConsumption.BackColor = Color.LightCoral
            TxtCurrentPowerFeedIn.BackColor = SystemColors.Control
        Else
            TxtCurrentPowerConsumption.BackColor = SystemColors.Control
            TxtCurrentPowerFeedIn.BackColor = Color.LightGreen
        End If
        ' A changed telegram time means new data. The timeout count and timer are restarted, the
        ' label loses its trailing dots, and the timeout message is armed.
        If TxtTimeTelegramReceived.Text <> StrSmartMeter(50) Then
            'The following lines resets the timeout counter

            TimeoutCounter = 0
            TmrTimeOut.Stop()  'The timeout counter has to be stopped
            If LblWaitForSignal.Text.Contains(Translate("Connected")) Then
                LblWaitForSignal.Text = Translate("Connected")
            Else
                LblWaitForSignal.Text = Translate("LblWaitForSignal")
            End If
            TmrTimeOut.Start()
            ShowErrorMessage = False
        End If
        TxtTimeTelegramReceived.Text = StrSmartMeter(50)
        TxtManufacturer.Text = StrSmartMeter(5)
        TxtTypeMeter.Text = StrSmartMeter(6)
        TxtSerialNumber.Text = StrSmartMeter(7)



        TxtConsumedPowerT1.Text = StrSmartMeter(51)
        TxtConsumedPowerT2.Text = StrSmartMeter(54)
        TxtDeliveredPowerT1.Text = StrSmartMeter(57)
        TxtDeliveredPowerT2.Text = StrSmartMeter(60)
        TxtCurrenttariff.Text = StrSmartMeter(34)
        TxtCurrentPowerConsumption.Text = StrSmartMeter(35)
        TxtCurrentPowerFeedIn.Text = StrSmartMeter(39)
        ' The translated text "--" in StrSmartMeter(19) means there is no second meter; any other
        ' value fills in the second meter's serial, update time and units.
        TxtSecondMeter.Text = Translate(StrSmartMeter(19))  'Tagged as M-Bus, otherwise "geen slave gevonden"
        If Translate(StrSmartMeter(19)) <> "--" Then
            TxtSerialSecondMeter.Text = StrSmartMeter(8)  ' Serial number second meter
            TxtLastUpdateReceivedat.Text = StrSmartMeter(20) 'Last time of update
            TxtConsumedUnitsM2.Text = StrSmartMeter(63)
        End If
        ' Add is only offered once a manufacturer has been read, so an empty table cannot be
        ' saved.
        If StrSmartMeter(5) <> vbNullString Then 'When no information is received from the smartmeter,
            ' The data from the previous smartmeter can still be in the table
            BtnAddMeter.Enabled = True
        Else
            BtnAddMeter.Enabled = False
        End If
        ' Re-enables closing, which FrmAddSmartMeter_FormClosing blocks while this button is
        ' disabled.
        BtnCloseForm.Enabled = True

    End Sub

    ''' <summary>
    ''' Clears StrSmartMeter from index 0 to NumberOfVariablesInSmartMeterTable. With ClearAllData
    ''' it also clears the NumberOfVariablesSmartMeterNotSaved entries after them. Index 33 is then
    ''' reset to "0", and the shown fields and colours are cleared.
    ''' </summary>
    Private Sub ClearScreen(Optional ClearAllData As Boolean = False)
        Dim VariableNumber As Integer

        VariableNumber = NumberOfVariablesInSmartMeterTable
        If ClearAllData Then
            VariableNumber = VariableNumber + NumberOfVariablesSmartMeterNotSaved
        End If
        For Counter = 0 To VariableNumber
            StrSmartMeter(Counter) = ""
        Next Counter
        StrSmartMeter(33) = "0"
        TxtTimeTelegramReceived.Text = ""
        TxtConsumedPowerT2.Text = ""
        TxtDeliveredPowerT1.Text = ""
        TxtSerialNumber.Text = ""
        TxtCurrenttariff.Text = ""
        TxtCurrentPowerFeedIn.Text = ""
        TxtManufacturer.Text = ""
        TxtTypeMeter.Text = ""
        TxtDeliveredPowerT2.Text = ""
        TxtConsumedPowerT1.Text = ""
        TxtCurrentPowerConsumption.Text = ""
        TxtSecondMeter.Text = ""
        TxtSerialSecondMeter.Text = ""
        TxtLastUpdateReceivedat.Text = ""
        TxtConsumedUnitsM2.Text = ""
        LblWaitForSignal.Text = ""

        TxtDeliveredPowerT1.BackColor = SystemColors.Control
        TxtConsumedPowerT1.BackColor = SystemColors.Control
        TxtDeliveredPowerT2.BackColor = SystemColors.Control
        TxtConsumedPowerT2.BackColor = SystemColors.Control
        TxtCurrentPowerFeedIn.BackColor = SystemColors.Control
        TxtCurrentPowerConsumption.BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' Hides the form and sets the meter count to 1. When there are no PV systems, it seeds the
    ''' StrSolarLog peak entries with 9200 Wp and today's date. It then writes the database and adds
    ''' the meter before closing the port and disposing the form.
    ''' </summary>
    Private Sub BtnAddMeter_Click(sender As Object, e As EventArgs) Handles BtnAddMeter.Click
        Me.Hide()

        BtnAddMeter.Enabled = False
        BtnCloseForm.Enabled = True
        NumberOfSmartMeters = 1
        If NumberOfPVSystems = 0 Then
            StrSolarLog(18) = "9200"  'Highest Peak ever in Wp
            StrSolarLog(11) = "9200 Wp."
            StrSolarLog(12) = Format(Now, "dd.MM.yyyy")
        End If
        UpdateSmartMeterDatabase(True)
        AddSmartmeter()
        CloseComport(CmbComport.Text)  'Comport has to be closed
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Keeps the two radio buttons mutually exclusive, enables only the matching inputs, and
    ''' records the connection type in StrSmartMeter(2): "1" for serial, "0" for IP.
    ''' </summary>
    Private Sub RdbComPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdbComPort.CheckedChanged
        If RdbComPort.Checked Then
            CmbComport.Enabled = True
            RdbIpAddress.Checked = False
            TxtIPAddress.Enabled = False
            TxtPort.Enabled = False
            StrSmartMeter(2) = "1"
        Else
            CmbComport.Enabled = False
            RdbIpAddress.Checked = True
            TxtIPAddress.Enabled = True
            TxtPort.Enabled = True
            StrSmartMeter(2) = "0"
        End If
    End Sub
    'Timer is used to check for contact with the smartmeter
    Private Sub TmrReadSmartMeter_Tick(sender As Object, e As EventArgs) Handles TmrReadSmartMeter.Tick

        If timerSmartmeterActive Then Exit Sub

        timerSmartmeterActive = True

        Dim BlSaveDoEvents As Boolean

        BlSaveDoEvents = BlDoEventsEnabled  'Save the event listener state

        ' When communication succeeds and StrSmartMeter(49) reports "DSMR", the meter has been
        ' identified. The marker is reset and index 33 is set to "40". The port is reopened with
        ' InitComports(False) instead of the True used when the search started. The tick then ends
        ' without redrawing.
        If SmartMeter.CommunicationSmartMeter() Then  'Communication with the smartmeter
            Sleep(100, True, True)  'Do the sleep with DoEvents
            If StrSmartMeter(49) = "DSMR" Then
                LblWaitForSignal.Text = Translate("Connected")
                StrSmartMeter(49) = "0"
                StrSmartMeter(33) = "40"
                CloseComport(CmbComport.Text)
                InitComports(False)
                timerSmartmeterActive = False
                Exit Sub
            End If
        End If
        ' A "1" in StrSmartMeter(49) reports a connection error, but both timers keep running.
        If StrSmartMeter(49) = "1" Then
            Dim strError As String = Translate("ConnectionError")
            MsgBox(strError, MsgBoxStyle.OkOnly, strError)
            LblWaitForSignal.Text = Translate("Connected")

            timerSmartmeterActive = False
            Exit Sub
        End If
        ' Normal path: shows the connected text, redraws from StrSmartMeter, resets the timeout
        ' count and restores the saved DoEvents flag.
        LblWaitForSignal.Text = Translate("Connected")
        Call RefreshScreen()
        TimeoutCounter = 0
        BlDoEventsEnabled = BlSaveDoEvents
        timerSmartmeterActive = False
    End Sub

    ''' <summary>
    ''' Runs once per timer interval. The label grows by one dot per tick, and the count is reset by
    ''' every new telegram. For example, after 20 ticks with no change, once the message is armed,
    ''' the search is abandoned.
    ''' </summary>
    Private Sub TmrTimeOut_Tick(sender As Object, e As EventArgs) Handles TmrTimeOut.Tick
        TimeoutCounter += 1
        If LblWaitForSignal.Text = "" Then
            LblWaitForSignal.Text = Translate("LblWaitForSignal")
            TimeoutCounter = 0
            Exit Sub
        Else
            LblWaitForSignal.Text = LblWaitForSignal.Text & "."
            ' Both conditions are needed. The count alone would also fire before any telegram had
            ' armed the message.
            If TimeoutCounter >= 20 And ShowErrorMessage = False Then
                Dim strError As String = Translate("ConnectionError")
                ShowErrorMessage = True
                MsgBox(strError, MsgBoxStyle.OkOnly, strError)
                LblWaitForSignal.Visible = False

                CloseComport(CmbComport.Text)
                ' After ClearScreen(True), both telegram time values are empty, so RefreshScreen
                ' does not restart the timer. However, it does colour the T2 fields green because
                ' the tariff is empty, which is why the colours are reset to Control below.
                StrSmartMeter(50) = "" 'Telegramm received at
                Call ClearScreen(True)
                Call RefreshScreen()
                TxtDeliveredPowerT1.BackColor = SystemColors.Control
                TxtConsumedPowerT1.BackColor = SystemColors.Control
                TxtDeliveredPowerT2.BackColor = SystemColors.Control
                TxtConsumedPowerT2.BackColor = SystemColors.Control
                TxtCurrentPowerFeedIn.BackColor = SystemColors.Control
                TxtCurrentPowerConsumption.BackColor = SystemColors.Control
                BtnSearchSmartMeter.Text = Translate("btnSearchSmartMeter")
                If LblWaitForSignal.Text.Contains(Translate("Connected")) Then
                    LblWaitForSignal.Text = Translate("Connected")
                Else
                    LblWaitForSignal.Text = Translate("LblWaitForSignal")
                End If
                ' Stops both timers and resets the count, so a new search starts from zero.
                TmrTimeOut.Enabled = False
                TmrReadSmartMeter.Enabled = False
                TimeoutCounter = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' The search button is enabled once a serial port has been chosen from the list.
    ''' </summary>
    Private Sub CmbComport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbComport.SelectedIndexChanged
        BtnSearchSmartMeter.Enabled = True
    End Sub


End Class
