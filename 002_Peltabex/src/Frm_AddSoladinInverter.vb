''' <summary>
''' Lets the user search for a Soladin inverter over a COM port or over an IP address and port,
''' shows what the search found, and hands the result to AddInverter. All state lives in the shared
''' StrInverter row at index NumberOfPVSystems. The search fills that row, ShowSoladinData copies it
''' into the text boxes, and ClearScreen wipes it while keeping column 1. The search button switches
''' between search and cancel by its translated caption. DisableButtons keeps that caption, the
''' input controls and the close button in step, and FormClosing refuses to close while the close
''' button is disabled. Each way of closing returns to Frm_Main through ShowMain.
''' </summary>
Public Class Frm_AddSoladinInverter
    Private Sub BtnCloseForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub

    Private Sub BtnSearchInverter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSearchInverter.Click
        ' The caption, not a flag, picks the mode: when it shows the translated search text a new
        ' search starts, otherwise the click cancels the running one.
        If BtnSearchInverter.Text = Translate("btnsearchinverter") Then
            BlCancelSearchSoladin = False
            ' The checks stop at the first failure and return before any StrInverter column is
            ' written, so rejected input leaves the row unchanged.
            If RdbComPort.Checked And CmbComport.Text = "" Then
                MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            ElseIf RdbComPort.Checked And Not IsNumeric(CmbComport.Text) Then
                MsgBox(Translate("ComNotNumeric"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            ElseIf RdbIpAddress.Checked And TxtIPAddress.Text = "" Then
                MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtIPAddress.Focus()
                Exit Sub
            ElseIf RdbIpAddress.Checked And TxtPort.Text = "" Then
                MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtPort.Focus()
                Exit Sub
            End If
            DeleteDataNotAddedInverters()
            ' ClearScreen empties every column except 1, so the connection columns must be written
            ' after it.
            ClearScreen()
            DisableButtons(False)
            ' Refresh repaints the button so the cancel caption shows before the search call runs.
            Me.BtnSearchInverter.Refresh()
            ' Column 59 is the value ShowSoladinData displays as delivered power, and it starts at
            ' "0".
            StrInverter(NumberOfPVSystems, 59) = "0"
            If RdbComPort.Checked Then
                ' For a serial search, column 4 holds the port and column 5 is "1", the same value
                ' RdbComPort_CheckedChanged uses. Columns 6 and 7 get zero-filled address and port
                ' text.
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
            StrInverter(NumberOfPVSystems, 8) = "5000"
            If RdbComPort.Checked Then StrInverter(NumberOfPVSystems, 4) = CmbComport.Text
            StrInverter(NumberOfPVSystems, 2) = cnstGroupSoladin
            InitComports(True)
            CommunicationSoladin("SearchSoladin", 0, 0)
            CloseComport(CmbComport.Text)
        Else
            ' The cancel branch sets BlCancelSearchSoladin, which the search branch resets to
            ' False before each new search.
            BlCancelSearchSoladin = True
            CloseComport(CmbComport.Text)
            DisableButtons(True)
            Exit Sub
        End If
        BlCancelSearchChint = False
        DisableButtons(True)
    End Sub

    Public Sub ShowSoladinData()
        TxtTypeInverter.Text = StrInverter(NumberOfPVSystems, 1)
        ' Columns 33, 34 and 35 are joined with " / ", so "1", "2" and "3" show as "1 / 2 / 3".
        TxtFirmwareVersion.Text = StrInverter(NumberOfPVSystems, 33) & " / " & StrInverter(NumberOfPVSystems, 34) & " / " & StrInverter(NumberOfPVSystems, 35)
        TxtManufacturer.Text = "Mastervolt"
        TxtDeliveredPower.Text = StrInverter(NumberOfPVSystems, 59)
        TxtOperatingHours.Text = StrInverter(NumberOfPVSystems, 60)
        ' Column 39 is reset to "0", and column 24 receives a copy of the delivered-power value
        ' from column 59.
        StrInverter(NumberOfPVSystems, 39) = "0"
        StrInverter(NumberOfPVSystems, 24) = StrInverter(NumberOfPVSystems, 59)
    End Sub

    Private Sub DisableButtons(ByVal TrueFalse As Boolean)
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
        ' Add is enabled only when the controls are being re-enabled and a type was found, so it
        ' stays off during a search and after a search that found nothing.
        If TrueFalse And TxtTypeInverter.Text <> "" Then
            BtnAddInverter.Enabled = True
        Else
            BtnAddInverter.Enabled = False
        End If
    End Sub

    Private Sub FrmAddSoladinInverter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A disabled close button means a search or an add is under way, so the close is
        ' cancelled.
        If BtnCloseForm.Enabled = False Then
            e.Cancel = True
        Else
            Frm_Main.WindowState = FormWindowState.Normal
            Frm_Main.ShowMain()
        End If
    End Sub

    Private Sub CloseForm()
        ' The form is hidden before clearing. ClearScreen re-enables BtnCloseForm, so FormClosing
        ' lets Me.Close through, and that handler calls ShowMain as well.
        Me.Hide()
        ClearScreen()
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
        Me.Close()
    End Sub

    Private Sub FrmAddSoladinInverter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TranslateAddSoladinInverter()
        For A = 0 To MaximuMnumberOfComPorts
            CmbComport.Items.Add(ComportAvailable(A))
        Next
    End Sub

    Private Sub ClearScreen()
        ' Column 1, the inverter type, is saved and restored so a clear keeps it.
        ' BtnAddInverter_Click relies on that column to choose the group.
        Dim TypeInverter As String = StrInverter(NumberOfPVSystems, 1)
        For A = 0 To NumberOfVariablesInInvertersTable
            StrInverter(NumberOfPVSystems, A) = ""
        Next
        TxtManufacturer.Text = ""
        TxtTypeInverter.Text = ""
        TxtFirmwareVersion.Text = ""
        TxtDeliveredPower.Text = ""
        TxtFirmwareVersion.Text = ""
        TxtOperatingHours.Text = ""
        StrInverter(NumberOfPVSystems, 1) = TypeInverter
        BtnCloseForm.Enabled = True
        BtnAddInverter.Enabled = False
    End Sub

    Private Sub BtnAddInverter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddInverter.Click
        Me.Hide()
        BtnAddInverter.Enabled = False
        BtnCloseForm.Enabled = False
        ' Only the exact text "Soladin 600" selects the Soladin group; any other type, including
        ' an empty one, is filed as Windmaster.
        If StrInverter(NumberOfPVSystems, 1) = "Soladin 600" Then
            StrInverter(NumberOfPVSystems, 2) = cnstGroupSoladin
            AddInverter(NumberOfPVSystems, cnstGroupSoladin, True)
        Else
            StrInverter(NumberOfPVSystems, 2) = cnstGroupWindmaster
            AddInverter(NumberOfPVSystems, cnstGroupWindmaster, True)
        End If
        Dispose()
    End Sub

    Private Sub RdbComPort_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdbComPort.CheckedChanged
        If RdbComPort.Checked Then
            CmbComport.Enabled = True
            RdbIpAddress.Checked = False
            TxtIPAddress.Enabled = False
            TxtPort.Enabled = False
            ' Column 5 follows the radio choice: "1" for COM and "0" for IP, the same values the
            ' search writes.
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
