' Searches for one Tress-group inverter over either a COM port or an IP address and port, shows
' what the search found, and lets the user add it. All data goes through the shared StrInverter
' row at index NumberOfPVSystems. The search button writes the connection fields and field 2 into
' that row before CommunicationTress runs. ShowTressData copies returned fields into the text
' boxes, and the add button passes the row to AddInverter. While a search runs, DisableButtons
' relabels the search button as cancel and disables Close, which also blocks closing the window.
Option Explicit On
Public Class Frm_AddTressInverter
    Private Sub BtnCloseForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub
    Private Sub BtnSearchInverter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchInverter.Click
        ' The caption decides the mode: the search text starts a new search, and any other text
        ' (the cancel caption set by DisableButtons(False)) cancels.
        If BtnSearchInverter.Text = Translate("btnsearchinverter") Then
            BlCancelSearchTress = False
            TressCommunicationActive = False

            ' Validation comes before the row and screen are cleared, so an input error leaves the
            ' previous result in place.
            If RdbComPort.Checked And CmbComport.Text = "" Then
                MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            End If
            If RdbIpAddress.Checked And TxtIPAddress.Text = "" Then
                MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtIPAddress.Focus()
                Exit Sub
            End If
            If RdbIpAddress.Checked And TxtPort.Text = "" Then
                MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtPort.Focus()
                Exit Sub
            End If
            'delete inverter
            DeleteDataNotAddedInverters()
            'rest screen
            ClearScreen()
            'disable buttons
            DisableButtons(False)
            ' Repaints the relabelled button before the search call, which runs inside this
            ' handler.
            BtnSearchInverter.Refresh()
            ' COM port: field 4 holds the port name, field 5 is "1", and fields 6 and 7 hold
            ' placeholder address and port strings. IP: fields 4 and 5 are "0", and fields 6 and 7
            ' come from the text boxes.
            If RdbComPort.Checked = True Then
                StrInverter(NumberOfPVSystems, 4) = CmbComport.Text
                StrInverter(NumberOfPVSystems, 5) = "1"
                StrInverter(NumberOfPVSystems, 6) = "000.000.000.000"
                StrInverter(NumberOfPVSystems, 7) = "0000"
            Else
                StrInverter(NumberOfPVSystems, 4) = "0"
                StrInverter(NumberOfPVSystems, 5) = "0"
                StrInverter(NumberOfPVSystems, 6) = TxtIPAddress.Text
                StrInverter(NumberOfPVSystems, 7) = TxtPort.Text
            End If

            'set comport
            If RdbComPort.Checked = True Then StrInverter(NumberOfPVSystems, 4) = CmbComport.Text
            'lId_Inverter
            StrInverter(NumberOfPVSystems, 2) = cnstGroupTress
            ' init Commports
            InitComports(True)
            CommunicationTress("SearchTress", 0, 0)
            CloseComport(CmbComport.Text)
            ' The row is read again after the search, and "99" in field 39 is reported as a
            ' parameter error.
            If StrInverter(NumberOfPVSystems, 39) = "99" Then
                MsgBox(Translate("ParameterSetError"), MsgBoxStyle.OkOnly, Translate("InputError"))
            End If
        Else
            'end search
            BlCancelSearchTress = True
            ' BlCancelSearchTress stays True after this exit; the next search resets it at its
            ' start.
            CloseComport(CmbComport.Text)
            DisableButtons(True)
            Exit Sub
        End If
        ' After a completed search the flag is cleared and the controls are restored, and Add is
        ' enabled only if a type was found.
        BlCancelSearchTress = False
        'Disable buttons
        DisableButtons(True)
    End Sub
    ''' <summary>
    ''' Field 1 is the inverter type and also the key for the manufacturer and maximum-power
    ''' lookups. Field 59 is copied into field 24 as well as shown.
    ''' </summary>
    Sub ShowTressData()
        TxtTypeInverter.Text = StrInverter(NumberOfPVSystems, 1)
        TxtNumberOfStrings.Text = StrInverter(NumberOfPVSystems, 13)
        TxtManufacturer.Text = GetShortManufacturer(StrInverter(NumberOfPVSystems, 1))
        TxtMaxPower.Text = GetMaxPowerInverter(StrInverter(NumberOfPVSystems, 1))
        TxtDeliveredPower.Text = StrInverter(NumberOfPVSystems, 59)
        StrInverter(NumberOfPVSystems, 24) = StrInverter(NumberOfPVSystems, 59)
    End Sub
    Private Sub FrmAddTressInverter_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused whenever Close is disabled, which happens during a search and after
        ' Add is pressed.
        If BtnCloseForm.Enabled = False Then
            e.Cancel = True
        Else
            Frm_Main.WindowState = FormWindowState.Normal
            Frm_Main.ShowMain()
        End If
    End Sub
    ''' <summary>
    ''' ClearScreen re-enables Close, so the FormClosing handler lets Me.Close() through.
    ''' </summary>
    Private Sub CloseForm()
        Me.Hide()
        ClearScreen()
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
        Me.Close()
    End Sub
    Private Sub FrmAddTressInverter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' translate form
        TranslateAddTressInverter()
        'add comports to combobox
        For i As Integer = 0 To MaximuMnumberOfComPorts
            CmbComport.Items.Add(ComportAvailable(i))
        Next
    End Sub

    Private Sub ClearScreen()
        ' Clears every column of the current row, including half-filled connection fields, from 0
        ' through NumberOfVariablesInInvertersTable inclusive.
        For i As Integer = 0 To NumberOfVariablesInInvertersTable
            StrInverter(NumberOfPVSystems, i) = ""
        Next
        TxtTypeInverter.Text = ""
        TxtMaxPower.Text = ""
        TxtNumberOfStrings.Text = ""
        TxtManufacturer.Text = ""
        TxtDeliveredPower.Text = ""
        BtnCloseForm.Enabled = True
    End Sub

    Private Sub DisableButtons(ByVal TrueFalse As Boolean)
        ' False means a search is running: the button becomes cancel and the inputs and Close are
        ' locked.
        If TrueFalse = False Then
            BtnSearchInverter.Text = Translate("cancel")
        Else
            BtnSearchInverter.Text = Translate("btnsearchinverter")
        End If
        LblPortNumber.Enabled = TrueFalse
        RdbComPort.Enabled = TrueFalse
        RdbIpAddress.Enabled = TrueFalse
        CmbComport.Enabled = TrueFalse
        TxtIPAddress.Enabled = TrueFalse
        TxtPort.Enabled = TrueFalse
        BtnCloseForm.Enabled = TrueFalse
        If TrueFalse = True And TxtTypeInverter.Text <> "" Then
            BtnAddInverter.Enabled = True
        Else
            BtnAddInverter.Enabled = False
        End If
    End Sub

    Private Sub BtnAddInverter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddInverter.Click
        Me.Hide()
        ' Close is disabled before AddInverter runs, so the FormClosing handler refuses any close
        ' request during the add.
        BtnAddInverter.Enabled = False
        BtnCloseForm.Enabled = False
        AddInverter(NumberOfPVSystems, cnstGroupTress, True)
        Me.Dispose()
    End Sub

    Private Sub RdbComPort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdbComPort.CheckedChanged
        ' Keeps the two radio buttons exclusive, because unchecking COM checks IP. Field 5 is
        ' updated at once as "1" for COM or "0" for IP.
        If RdbComPort.Checked = True Then
            CmbComport.Enabled = True
            RdbIpAddress.Checked = False
            TxtIPAddress.Enabled = False
            TxtPort.Enabled = False
            StrInverter(NumberOfPVSystems, 5) = "1" ' usb/comport
        Else
            CmbComport.Enabled = False
            RdbIpAddress.Checked = True
            TxtIPAddress.Enabled = True
            TxtPort.Enabled = True
            StrInverter(NumberOfPVSystems, 5) = "0" ' ip-address
        End If
    End Sub
End Class
