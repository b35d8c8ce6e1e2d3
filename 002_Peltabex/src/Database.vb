' Builds or loads the program's .mdb database at start-up and copies each settings table into
' global string arrays. CheckDatabase either creates the file and its tables, filling defaults and
' reading them back, or just reads the settings tables of an existing file. Every Read*Table
' method follows one pattern. It raises BlDatabasePending, opens conDatabase, copies each column
' of each row into a global array as text, logs any error through SaveDebugText, then disposes the
' reader and clears the splash text. ReadGeneralTable has to run before ReadInverterTable, which
' tests and may rewrite StrGeneral entries. ReadSmartMeterTable can drop smart-meter columns from
' the history tables.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module Database

    ''' <summary>
    ''' Module-private flag read by CheckDatabase after a fresh database is built; when True the
    ''' program is restarted through RestartProgram instead of carrying on.
    ''' </summary>
    Private VariablesFoundInBaseVarsJS As Boolean = False

    Public Sub CheckDatabase()

        Dim blDatabaseExists As Boolean

        ' The path is DataDirectory with the file name appended directly, so DataDirectory must
        ' already end with a path separator.
        blDatabaseExists = My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb")

        If Not blDatabaseExists Then
            ' No file yet: create it, then build each table. Each table that receives default rows
            ' is read straight back, so the global arrays hold those defaults for the rest of
            ' start-up.
            CreateDatabase((DataDirectory & "peltabex.mdb"))

            ' General comes first because ReadInverterTable later tests and may reset
            ' StrGeneral(9), (18) and (33).
            CreateGeneralTable()
            FillGeneralTable()
            ReadGeneralTable()
            CreateInverterTable()
            FillInverterTable()
            ReadInverterTable()
            CreateSmartMeterTable()
            FillSmartMeterTable()
            ReadSmartMeterTable()
            CreateLCDTable()
            FillLCDTable(False)
            ReadLCDTable()
            CreateSolarBoilerTable()
            FillSolarboilerTable()
            ReadSolarBoilerTable()
            CreateSolarLogTable()
            FillSolarLogTable()
            ReadSolarLogTable()
            ' Days is filled but not read back, and Years, Months and WebQueue are only created,
            ' so no arrays are loaded from them here.
            CreateDaysTable()
            FillDaysTable()
            CreateYearsTable()
            CreateMonthsTable()
            CreateWebQueueTable()
            CreateMinutesTable()
            FillMinutesTable(False)

            If VariablesFoundInBaseVarsJS = True Then
                RestartProgram()
            End If
        Else
            ' Existing file: only the settings tables are loaded, with ReadGeneralTable kept ahead
            ' of ReadInverterTable for the same StrGeneral dependency.
            ReadGeneralTable()
            ReadSmartMeterTable()
            ReadInverterTable()
            ReadLCDTable()
            ReadSolarBoilerTable()
            ReadSolarLogTable()
            ' BlNewDatabase is cleared only after the reads. The reads above therefore see
            ' whatever value it held before this call, including the column clean-up in
            ' ReadSmartMeterTable, which needs it False.
            BlNewDatabase = False
        End If

    End Sub

    ''' <summary>
    ''' Loads each Inverter row into StrInverter, one row index per record, counts inverters per
    ''' type group and sets NumberOfPVSystems and FORPvSys. Returns True only when reading raises an
    ''' error whose Err.Number is not 9, otherwise False.
    ''' </summary>
    Public Function ReadInverterTable() As Boolean

        Dim strSQL As String
        Dim cmdInverter As OleDbCommand
        Dim drInverter As OleDbDataReader
        Dim i As Integer
        Dim strInvtType As String

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadInverterTable")

        BlDatabasePending = True
        OpenDatabase()

        'Select all inverters
        strSQL = "SELECT * FROM Inverter"
        ' The reader is opened before the Try, so the Catch below covers only errors raised while
        ' rows are being read.
        cmdInverter = New OleDbCommand((strSQL), conDatabase)
        drInverter = cmdInverter.ExecuteReader()

        Try
            ' i starts at 0 and rises once per record, so the k-th row returned by the SELECT
            ' lands in StrInverter(k, ...).
            While drInverter.Read()
                'Reset the inverter dimension and variables
                For j = 0 To NumberOfVariablesInInvertersTable
                    StrInverter(i, j) = "0"
                Next
                ' Column 70 is set to "0" on its own, apart from the 0 to
                ' NumberOfVariablesInInvertersTable range.
                StrInverter(i, 70) = "0"

                'Fill the database data
                For j = 0 To NumberOfVariablesInInvertersTable
                    ' Each field becomes text with commas turned into dots, so a stored 2,5
                    ' becomes "2.5" and a later Val call, which only accepts a dot as decimal
                    ' separator, reads 2.5 rather than 2. Convert.ToString turns DBNull into an
                    ' empty string.
                    StrInverter(i, j) = Replace(Convert.ToString((drInverter.Item(j))), ",", ".")
                Next

                ' ResetVariabelenOmvormer runs after the row is loaded. Column 66 and
                ' NoConnectionInverters(i) are zeroed after it, so they start at 0 whatever was
                ' stored.
                ResetVariabelenOmvormer(i, False)

                'Nieuw 085
                StrInverter(i, 66) = "0"

                'November 201 V055
                NoConnectionInverters(i) = 0

                strInvtType = StrInverter(i, 2)

                ' Column 2 picks the group counter to raise. Both Mastervolt groups share one
                ' counter, and a type matching no case is counted only in NumberOfPVSystems. The
                ' counters are not reset here, so each call adds to the values they already hold.
                Select Case strInvtType
                    Case cnstGroupWindmaster
                        NumberOfWindmaster500Inverters = NumberOfWindmaster500Inverters + 1
                    Case cnstGroupSoladin
                        NumberOfSoladin600Inverters = NumberOfSoladin600Inverters + 1
                    Case cnstGroupOK4
                        NumberOfOK4Inverters = NumberOfOK4Inverters + 1
                    Case cnstGroupChint
                        NumberOfChintInverters = NumberOfChintInverters + 1
                    Case cnstGroupGroWatt
                        NumberOfGroWattInverters = NumberOfGroWattInverters + 1
                    Case cnstGroupTress
                        NumberOfTressInverters = NumberOfTressInverters + 1
                    Case cnstGroupSolarEdge
                        NumberOfSolarEdgeInverters = NumberOfSolarEdgeInverters + 1
                    Case cnstGroupMastervoltQS, cnstGroupMastervoltXS
                        NumberOfMastervoltInverters = NumberOfMastervoltInverters + 1
                End Select
                i = i + 1

            End While

            'The variables are not directly filled by a record but with a variable i, which is increased with 1 with every found record
            NumberOfPVSystems = i
            ' Three rows give NumberOfPVSystems 3 and FORPvSys 2, which then sizes
            ' GetInverterDebugData to indices 0 to 2. With no rows FORPvSys is -1 and the ReDim
            ' yields an empty array.
            FORPvSys = NumberOfPVSystems - 1

            'December 2015 V081 New variable with debug data to see of period in recording has to be write to minutes table
            ReDim GetInverterDebugData(FORPvSys)

            ' A Windmaster inverter forces general settings 9, 18 and 33 back to "0" and saves
            ' them, but only if at least one of them is "1".
            If NumberOfWindmaster500Inverters > 0 And (StrGeneral(9) = "1" Or StrGeneral(18) = "1" Or StrGeneral(33) = "1") Then
                StrGeneral(9) = "0"
                StrGeneral(18) = "0"
                StrGeneral(33) = "0"
                UpdateGeneralSettingsDatabase(True)
            End If

            ' With a Windmaster inverter present, the suspend, hibernate and shut-down-at-sunset
            ' options are unchecked and locked along with the two-minutes test button, and the
            ' general settings are saved again.
            If NumberOfWindmaster500Inverters > 0 Then
                With Frm_parameters
                    .ChkSuspendModus.Enabled = False
                    .ChkSuspendModus.CheckState = System.Windows.Forms.CheckState.Unchecked
                    .ChkHibernateModus.Enabled = False
                    .ChkHibernateModus.CheckState = System.Windows.Forms.CheckState.Unchecked
                    .ChkShutDownAtSunset.Enabled = False
                    .ChkShutDownAtSunset.CheckState = System.Windows.Forms.CheckState.Unchecked
                    .Btn2MinutesTest.Enabled = False
                    UpdateGeneralSettingsDatabase(True)
                End With
            End If

        Catch ex As Exception
            ' Err is filled from the caught exception, so the result is True for any error except
            ' number 9. Either way the message is logged and the cleanup below still runs.
            If Err.Number <> 9 Then ReadInverterTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        ' Reached whether or not reading failed, since the Catch does not rethrow.
        drInverter.Close()
        drInverter.Dispose()
        cmdInverter.Dispose()

        BlDatabasePending = False
        ' Cleared even when the splash was not visible and no message was set.
        Frm_Splash.TxtBericht.Text = ""

    End Function

    ''' <summary>
    ''' Copies the Gen table into StrGeneral, then orders entries 1 and 2, adds a trailing separator
    ''' to entry 12 and replaces empty entries with "0". Returns at once, touching nothing, when
    ''' StrGeneral(0) already holds "0". Returns True only for a read error other than number 9.
    ''' </summary>
    Public Function ReadGeneralTable() As Boolean

        Dim cmdGeneral As OleDbCommand
        Dim drGeneral As OleDbDataReader
        Dim strSQL As String
        Dim x As Integer

        If StrGeneral(0) = "0" Then Exit Function

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadGeneralTable")

        BlDatabasePending = True

        OpenDatabase()
        strSQL = "SELECT * FROM Gen"
        cmdGeneral = New OleDbCommand((strSQL), conDatabase)
        drGeneral = cmdGeneral.ExecuteReader()

        Try
            ' Every row writes the same indices, so with several rows the last one wins.
            While drGeneral.Read()
                For x = 0 To NumberOfVariablesInGeneralTable
                    StrGeneral(x) = Replace(Convert.ToString((drGeneral.Item(x))), ",", ".")
                Next
            End While
        Catch ex As Exception
            If Err.Number <> 9 Then ReadGeneralTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        ' The exchange concatenates both entries and splits at five characters, so it swaps them
        ' cleanly only when each is five characters long. For example, entry 1 "00950" and entry 2
        ' "00400" give tmp "0095000400", then entry 2 "00950" and entry 1 "00400".
        If Val(StrGeneral(1)) > Val(StrGeneral(2)) Then
            Dim tmp As String
            tmp = StrGeneral(1) & StrGeneral(2)
            StrGeneral(2) = Mid(tmp, 1, 5)
            StrGeneral(1) = Mid(tmp, 6, 5)
        End If

        ' An entry 2 that Val reads as 0, empty text included, takes entry 1's value.
        If Val(StrGeneral(2)) = 0 Then StrGeneral(2) = StrGeneral(1)

        ' Entry 12 only gets a separator when it is longer than two characters. Drive-letter
        ' ("C:...") and UNC ("\\...") values end in "\", any other value in "/", and the change is
        ' written to the Gen record with ID '0'.
        If Len(StrGeneral(12)) > 2 Then
            If Mid(StrGeneral(12), 2, 1) = ":" Or Mid(StrGeneral(12), 1, 2) = "\\" Then

                If Right(StrGeneral(12), 1) <> "\" Then
                    StrGeneral(12) += "\"
                    UpdateData("Gen", StrGeneral(12), "ID = '0'")
                End If
            Else
                If Right(StrGeneral(12), 1) <> "/" Then
                    StrGeneral(12) += "/"
                    UpdateData("Gen", StrGeneral(12), "ID = '0'")
                End If
            End If
        End If

        'March 2019 Added to versions before 1.6e no action with v1.6e repaired in table saved values 
        If StrGeneral(18) = vbNullString Then StrGeneral(18) = "0"
        ' Comparing with vbNullString using = also matches Nothing, so both empty and null entries
        ' in this list become "0".
        If StrGeneral(9) = vbNullString Then StrGeneral(9) = "0"
        If StrGeneral(21) = vbNullString Then StrGeneral(21) = "0"
        If StrGeneral(33) = vbNullString Then StrGeneral(33) = "0"
        If StrGeneral(10) = vbNullString Then StrGeneral(10) = "0"
        If StrGeneral(11) = vbNullString Then StrGeneral(11) = "0"
        If StrGeneral(8) = vbNullString Then StrGeneral(8) = "0"
        If StrGeneral(20) = vbNullString Then StrGeneral(20) = "0"
        If StrGeneral(23) = vbNullString Then StrGeneral(23) = "0"
        If StrGeneral(24) = vbNullString Then StrGeneral(24) = "0"
        If StrGeneral(22) = vbNullString Then StrGeneral(22) = "0"
        If StrGeneral(19) = vbNullString Then StrGeneral(19) = "0"
        If StrGeneral(29) = vbNullString Then StrGeneral(29) = "0"
        If StrGeneral(30) = vbNullString Then StrGeneral(30) = "0"
        If StrGeneral(31) = vbNullString Then StrGeneral(31) = "0"
        If StrGeneral(16) = vbNullString Then StrGeneral(16) = "0"

        ' The reader is released only after the normalising above, so BlDatabasePending stays True
        ' until then.
        drGeneral.Close()
        drGeneral.Dispose()
        cmdGeneral.Dispose()
        BlDatabasePending = False
        ' Skipped while ImplementChangesActive is True.
        If Not ImplementChangesActive Then Frm_parameters.LoadGeneralParameters()
        Frm_Splash.TxtBericht.Text = ""

    End Function

    ''' <summary>
    ''' Copies the LCD table into StrLCD with commas turned into dots; with several rows the last
    ''' one wins. Returns True only for a read error other than number 9.
    ''' </summary>
    Public Function ReadLCDTable() As Boolean

        Dim cmdLCD As OleDbCommand
        Dim drLCD As OleDbDataReader

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadLCDTable")

        BlDatabasePending = True

        OpenDatabase()
        cmdLCD = New OleDbCommand("SELECT * FROM LCD", conDatabase)
        drLCD = cmdLCD.ExecuteReader()

        Try
            While drLCD.Read()
                For x = 0 To NumberOfVariablesInLCDTable
                    StrLCD(x) = Replace(Convert.ToString((drLCD.Item(x))), ",", ".")
                Next
            End While
            'This part is not really necessry but part of other hack
            If StrLCD(1) = vbNullString Then
                ' On an existing database an empty entry 1 clears every StrLCD entry to Nothing;
                ' on a new database the values just read are kept.
                If BlNewDatabase = False Then
                    For x = 0 To NumberOfVariablesInLCDTable
                        StrLCD(x) = Nothing
                    Next
                End If
            End If
        Catch ex As Exception
            If Err.Number <> 9 Then ReadLCDTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        drLCD.Close()
        drLCD.Dispose()
        cmdLCD.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""

    End Function

    ''' <summary>
    ''' Copies the Solarboiler table into StrSolarboiler with commas turned into dots, following the
    ''' same open, read, log and dispose sequence as the other readers.
    ''' </summary>
    Public Function ReadSolarBoilerTable() As Boolean

        Dim cmdSolarboiler As OleDbCommand
        Dim drSolarboiler As OleDbDataReader

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadSolarboilerTable")

        BlDatabasePending = True

        OpenDatabase()
        cmdSolarboiler = New OleDbCommand("SELECT * FROM Solarboiler", conDatabase)
        drSolarboiler = cmdSolarboiler.ExecuteReader()

        Try
            While drSolarboiler.Read()
                For x = 0 To NumberOfVariablesInSolarBoilerTable
                    StrSolarboiler(x) = Replace(Convert.ToString((drSolarboiler.Item(x))), ",", ".")
                Next
            End While

        Catch ex As Exception
            If Err.Number <> 9 Then ReadSolarBoilerTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        drSolarboiler.Close()
        drSolarboiler.Dispose()
        cmdSolarboiler.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""

    End Function

    Public Function ReadSolarLogTable() As Boolean

        Dim cmdSolarLog As OleDbCommand
        Dim drSolarLog As OleDbDataReader

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadSolarLogTable")

        BlDatabasePending = True

        OpenDatabase()
        cmdSolarLog = New OleDbCommand("SELECT * FROM SolarLog", conDatabase)
        drSolarLog = cmdSolarLog.ExecuteReader()

        Try
            While drSolarLog.Read()
                For x = 0 To NumberOfVariablesInSolarLogTable
                    ' Unlike the other tables, commas are kept as stored here.
                    StrSolarLog(x) = Convert.ToString((drSolarLog.Item(x)))
                Next
            End While

        Catch ex As Exception
            If Err.Number <> 9 Then ReadSolarLogTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        drSolarLog.Close()
        drSolarLog.Dispose()
        cmdSolarLog.Dispose()
        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""

    End Function

    ''' <summary>
    ''' Reads the SmartMeter table only when a record with ID "0" exists, otherwise
    ''' NumberOfSmartMeters keeps its previous value. A meter present locks the power-saving
    ''' options, and on an existing database with no meter the smart-meter history columns are
    ''' removed.
    ''' </summary>
    Public Function ReadSmartMeterTable() As Boolean

        Dim cmdSmartMeter As OleDbCommand
        Dim drSmartMeter As OleDbDataReader
        Dim strSQL As String
        Dim blReadFailed As Boolean

        If DoesRecordExist("SmartMeter", "ID", "0") Then

            If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadSmartMeterTable")

            BlDatabasePending = True

            OpenDatabase()
            strSQL = "SELECT * FROM SmartMeter"
            cmdSmartMeter = New OleDbCommand((strSQL), conDatabase)
            drSmartMeter = cmdSmartMeter.ExecuteReader()

            Try
                While drSmartMeter.Read()
                    'Fill the database data
                    For x = 0 To NumberOfVariablesInSmartMeterTable
                        StrSmartMeter(x) = Replace(Convert.ToString(drSmartMeter.Item(x)), ",", ".")
                    Next
                End While

                'Set the number of smart meters to 1
                NumberOfSmartMeters = 1
                ' An empty entry 5 counts as no meter: the array is cleared, saved back through
                ' UpdateSmartMeterDatabase(True) and the count set to 0.
                If StrSmartMeter(5) = vbNullString Then
                    For x = 0 To NumberOfVariablesInSmartMeterTable
                        StrSmartMeter(x) = Nothing
                    Next
                    UpdateSmartMeterDatabase(True)

                    NumberOfSmartMeters = 0

                End If

            Catch ex As Exception
                ' blReadFailed blocks the column removal below, so a failed read never leads to
                ' dropping history columns.
                blReadFailed = True
                If Err.Number <> 9 Then ReadSmartMeterTable = True
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            End Try

            drSmartMeter.Close()
            drSmartMeter.Dispose()
            cmdSmartMeter.Dispose()
            BlDatabasePending = False
        End If

        ' Same lock of the power-saving controls as for Windmaster inverters in ReadInverterTable,
        ' but without saving the general settings.
        If NumberOfSmartMeters > 0 Then
            With Frm_parameters
                .ChkSuspendModus.Enabled = False
                .ChkSuspendModus.CheckState = System.Windows.Forms.CheckState.Unchecked
                .ChkHibernateModus.Enabled = False
                .ChkHibernateModus.CheckState = System.Windows.Forms.CheckState.Unchecked
                .ChkShutDownAtSunset.Enabled = False
                .ChkShutDownAtSunset.CheckState = System.Windows.Forms.CheckState.Unchecked
                .Btn2MinutesTest.Enabled = False
            End With
        End If

        Frm_Splash.TxtBericht.Text = ""

        ' Runs for an existing database with no meter, after a successful read or when no
        ' SmartMeter record exists. Each column is checked before deletion, so a column already
        ' removed is skipped.
        If BlNewDatabase = False And Not blReadFailed Then 'Om cDayTotalActivePEnergyEigenverbruik aan te kunnen passen. Zonder deze omweg blijft de oude waarde bestaan
            If NumberOfSmartMeters = 0 Then
                If DoesColumnExist("Days", "DailyConsumed_T1") Then DeleteColumn("Days", "DailyConsumed_T1", True)
                If DoesColumnExist("Days", "ConsumedPeak_T1") Then DeleteColumn("Days", "ConsumedPeak_T1", True)
                If DoesColumnExist("Days", "DailyFeedIn_T1") Then DeleteColumn("Days", "DailyFeedIn_T1", True)
                If DoesColumnExist("Days", "feedInPeak_T1") Then DeleteColumn("Days", "feedInPeak_T1", True)
                If DoesColumnExist("Days", "DailyConsumed_T2") Then DeleteColumn("Days", "DailyConsumed_T2", True)
                If DoesColumnExist("Days", "ConsumedPeak_T2") Then DeleteColumn("Days", "ConsumedPeak_T2", True)
                If DoesColumnExist("Days", "DailyFeedIn_T2") Then DeleteColumn("Days", "DailyFeedIn_T2", True)
                If DoesColumnExist("Days", "feedInPeak_T2") Then DeleteColumn("Days", "feedInPeak_T2", True)
                If DoesColumnExist("Days", "DailyConsumed_M2") Then DeleteColumn("Days", "DailyConsumed_M2", True)
                If DoesColumnExist("Days", "ConsumedPeak_M2") Then DeleteColumn("Days", "ConsumedPeak_M2", True)

                If DoesColumnExist("Minutes", "Consumed_T1") Then DeleteColumn("Minutes", "Consumed_T1", True)
                If DoesColumnExist("Minutes", "feedIn_T1") Then DeleteColumn("Minutes", "feedIn_T1", True)
                If DoesColumnExist("Minutes", "Consumed_T2") Then DeleteColumn("Minutes", "Consumed_T2", True)
                If DoesColumnExist("Minutes", "feedIn_T2") Then DeleteColumn("Minutes", "feedIn_T2", True)
                If DoesColumnExist("Minutes", "Consumed_M2") Then DeleteColumn("Minutes", "Consumed_M2", True)
                If DoesColumnExist("Minutes", "PowerConsumed") Then DeleteColumn("Minutes", "PowerConsumed", True)
                If DoesColumnExist("Minutes", "PowerFeedIn") Then DeleteColumn("Minutes", "PowerFeedIn", True)

                If DoesColumnExist("Months", "ConsumedkWh_T1") Then DeleteColumn("Months", "ConsumedkWh_T1", True)
                If DoesColumnExist("Months", "ConsumedEuros_T1") Then DeleteColumn("Months", "ConsumedEuros_T1", True)
                If DoesColumnExist("Months", "feedInkWh_T1") Then DeleteColumn("Months", "feedInkWh_T1", True)
                If DoesColumnExist("Months", "feedInEuros_T1") Then DeleteColumn("Months", "feedInEuros_T1", True)
                If DoesColumnExist("Months", "ConsumedkWh_T2") Then DeleteColumn("Months", "ConsumedkWh_T2", True)
                If DoesColumnExist("Months", "ConsumedEuros_T2") Then DeleteColumn("Months", "ConsumedEuros_T2", True)
                If DoesColumnExist("Months", "feedInkWh_T2") Then DeleteColumn("Months", "feedInkWh_T2", True)
                If DoesColumnExist("Months", "feedInEuros_T2") Then DeleteColumn("Months", "feedInEuros_T2", True)
                If DoesColumnExist("Months", "ConsumedUnits_M2") Then DeleteColumn("Months", "ConsumedUnits_M2", True)
                If DoesColumnExist("Months", "ConsumedEuros_M2") Then DeleteColumn("Months", "ConsumedEuros_M2", True)

                If DoesColumnExist("Years", "ConsumedkWh_T1") Then DeleteColumn("Years", "ConsumedkWh_T1", True)
                If DoesColumnExist("Years", "ConsumedEuros_T1") Then DeleteColumn("Years", "ConsumedEuros_T1", True)
                If DoesColumnExist("Years", "feedInkWh_T1") Then DeleteColumn("Years", "feedInkWh_T1", True)
                If DoesColumnExist("Years", "feedInEuros_T1") Then DeleteColumn("Years", "feedInEuros_T1", True)
                If DoesColumnExist("Years", "ConsumedkWh_T2") Then DeleteColumn("Years", "ConsumedkWh_T2", True)
                If DoesColumnExist("Years", "ConsumedEuros_T2") Then DeleteColumn("Years", "ConsumedEuros_T2", True)
                If DoesColumnExist("Years", "feedInkWh_T2") Then DeleteColumn("Years", "feedInkWh_T2", True)
                If DoesColumnExist("Years", "feedInEuros_T2") Then DeleteColumn("Years", "feedInEuros_T2", True)
                If DoesColumnExist("Years", "ConsumedUnits_M2") Then DeleteColumn("Years", "ConsumedUnits_M2", True)
                If DoesColumnExist("Years", "ConsumedEuros_M2") Then DeleteColumn("Years", "ConsumedEuros_M2", True)

                ' With the columns gone, the smart-meter column counts are zeroed and the first
                ' inverter column set to 4 in Days and 1 in Years before
                ' SetNumberOfVariablesInDaysTable is called.
                NumberOfSmartMeterVariablesInMinutesTable = 0
                NumberOfSmartMeterVariablesInDaysTable = 0
                NumberOfSmartMeterVariablesInMonthsTable = 0
                NumberOfSmartMeterVariablesInYearTable = 0

                FirstVariableInverterInDaysTable = 4
                FirstVariableInverterInYearsTable = 1

                SetNumberOfVariablesInDaysTable()

            End If
        End If

    End Function

End Module
