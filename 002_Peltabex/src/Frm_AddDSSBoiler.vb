''' <summary>
''' Lets the user set up a solar boiler and confirm it answers before it is saved. The user picks a
''' type and either a COM port or an IP address and port. Searching checks the input, fills the
''' shared StrSolarboiler array with connection settings and polls with LeesDSS until the software
''' version (13) and readings (18 to 20) are all filled. It then shows them and enables adding.
''' Adding saves the data and restarts the program, while closing clears the fields and returns to
''' Frm_Main.
''' </summary>
Public Class Frm_AddDSSBoiler
    Private Sub BtnCloseForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub
    ''' <summary>
    ''' Frm_Main is set back to a normal window and shown again before this form closes.
    ''' </summary>
    Private Sub CloseForm()
        Me.Hide()
        ClearScreen()
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
        Me.Close()
    End Sub
    Private Sub ClearScreen()
        Dim Counter As Integer
        Dim MaxAllowedBoilers As String = StrInverter(NumberOfPVSystems, 1)
        ' The loop includes its upper bound, so StrSolarboiler needs
        ' NumberOfVariablesInSolarBoilerTable + 1 slots. Index 13 (software version) is kept, so a
        ' version read earlier survives a clear.
        For Counter = 0 To NumberOfVariablesInSolarBoilerTable Step 1
            If Not Counter = 13 Then StrSolarboiler(Counter) = String.Empty
        Next
        Me.TxtBoilerTemp.Text = ""
        Me.TxtCollectorTemp.Text = ""
        Me.TxtPumpStatus.Text = ""
        Me.BtnCloseForm.Enabled = True
        ' Add stays disabled until a search returns valid data.
        Me.BtnAddInverter.Enabled = False
    End Sub
    Private Sub RdbComPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdbComPort.CheckedChanged
        ' Unchecking the COM option checks the IP option, so exactly one mode stays active. Index
        ' 4 records it as "1" for serial and "0" for network.
        If Me.RdbComPort.Checked Then
            Me.CmbComport.Enabled = True
            Me.RdbIpAddress.Checked = False
            Me.TxtIPAddress.Enabled = False
            Me.TxtPort.Enabled = False
            StrSolarboiler(4) = "1"
        Else
            Me.CmbComport.Enabled = False
            Me.RdbIpAddress.Checked = True
            Me.TxtIPAddress.Enabled = True
            Me.TxtPort.Enabled = True
            StrSolarboiler(4) = "0"
        End If
    End Sub

    Private Sub Frm_AddDSSBoiler_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Counter As Integer
        TranslateAddSoladinInverter()
        ' The upper bound is inclusive, so MaximuMnumberOfComPorts + 1 entries from
        ' ComportAvailable are listed.
        For Counter = 0 To MaximuMnumberOfComPorts Step 1
            Me.CmbComport.Items.Add(ComportAvailable(Counter))
        Next
        ' The chosen text is copied into StrSolarboiler(2) when searching.
        Me.CmbType.Items.Add("ZB 95 S")
        Me.CmbType.Items.Add("ZB 95 TX")
        Me.CmbType.Items.Add("ZB 120 S")
        Me.CmbType.Items.Add("ZB 120 TX")
        Me.CmbType.Items.Add("ZB 180 TX")
    End Sub

    Private Sub BtnSearchInverterBoiler_Click(sender As Object, e As EventArgs) Handles BtnSearchInverterBoiler.Click
        Dim Msg As String
        Dim Counter As Integer

        ' The checks run in order, and the first failure shows a message and focuses its field.
        ' The IP address and port are only checked for being empty, not for format.
        If Me.RdbComPort.Checked And Me.CmbComport.Text = "" Then
            MsgBox(Translate("ComPortEmpty"), vbOKOnly, Translate("InputError"))
            Me.CmbComport.Focus()
        ElseIf Me.RdbComPort.Checked And Not IsNumeric(Me.CmbComport.Text) Then
            MsgBox(Translate("ComNotNumeric"), vbOKOnly, Translate("InputError"))
            Me.CmbComport.Focus()
        ElseIf Me.RdbIpAddress.Checked And Me.TxtIPAddress.Text = "" Then
            MsgBox(Translate("IPAddressEmpty"), vbOKOnly, Translate("InputError"))
            Me.TxtIPAddress.Focus()
        ElseIf Me.RdbIpAddress.Checked And Me.TxtPort.Text = "" Then
            MsgBox(Translate("PortEmpty"), vbOKOnly, Translate("InputError"))
            Me.TxtPort.Focus()
        Else
            ClearScreen()
            Me.BtnSearchInverterBoiler.Refresh()
            ' All three buttons stay disabled while polling, so the form cannot be closed or
            ' searched again mid-attempt.
            Me.BtnCloseForm.Enabled = False
            Me.BtnAddInverter.Enabled = False
            Me.BtnSearchInverterBoiler.Enabled = False


            StrSolarboiler(0) = "0"             'Address starts always with zero
            StrSolarboiler(1) = "Dutch Solar Systems"
            StrSolarboiler(2) = Me.CmbType.Text
            If Me.RdbComPort.Checked Then                   'we make use of serial port
                StrSolarboiler(3) = Me.CmbComport.Text
                StrSolarboiler(4) = "1"
                ' In serial mode the network fields get fixed zero-filled values, and in network
                ' mode the COM field gets "0".
                StrSolarboiler(5) = "000.000.000.000"
                StrSolarboiler(6) = "0000"
            Else
                StrSolarboiler(3) = "0"
                StrSolarboiler(4) = "0"
                StrSolarboiler(5) = Me.TxtIPAddress.Text
                StrSolarboiler(6) = Me.TxtPort.Text
            End If

            'For the Soladin Alfa booster we use the same settings we can find in the PV section
            If Me.RdbComPort.Checked Then StrSolarboiler(3) = Me.CmbComport.Text
            StrSolarboiler(7) = "9600"       'Baud rate
            StrSolarboiler(8) = "8"           'Data bits
            StrSolarboiler(9) = "2"          'stop bits
            StrSolarboiler(10) = "2"          'Parity even

            ' Stored as text and converted with CInt for Frm_Main's boiler timer, so a value of
            ' 10000 becomes an interval of 10000.
            StrSolarboiler(14) = "10000"        'Timer on the main form
            Frm_Main.TmrSolarboiler.Interval = CInt(StrSolarboiler(14))

            InitComports(True)                                  'theoretically the com port for the PV is always in use (we only need one serial port) Now le'ts try to make a connection to the pv inverter using ModbusPV Protocol

            ' Up to 11 attempts (0 to 10) are made. LeesDSS("O") is only called while the version
            ' is empty. Comparing a String to Nothing in VB also matches "", so the loop exits
            ' only when fields 13, 18, 19 and 20 are all non-empty.
            For Counter = 0 To 10 Step 1
                If StrSolarboiler(13) = "" Then 'Let's check the software version of the inverter
                    LeesDSS("O")
                End If
                LeesDSS(Nothing)
                BlSunBelowHorizon = False
                If Not StrSolarboiler(13) = Nothing And Not StrSolarboiler(18) = Nothing And Not StrSolarboiler(19) = Nothing And Not StrSolarboiler(20) = Nothing Then Exit For
            Next

            ' Without Exit For, Counter finishes at 11, so a value above 10 means all eleven
            ' attempts failed. An early exit leaves Counter between 0 and 10.
            If Counter > 10 Then 'no valid answer on any of the attempts
                Msg = Translate("ConnectionError")
                MsgBox(Msg, vbOKOnly, Msg)
                Me.BtnCloseForm.Enabled = True
                Me.BtnSearchInverterBoiler.Enabled = True
            Else
                ' The port is closed using the combo text, even in IP mode. Field 18 goes to
                ' collector, 19 to boiler, 20 to pump, and the version (13) to TxtOperatingHours.
                CloseComport(Me.CmbComport.Text)
                Me.TxtCollectorTemp.Text = StrSolarboiler(18)                        'We retrieved valid data
                Me.TxtBoilerTemp.Text = StrSolarboiler(19)                        'We retrieved valid data
                Me.TxtPumpStatus.Text = StrSolarboiler(20)                        'We retrieved valid data
                Me.TxtOperatingHours.Text = StrSolarboiler(13)                             'Software version

                'We retrieved valid data
                Me.BtnCloseForm.Enabled = True
                Me.BtnAddInverter.Enabled = True
                Me.BtnSearchInverterBoiler.Enabled = True
            End If
        End If
    End Sub
    Private Sub CmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbType.SelectedIndexChanged
        ' Search is only possible once a type is chosen, since StrSolarboiler(2) is taken from
        ' CmbType.Text.
        If CmbType.Text <> "" Then
            BtnSearchInverterBoiler.Enabled = True
        Else
            BtnSearchInverterBoiler.Enabled = False
        End If
    End Sub


    Private Sub BtnAddInverter_Click(sender As Object, e As EventArgs) Handles BtnAddInverter.Click
        ' ClearScreen blanks every StrSolarboiler field except 13, so it runs only after
        ' UpdateSolarBoilerDatabase(True). The splash is shown, then ExitProgram(True) and
        ' RestartProgram follow.
        UpdateSolarBoilerDatabase(True)
        Me.Hide()
        ClearScreen()
        Frm_Splash.Visible = True
        Frm_Main.ExitProgram(True)
        RestartProgram()
    End Sub
End Class
