''' <summary>
''' A form for editing stored values one column and one day at a time. Double-clicking a table, then
''' a column, then picking a calendar date loads rows keyed by their "Dat" value into DataArray and
''' LstValues. Checking list items shows the function controls, and BtnExecute changes DataArray and
''' the list together. Saving writes back only the rows flagged as changed, and closing the form
''' rebuilds the totals if anything was saved. Row i of DataArray must always describe item i of
''' LstValues, since every handler indexes both with the same number.
''' </summary>
Public Class Frm_EditDatabase

    ''' <summary>
    ''' Set only by a save; FormClosed reads it to decide whether the totals are rebuilt.
    ''' </summary>
    Private RecalculateTotals As Boolean 'is here a value edited?
    ''' <summary>
    ''' Column 0 holds the Dat key, column 1 the value text and column 2 the text "True" or "False"
    ''' as a changed flag; a minutes load fills at most 289 of the 1001 rows.
    ''' </summary>
    Private DataArray(1000, 2) As String 'data from database to add, substract, change... or shift values
    Private DataArrayCounter As Integer = 0
    ''' <summary>
    ''' Holds the loaded date as yyMMdd; it is cleared on every table or column change so the next
    ''' date click always reloads.
    ''' </summary>
    Private DateFormat As String 'date of the day to be changed in DB
    Private SelectedTable As String
    Private SelectedColums As String

    Private Sub Frm_EditDatabase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Hide()
        ' Dropping and recreating Months and Years must come before CalculateTotals, which then
        ' runs against the new tables.
        If RecalculateTotals Then
            Frm_Splash.TxtBericht.Text = ""
            Frm_Splash.Show()
            If My.Computer.FileSystem.FileExists(SolarLogDirectory & "days_hist.js") = True Then
                Kill(SolarLogDirectory & "days_hist.js")
            End If

            FillSolarlogQueue("base_vars.js")
            FillSolarlogQueue("days_hist.js")
            FillSolarlogQueue("min_cur.js")

            'Calculate new Totals
            DropTable("Months")
            CreateMonthsTable()
            DropTable("Years")
            CreateYearsTable()
            CalculateTotals()

            Frm_Splash.Hide()
            ThreadRebuildMinXXXXXXjs()
        End If
        Frm_Main.ShowMain()
        ' Disposed only after the main form is shown again, so the form cannot be reopened from
        ' this instance.
        MyBase.Dispose()
    End Sub

    Private Sub Frm_EditDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowFunctions(False)
        LstValues.Items.Clear()
        GetTableNamesFromDatabase()
    End Sub

    ''' <summary>
    ''' Picking a table resets the column, date and edit state, so no values from the previous table
    ''' can be saved against the new one.
    ''' </summary>
    Private Sub LstTables_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstTables.DoubleClick
        DateFormat = vbNullString
        SelectedTable = LstTables.SelectedItem
        ShowFunctions(False)
        LstValues.Items.Clear()
        BtnSaveDataToDatabase.Enabled = False
        MonthCalendar1.Hide()
        LblSelectDate.Hide()
        BtnSaveDataToDatabase.Hide()
        ' Days edits a single value per date through TxtValue, so the value list and toggle button
        ' are hidden.
        If (CStr(LstTables.SelectedItem).ToLower) = "days" Then
            LstValues.Hide()
            LblValues.Hide()
            BtnToggleSelectedItems.Hide()
        Else
            LstValues.Show()
            LblValues.Show()
            BtnToggleSelectedItems.Show()
            BtnToggleSelectedItems.Enabled = False
        End If
        GetNamesOfColumnsFromTable(LstTables.SelectedItem)
        DateFormat = vbNullString
    End Sub

    Private Sub LstColumns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstColumns.DoubleClick
        DateFormat = vbNullString
        SelectedColums = LstColumns.SelectedItem
        ShowFunctions(False)
        LstValues.Items.Clear()
        BtnSaveDataToDatabase.Enabled = False
        ' Only these two tables get the calendar and save button; for any other table the form
        ' offers no way to load or save values.
        If (CStr(LstTables.SelectedItem).ToLower = "minutes") Or (CStr(LstTables.SelectedItem).ToLower = "days") Then 'the column "Dat" holds the Values
            MonthCalendar1.Show()
            LblSelectDate.Show()
            MonthCalendar1.SetDate(Now)
            TxtValue.Text = ""
            Lblvalue.Show()
            TxtValue.Show()
            BtnSaveDataToDatabase.Show()
        Else
            MonthCalendar1.Hide()
            LblSelectDate.Hide()
            Lblvalue.Hide()
            TxtValue.Hide()
            BtnSaveDataToDatabase.Hide()
        End If
        DateFormat = vbNullString
    End Sub

    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        ' Clicking the already loaded date again returns here, so pending unsaved edits are kept.
        If DateFormat = Format(e.Start, "yyMMdd") Then
            Exit Sub
        End If

        DateFormat = Format(e.Start, "yyMMdd")
        LstValues.Items.Clear()
        ' Loading a new date clears DataArray, discarding any edits that were not saved.
        ReDim DataArray(1000, 2)
        DataArrayCounter = 0
        BtnToggleSelectedItems.Enabled = False
        Dim newValue As String
        Select Case LstTables.SelectedItem.ToString.ToLower
            Case "minutes"
                ' Each key is yyMMdd followed by HHmm in 5-minute steps, e.g. hour 7 minute 5
                ' gives yyMMdd0705.
                For I As Integer = 0 To 23
                    For TmpValue As Integer = 0 To 59 Step 5
                        newValue = FillLstValuesWithDataFromDatabase(LstTables.SelectedItem, LstColumns.SelectedItem, "Dat", DateFormat & I.ToString("D2") & TmpValue.ToString("D2"))
                        ' Only found values get a row, and the list item is added in the same
                        ' step, so the two indexes stay aligned.
                        If newValue <> vbNullString Then
                            DataArray(DataArrayCounter, 0) = DateFormat & I.ToString("D2") & TmpValue.ToString("D2")
                            DataArray(DataArrayCounter, 1) = newValue
                            DataArray(DataArrayCounter, 2) = "False"
                            LstValues.Items.Add(newValue)
                            DataArrayCounter += 1
                        End If
                        ' At 23:55 the counter is set to 54, so Next makes it 59 and the loop also
                        ' reads key yyMMdd2359 before ending.
                        If (I = 23) And (TmpValue = 55) Then
                            TmpValue = 54
                        End If
                    Next
                Next
                BtnToggleSelectedItems.Enabled = True
            Case "days"
                ' Setting TxtValue fires TextChanged, which can enable the save button, so the
                ' next line disables it until the user types.
                TxtValue.Text = GetDataFromDatabase("Days", LstColumns.SelectedItem, "Dat", DateFormat, True)
                BtnSaveDataToDatabase.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Hiding the controls also disables Execute, so it cannot stay enabled while out of view.
    ''' </summary>
    Private Sub ShowFunctions(ByVal TrueFalse As Boolean)
        LblFunction.Visible = TrueFalse
        TxtValue.Visible = TrueFalse
        CmbFunction.Visible = TrueFalse
        Lblvalue.Visible = TrueFalse
        BtnExecute.Visible = TrueFalse
        If TrueFalse = False Then
            BtnExecute.Enabled = False
        End If
    End Sub

    Private Sub TxtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtValue.TextChanged
        CheckBtnExecute()
    End Sub

    Private Sub CmbFunction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFunction.SelectedIndexChanged
        CheckBtnExecute()
        If CmbFunction.Text = "Shift" Then
            Lblvalue.Text = "Higest value:"
        Else
            Lblvalue.Text = "Value:"
        End If
    End Sub

    ''' <summary>
    ''' With nothing checked this checks every item; with at least one checked it unchecks them all.
    ''' </summary>
    Private Sub BtnToggleSelectedItems_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnToggleSelectedItems.Click
        Dim IsEmpty As Boolean = True
        For Each checkedItems As Integer In LstValues.CheckedItems
            IsEmpty = False
            Exit For
        Next
        For CurrentIndex As Integer = 0 To LstValues.Items.Count - 1
            LstValues.SetItemChecked(CurrentIndex, IsEmpty)
        Next
        If LstValues.CheckedItems.Count > 0 Then
            ShowFunctions(True)
        Else
            ShowFunctions(False)
        End If
    End Sub

    ''' <summary>
    ''' Save is enabled from the text alone only while the function combo box is hidden, which is
    ''' how the single Days value is saved.
    ''' </summary>
    Private Sub CheckBtnExecute()
        If (CmbFunction.Text <> "") And (TxtValue.Text <> "") Then
            BtnExecute.Enabled = True
        Else
            BtnExecute.Enabled = False
        End If
        If (CmbFunction.Visible = False) And (TxtValue.Text <> "") Then
            BtnSaveDataToDatabase.Enabled = True
        Else
            BtnSaveDataToDatabase.Enabled = False
        End If
    End Sub

    Private Sub BtnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExecute.Click
        Dim DivValue As Double
        ' Shift scales every item, checked or not, so the highest becomes the typed value: highest
        ' 2.5 and typed 5 give DivValue 2, turning 1.2 into 2.400.
        If CmbFunction.Text = "Shift" Then
            Dim higestValue As Double = 0
            Dim I As Integer
            For I = 0 To LstValues.Items.Count - 1
                If Val(LstValues.Items.Item(I)) > higestValue Then
                    higestValue = Val(LstValues.Items.Item(I))
                End If
            Next
            ' Returning when the highest value is zero or below avoids dividing by zero.
            If higestValue <= 0 Then
                Exit Sub
            End If
            DivValue = (Val(TxtValue.Text)) / (Val(higestValue))

            For I = 0 To LstValues.Items.Count - 1
                ' F3 fixes three decimals, and replacing a comma with a dot keeps the stored text
                ' readable by Val under any culture.
                DataArray(I, 1) = (Val(DataArray(I, 1)) * DivValue).ToString("F3").Replace(",", ".")
                LstValues.Items.Item(I) = DataArray(I, 1)
                DataArray(I, 2) = "True" 'value changed
            Next
        Else
            For CurrentIndex As Integer = 0 To LstValues.Items.Count - 1
                If LstValues.GetItemChecked(CurrentIndex) = True Then
                    Select Case CmbFunction.Text
                        Case "Add"
                            DataArray(CurrentIndex, 1) = (Val(DataArray(CurrentIndex, 1)) + Val(TxtValue.Text)).ToString("F3").Replace(",", ".")
                        ' The function names are matched exactly as written, including the
                        ' lowercase "substract".
                        Case "substract"
                            DataArray(CurrentIndex, 1) = (Val(DataArray(CurrentIndex, 1)) - Val(TxtValue.Text)).ToString("F3").Replace(",", ".")
                        Case "Replace"
                            DataArray(CurrentIndex, 1) = TxtValue.Text
                    End Select
                    LstValues.Items.Item(CurrentIndex) = DataArray(CurrentIndex, 1)
                    DataArray(CurrentIndex, 2) = "True" 'value changed
                End If
            Next
        End If
        CmbFunction.Text = ""
        ' Clearing TxtValue fires CheckBtnExecute, which disables save, so save is enabled again
        ' only after this line.
        TxtValue.Text = ""
        BtnExecute.Enabled = False
        BtnSaveDataToDatabase.Enabled = True

    End Sub

    Private Sub BtnSaveDataToDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSaveDataToDatabase.Click
        ' Days writes the single TxtValue for the loaded date, while other tables write each row
        ' whose flag is "True" under its own Dat key.
        If SelectedTable = "Days" Then
            ' Single quotes are doubled so the value stays inside the SQL string literal.
            UpdateData(SelectedTable, SelectedColums & "='" & TxtValue.Text.Replace("'", "''") & "'", "Dat = '" & DateFormat & "'")
            TxtValue.Text = ""
        Else
            For CurrentIndex As Integer = 0 To LstValues.Items.Count - 1
                If DataArray(CurrentIndex, 2) Then
                    UpdateData(SelectedTable, SelectedColums & "='" & Replace(DataArray(CurrentIndex, 1), "'", "''") & "'", "Dat = '" & DataArray(CurrentIndex, 0) & "'")
                    ' The flag is reset after writing, so saving again does not rewrite the same
                    ' row.
                    DataArray(CurrentIndex, 2) = "False"
                End If
                LstValues.SetItemChecked(CurrentIndex, False)
            Next
        End If
        ReDim Preserve DataArray(1000, 2)
        DataArrayCounter = 0
        ' Any save, even with no changed row, makes closing the form rebuild the totals.
        RecalculateTotals = True
    End Sub

    ''' <summary>
    ''' The function controls stay visible only while at least one item is checked.
    ''' </summary>
    Private Sub LstValues_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LstValues.SelectedValueChanged
        If LstValues.CheckedItems.Count > 0 Then
            ShowFunctions(True)
        Else
            ShowFunctions(False)
        End If
    End Sub
End Class
