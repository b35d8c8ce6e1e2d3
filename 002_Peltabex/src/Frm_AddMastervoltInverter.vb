''' <summary>
''' Lets the user search for Mastervolt inverters over a COM port or an IP address and port, then
''' pick which ones to add. The form works on the shared StrInverter table: rows up to FORPvSys
''' already exist, and found inverters are appended after them. FillMastervoltTable lists both
''' groups, with existing rows coloured and locked unchecked and new rows checked by default.
''' BtnAddInverters matches checked items back to table rows by column 32 and passes each one to
''' AddInverter. Closing without adding blanks the appended rows so they don't reach the main form.
''' </summary>
Public Class Frm_AddMastervoltInverter
    ''' <summary>
    ''' Count of rows appended after FORPvSys by the last search; FillMastervoltTable reads it, and
    ''' BtnCloseForm uses it to decide which rows to blank.
    ''' </summary>
    Dim NumberOfNewMastervoltInverters As Integer = 0
    Dim ComPort As Integer = 0
    ''' <summary>
    ''' Must equal the four columns added in CreateListView, since both resize loops run from 0 to
    ''' this value minus one.
    ''' </summary>
    ReadOnly NumberOfColumns As Integer = 4

    ''' <summary>
    ''' Runs when BtnAddInverters calls Dispose, so the main form's menu item comes back on and the
    ''' main view reappears after inverters are added.
    ''' </summary>
    Private Sub Frm_AddMastervoltInverter_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Frm_Main.MnuAddMastervoltInverter.Enabled = True
        Frm_Main.ShowMain()
    End Sub

    Private Sub Frm_AddMastervoltInverter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Translates the text of the list
        TranslateAddMastervoltInverter()
        'Creates the headers of the list
        CreateListView()
        'Fills the comport list
        CmbComport.Items.Clear()
        ' The loop is inclusive, so the list gets MaximuMnumberOfComPorts + 1 entries, starting at
        ' index 0.
        Dim Tellerl = MaximuMnumberOfComPorts
        Dim tellerk As Integer
        For tellerk = 0 To Tellerl
            CmbComport.Items.Add(ComportAvailable(tellerk))
        Next
        'Sets the default port and ip number
        If NumberOfMastervoltInverters > 0 Then
            ' Columns 6 and 7 are where a network search stores the IP address and port, so the
            ' first inverter's values become the defaults.
            TxtIPaddress.Text = StrInverter(0, 6)
            TxtPort.Text = StrInverter(0, 7)
        Else
            TxtIPaddress.Text = Frm_parameters.TxtInverterIpAddress.Text
            TxtPort.Text = Frm_parameters.TxtInverterPortNumber.Text
        End If
        'Fills the table from the beginning
        FillMastervoltTable()
    End Sub

    ''' <summary>
    ''' Shows all the Mastervolt inverters found on your network
    ''' </summary>
    ''' <param name="Number">If it is bigger than 0 the general number of Mastervolt inverters has to be changed (in case you press cancel during the search operation)</param>
    Public Sub FillMastervoltTable(Optional Number As Integer = 0)
        ' A zero argument keeps the current count, and a positive one replaces it before the list
        ' is rebuilt.
        If Number > 0 Then NumberOfNewMastervoltInverters = Number
        LstMastervolt.Items.Clear()

        For Teller = 0 To FORPvSys
            ' Only rows whose column 2 holds one of the two Mastervolt group constants are listed;
            ' other inverter types are skipped.
            If StrInverter(Teller, 2) = cnstGroupMastervoltXS Or StrInverter(Teller, 2) = cnstGroupMastervoltQS Then
                ' Existing inverters get the Tomato back colour, which LstMastervolt_ItemChecked
                ' uses as the marker that keeps them unchecked.
                Dim EachRecord As New ListViewItem(StrInverter(Teller, 32), 0) With {
                    .Checked = False,
                    .BackColor = Drawing.Color.Tomato
                }
                EachRecord.SubItems.Add(StrInverter(Teller, 25))
                Dim DeliveredPower As String = StrInverter(Teller, 59)
                ' Val returns 0 for "0", an empty string or non-numeric text, and in each of those
                ' cases column 36 is shown instead. For example, "0" in column 59 with "1500" in
                ' column 36 shows 1500.
                If Val(DeliveredPower) = 0 Then DeliveredPower = StrInverter(Teller, 36)
                EachRecord.SubItems.Add(DeliveredPower)
                EachRecord.SubItems.Add(StrInverter(Teller, 33))
                LstMastervolt.Items.AddRange(New ListViewItem() {EachRecord})
            End If
        Next
        ' Rows appended by the search sit directly after FORPvSys. With FORPvSys = 4 and two new
        ' inverters, rows 5 and 6 are listed, checked by default.
        For Teller = FORPvSys + 1 To FORPvSys + NumberOfNewMastervoltInverters
            If StrInverter(Teller, 2) = cnstGroupMastervoltXS Or StrInverter(Teller, 2) = cnstGroupMastervoltQS Then
                Dim EachRecord As New ListViewItem(StrInverter(Teller, 32), 0) With {
                    .Checked = True
                }
                EachRecord.SubItems.Add(StrInverter(Teller, 25))
                Dim DeliveredPower As String = StrInverter(Teller, 59)
                If Val(DeliveredPower) = 0 Then DeliveredPower = StrInverter(Teller, 36)
                EachRecord.SubItems.Add(DeliveredPower)
                EachRecord.SubItems.Add(StrInverter(Teller, 33))
                LstMastervolt.Items.AddRange(New ListViewItem() {EachRecord})
            End If
        Next
        For Teller = 0 To NumberOfColumns - 1
            LstMastervolt.AutoResizeColumn(Teller, ColumnHeaderAutoResizeStyle.HeaderSize)
        Next
    End Sub

    ''' <summary>
    ''' Received the com port the user wants to use
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    Private Sub CmbComPort_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CmbComport.SelectedIndexChanged
        ' Keeps ComPort in step with the combo box; the search later re-reads the text with CInt
        ' anyway.
        ComPort = CShort(CmbComport.Text)
    End Sub

    Private Sub BtnAddInverters_Click(sender As Object, e As EventArgs) Handles BtnAddInverters.Click
        'Add the selected inverters to the database
        Me.Hide()

        'Selects the inverters that will be added to the database
        Dim SelectedEntries = LstMastervolt.CheckedItems
        Dim NumberOfEntries As Integer
        ' With nothing checked, this makes an empty array.
        Dim SerialNumbers(SelectedEntries.Count - 1) As String
        For Each EachEntry As ListViewItem In SelectedEntries
            SerialNumbers(NumberOfEntries) = EachEntry.Text
            NumberOfEntries += 1
        Next
        ' Turns the count into the last valid index. With no checked items it becomes -1, so the
        ' inner loop never runs and nothing is added.
        NumberOfEntries -= 1
        Dim LastInverter As Boolean
        Dim Teller = NumberOfPVSystems
        Dim Tellerl = MaxNumberOfInverters
        'Searches for all the selected inverters
        For teller1 = Teller To Tellerl
            For Tellerk = 0 To NumberOfEntries
                If StrInverter(teller1, 32) = SerialNumbers(Tellerk) Then
                    ' AddInverter is told it has the last inverter only when the match is the
                    ' final checked serial, whatever order the table rows are visited in.
                    If Tellerk = NumberOfEntries Then
                        LastInverter = True
                        AddInvertersToDatabase(teller1, LastInverter)
                    Else
                        LastInverter = False
                        AddInvertersToDatabase(teller1, LastInverter)
                        ' Serials already added are blanked so they match no later row.
                        SerialNumbers(Tellerk) = ""
                    End If
                    Exit For
                End If
            Next Tellerk
        Next teller1
        BtnAddInverters.Enabled = False
        ' Disposing raises the Disposed handler, which restores the main form.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Adds the inverters to the database
    ''' </summary>
    ''' <param name="InverterID"></param>
    ''' <param name="LastInverterToBeAdded"></param>
    Private Sub AddInvertersToDatabase(InverterID As Integer, LastInverterToBeAdded As Boolean)
        If LastInverterToBeAdded = True Then
            ' The flag goes straight through as AddInverter's third argument; after each call the
            ' splash text is cleared and the splash hidden.
            AddInverter(InverterID, StrInverter(InverterID, 2), True)
        Else
            AddInverter(InverterID, StrInverter(InverterID, 2), False)
        End If
        Frm_Splash.TxtBericht.Text = ""
        Frm_Splash.Visible = False
    End Sub

    ''' <summary>
    ''' In the Listview the data of the inverters will be loaded for report purposes
    ''' </summary>
    Private Sub CreateListView()
        ' Columns start with width 0 and are widened to their translated headers by the loop
        ' below.
        LstMastervolt.Columns.Add(Translate("SerialNumber"), 0, HorizontalAlignment.Left)
        LstMastervolt.Columns.Add(Translate("InverterAdress"), 0, HorizontalAlignment.Left)
        LstMastervolt.Columns.Add(Translate("DeliveredPower"), 0, HorizontalAlignment.Left)
        LstMastervolt.Columns.Add(Translate("firmwareVersion"), 0, HorizontalAlignment.Left)
        'Reduces the width of the column to its header width (for all columns)
        For Tellerk = 0 To NumberOfColumns - 1
            LstMastervolt.AutoResizeColumn(Tellerk, ColumnHeaderAutoResizeStyle.HeaderSize)
        Next Tellerk
    End Sub

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        'New inverters should be hidden when the program goes back to the main form (inverters that have not been added to the csv file)
        If NumberOfNewMastervoltInverters > 0 Then
            ' Example: with 5 PV systems and 2 new inverters, Teller is 7 and rows 5 to 7 are
            ' cleared.
            Dim Teller = NumberOfPVSystems + NumberOfNewMastervoltInverters
            ' The outer check already makes this sum positive.
            If Teller > 0 Then
                Dim Tellerk = NumberOfPVSystems + NumberOfNewMastervoltInverters
                ' The range is inclusive at both ends, so one row past the new inverters is also
                ' blanked.
                For teller1 = NumberOfPVSystems To Tellerk
                    Dim Tellerl = NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters
                    For tellerj = 0 To Tellerl
                        ' A failure on any single cell is swallowed, so the clearing carries on
                        ' through the remaining cells.
                        Try
                            StrInverter(teller1, tellerj) = Nothing
                        Catch ex As Exception
                        End Try
                    Next
                Next teller1
            End If
        End If
        Me.Hide()
        Frm_Main.MnuAddMastervoltInverter.Enabled = True
        Frm_Main.WindowState = Windows.Forms.FormWindowState.Normal
        Frm_Main.ShowMain()
        Me.Close()
    End Sub

    Private Sub LstMastervolt_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LstMastervolt.ItemChecked
        ' Any attempt to check an existing (Tomato) inverter is undone at once, so only new rows
        ' can be checked and sent to the database.
        If e.Item.BackColor = Drawing.Color.Tomato Then e.Item.Checked = False
    End Sub

    Private Sub BtnSearchInverter_Click(sender As Object, e As EventArgs) Handles BtnSearchInverter.Click

        ' Runs in both modes: the previous search's rows are dropped from the list before a new
        ' search starts or a running one is cancelled.
        NumberOfNewMastervoltInverters = 0
        FillMastervoltTable()
        ' The button caption selects the mode; DisableButtons(False) changes it to the cancel text
        ' while a search runs.
        If BtnSearchInverter.Text = Translate("btnSearchinverter") Then

            ' Cleared before the search and set again by the cancel branch, so a new search isn't
            ' stopped by an earlier cancel.
            BlCancelSearchMastervolt = False

            MastervoltCommunicationActive = False

            'Checks for extra parameters
            If RdbComPort.Checked And CmbComport.Text = "" Then
                MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            End If
            If RdbComPort.Checked And Not IsNumeric(CmbComport.Text) Then
                MsgBox(Translate("ComNotNumeric"), MsgBoxStyle.OkOnly, Translate("InputError"))
                CmbComport.Focus()
                Exit Sub
            End If

            If RdbIpAddress.Checked And TxtIPaddress.Text = "" Then
                MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtIPaddress.Focus()
                Exit Sub
            End If
            If RdbIpAddress.Checked And TxtPort.Text = "" Then
                MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
                TxtPort.Focus()
                Exit Sub
            End If
            DisableButtons(False)

            DeleteDataNotAddedInverters()

            'Initialises the communication variables
            BlSunBelowHorizon = False 'Normally the inverter communicates
            ' The search parameters go into row NumberOfPVSystems, the first row after the
            ' existing systems, with the XS group as its type.
            NoConnectionInverters(NumberOfPVSystems) = 0
            StrInverter(NumberOfPVSystems, 2) = cnstGroupMastervoltXS
            If RdbComPort.Checked Then
                ComPort = CInt(CmbComport.Text)
                StrInverter(NumberOfPVSystems, 4) = CStr(ComPort)
                StrInverter(NumberOfPVSystems, 5) = "1"
                ' A COM search stores placeholder IP and port strings; a network search stores "0"
                ' for the COM columns instead.
                StrInverter(NumberOfPVSystems, 6) = "000.000.000.000"
                StrInverter(NumberOfPVSystems, 7) = "0000"
            Else
                StrInverter(NumberOfPVSystems, 4) = "0"
                StrInverter(NumberOfPVSystems, 5) = "0"
                StrInverter(NumberOfPVSystems, 6) = TxtIPaddress.Text
                StrInverter(NumberOfPVSystems, 7) = TxtPort.Text
            End If
            ' Ports are opened before the search and the chosen port is closed after it; the
            ' number of inverters the search returns becomes the new-row count.
            InitComports(True)
            NumberOfNewMastervoltInverters = CommunicationMastervolt("SearchMastervolt", 0)
            CloseComport(CStr(ComPort))
        Else

            'Stops the search process
            BlCancelSearchMastervolt = True

            ' Cancelling closes the port named in the combo box and restores the controls at once.
            CloseComport(CmbComport.Text)
            DisableButtons(True)
            Exit Sub
        End If
        DisableButtons(True)
    End Sub

    ''' <summary>
    ''' Disables boxes when searching for inverters
    ''' </summary>
    ''' <param name="TrueFalse">If true buttons available normally. If false a lot of buttons will be disabled</param>
    Private Sub DisableButtons(TrueFalse As Boolean)
        If TrueFalse = False Then BtnSearchInverter.Text = Translate("cancel") Else BtnSearchInverter.Text = Translate("btnsearchinverter")
        LblPortNumber.Enabled = TrueFalse
        RdbComPort.Enabled = TrueFalse
        RdbIpAddress.Enabled = TrueFalse
        CmbComport.Enabled = TrueFalse
        TxtIPaddress.Enabled = TrueFalse
        TxtPort.Enabled = TrueFalse
        BtnCloseForm.Enabled = TrueFalse
        ' The Add button comes on only when controls are restored and the list holds at least one
        ' item.
        If TrueFalse = True And LstMastervolt.Items.Count > 0 Then BtnAddInverters.Enabled = True Else BtnAddInverters.Enabled = False
    End Sub

    Private Sub RdbComPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdbComPort.CheckedChanged
        ' Keeps the two radio buttons opposite each other and enables only the inputs for the
        ' chosen connection. Column 5 of the search row is set to "1" for COM and "0" for network,
        ' matching what the search writes.
        If RdbComPort.Checked Then
            CmbComport.Enabled = True
            RdbIpAddress.Checked = False
            TxtIPaddress.Enabled = False
            TxtPort.Enabled = False
            StrInverter(NumberOfPVSystems, 5) = "1"
        Else
            CmbComport.Enabled = False
            RdbIpAddress.Checked = True
            TxtIPaddress.Enabled = True
            TxtPort.Enabled = True
            StrInverter(NumberOfPVSystems, 5) = "0"
        End If
    End Sub
End Class
