' Lets the user search for GroWatt inverters over a COM port or an IP address and choose which
' ones found to add. All of it works on the shared StrInverter table. Rows 0 to FORPvSys in the
' GroWatt group are listed as already added (tomato and uncheckable), and the
' NumberOfNewGroWattInverters rows after FORPvSys are listed as new and pre-checked. A search
' writes connection settings into row NumberOfPVSystems and stores the count that the GroWatt
' search returns; adding matches the checked texts back to rows and calls AddInverter for each
' match. Closing blanks the rows that were not added, and disposal re-enables the main menu entry.
Option Strict Off
Option Explicit On
Public Class Frm_AddGroWattInverter
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Count of new inverters after FORPvSys; it bounds the new-row loop in FillGroWattTable and
	''' the cleanup in BtnCloseForm_Click.
	''' </summary>
	Private NumberOfNewGroWattInverters As Integer = 0
	''' <summary>
	''' Last chosen COM port number; the search passes it to CloseComport, so in IP mode it keeps
	''' whatever was last selected, or 0.
	''' </summary>
	Private ComPort As Integer = 0
	''' <summary>
	''' Runs on every disposal, both after adding (MyBase.Dispose) and after closing, so the main
	''' form always gets its menu entry back.
	''' </summary>
	Private Sub Frm_AddGroWattInverter_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles MyBase.Disposed

		Frm_Main.MnuAddGroWattInverter.Enabled = True
		Call Frm_Main.ShowMain()
	End Sub
	Private Sub Frm_AddGroWattInverter_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles MyBase.Load

		Call TranslateAddGroWattInverter()
		Call CreateListView()

		CmbComport.Items.Clear()

		' The loop is inclusive, so the combo gets MaximuMnumberOfComPorts + 1 entries.
		For ComPortTeller = 0 To MaximuMnumberOfComPorts
			CmbComport.Items.Add(ComportAvailable(ComPortTeller))
		Next ComPortTeller

		' Prefills from fields 6 and 7 of row 0, the same fields a search fills with IP address
		' and port.
		If NumberOfGroWattInverters > 0 Then
			TxtIPaddress.Text = StrInverter(0, 6)
			TxtPort.Text = StrInverter(0, 7)
		Else
			TxtIPaddress.Text = Frm_parameters.TxtInverterIpAddress.Text
			TxtPort.Text = Frm_parameters.TxtInverterPortNumber.Text
		End If

		Call FillGroWattTable()

	End Sub

	''' <summary>
	''' Public; a positive Number replaces the stored count of new inverters, while zero or omitting
	''' it keeps the current count.
	''' </summary>
	Public Sub FillGroWattTable(Optional ByVal Number As Integer = 0)

		Dim Listproduct As ListViewItem
		Dim InverterTeller As Integer

		If Number > 0 Then
			NumberOfNewGroWattInverters = Number
		End If
		'clear the list
		LstGroWatt.Items.Clear()
		'show list of growatt invertors

		For InverterTeller = 0 To FORPvSys

			' Rows 0 to FORPvSys are inverters already added; the tomato colour is what
			' LstGroWatt_ItemChecked uses to keep them unchecked.
			If StrInverter(InverterTeller, 2) = cnstGroupGroWatt Then
				'add items to listview
				Listproduct = New System.Windows.Forms.ListViewItem(StrInverter(InverterTeller, 32), 0)
				Listproduct.Checked = False
				Listproduct.BackColor = System.Drawing.Color.Tomato
				Listproduct.SubItems.Add(StrInverter(InverterTeller, 25))
				Listproduct.SubItems.Add(StrInverter(InverterTeller, 59))
				Listproduct.SubItems.Add(StrInverter(InverterTeller, 33))
				LstGroWatt.Items.AddRange(New System.Windows.Forms.ListViewItem() {Listproduct})
				LstGroWatt.Refresh()

			End If


		Next InverterTeller

		'Fill array with id's of the not added PvSystems
		Dim StartPvSystem As Integer
		StartPvSystem = FORPvSys + 1

		' Example: FORPvSys = 4 with 2 new inverters lists rows 5 and 6, pre-checked so they are
		' added by default.
		For InverterTeller = StartPvSystem To FORPvSys + NumberOfNewGroWattInverters

			If StrInverter(InverterTeller, 2) = cnstGroupGroWatt Then

				'add items to listview
				Listproduct = New System.Windows.Forms.ListViewItem(StrInverter(InverterTeller, 32), 0)

				Listproduct.Checked = True
				Listproduct.SubItems.Add(StrInverter(InverterTeller, 25))
				Listproduct.SubItems.Add(StrInverter(InverterTeller, 59))
				Listproduct.SubItems.Add(StrInverter(InverterTeller, 33))
				LstGroWatt.Items.AddRange(New System.Windows.Forms.ListViewItem() {Listproduct})
				LstGroWatt.Refresh()

			End If

		Next InverterTeller
		'Resize all columns to fit maximum width of all data
		For InverterTeller = 0 To 3
			' HeaderSize sizes each column to at least its header, which is needed because
			' CreateListView adds the columns with width 0.
			LstGroWatt.AutoResizeColumn(InverterTeller, System.Windows.Forms.ColumnHeaderAutoResizeStyle.HeaderSize)
		Next InverterTeller
		' Lets the list repaint before control returns.
		System.Windows.Forms.Application.DoEvents()

	End Sub
    Private Sub Cmb_ComPort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbComport.SelectedIndexChanged

        ' CShort throws unless the text is numeric and fits a Short.
        ComPort = CShort(CmbComport.Text)

    End Sub

    Private Sub BtnAddInverters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddInverters.Click
        Dim InverterTeller As Integer
        Dim ChosenInverters As System.Windows.Forms.ListView.CheckedListViewItemCollection
        Dim ID() As String
        Dim Counter As Integer
        Dim CheckedItem As System.Windows.Forms.ListViewItem


        Me.Hide()
        ChosenInverters = LstGroWatt.CheckedItems

        ' With nothing checked this creates an empty array, Counter ends at -1 and the inner loop
        ' never runs, so nothing is added.
        ReDim ID(ChosenInverters.Count - 1)

        Counter = 0
        For Each CheckedItem In ChosenInverters
            ID(Counter) = CheckedItem.Text
            Counter = Counter + 1
        Next CheckedItem

        ' Counter now holds the last index of ID, e.g. three checked items give 2.
        Counter = Counter - 1

        'search for this data in the table inverters and get the id
        For InverterTeller = NumberOfPVSystems To MaxNumberOfInverters
            For InverterTellerCheck = 0 To Counter
                If StrInverter(InverterTeller, 32) = ID(InverterTellerCheck) Then
                    ' True is passed only for a match on the last checked text, not for the last
                    ' row that matches.
                    If InverterTellerCheck = Counter Then

                        Call AddInvertersToDatabase(InverterTeller, True)
                    Else
                        Call AddInvertersToDatabase(InverterTeller, False)
                        ' Blanking the entry stops it from matching a later row.
                        ID(InverterTellerCheck) = ""
                    End If
                    Exit For
                End If
            Next InverterTellerCheck
        Next InverterTeller

        BtnAddInverters.Enabled = False
        ' Triggers the Disposed handler, which restores the main form.
        MyBase.Dispose()

    End Sub
    ''' <summary>
    ''' Uses the row's group field (2) as the group passed to AddInverter, then clears and hides the
    ''' splash form for each inverter.
    ''' </summary>
    Private Sub AddInvertersToDatabase(ByVal InverterID As Integer, ByVal LastInverterToBeAdded As Boolean)

        If LastInverterToBeAdded = True Then
            Call AddInverter(InverterID, StrInverter(InverterID, 2), True)
        Else
            Call AddInverter(InverterID, StrInverter(InverterID, 2), False)

        End If

        Frm_Splash.TxtBericht.Text = ""
        Frm_Splash.Visible = False


    End Sub
    Private Sub CreateListView()

        ' Column order matches the sub-items in FillGroWattTable: fields 32, 25, 59 and 33.
        LstGroWatt.Columns.Add((Translate("SerialNumber")), 0, System.Windows.Forms.HorizontalAlignment.Left)
        LstGroWatt.Columns.Add((Translate("InverterAdress")), 0, System.Windows.Forms.HorizontalAlignment.Left)
        LstGroWatt.Columns.Add((Translate("DeliveredPower")), 0, System.Windows.Forms.HorizontalAlignment.Left)
        LstGroWatt.Columns.Add((Translate("firmwareVersion")), 0, System.Windows.Forms.HorizontalAlignment.Left)

        'Resize all columns to fit maximum width of all data
        For InverterTeller = 0 To 3
            LstGroWatt.AutoResizeColumn(InverterTeller, System.Windows.Forms.ColumnHeaderAutoResizeStyle.HeaderSize)
        Next InverterTeller

    End Sub
    Private Sub BtnCloseForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCloseForm.Click

        Dim PvSystem As Integer
        Dim Variables As Integer

        ' Resets the shared cancel flag so a later search does not start already cancelled.
        BlCancelSearchGroWatt = False

        ' Example: with NumberOfPVSystems = 5 and 3 new inverters, rows 5 to 8
        ' are cleared.
        If NumberOfPVSystems >= 0 Then
            'delete unused data
            For PvSystem = NumberOfPVSystems To NumberOfPVSystems + NumberOfNewGroWattInverters

                ' Covers both saved and unsaved variables; an index out of range is swallowed by
                ' the Try, so cleanup goes on.
                For Variables = 0 To NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters
                    Try
                        StrInverter(PvSystem, Variables) = Nothing
                    Catch ex As Exception
                    End Try
                Next Variables

            Next PvSystem
        End If

        Me.Hide()

        'send main on top
        Frm_Main.MnuAddGroWattInverter.Enabled = True
        '   resize main form
        Frm_Main.WindowState = System.Windows.Forms.FormWindowState.Normal

        Call Frm_Main.ShowMain()

        Me.Close()

    End Sub
    Private Sub LstGroWatt_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) _
    Handles LstGroWatt.ItemChecked

        'if item is defined as a inverter which is already added then uncheck
        If e.Item.BackColor = System.Drawing.Color.Tomato Then
            ' Undoes any check on an already added row, so only new rows reach CheckedItems.
            e.Item.Checked = False
        End If
    End Sub
    Private Sub BtnSearchInverter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSearchInverter.Click

        ' Redraws the list with only already added rows before any search or cancel.
        NumberOfNewGroWattInverters = 0

        Call FillGroWattTable()

		' The caption decides the mode: the search text starts a search, while the cancel text set
		' by DisableButtons(False) takes the Else branch.
		If BtnSearchInverter.Text = Translate("btnSearchinverter") Then

			BlCancelSearchGroWatt = False
			GroWattCommunicationActive = False

			' COM mode needs a non-empty numeric port, and IP mode needs both address and port; on
			' failure the user is returned to that field.
			If (RdbComPort.Checked = True) And (CmbComport.Text = "") Then
				MsgBox(Translate("ComPortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
				CmbComport.Focus()
				Exit Sub
			End If

			If (RdbComPort.Checked = True) And (IsNumeric(CmbComport.Text) = False) Then
				MsgBox(Translate("ComNotNumeric"), MsgBoxStyle.OkOnly, Translate("InputError"))
				CmbComport.Focus()
				Exit Sub
			End If

			If (RdbIpAddress.Checked = True) And (TxtIPaddress.Text = "") Then
				MsgBox(Translate("IPAddressEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
				TxtIPaddress.Focus()
				Exit Sub
			End If
			If (RdbIpAddress.Checked = True) And (TxtPort.Text = "") Then
				MsgBox(Translate("PortEmpty"), MsgBoxStyle.OkOnly, Translate("InputError"))
				TxtPort.Focus()
				Exit Sub
			End If

			' Switches the caption to cancel and locks the inputs for the length of the search.
			Call DisableButtons(False)

			Call DeleteDataNotAddedInverters()

			BlSunBelowHorizon = False

			'delete rs232 data

			NoConnectionInverters(NumberOfPVSystems) = 0

			' Row NumberOfPVSystems serves as the working row that carries the connection settings
			' for the search.
			StrInverter(NumberOfPVSystems, 2) = cnstGroupGroWatt

			' COM mode stores the port with flag "1" and placeholder IP fields; IP mode stores "0"
			' in both port fields. The search then returns the count of new inverters.
			If RdbComPort.Checked = True Then

				ComPort = CInt(CmbComport.Text)
				StrInverter(NumberOfPVSystems, 4) = CStr(ComPort)
				StrInverter(NumberOfPVSystems, 5) = "1"
				StrInverter(NumberOfPVSystems, 6) = "000.000.000.000"
				StrInverter(NumberOfPVSystems, 7) = "0000"
			Else
				StrInverter(NumberOfPVSystems, 4) = "0"
				StrInverter(NumberOfPVSystems, 5) = "0"
				StrInverter(NumberOfPVSystems, 6) = TxtIPaddress.Text
				StrInverter(NumberOfPVSystems, 7) = TxtPort.Text
			End If

			'Init all comports
			Call InitComports(True)

			'Call subroutine
			NumberOfNewGroWattInverters = GroWatt.CommunicationGroWatt("SearchGroWatt", 0)

			Call CloseComport(CStr(ComPort))

		Else

			' Sets the shared flag that the search reads, then closes the port shown in the combo.
			BlCancelSearchGroWatt = True

			Call CloseComport(CmbComport.Text)

			Call DisableButtons(True)

			Exit Sub
		End If

		Call DisableButtons(True)

	End Sub
	''' <summary>
	''' False locks the inputs and shows the cancel caption; True unlocks them. Add is enabled only
	''' when unlocking with at least one list item, and tomato rows also count.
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
		BtnCloseForm.Enabled = TrueFalse


		If (TrueFalse = True) And (LstGroWatt.Items.Count > 0) Then
			BtnAddInverters.Enabled = True
		Else
			BtnAddInverters.Enabled = False
		End If

	End Sub
	Private Sub RdbComPort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
	Handles RdbComPort.CheckedChanged

		If RdbComPort.Checked = True Then
			CmbComport.Enabled = True
			RdbIpAddress.Checked = False
			TxtIPaddress.Enabled = False
			TxtPort.Enabled = False
			' Keeps field 5 of the working row in step with the mode, matching the "1"/"0" values
			' the search writes.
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
