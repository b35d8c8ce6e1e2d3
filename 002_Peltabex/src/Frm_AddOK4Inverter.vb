' Lets the user search for OK4 inverters over a serial port or an IP address and port, lists what
' is found, and hands the checked ones to AddInverter. All data lives in the shared StrInverter
' table: rows up to FORPvSys tagged cnstGroupOK4 are shown as existing (tomato, cannot be
' checked), and the rows after FORPvSys are shown as newly found (checked). A search writes its
' connection settings into row NumberOfPVSystems, runs OK4.CommunicationOK4 and keeps the count it
' returns in NumberOfNewOK4Inverters. Adding hides the form, shows the splash and disposes it,
' while closing clears the new rows first; on both paths the main menu entry is enabled again.
Option Explicit On
Imports System.ComponentModel

Public Class Frm_AddOK4Inverter

    ''' <summary>
    ''' Count of newly found inverters stored right after row FORPvSys in StrInverter; set by a
    ''' search or by FillOK4Table(Number), reset to 0 at the start of each search click.
    ''' </summary>
    Private NumberOfNewOK4Inverters As Integer = 0
    ''' <summary>
    ''' Serial port number of the current search, used again to close that port afterwards.
    ''' </summary>
    Private ComPort As Integer = 0

    ''' <summary>
    ''' Must equal the number of columns CreateListView adds (11); both resize loops index columns 0
    ''' to this value minus one, and a larger value would make AutoResizeColumn throw.
    ''' </summary>
    Private ReadOnly NumberOfColumns As Integer = 11


    ''' <summary>
    ''' Also runs after Dispose at the end of adding inverters, so the menu entry and main window
    ''' come back on that path too.
    ''' </summary>
    Private Sub Frm_ZoekOK4_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        Frm_Main.MnuAddOK4Inverter.Enabled = True
        Frm_Main.ShowMain()
    End Sub

    Private Sub Frm_ZoekOK4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TranslateAddOK4Inverter()

        ' Serial is the default link until RdbComPort_CheckedChanged changes it; adding inverters
        ' sets it back to False.
        BlSearchOK4OnSerialPort = True
        CreateListView()

        'Smart comporten
        CmbComport.Items.Clear()

        ' Both bounds are inclusive, so MaximuMnumberOfComPorts plus one entries are added.
        For index = 0 To MaximuMnumberOfComPorts
            CmbComport.Items.Add(ComportAvailable(index))
        Next

        'Fill the last ip address and port number
        If NumberOfOK4Inverters > 0 Then
            ' Columns 6 and 7 hold IP address and port, the same columns a search writes for an
            ' Ethernet link.
            TxtIPaddress.Text = StrInverter(0, 6) 'IP-adres
            TxtPort.Text = StrInverter(0, 7)
        Else
            TxtIPaddress.Text = Frm_parameters.TxtInverterIpAddress.Text
            TxtPort.Text = Frm_parameters.TxtInverterPortNumber.Text
        End If

        ' Needs the columns made by CreateListView above before rows can be shown.
        FillOK4Table()

        FillSearchText()

    End Sub
    Private Sub FillSearchText()

        LblSearchingInverterAddress.Text = Translate("LblSearchingInverterAddress")
        TxtSearchingInverterAddress.Text = "0"
        ' Translate("TestNumber") is a format string: the first placeholder gets the current
        ' attempt, reset here to "0", the second the typed retry count;
        ' TxtNumberOfRetries_TextChanged re-runs this so the label follows the box.
        LblTest.Text = String.Format(Translate("TestNumber"), "0", TxtNumberOfRetries.Text)

    End Sub

    ''' <summary>
    ''' A Number of 0 keeps the previous count, so a plain call redraws the same rows; each call
    ''' clears the list and rebuilds it from StrInverter.
    ''' </summary>
    Public Sub FillOK4Table(Optional ByVal Number As Integer = 0)

        Dim LstOK4Item As ListViewItem
        Dim NewPower As String

        If Number > 0 Then NumberOfNewOK4Inverters = Number

        LstOK4.Items.Clear()
        ' fill the listview with existing Ok4 inverters
        For Teller = 0 To FORPvSys

            If StrInverter(Teller, 2) = cnstGroupOK4 Then

                LstOK4Item = New ListViewItem(StrInverter(Teller, 3), 0) 'SerialNumber
                LstOK4Item.Checked = False
                ' This color is what LstOK4_ItemChecked tests to keep existing inverters
                ' unchecked.
                LstOK4Item.BackColor = Color.Tomato
                LstOK4Item.SubItems.Add(StrInverter(Teller, 25)) 'InverterAddress
                NewPower = StrInverter(Teller, 59)
                ' Column 59 is shown when it holds a non-zero number, otherwise column 36; with
                ' "0" or empty in 59 and "2500" in 36, the list shows 2500.
                If Val(NewPower) = 0 Then NewPower = StrInverter(Teller, 36) 'DeliveredPower
                LstOK4Item.SubItems.Add(NewPower)
                LstOK4Item.SubItems.Add(StrInverter(Teller, 26)) 'VacCal
                LstOK4Item.SubItems.Add(StrInverter(Teller, 27)) 'VacNom
                LstOK4Item.SubItems.Add(StrInverter(Teller, 28)) 'VdcMin
                LstOK4Item.SubItems.Add(StrInverter(Teller, 31)) 'WhCal
                LstOK4Item.SubItems.Add(StrInverter(Teller, 29)) 'VdcStart
                LstOK4Item.SubItems.Add(StrInverter(Teller, 30)) 'VdcStop
                LstOK4Item.SubItems.Add(StrInverter(Teller, 33)) 'firmwareVersion
                LstOK4Item.SubItems.Add(StrInverter(Teller, 34)) 'BatchNumber
                LstOK4.Items.AddRange(New ListViewItem() {LstOK4Item})

            End If

        Next

        ' fill the listview with new Ok4 inverters
        For Teller = FORPvSys + 1 To FORPvSys + NumberOfNewOK4Inverters

            ' New rows start right after FORPvSys: with FORPvSys 3 and two new inverters, rows 4
            ' and 5 are read, and only rows tagged cnstGroupOK4 appear.
            If StrInverter(Teller, 2) = cnstGroupOK4 Then
                LstOK4Item = New ListViewItem(StrInverter(Teller, 3), 0) 'SerialNumber
                LstOK4Item.Checked = True
                LstOK4Item.SubItems.Add(StrInverter(Teller, 25)) 'InverterAddress
                NewPower = StrInverter(Teller, 59)
                If Val(NewPower) = 0 Then NewPower = StrInverter(Teller, 36) 'DeliveredPower
                LstOK4Item.SubItems.Add(NewPower)
                LstOK4Item.SubItems.Add(StrInverter(Teller, 26)) 'VacCal
                LstOK4Item.SubItems.Add(StrInverter(Teller, 27)) 'VacNom
                LstOK4Item.SubItems.Add(StrInverter(Teller, 28)) 'VdcMin
                LstOK4Item.SubItems.Add(StrInverter(Teller, 31)) 'WhCal
                LstOK4Item.SubItems.Add(StrInverter(Teller, 29)) 'VdcStart
                LstOK4Item.SubItems.Add(StrInverter(Teller, 30)) 'VdcStop
                LstOK4Item.SubItems.Add(StrInverter(Teller, 33)) 'firmwareVersion
                LstOK4Item.SubItems.Add(StrInverter(Teller, 34)) 'BatchNumber
                LstOK4.Items.AddRange(New ListViewItem() {LstOK4Item})

            End If

        Next

        ' resize the columns
        For lsvX As Integer = 0 To NumberOfColumns - 1
            ' Sizes each column to its header text, not to its content.
            LstOK4.AutoResizeColumn(lsvX, ColumnHeaderAutoResizeStyle.HeaderSize)
        Next

    End Sub

    Private Sub Cmb_ComPort_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmbComport.SelectedIndexChanged
        ComPort = CShort(CmbComport.Text)
    End Sub

    Private Sub Btn_WaardenOvernemen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddInverters.Click

        Dim ToegevoegdeTeller As Integer
        Dim lsvCItem As ListViewItem
        Dim j As Integer
        Dim y As Integer

        Me.Visible = False
        ToegevoegdeTeller = 0

        ' With no checked items the upper bound is -1, which gives an empty array.
        Dim StrNaam(LstOK4.CheckedItems.Count - 1) As String

        With LstOK4.CheckedItems

            For Teller = 0 To .Count - 1

                lsvCItem = CType(.Item(Teller), ListViewItem)
                StrNaam(Teller) = lsvCItem.Text
                ToegevoegdeTeller = ToegevoegdeTeller + 1

            Next

        End With

        ' Turns the count into the last index: two checked items give 1; none gives -1, so j = 0
        ' is already past it and nothing is added.
        ToegevoegdeTeller = ToegevoegdeTeller - 1

        j = 0
        ' Rows are scanned from NumberOfPVSystems upward and matched by serial number (column 3)
        ' against the checked names in list order; j moves on only after a match, so a name whose
        ' row comes before the previous match is never found.
        For y = NumberOfPVSystems To MaxNumberOfInverters
            If j > ToegevoegdeTeller Then Exit For
            For i = NumberOfPVSystems To NumberOfPVSystems + ToegevoegdeTeller
                If StrInverter(y, 3) = (StrNaam(j)) Then
                    ' Only the last matched inverter gets True; with two checked, the first call
                    ' passes False and the second True.
                    If j = ToegevoegdeTeller Then
                        'Write the data of the OK4 (later)
                        AddInverter(y, cnstGroupOK4, True)
                    Else
                        AddInverter(y, cnstGroupOK4, False)
                    End If

                    j = j + 1
                    Exit For

                End If
            Next
        Next

        BtnAddInverters.Enabled = False
        BlSearchOK4OnSerialPort = False

        Frm_Splash.TxtBericht.Text = ""
        Frm_Splash.Visible = True
        ' Dispose raises Frm_ZoekOK4_Disposed, which re-enables the menu entry and shows the main
        ' window.
        Dispose()


    End Sub
    Private Sub CreateListView()

        ' defines the columns

        LstOK4.Columns.Add(Translate("SerialNumber"), 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add(Translate("InverterAdress"), 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add(Translate("DeliveredPower"), 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add("VacCal :", 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add("VacNom :", 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add("VdcMin :", 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add("WhCal :", 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add("VdcStart :", 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add("VdcStop :", 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add(Translate("firmwareVersion"), 0, HorizontalAlignment.Left)
        LstOK4.Columns.Add(Translate("Batchnumber"), 0, HorizontalAlignment.Left)

        ' Columns are added with width 0, so this loop is what makes them visible; their order
        ' must match the subitem order written by FillOK4Table.
        For lsvX As Integer = 0 To NumberOfColumns - 1
            LstOK4.AutoResizeColumn(lsvX, ColumnHeaderAutoResizeStyle.HeaderSize)
        Next

    End Sub

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click


        BlCancelSearchOK4 = False
        'Reset the data of the not added inverters
        For Teller = NumberOfPVSystems To NumberOfPVSystems + NumberOfNewOK4Inverters
            ' Wipes every column, saved and unsaved, of the rows from NumberOfPVSystems through
            ' NumberOfPVSystems plus the found count, so inverters the user did not add leave no
            ' data behind.
            For Tel = 0 To (NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters)
                StrInverter(Teller, Tel) = Nothing
            Next Tel
        Next Teller

        Hide()
        Frm_Main.MnuAddOK4Inverter.Enabled = True
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()

        Close()

    End Sub


    Private Sub LstOK4_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles LstOK4.ItemChecked
        ' Undoes any check on a tomato (existing) item, so only new inverters reach the add
        ' button's checked list.
        If e.Item.BackColor = Color.Tomato Then e.Item.Checked = False

    End Sub

    Private Sub BtnSearchInverter_Click(sender As Object, e As EventArgs) Handles BtnSearchInverter.Click

        ' Redraws the list with existing inverters only, before either starting or cancelling.
        NumberOfNewOK4Inverters = 0
        FillOK4Table()

        ' The button doubles as start and cancel: DisableButtons(False) sets its caption to the
        ' translated "cancel", so a click during a search takes the Else branch.
        If BtnSearchInverter.Text = Translate("btnSearchinverter") Then

            BlCancelSearchOK4 = False
            Ok4CommunicationActive = False

            ' Checks run in order and stop at the first failure with a message and focus on the
            ' field; Ethernet fields are checked only when RdbIpAddress is on.
            If RdbComPort.Checked And CmbComport.Text = "" Then
                MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub

            ElseIf RdbComPort.Checked And Not (IsNumeric(CmbComport.Text)) Then
                MsgBox(Translate("ComNotNumeric"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub

            ElseIf RdbIpAddress.Checked And TxtIPaddress.Text = "" Then
                MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtIPaddress.Focus()
                Exit Sub

            ElseIf RdbIpAddress.Checked And TxtPort.Text = "" Then
                MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtPort.Focus()
                Exit Sub

            End If

            DisableButtons(False)
            DeleteDataNotAddedInverters()
            BlSunBelowHorizon = False

            ' Row NumberOfPVSystems is the work row for the search: its no-connection count is
            ' reset and it is tagged as OK4 before the link settings are written.
            NoConnectionInverters(NumberOfPVSystems) = 0

            StrInverter(NumberOfPVSystems, 2) = cnstGroupOK4

            If RdbComPort.Checked Then
                'Connection via comport
                ComPort = CInt(CmbComport.Text)
                StrInverter(NumberOfPVSystems, 4) = CStr(ComPort)
                'connection: serial port
                StrInverter(NumberOfPVSystems, 5) = "1"
                StrInverter(NumberOfPVSystems, 6) = "000.000.000.000"
                StrInverter(NumberOfPVSystems, 7) = "0000"
            Else
                StrInverter(NumberOfPVSystems, 4) = "0"

                'connection: ethernet
                StrInverter(NumberOfPVSystems, 5) = "0"
                StrInverter(NumberOfPVSystems, 6) = TxtIPaddress.Text
                StrInverter(NumberOfPVSystems, 7) = TxtPort.Text
            End If

            InitComports(True)
            ' The returned count decides how many rows after FORPvSys the list and the close
            ' button treat as new.
            NumberOfNewOK4Inverters = OK4.CommunicationOK4("SearchOK4", 0) 'zoekt de OK4 en initialiseert hem (Opgeslagen parameters)
            CloseComport(CStr(ComPort))

        Else
            BlCancelSearchOK4 = True 'cancel the search by the user

            ' Uses the combo text directly rather than the stored ComPort.
            CloseComport(CmbComport.Text)

            DisableButtons(True)
            Exit Sub
        End If

        DisableButtons(True)
    End Sub

    Private Sub TxtNumberOfRetries_TextChanged(sender As Object, e As EventArgs) Handles TxtNumberOfRetries.TextChanged
        FillSearchText()
    End Sub

    ''' <summary>
    ''' False means a search is running: caption becomes cancel and every input, close and add are
    ''' disabled; True restores them. The search button itself stays enabled so it can cancel.
    ''' </summary>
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
        TxtIPaddress.Enabled = TrueFalse
        TxtPort.Enabled = TrueFalse
        TxtNumberOfInverters.Enabled = TrueFalse
        TxtNumberOfRetries.Enabled = TrueFalse

        BtnCloseForm.Enabled = TrueFalse
        BtnAddInverters.Enabled = TrueFalse

        ' Overrides the plain assignment above: add is enabled only when inputs are on and the
        ' list has at least one row.
        If TrueFalse = True And LstOK4.Items.Count > 0 Then
            BtnAddInverters.Enabled = True
        Else
            BtnAddInverters.Enabled = False
        End If

    End Sub

    Private Sub RdbComPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdbComPort.CheckedChanged
        ' SendToOK4 picks the link of a search from this flag.
        BlSearchOK4OnSerialPort = RdbComPort.Checked
        If RdbComPort.Checked Then
            CmbComport.Enabled = True
            ' Setting the other radio keeps one link type selected; column 5 of the work row
            ' follows the choice.
            RdbIpAddress.Checked = False
            TxtIPaddress.Enabled = False
            TxtPort.Enabled = False
            'Serial connection
            StrInverter(NumberOfPVSystems, 5) = "1"
        Else
            CmbComport.Enabled = False
            RdbIpAddress.Checked = True
            TxtIPaddress.Enabled = True
            TxtPort.Enabled = True
            'IP connection
            StrInverter(NumberOfPVSystems, 5) = "0"
        End If

    End Sub

End Class
