''' <summary>
''' Finds an inverter over either a COM port or an IP address and port, shows the values the search
''' returned, and passes them on to AddInverter. All data sits in the shared StrInverter row at
''' index NumberOfPVSystems: the search fills this row, ShowChintData reads it, and ClearScreen
''' blanks it before each new search. The search button also acts as the cancel button, because
''' DisableButtons swaps its caption and locks the other inputs. The click handler checks that
''' caption to decide which action to take. The form refuses to close while BtnCloseForm is
''' disabled, which is the case throughout a search.
''' </summary>
Public Class Frm_AddChintInverter
    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub
    Private Sub BtnSearchInverter_Click(sender As Object, e As EventArgs) Handles BtnSearchInverter.Click
        ' The caption decides the action: it reads as the search text only when no search is
        ' running, since DisableButtons(False) changes it to the cancel text.
        If BtnSearchInverter.Text = Translate("btnsearchinverter") Then
            BlCancelSearchChint = False
            ChintCommunicationActive = False
            ' Only the fields for the selected connection type are checked, so a blank IP address
            ' is accepted in COM mode.
            If (RdbComPort.Checked = True) And (CmbComport.Text = "") Then
                MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            End If
            If (RdbIpAddress.Checked = True) And (TxtIPAddress.Text = "") Then
                MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtIPAddress.Focus()
                Exit Sub
            End If
            If (RdbIpAddress.Checked = True) And (TxtPort.Text = "") Then
                MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtPort.Focus()
                Exit Sub
            End If
            ' Clearing the row here means the search never sees values left over from an earlier
            ' attempt.
            DeleteDataNotAddedInverters()
            ClearScreen()
            DisableButtons(False)
            BtnSearchInverter.Refresh()
            ' The unused connection type gets placeholder text. Column 5 carries the same "1"/"0"
            ' flag that RdbComPort_CheckedChanged writes.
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
            If RdbComPort.Checked = True Then StrInverter(NumberOfPVSystems, 4) = CmbComport.Text
            StrInverter(NumberOfPVSystems, 2) = cnstGroupChint
            InitComports(True)
            ' After the search, the port named in the combo box is closed, even when the IP mode
            ' was used.
            CommunicationChint("searchchint", 0)
            CloseComport(CmbComport.Text)
            ' A value of "99" in column 39 after the search is reported to the user as a parameter
            ' error.
            If StrInverter(NumberOfPVSystems, 39) = "99" Then
                MsgBox(Translate("ParameterSetError"), MsgBoxStyle.OkOnly, Translate("InputError"))
            End If
        Else
            ' The cancel path returns early, so the final DisableButtons(True) call below runs
            ' only after a search finishes.
            BlCancelSearchChint = True
            Call CloseComport(CmbComport.Text)
            Call DisableButtons(True)
            Exit Sub
        End If
        Call DisableButtons(True)
    End Sub
    Sub ShowChintData()
        TxtSerialNumber.Text = StrInverter(NumberOfPVSystems, 32)
        TxtTypeInverter.Text = StrInverter(NumberOfPVSystems, 1)
        TxtNumberOfStrings.Text = StrInverter(NumberOfPVSystems, 13)
        TxtFirmwareVersion.Text = StrInverter(NumberOfPVSystems, 33)
        TxtManufacturer.Text = libInverterSpecifics.GetShortManufacturer(StrInverter(NumberOfPVSystems, 1))
        TxtMaxPower.Text = libInverterSpecifics.GetMaxPowerInverter(StrInverter(NumberOfPVSystems, 1))

        ' for energy
        TxtDeliveredPower.Text = StrInverter(NumberOfPVSystems, 59)
        TxtOperatingHours.Text = StrInverter(NumberOfPVSystems, 60)
        ' Column 24 is given the same value as column 59, which is the one shown as delivered
        ' power.
        StrInverter(NumberOfPVSystems, 24) = StrInverter(NumberOfPVSystems, 59)
    End Sub

    Private Sub FrmAddChintInverter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling the close keeps the form open while the controls are locked for a search.
        If BtnCloseForm.Enabled = False Then
            e.Cancel = True
        Else
            Frm_Main.WindowState = FormWindowState.Normal
            Frm_Main.ShowMain()
        End If
    End Sub

    Private Sub CloseForm()
        ' Resetting the cancel flag means the next search does not start out already cancelled.
        BlCancelSearchChint = False
        Me.Hide()
        ClearScreen()
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
        Me.Close()
    End Sub

    Private Sub FrmAddChintInverter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TranslateAddChintInverter()
        ' The loop bound is inclusive, so MaximuMnumberOfComPorts plus one entries are added; with
        ' a bound of 8, nine entries are added.
        For Cnt As Integer = 0 To MaximuMnumberOfComPorts
            CmbComport.Items.Add(ComportAvailable(Cnt))
        Next
    End Sub

    Private Sub DisableButtons(TrueFalse As Boolean)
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
        ' The Add button is enabled only when controls are re-enabled and an inverter type is
        ' shown, meaning a search actually returned an inverter.
        If (TrueFalse = True) And (TxtTypeInverter.Text <> "") Then
            BtnAddInverter.Enabled = True
        Else
            BtnAddInverter.Enabled = False
        End If
    End Sub
    Private Sub ClearScreen()
        ' The bound is inclusive, so every column from 0 up to NumberOfVariablesInInvertersTable
        ' is blanked.
        For Cnt As Integer = 0 To NumberOfVariablesInInvertersTable
            StrInverter(NumberOfPVSystems, Cnt) = ""
        Next
        TxtTypeInverter.Text = ""
        TxtMaxPower.Text = ""
        TxtSerialNumber.Text = ""
        TxtNumberOfStrings.Text = ""
        TxtManufacturer.Text = ""
        TxtFirmwareVersion.Text = ""

        ' for energy
        TxtDeliveredPower.Text = ""
        TxtOperatingHours.Text = ""
    End Sub

    Private Sub BtnAddInverter_Click(sender As Object, e As EventArgs) Handles BtnAddInverter.Click
        Me.Hide()
        BtnAddInverter.Enabled = False
        BtnCloseForm.Enabled = False
        ' AddInverter receives the current row index, so the row filled by the search is the one
        ' that gets added.
        AddInverter(NumberOfPVSystems, cnstGroupChint, True)
        Me.Dispose()
    End Sub

    Private Sub RdbComPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdbComPort.CheckedChanged
        ' The two radio buttons are kept mutually exclusive by hand: unchecking COM checks the IP
        ' option, enables its fields and sets column 5 to "0".
        If RdbComPort.Checked Then
            CmbComport.Enabled = True
            RdbIpAddress.Checked = False
            TxtIPAddress.Enabled = False
            TxtPort.Enabled = False
            StrInverter(NumberOfPVSystems, 5) = "1"
        Else
            CmbComport.Enabled = False
            RdbIpAddress.Checked = True
            TxtIPAddress.Enabled = True
            TxtPort.Enabled = True
            StrInverter(NumberOfPVSystems, 5) = "0"
        End If
    End Sub
End Class
