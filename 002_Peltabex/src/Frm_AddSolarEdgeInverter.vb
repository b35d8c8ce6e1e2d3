''' <summary>
''' Lets the user search for SolarEdge inverters over a COM port or an IP address and port, list
''' them, and add the checked ones through AddInverter. The shared StrInverter table carries all
''' data: rows up to FORPvSys are listed as existing, and the rows after them are listed as new
''' search results. A search writes the connection settings into row NumberOfPVSystems, calls
''' SolarEdge.CommunicationSolarEdge, and keeps its result as the number of new rows. Adding matches
''' the checked serials against StrInverter rows. Closing without adding blanks those staged rows
''' again.
''' </summary>
Public Class Frm_AddSolarEdgeInverter

    ''' <summary>
    ''' How many rows after FORPvSys are listed as new; it is reset to 0 before each search and also
    ''' bounds the rows that the close button blanks.
    ''' </summary>
    Private NumberOfNewSolarEdgeInverters As Integer = 0
    Private ComPort As Integer = 0

    ''' <summary>
    ''' Must match the four columns that CreateListView creates, because FillSolarEdgeTable
    ''' auto-sizes exactly this many.
    ''' </summary>
    Private ReadOnly NumberOfColumns As Integer = 4

    ''' <summary>
    ''' Runs after Me.Dispose in the add path, so the menu item comes back just as it does on the
    ''' close button path.
    ''' </summary>
    Private Sub Frm_AddSolarEdgeInverter_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Frm_Main.MnuAddSolarEdgeInverter.Enabled = True
        Frm_Main.ShowMain()
    End Sub

    Private Sub Frm_AddSolarEdgeInverter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call TranslateAddSolarEdgeInverter()
        ' Offers one entry per index 0 through MaximuMnumberOfComPorts inclusive.
        CmbComport.Items.Clear()
        '-20 jan 2014
        For I As Integer = 0 To MaximuMnumberOfComPorts
            CmbComport.Items.Add(ComportAvailable(I))
        Next I
        'Init default port values
        '10 nov 2009
        If (NumberOfSolarEdgeInverters > 0) Then
            TxtIPAddress.Text = StrInverter(0, 6)
            TxtPort.Text = StrInverter(0, 7)
        Else
            TxtIPAddress.Text = Frm_parameters.TxtInverterIpAddress.Text
            TxtPort.Text = Frm_parameters.TxtInverterPortNumber.Text
        End If
        'End 10 nov 2009

        Call CreateListView()

        ' Whichever branch ran above, the boxes end up holding PeltabexServerIP and port 22222
        ' when the form opens.
        TxtIPAddress.Text = PeltabexServerIP.ToString
        TxtPort.Text = "22222"

        Call FillSolarEdgeTable()
    End Sub

    ''' <summary>
    ''' A Number above 0 replaces the new-row count, and 0 keeps it. Rows 0..FORPvSys whose column 2
    ''' equals cnstGroupSolarEdge are listed unchecked in Tomato; rows FORPvSys+1..FORPvSys+count
    ''' are listed pre-checked. For example, FORPvSys=3 with count 2 scans rows 0-3, then rows 4-5.
    ''' </summary>
    Public Sub FillSolarEdgeTable(Optional ByVal Number As Integer = 0)
        Dim LvItem As ListViewItem
        Dim Inverter As String

        If (Number > 0) Then NumberOfNewSolarEdgeInverters = Number
        LstSolarEdge.Items.Clear()

        'First add all the existing SolarEdge inverters in the listview
        For I As Integer = 0 To FORPvSys
            If (StrInverter(I, 2) = cnstGroupSolarEdge) Then
                LvItem = New ListViewItem(StrInverter(I, 32), 0)
                LvItem.Checked = False
                ' The Tomato color marks an existing inverter, and LstSolarEdge_ItemChecked uses
                ' it to refuse checks on that row.
                LvItem.BackColor = Color.Tomato
                LvItem.SubItems.Add(StrInverter(I, 25))
                Inverter = StrInverter(I, 59)
                If (Val(Inverter) = 0) Then Inverter = StrInverter(I, 59)
                LvItem.SubItems.Add(Inverter)
                LvItem.SubItems.Add(GetInverterState(I, False))
                LstSolarEdge.Items.AddRange(New ListViewItem() {LvItem})
            End If
        Next I

        'Now add all the new SolarEdge inverters in the listview
        For I As Integer = FORPvSys + 1 To FORPvSys + NumberOfNewSolarEdgeInverters
            If (StrInverter(I, 2) = cnstGroupSolarEdge) Then
                LvItem = New ListViewItem(StrInverter(I, 32), 0)
                LvItem.Checked = True
                LvItem.SubItems.Add(StrInverter(I, 25))
                Inverter = StrInverter(I, 59)
                If (Val(Inverter) = 0) Then Inverter = StrInverter(I, 59)
                LvItem.SubItems.Add(Inverter)
                LvItem.SubItems.Add(GetInverterState(I, False))
                LstSolarEdge.Items.AddRange(New ListViewItem() {LvItem})
            End If
        Next I

        For I As Integer = 0 To NumberOfColumns - 1
            ' HeaderSize is applied after filling, so each column is at least as wide as its
            ' header.
            LstSolarEdge.AutoResizeColumn(I, ColumnHeaderAutoResizeStyle.HeaderSize)
        Next I

    End Sub

    Private Sub BtnAddInverters_Click(sender As Object, e As EventArgs) Handles BtnAddInverters.Click
        Dim InvIdx As Integer
        Dim Count As Integer
        Dim Series As String()
        Dim Item As ListViewItem
        Dim CheckedInverters As ListView.CheckedListViewItemCollection

        Me.Hide()
        CheckedInverters = LstSolarEdge.CheckedItems
        'first handle the selected inverters tot add checked by the user
        ReDim Series(CheckedInverters.Count - 1)
        Count = 0

        For Each Item In CheckedInverters
            Series(Count) = Item.Text
            Count += 1
        Next

        ' Count now indexes the last checked serial.
        Count -= 1
        ' now check which one should be added
        '9 may 2010
        For I As Integer = NumberOfPVSystems To MaxNumberOfInverters
            For InvIdx = 0 To Count
                If (StrInverter(I, 32) = Series(InvIdx)) Then
                    ' The serial at the last index is added with True; every other serial is added
                    ' with False and then blanked, so a later row with the same serial no longer
                    ' matches.
                    If (InvIdx = Count) Then    ' last one
                        'Inverter found and added
                        Call AddInvertersToDatabase(I, True)
                    Else
                        Call AddInvertersToDatabase(I, False)
                        Series(InvIdx) = "" ' to prevent duplicate adding of the same serialnumber
                    End If

                    Exit For
                End If
            Next InvIdx
        Next I
        BtnAddInverters.Enabled = False

        ' Disposing fires Frm_AddSolarEdgeInverter_Disposed, which restores the main form.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Passes the row's column 2 value as the group, then clears and hides the splash message after
    ''' each inverter.
    ''' </summary>
    Private Sub AddInvertersToDatabase(ByVal InverterID As Integer, ByVal LastInverterToBeAdded As Boolean)
        If (LastInverterToBeAdded) Then
            AddInverter(InverterID, StrInverter(InverterID, 2), True)
        Else
            AddInverter(InverterID, StrInverter(InverterID, 2), False)
        End If

        Frm_Splash.TxtBericht.Text = ""
        Frm_Splash.Visible = False
    End Sub

    Private Sub CreateListView()
        LstSolarEdge.Columns.Add(Translate("SerialNumber"), 0, HorizontalAlignment.Left)
        LstSolarEdge.Columns.Add(Translate("InverterAdress"), 0, HorizontalAlignment.Left)
        LstSolarEdge.Columns.Add(Translate("DeliveredPower"), 0, HorizontalAlignment.Left)
        LstSolarEdge.Columns.Add(Translate("InverterStatus"), 0, HorizontalAlignment.Left)
    End Sub

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        ' Blanks columns 0..NumberOfVariablesInInvertersTable+NumberOfNotSavedVariablesInverters
        ' for rows NumberOfPVSystems..NumberOfPVSystems+count inclusive; count 2 at row 5 clears
        ' rows 5, 6 and 7. Each cell's errors are swallowed, so one failing cell does not stop the
        ' rest.
        If (NumberOfNewSolarEdgeInverters > 0) Then
            If NumberOfPVSystems >= 0 Then
                For I As Integer = NumberOfPVSystems To NumberOfPVSystems + NumberOfNewSolarEdgeInverters
                    For J As Integer = 0 To NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters
                        Try
                            StrInverter(I, J) = Nothing
                        Catch ex As Exception

                        End Try
                    Next J
                Next I
            End If
        End If

        Me.Hide()
        Frm_Main.MnuAddSolarEdgeInverter.Enabled = True
        Frm_Main.WindowState = FormWindowState.Normal
        Frm_Main.ShowMain()
        Me.Close()
    End Sub

    Private Sub LstSolarEdge_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LstSolarEdge.ItemChecked
        ' Turns any check on an existing row straight back off.
        If (e.Item.BackColor = Color.Tomato) Then e.Item.Checked = False
    End Sub

    Private Sub BtnSearchInverter_Click(sender As Object, e As EventArgs) Handles BtnSearchInverter.Click
        ' The list is redrawn without new rows before the button caption decides between starting
        ' and cancelling.
        NumberOfNewSolarEdgeInverters = 0
        Call FillSolarEdgeTable()

        If (BtnSearchInverter.Text = Translate("btnsearchinverter")) Then
            'Start searching for SolarEdge inverters
            BlCancelSearchSolarEdge = False
            SolarEdgeCommunicationActive = False

            ' The checks run in order: empty COM port, non-numeric COM port, empty IP, empty port.
            ' Each one shows a translated message, focuses the field and leaves the controls
            ' enabled.
            If (RdbComPort.Checked) And (CmbComport.Text = "") Then
                Call MsgBox(Translate("ComPortEmpty"), vbOKOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            End If

            If (RdbComPort.Checked) And (Not IsNumeric(CmbComport.Text)) Then
                Call MsgBox(Translate("ComNotNumeric"), vbOKOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            End If

            If (RdbIpAddress.Checked) And (TxtIPAddress.Text = "") Then
                Call MsgBox(Translate("IPAddressEmpty"), vbOKOnly, Translate("InputError"))
                TxtIPAddress.Focus()
                Exit Sub
            End If

            If (RdbIpAddress.Checked) And (TxtPort.Text = "") Then
                Call MsgBox(Translate("PortEmpty"), vbOKOnly, Translate("InputError"))
                TxtPort.Focus()
                Exit Sub
            End If

            ' Puts the button into its cancel caption and locks the inputs for the length of the
            ' search.
            Call DisableButtons(False)

            Call DeleteDataNotAddedInverters()

            BlSunBelowHorizon = False
            ' Row NumberOfPVSystems is the staging row. It gets the SolarEdge group, and columns
            ' 4-7 get either the COM port with zero placeholders or the IP address and port, with
            ' column 5 holding "1" for COM and "0" for IP.
            NoConnectionInverters(NumberOfPVSystems) = 0
            StrInverter(NumberOfPVSystems, 2) = cnstGroupSolarEdge

            'Change to communication with GroupSolarEdge
            If (RdbComPort.Checked) Then
                ComPort = CInt(CmbComport.Text)
                StrInverter(NumberOfPVSystems, 4) = ComPort
                StrInverter(NumberOfPVSystems, 5) = "1"
                StrInverter(NumberOfPVSystems, 6) = "000.000.000.000"
                StrInverter(NumberOfPVSystems, 7) = "0000"
            Else
                StrInverter(NumberOfPVSystems, 4) = "0"
                StrInverter(NumberOfPVSystems, 5) = "0"
                StrInverter(NumberOfPVSystems, 6) = TxtIPAddress.Text
                StrInverter(NumberOfPVSystems, 7) = TxtPort.Text
            End If

            Call InitComports(True)

            ' The search's return value becomes the new-row count that FillSolarEdgeTable lists
            ' and that closing clears.
            NumberOfNewSolarEdgeInverters = SolarEdge.CommunicationSolarEdge("searchsolaredge", 0)
            CloseComport(CStr(ComPort))
        Else
            'Stop searching for SolarEdge inverters
            BlCancelSearchSolarEdge = True
            CloseComport(CmbComport.Text)
            Call DisableButtons(True)
            Exit Sub
        End If

        Call DisableButtons(True)
    End Sub

    ''' <summary>
    ''' False means a search is running: the caption switches to cancel and the inputs are locked.
    ''' Add is enabled only when the form is idle and the list has rows, and the radio rules are
    ''' reapplied so the inactive mode's fields stay disabled.
    ''' </summary>
    Private Sub DisableButtons(ByVal TrueFalse As Boolean)
        If (Not TrueFalse) Then
            BtnSearchInverter.Text = Translate("cancel")
        Else
            BtnSearchInverter.Text = Translate("btnsearchinverter")
        End If

        LblPortNumber.Enabled = TrueFalse
        RdbComPort.Enabled = TrueFalse
        CmbComport.Enabled = TrueFalse
        RdbIpAddress.Enabled = TrueFalse
        TxtIPAddress.Enabled = TrueFalse
        TxtPort.Enabled = TrueFalse
        BtnCloseForm.Enabled = TrueFalse
        If (TrueFalse) And (LstSolarEdge.Items.Count > 0) Then
            BtnAddInverters.Enabled = True
        Else
            BtnAddInverters.Enabled = False
        End If
        If (TrueFalse) Then Call CheckRadioButtons()
    End Sub

    Private Sub CmbComport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbComport.SelectedIndexChanged
        ComPort = CShort(CmbComport.Text)
    End Sub

    Private Sub RdbComPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdbComPort.CheckedChanged
        CheckRadioButtons()
    End Sub

    ''' <summary>
    ''' Keeps the two connection modes exclusive and writes the same column 5 flag that the search
    ''' writes.
    ''' </summary>
    Private Sub CheckRadioButtons()
        If (RdbComPort.Checked) Then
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
