Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module Database

#Region "Settings rows"

    ''' <summary>
    ''' Writes Values(FirstColumn) to Values(LastColumn) into the columns at the same positions of
    ''' the record whose key (column 0) is Key. Positions are taken from the table itself, so the
    ''' order is the one the Create and Read code use. With AddRecord a missing record is inserted
    ''' first. Returns True on failure, like the other writers in this module.
    ''' </summary>
    Private Function SaveRecord(ByVal Table As String, ByVal Key As String, ByVal Values() As String, ByVal FirstColumn As Integer, ByVal LastColumn As Integer, ByVal AddRecord As Boolean) As Boolean
        Dim ColumnNames() As String = GetColumnNamesFromDatabase(Table)
        Dim SqlStr As String = ""
        Dim Column As Integer

        If ColumnNames Is Nothing Then Return True
        If LastColumn > ColumnNames.Length - 1 Then LastColumn = ColumnNames.Length - 1

        Try
            If AddRecord AndAlso Not DoesRecordExist(Table, ColumnNames(0), Key) Then
                BlDatabasePending = True
                OpenDatabase()
                SqlStr = "INSERT INTO " & Table & " (" & ColumnNames(0) & ") VALUES (?)"
                Dim cmdInsert As New OleDbCommand(SqlStr, conDatabase)
                cmdInsert.Parameters.AddWithValue("?", Key)
                cmdInsert.ExecuteNonQuery()
                cmdInsert.Dispose()
            End If

            Dim Assignments As New List(Of String)
            For Column = FirstColumn To LastColumn
                Assignments.Add(ColumnNames(Column) & "=?")
            Next
            SqlStr = "UPDATE " & Table & " SET " & String.Join(",", Assignments) & " WHERE " & ColumnNames(0) & "=?"

            BlDatabasePending = True
            OpenDatabase()
            Dim cmdUpdate As New OleDbCommand(SqlStr, conDatabase)
            For Column = FirstColumn To LastColumn
                cmdUpdate.Parameters.AddWithValue("?", If(Values(Column), ""))
            Next
            cmdUpdate.Parameters.AddWithValue("?", Key)
            cmdUpdate.ExecuteNonQuery()
            cmdUpdate.Dispose()
        Catch ex As Exception
            SaveRecord = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Table & "): " & ex.Message & vbCr & SqlStr, False)
        End Try
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' The saved columns (0 to 44) of one StrInverter row.
    ''' </summary>
    Private Function InverterValues(ByVal InverterID As Integer) As String()
        Dim Values(NumberOfVariablesInInvertersTable) As String
        For Column As Integer = 0 To NumberOfVariablesInInvertersTable
            Values(Column) = StrInverter(InverterID, Column)
        Next
        Return Values
    End Function

    ''' <summary>
    ''' Writes StrGeneral(1..40) to the Gen row with ID '0'; with AddRecord a new database gets the
    ''' row. DatabaseVersion is never written empty: ImplementChanges reads an empty or missing
    ''' version as 0 and then rebuilds every table.
    ''' </summary>
    Public Sub UpdateGeneralSettingsDatabase(ByVal AddRecord As Boolean)
        If String.IsNullOrEmpty(StrGeneral(GEN.DatabaseVersion)) Then StrGeneral(GEN.DatabaseVersion) = ApplicationVersion.Replace(".", "")
        ' LoadGeneralParameters takes an empty StrGeneral(0) as "no saved record".
        StrGeneral(0) = "0"
        SaveRecord("Gen", "0", StrGeneral, 1, NumberOfVariablesInGeneralTable, AddRecord)
    End Sub

    ''' <summary>
    ''' Writes every inverter row 0 to FORPvSys (columns 1 to 44) to its Inverter record.
    ''' </summary>
    Public Sub UpdateInverterDatabase()
        For Inverter As Integer = 0 To FORPvSys
            SaveRecord("Inverter", CStr(Inverter), InverterValues(Inverter), 1, NumberOfVariablesInInvertersTable, False)
        Next
    End Sub

    Public Sub UpdateLCDDatabase(ByVal AddRecord As Boolean)
        SaveRecord("LCD", "0", StrLCD, 1, NumberOfVariablesInLCDTable, AddRecord)
    End Sub

    Public Sub UpdateSolarBoilerDatabase(ByVal AddRecord As Boolean)
        SaveRecord("Solarboiler", "0", StrSolarboiler, 1, NumberOfVariablesInSolarBoilerTable, AddRecord)
    End Sub

    Public Sub UpdateSmartMeterDatabase(ByVal AddRecord As Boolean)
        SaveRecord("SmartMeter", "0", StrSmartMeter, 1, NumberOfVariablesInSmartMeterTable, AddRecord)
    End Sub

    ''' <summary>
    ''' Writes StrSolarLog(1..18) to the Solarlog row with ID '0', which is created when missing
    ''' (a new or recreated Solarlog table is empty).
    ''' </summary>
    Public Sub UpdateSolarLogDatabase()
        StrSolarLog(0) = "0"
        SaveRecord("Solarlog", "0", StrSolarLog, 1, NumberOfVariablesInSolarLogTable, True)
    End Sub

#End Region

#Region "Devices"

    ''' <summary>
    ''' Stores the inverter found in row InverterRow as the next inverter: its Inverter record and
    ''' its columns in Days, Minutes, Months and Years, after those of the inverters already there.
    ''' IDs run 0, 1, 2 … without gaps because the per-inverter columns carry the ID and are read by
    ''' position, so a row further down the search rows is moved up to the next free row. The last
    ''' inverter of a search restarts the program, which then reads the new inverter.
    ''' </summary>
    Public Sub AddInverter(ByVal InverterRow As Integer, ByVal Group As String, ByVal LastInverterToBeAdded As Boolean)
        Dim NewID As Integer = NumberOfPVSystems
        Dim Column As Integer

        Try
            If InverterRow <> NewID Then
                For Column = 0 To NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters
                    StrInverter(NewID, Column) = StrInverter(InverterRow, Column)
                Next
            End If
            StrInverter(NewID, INV.ID) = CStr(NewID)
            StrInverter(NewID, INV.InverterGroup) = Group
            ' The Soladin, Windmaster, Chint and Tress searches give no name; New makes the settings ask for it.
            If StrInverter(NewID, INV.Name) = "" Then StrInverter(NewID, INV.Name) = Translate("New")
            ' Only the Soladin form sets the read interval (5000); the other searches leave it empty.
            If Val(StrInverter(NewID, INV.CommunicationInterval)) < 1000 Then StrInverter(NewID, INV.CommunicationInterval) = "5000"

            SaveRecord("Inverter", CStr(NewID), InverterValues(NewID), 1, NumberOfVariablesInInvertersTable, True)

            ' Column name prefixes and lengths as in CreateDaysTable, CreateMinutesTable,
            ' CreateMonthsTable and CreateYearsTable.
            AddInverterColumns("Days", "Dat", NewID, {"DailyrevT1_", "13", "DailyrevT2_", "13", "OperatingHours_", "7", "Peak_", "8"})
            AddInverterColumns("Minutes", "Dat", NewID, {"Vac_", "7", "Pac_", "7", "Iac_", "5", "fac_", "5", "V1dc_", "7", "P1dc_", "7", "I1dc_", "6",
                                                         "V2dc_", "7", "P2dc_", "7", "I2dc_", "6", "V3dc_", "7", "P3dc_", "7", "I3dc_", "6", "T_", "5", "Eday_", "7"})
            AddInverterColumns("Months", "Months", NewID, {"kWhT1_", "10", "kWhT2_", "10", "OperatingHours_", "10", "MoneySaved_", "10"})
            AddInverterColumns("Years", "Years", NewID, {"kWhT1_", "10", "kWhT2_", "10", "OperatingHours_", "10", "MoneySaved_", "10"})

            NoConnectionInverters(NewID) = 0
            NumberOfPVSystems = NewID + 1
            FORPvSys = NumberOfPVSystems - 1
            SetNumberOfVariablesInDaysTable()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        If LastInverterToBeAdded Then
            ' ExitProgram skips saving the day while BlNewInverter is set and False is passed.
            BlNewInverter = True
            Frm_Splash.Visible = True
            Frm_Main.ExitProgram(False)
            RestartProgram()
        End If
    End Sub

    ''' <summary>
    ''' Adds the columns Prefix &amp; InverterID of one inverter to Table. Columns holds pairs of
    ''' prefix and length. Existing rows get "0.00".
    ''' </summary>
    Private Sub AddInverterColumns(ByVal Table As String, ByVal KeyColumn As String, ByVal InverterID As Integer, ByVal Columns() As String)
        For Pair As Integer = 0 To Columns.Length - 2 Step 2
            If Not DoesColumnExist(Table, Columns(Pair) & InverterID) Then
                AddColumn(Table, Columns(Pair) & InverterID, Columns(Pair + 1), "0.00", KeyColumn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs after UpdateSmartMeterDatabase(True) has stored the meter. Days, Minutes, Months and
    ''' Years are rebuilt with the meter columns, which sit between the key and tariff columns and
    ''' the inverter blocks; every reader goes by position, so the columns cannot be appended at
    ''' the end. The program then restarts to read the meter.
    ''' </summary>
    Public Sub AddSmartmeter()
        NumberOfSmartMeters = 1
        Try
            If Not DoesColumnExist("Days", "DailyConsumed_T1") Then RebuildTableForSmartMeter("Days")
            If Not DoesColumnExist("Minutes", "Consumed_T1") Then RebuildTableForSmartMeter("Minutes")
            If Not DoesColumnExist("Months", "ConsumedkWh_T1") Then RebuildTableForSmartMeter("Months")
            If Not DoesColumnExist("Years", "ConsumedkWh_T1") Then RebuildTableForSmartMeter("Years")

            ' The same counts and offsets as Startup sets for a database with meter columns.
            If NumberOfSmartMeterVariablesInDaysTable = 0 Then
                NumberOfSmartMeterVariablesInMinutesTable = 5
                NumberOfSmartMeterVariablesInDaysTable = 10
                NumberOfSmartMeterVariablesInMonthsTable = 10
                NumberOfSmartMeterVariablesInYearTable = 10
                FirstVariableInverterInDaysTable = FirstVariableInverterInDaysTable + 10
                FirstVariableInverterInYearsTable = FirstVariableInverterInYearsTable + 10
            End If
            SetNumberOfVariablesInDaysTable()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        Frm_Splash.Visible = True
        Frm_Main.ExitProgram(True)
        RestartProgram()
    End Sub

    ''' <summary>
    ''' Recreates Table through its Create function (which adds the meter columns while
    ''' NumberOfSmartMeters &gt; 0) and copies the rows back by column name. The new meter columns of
    ''' the copied rows get "0.00".
    ''' </summary>
    Private Function RebuildTableForSmartMeter(ByVal Table As String) As Boolean
        Dim OldTable As String = Table & "Old"
        Dim SqlStr As String = ""

        Try
            Dim OldColumns() As String = GetColumnNamesFromDatabase(Table)
            If OldColumns Is Nothing Then Return True
            If DoesTableExist(OldTable, False) Then DropTable(OldTable)
            If RenameTable(Table, OldTable) Then Return True

            Select Case Table
                Case "Days" : CreateDaysTable()
                Case "Minutes" : CreateMinutesTable()
                Case "Months" : CreateMonthsTable()
                Case "Years" : CreateYearsTable()
            End Select

            Dim NewColumns() As String = GetColumnNamesFromDatabase(Table)
            Dim CommonColumns As New List(Of String)
            Dim AddedColumns As New List(Of String)
            For Each NewColumn As String In NewColumns
                If Array.Exists(OldColumns, Function(c) String.Equals(c, NewColumn, StringComparison.OrdinalIgnoreCase)) Then
                    CommonColumns.Add(NewColumn)
                Else
                    AddedColumns.Add(NewColumn & "=?")
                End If
            Next

            BlDatabasePending = True
            OpenDatabase()
            SqlStr = "INSERT INTO " & Table & " (" & String.Join(",", CommonColumns) & ") SELECT " & String.Join(",", CommonColumns) & " FROM " & OldTable
            Dim cmdCopy As New OleDbCommand(SqlStr, conDatabase)
            cmdCopy.ExecuteNonQuery()
            cmdCopy.Dispose()

            If AddedColumns.Count > 0 Then
                SqlStr = "UPDATE " & Table & " SET " & String.Join(",", AddedColumns)
                Dim cmdFill As New OleDbCommand(SqlStr, conDatabase)
                For Each AddedColumn As String In AddedColumns
                    cmdFill.Parameters.AddWithValue("?", "0.00")
                Next
                cmdFill.ExecuteNonQuery()
                cmdFill.Dispose()
            End If
            BlDatabasePending = False

            DropTable(OldTable)
        Catch ex As Exception
            RebuildTableForSmartMeter = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Table & "): " & ex.Message & vbCr & SqlStr, False)
        End Try
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Clears the rows from NumberOfPVSystems on, which hold inverters found by a search but not
    ''' added. The type (column 1) stays: the Soladin and Windmaster form sets it before the search
    ''' and picks the group from it.
    ''' </summary>
    Public Sub DeleteDataNotAddedInverters()
        For Row As Integer = NumberOfPVSystems To MaxNumberOfInverters
            For Column As Integer = 0 To NumberOfVariablesInInvertersTable + NumberOfNotSavedVariablesInverters
                If Column <> INV.Type Then StrInverter(Row, Column) = Nothing
            Next
        Next
    End Sub

    ''' <summary>
    ''' An inverter still named New (the name a search gives it) has not had its parameters entered.
    ''' The parameters form then shows its tab with the required fields marked, and True is
    ''' returned so that the caller does not go on to the main window.
    ''' </summary>
    Public Function CheckNewInverters() As Boolean
        Try
            For Inverter As Integer = 0 To FORPvSys
                If LCase(StrInverter(Inverter, INV.Name)) = LCase(Translate("New")) Then
                    Frm_Splash.Hide()
                    With Frm_parameters
                        .TabParameters.SelectedIndex = Inverter
                        .ShowPanel("pnlInverters")
                        .TxtSystemName.BackColor = Color.LightGreen
                        .CmbDay.BackColor = Color.LightGreen
                        .CmbMonth.BackColor = Color.LightGreen
                        .CmbYear.BackColor = Color.LightGreen
                        .TxtPurcahsePrice.BackColor = Color.LightGreen
                        .TxtConnectedWpstring1.BackColor = Color.LightGreen
                        .LblParametersRequired.Visible = True
                        .Lbl_Noodzakelijk.Visible = True
                        .ShowInTaskbar = True
                        .WindowState = FormWindowState.Normal
                        .Show()
                    End With
                    Return True
                End If
            Next
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Stores firmware version, revision and date (columns 33 to 35) of the inverter. A searched
    ''' inverter that has no record yet changes nothing.
    ''' </summary>
    Public Sub UpdateFirmwareVersionInverter(ByVal InverterID As Integer)
        SaveRecord("Inverter", CStr(InverterID), InverterValues(InverterID), INV.FirmwareVersion, INV.FirmwareDate, False)
    End Sub

    ''' <summary>
    ''' Clears the daily peak of the inverter in memory, in its Inverter record and in today's
    ''' Days row.
    ''' </summary>
    Public Sub ResetDailyPeak(ByVal InverterID As Integer)
        StrInverter(InverterID, INV.MaxDailyMeasuredPowerInverter) = "0.00"
        StrInverter(InverterID, INV.PMaxDailyString1) = "0.00"
        StrInverter(InverterID, INV.PMaxDailyString2) = "0.00"
        StrInverter(InverterID, INV.PMaxDailyString3) = "0.00"
        SaveRecord("Inverter", CStr(InverterID), InverterValues(InverterID), INV.MaxDailyMeasuredPowerInverter, INV.MaxDailyMeasuredPowerInverter, False)

        If StrToday = vbNullString Then Exit Sub
        CheckDayExistence(StrToday)
        Dim SqlStr As String = "UPDATE Days SET Peak_" & InverterID & "=? WHERE Dat=?"
        Try
            BlDatabasePending = True
            OpenDatabase()
            Dim cmdPeak As New OleDbCommand(SqlStr, conDatabase)
            cmdPeak.Parameters.AddWithValue("?", "0.00")
            cmdPeak.Parameters.AddWithValue("?", StrToday)
            cmdPeak.ExecuteNonQuery()
            cmdPeak.Dispose()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SqlStr, False)
        End Try
        BlDatabasePending = False
    End Sub

    ''' <summary>
    ''' NumberOfVariablesInDaysTable is the last column index of Days, the bound the year readers
    ''' use for StrJaarGegevens.
    ''' </summary>
    Public Sub SetNumberOfVariablesInDaysTable()
        NumberOfVariablesInDaysTable = GetNumberOfColumnsFromTable("Days") - 1
    End Sub

#End Region

End Module
