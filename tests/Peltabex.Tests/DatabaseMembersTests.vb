Imports Peltabex

''' <summary>
''' The database and data members of 002 (Database.SettingsRows.vb, Database.BackupAndImport.vb, libInverterSpecifics.StateAndTotals.vb)
''' through the program's own code, each test on a database it creates in a temporary folder.
''' They run behind the licence check: nothing here starts the program.
''' </summary>
Public Class DatabaseMembersTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID folder per test instance keeps each test's databases apart; OpenNewDatabase
    ''' puts one subfolder per name under it.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "peltabex-db-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Every test starts on the "first" database; the backup import test opens a "second" one
        ' beside it.
        OpenNewDatabase("first")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ' The delete is attempted after closing, and a failure is ignored so it cannot hide the
        ' test's own result.
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Points the program at an empty DATA folder under Root and creates every table as CheckDatabase
    ''' does for a new database without devices, with the counts Startup sets.
    ''' </summary>
    Private Sub OpenNewDatabase(ByVal Name As String)
        ' The old connection is closed before conDatabase is replaced, so no open handle is left
        ' on the previous file.
        CloseDatabase()
        DataDirectory = Path.Combine(Root, Name, "DATA") & Path.DirectorySeparatorChar
        BackUpDirectory = DataDirectory & "Backup" & Path.DirectorySeparatorChar
        SolarLogDirectory = DataDirectory & "Solarlog" & Path.DirectorySeparatorChar
        DebugDatFile = DataDirectory & "Debug.dat"
        Directory.CreateDirectory(BackUpDirectory)
        Directory.CreateDirectory(SolarLogDirectory)
        ' ADOX makes an empty .mdb file; conDatabase is then rebuilt through its own runtime type
        ' with a connection string for that file.
        Dim Catalog As New ADOX.Catalog()
        Catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataDirectory & "peltabex.mdb")
        conDatabase = Activator.CreateInstance(conDatabase.GetType(), New Object() {"Provider=microsoft.jet.oledb.4.0;data source=" & DataDirectory & "peltabex.mdb"})

        cnstGroupGroWatt = "GroWatt"
        cnstGroupSoladin = "Soladin"
        cnstGroupWindmaster = "Windmaster"
        NumberOfInverterVariablesInYearTable = 4
        NumberOfLooseVariablesInDaysTables = 3
        NumberOfVariablesInMinutesTable = 15
        NumberOfAverageVariables = 16
        ' Days columns are 0-based: Dat, then three loose values, so inverter columns start at 4;
        ' with one inverter of four values NumberOfVariablesInDaysTable becomes 3 + 4 = 7.
        FirstVariableInverterInDaysTable = 4
        FirstVariableInverterInYearsTable = 1
        NumberOfSmartMeterVariablesInDaysTable = 0
        NumberOfSmartMeters = 0
        NumberOfPVSystems = 0
        ' -1 means no inverter rows, so tables made now get no per-inverter columns; the backup
        ' test sets 0 before CreateDaysTable to get inverter 0's columns.
        FORPvSys = -1
        Array.Clear(StrGeneral, 0, StrGeneral.Length)
        Array.Clear(StrInverter, 0, StrInverter.Length)
        Array.Clear(StrLCD, 0, StrLCD.Length)
        Array.Clear(StrSolarboiler, 0, StrSolarboiler.Length)
        Array.Clear(StrSolarLog, 0, StrSolarLog.Length)
        Array.Clear(StrSmartMeter, 0, StrSmartMeter.Length)
        ' dblAverage holds one row per possible inverter; the averaging test reads the voltage sum
        ' at index 0 and the sample count at index 14.
        ReDim dblAverage(MaxNumberOfInverters, NumberOfAverageVariables)
        ' Today as yyMMdd, for example "240101"; tests use it as the Dat of today's Days row.
        StrToday = Format(Now, "yyMMdd")
        ImplementChangesActive = True
        BlNewDatabase = True

        ' Tables are created in this order while FORPvSys is -1; AddInverter adds the _0 columns
        ' later.
        CreateGeneralTable()
        CreateInverterTable()
        CreateSmartMeterTable()
        CreateLCDTable()
        CreateSolarBoilerTable()
        CreateSolarLogTable()
        CreateDaysTable()
        CreateYearsTable()
        CreateMonthsTable()
        CreateWebQueueTable()
        CreateMinutesTable()
    End Sub

    ''' <summary>
    ''' A found inverter in search row Row, stored with AddInverter as the last step of a search
    ''' would, but without the restart.
    ''' </summary>
    Private Sub AddTestInverter(ByVal Row As Integer, ByVal Name As String)
        ' Only the columns AddInverter needs are filled; the group is passed as "GroWatt" and is
        ' read back into column 2 after a restart.
        StrInverter(Row, 1) = "GroWatt 3000TL"
        StrInverter(Row, 3) = Name
        StrInverter(Row, 4) = "3"
        StrInverter(Row, 5) = "1"
        StrInverter(Row, 8) = "5000"
        AddInverter(Row, "GroWatt", False)
    End Sub

    ''' <summary>
    ''' The program read back: the arrays are emptied and the tables read as at a start.
    ''' </summary>
    Private Sub Restart()
        ' The arrays are emptied so every value asserted after Restart must have come from the
        ' tables.
        Array.Clear(StrGeneral, 0, StrGeneral.Length)
        Array.Clear(StrInverter, 0, StrInverter.Length)
        Array.Clear(StrLCD, 0, StrLCD.Length)
        Array.Clear(StrSolarboiler, 0, StrSolarboiler.Length)
        Array.Clear(StrSolarLog, 0, StrSolarLog.Length)
        ' The GroWatt count is reset so after the read it reflects the table alone; the add test
        ' expects 1.
        NumberOfGroWattInverters = 0
        CloseDatabase()
        ReadGeneralTable()
        ReadInverterTable()
        ReadLCDTable()
        ReadSolarBoilerTable()
        ReadSolarLogTable()
    End Sub

    <Fact>
    Public Sub SavedSettingsSurviveARestart()
        ' ReadGeneralTable swaps the two tariffs when the first is the higher.
        StrGeneral(1) = "0.21" : StrGeneral(2) = "0.25"
        StrGeneral(17) = "en"
        UpdateGeneralSettingsDatabase(True)
        ' The second save changes the existing Gen row: the row count stays at 1. Since 0.23 is
        ' below 0.25 the tariffs are not swapped.
        StrGeneral(1) = "0.23"
        UpdateGeneralSettingsDatabase(True)
        StrLCD(0) = "0" : StrLCD(1) = "Matrix Orbital" : StrLCD(2) = "LK404-25" : StrLCD(12) = "5000"
        UpdateLCDDatabase(True)
        StrSolarboiler(0) = "0" : StrSolarboiler(1) = "DSS" : StrSolarboiler(14) = "5000"
        UpdateSolarBoilerDatabase(True)
        StrSolarLog(1) = "8,8,7,7,6,6,6,6,7,7,8,8" : StrSolarLog(18) = "3600"
        UpdateSolarLogDatabase()
        ' The smart meter row is not read back by Restart, so the test checks it directly in the
        ' table.
        StrSmartMeter(0) = "0" : StrSmartMeter(5) = "Kaifa" : StrSmartMeter(33) = "40"
        UpdateSmartMeterDatabase(True)

        Restart()

        Assert.Equal(1, GetNumberOfRowsFromTable("Gen", "ID"))
        Assert.Equal("0.23", StrGeneral(1))
        Assert.Equal("en", StrGeneral(17))
        ' A new database gets its version, so ImplementChanges does not take it for version 0.
        Assert.Equal(ApplicationVersion.Replace(".", ""), StrGeneral(32))
        Assert.Equal("LK404-25", StrLCD(2))
        Assert.Equal("5000", StrLCD(12))
        Assert.Equal("DSS", StrSolarboiler(1))
        Assert.Equal("8,8,7,7,6,6,6,6,7,7,8,8", StrSolarLog(1))
        Assert.Equal("3600", StrSolarLog(18))
        Assert.Equal("Kaifa", GetDataFromDatabase("SmartMeter", "Manufacturer", "ID", "0"))
        Assert.Equal("40", GetDataFromDatabase("SmartMeter", "DSMRVersion", "ID", "0"))
    End Sub

    <Fact>
    Public Sub AddedInverterIsStoredAndReadBackAtTheNextStart()
        ' Found in the third search row: it becomes inverter 0.
        AddTestInverter(2, "Roof")

        ' AddInverter writes the Inverter row with ID 0 and adds _0 columns to Days, Minutes,
        ' Months and Years.
        Assert.True(DoesRecordExist("Inverter", "ID", "0"))
        Assert.True(DoesColumnExist("Days", "Peak_0"))
        Assert.True(DoesColumnExist("Minutes", "Eday_0"))
        Assert.True(DoesColumnExist("Months", "MoneySaved_0"))
        Assert.True(DoesColumnExist("Years", "kWhT1_0"))
        Assert.Equal(7, NumberOfVariablesInDaysTable)

        Restart()
        Assert.Equal(1, NumberOfPVSystems)
        Assert.Equal("Roof", StrInverter(0, 3))
        Assert.Equal("GroWatt", StrInverter(0, 2))
        Assert.Equal(1, NumberOfGroWattInverters)

        ' UpdateInverterDatabase writes the changed name to the stored row, and the restart reads
        ' it back.
        StrInverter(0, 3) = "Garage"
        UpdateInverterDatabase()
        Restart()
        Assert.Equal("Garage", StrInverter(0, 3))
    End Sub

    <Fact>
    Public Sub SearchRowsThatWereNotAddedAreCleared()
        AddTestInverter(0, "Roof")
        ' Row 1 was filled as a search would fill it but was never added with AddInverter.
        StrInverter(1, 1) = "Soladin 600"
        StrInverter(1, 3) = "New"
        StrInverter(1, 59) = "12.5"

        DeleteDataNotAddedInverters()

        Assert.Null(StrInverter(1, 3))
        Assert.Null(StrInverter(1, 59))
        ' Column 1 of the row that was not added is kept, while columns 3 and 59 are cleared; the
        ' added row 0 is untouched.
        Assert.Equal("Soladin 600", StrInverter(1, 1))
        Assert.Equal("Roof", StrInverter(0, 3))
    End Sub

    <Fact>
    Public Sub FirmwareVersionIsStored()
        AddTestInverter(0, "Roof")
        ' Columns 33 and 35 go to the firmwareVersion and firmewareDate columns; column 34 is not
        ' checked.
        StrInverter(0, 33) = "2.1"
        StrInverter(0, 34) = "07"
        StrInverter(0, 35) = "1503"

        UpdateFirmwareVersionInverter(0)

        Assert.Equal("2.1", GetDataFromDatabase("Inverter", "firmwareVersion", "ID", "0"))
        Assert.Equal("1503", GetDataFromDatabase("Inverter", "firmewareDate", "ID", "0"))
    End Sub

    <Fact>
    Public Sub DayYieldFollowsTheInverterCounterFromTheStartOfTheDay()
        AddTestInverter(0, "Roof")
        StrInverter(0, 59) = "1000.000"
        StrInverter(0, 65) = "0.00"

        ' The first call of the day stores today as DateLastRun and the counter 1000 as the day's
        ' start.
        CalculateTotalDeliveredPower(0)
        Assert.Equal(StrToday, GetDataFromDatabase("Inverter", "DateLastRun", "ID", "0"))
        Assert.Equal(1000.0, Val(GetDataFromDatabase("Inverter", "TotalkWhInverter", "ID", "0")))

        ' 1002.500 less the start 1000.000 gives 2.500 in column 61, split between columns 62 and
        ' 63 so that they sum to 2.5.
        StrInverter(0, 59) = "1002.500"
        CalculateTotalDeliveredPower(0)
        Assert.Equal("2.500", StrInverter(0, 61))
        Assert.Equal(2.5, Val(StrInverter(0, 62)) + Val(StrInverter(0, 63)), 3)
    End Sub

    <Fact>
    Public Sub ReadingsAreAveragedForTheMinutesRowAndClearedAfterwards()
        AddTestInverter(0, "Roof")
        StrInverter(0, 65) = "100" : StrInverter(0, 46) = "230"
        ' Each call adds one reading: 100 and 300 average to 200.00 in column 82, the voltages sum
        ' to 230 + 232 = 462, and the count reaches 2.
        BerekenGemiddelde(0)
        StrInverter(0, 65) = "300" : StrInverter(0, 46) = "232"
        BerekenGemiddelde(0)

        Assert.Equal("200.00", StrInverter(0, 82))
        Assert.Equal(2.0, dblAverage(0, 14))
        Assert.Equal(462.0, dblAverage(0, 0))

        ' WisGemiddelden zeroes the sums and the count for inverter 0, ready for the next minutes
        ' row.
        WisGemiddelden(0)
        Assert.Equal(0.0, dblAverage(0, 1))
        Assert.Equal(0.0, dblAverage(0, 14))
    End Sub

    <Fact>
    Public Sub EfficiencyIsAcOverDcAndTheLastValueStaysShown()
        AddTestInverter(0, "Roof")
        StrInverter(0, 65) = "950" : StrInverter(0, 50) = "600" : StrInverter(0, 53) = "400"
        ' 950 AC over 600 + 400 = 1000 DC gives 95.00 percent in column 78.
        CalculateInverterEfficiency(0)
        Assert.Equal("95.00", StrInverter(0, 78))

        StrInverter(0, 65) = "0"
        ' At 0 AC, column 78 drops to 0.00 while column 79 keeps the last non-zero value.
        CalculateInverterEfficiency(0)
        Assert.Equal("0.00", StrInverter(0, 78))
        Assert.Equal("95.00", StrInverter(0, 79))
    End Sub

    <Fact>
    Public Sub DailyPeakIsClearedInMemoryAndInTheDatabase()
        AddTestInverter(0, "Roof")
        StrInverter(0, 12) = "850"
        UpdateInverterDatabase()
        ' The peak is placed in today's Days row as well, so the reset can be seen in all three
        ' places.
        UpdateData("Days", "Peak_0='850'", "Dat='" & StrToday & "'")

        ResetDailyPeak(0)

        Assert.Equal("0.00", StrInverter(0, 12))
        Assert.Equal("0.00", GetDataFromDatabase("Inverter", "MaxDailyMeasuredPowerInverter", "ID", "0"))
        Assert.Equal("0.00", GetDataFromDatabase("Days", "Peak_0", "Dat", StrToday))
    End Sub

    <Fact>
    Public Sub OfflineResetKeepsTheDayAndANewDayClearsIt()
        ' No inverter is added: ResetVariabelenOmvormer works on the in-memory row only.
        StrInverter(0, 65) = "500" : StrInverter(0, 46) = "230" : StrInverter(0, 62) = "1.500"

        ' With False, columns 65 and 46 are zeroed but column 62 keeps its 1.500; with True it is
        ' also zeroed, to "0.000".
        ResetVariabelenOmvormer(0, False)
        Assert.Equal("0.00", StrInverter(0, 65))
        Assert.Equal("0.00", StrInverter(0, 46))
        Assert.Equal("1.500", StrInverter(0, 62))

        ResetVariabelenOmvormer(0, True)
        Assert.Equal("0.000", StrInverter(0, 62))
    End Sub

    <Fact>
    Public Sub InverterStateNamesTheConnectionStatus()
        ' Status codes: "4" is Connected, "2" is Sleep mode and "0" is Not connected.
        StrInverter(0, 66) = "4"
        Assert.Equal("Connected", GetInverterState(0, True))
        StrInverter(0, 66) = "2"
        Assert.Equal("Sleep mode", GetInverterState(0, True))
        StrInverter(0, 66) = "0"
        Assert.Equal("Not connected", GetInverterState(0, True))
    End Sub

    <Fact>
    Public Sub ErrorMessagesOfAnInverterAreReloadedFromItsFile()
        ' A random name keeps the test clear of any .err file already in the program folder.
        Dim Name As String = "Test" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The program's folder, where CheckMastervoltStatus writes the file.
        Dim ErrFile As String = WorkingDirectory & Name & ".err"
        StrInverter(0, 3) = Name
        Try
            ' Two lines give a count of "2" in column 72, and ErrorMessages starts with the file's
            ' first line. Finally removes the file even when an assertion fails.
            File.WriteAllText(ErrFile, "01-01-20 1200 : 00 -> No grid" & vbNewLine & "01-01-20 1100 : 00 -> Starting" & vbNewLine)
            FoutMeldingenInlezen(0)
            Assert.Equal("2", StrInverter(0, 72))
            Assert.StartsWith("01-01-20 1200", ErrorMessages)
        Finally
            File.Delete(ErrFile)
        End Try
    End Sub

    <Fact>
    Public Sub TotalsAreSummedFromTheFinishedDays()
        AddTestInverter(0, "Roof")
        ' After Dat come three loose values, then inverter 0's four: DailyrevT1_0, DailyrevT2_0,
        ' 6.0 and 900. The first two rows give month 2001 T1 2.00 and T2 4.00, and 6.0 + 5.0 = 11
        ' operating hours for year 2020.
        WriteToDatabase("Days", "200101','20','25','0','0.00','4.00','6.0','900")
        WriteToDatabase("Days", "200102','20','25','0','2.00','0.00','5.0','800")
        ' Today's row has 9.00 in T2 and 3.0 hours; the asserted totals leave both out.
        WriteToDatabase("Days", StrToday & "','20','25','0','0.00','9.00','3.0','700")

        CalculateTotals()

        Assert.Equal(4.0, Val(GetDataFromDatabase("Months", "kWhT2_0", "Months", "2001")))
        Assert.Equal(2.0, Val(GetDataFromDatabase("Months", "kWhT1_0", "Months", "2001")))
        Assert.Equal(11.0, Val(GetDataFromDatabase("Years", "OperatingHours_0", "Years", "2020")))
        ' 2 kWh at 20 and 4 kWh at 25, in hundredths.
        Assert.Equal(1.4, Val(GetDataFromDatabase("Years", "MoneySaved_0", "Years", "2020")), 2)
        ' Today is in the live values, not in the totals.
        Assert.Equal(6.0, Val(StrInverter(0, 58)), 2)
    End Sub

    <Fact>
    Public Sub YearDataIsReloaded()
        AddTestInverter(0, "Roof")
        WriteToDatabase("Days", "200101','20','25','0','0.00','4.00','6.0','900")

        ' The year is read into StrJaarGegevens: row 0 holds Dat in column 0 and DailyrevT2_0 in
        ' column 5.
        JaarGegevensInlezen("2020")

        Assert.Equal("200101", StrJaarGegevens(0, 0))
        Assert.Equal("4.00", StrJaarGegevens(0, 5))
    End Sub

    <Fact>
    Public Sub BackupIsImportedIntoAnEmptyDatabase()
        StrGeneral(1) = "0.21" : StrGeneral(2) = "0.25"
        UpdateGeneralSettingsDatabase(True)
        ' The name contains the ";" that separates CSV fields, so the round trip checks that such
        ' a field is kept whole.
        AddTestInverter(0, "Roof; east")
        WriteToDatabase("Days", "200101','20','25','0','0.00','4.00','6.0','900")
        MakeBackupOfDatabase()
        ' The backup path is saved before OpenNewDatabase points BackUpDirectory at the second
        ' database.
        Dim Backup As String = BackUpDirectory

        OpenNewDatabase("second")
        Assert.True(ImportCSV("Gen", Backup & "Gen.csv"))
        Assert.True(ImportCSV("Inverter", Backup & "Inverter.csv"))
        ' CheckDatabase creates Days after the inverters are read, with their columns.
        FORPvSys = 0
        DropTable("Days")
        CreateDaysTable()
        Assert.True(ImportCSV("Days", Backup & "Days.csv"))

        Restart()
        Assert.Equal("0.21", StrGeneral(1))
        Assert.Equal("Roof; east", StrInverter(0, 3))
        Assert.Equal("4.00", GetDataFromDatabase("Days", "DailyrevT2_0", "Dat", "200101"))
    End Sub

    <Fact>
    Public Sub MalformedCsvLinesAreSkippedAndTheRestImported()
        AddTestInverter(0, "Roof")
        Dim MinutesFile As String = BackUpDirectory & "min200101.csv"
        Dim Header As String = String.Join(";", GetColumnNamesFromDatabase("Minutes"))
        ' Each good line is Dat plus fifteen zeros; the 2001011005 line has only three fields and
        ' must be skipped without stopping the rest.
        Dim Zeros As String = String.Concat(Enumerable.Repeat(";0", 15))
        File.WriteAllText(MinutesFile, Header & vbCrLf & "2001011000" & Zeros & vbCrLf & "2001011005;230;12" & vbCrLf & "2001011010" & Zeros & vbCrLf)

        Assert.True(ImportCSV("Minutes", MinutesFile))
        Assert.True(DoesRecordExist("Minutes", "Dat", "2001011000"))
        Assert.True(DoesRecordExist("Minutes", "Dat", "2001011010"))
        Assert.False(DoesRecordExist("Minutes", "Dat", "2001011005"))

        ' A file whose only data line is malformed makes ImportCSV return False and writes no row.
        File.WriteAllText(MinutesFile, Header & vbCrLf & "2001021000;230" & vbCrLf)
        Assert.False(ImportCSV("Minutes", MinutesFile))
        Assert.False(DoesRecordExist("Minutes", "Dat", "2001021000"))
    End Sub

    <Fact>
    Public Sub GapsBetweenImportedMinutesAreFilled()
        AddTestInverter(0, "Roof")
        Dim Zeros As String = String.Concat(Enumerable.Repeat("','0", 15))
        ' The rows are 15 minutes apart, so filling at five-minute steps adds 1005 and 1010;
        ' nothing is added before the first row, which gives 4 rows.
        WriteToDatabase("Minutes", "2001011000" & Zeros)
        WriteToDatabase("Minutes", "2001011015" & Zeros)

        FillUpGapsInMinutesTable()

        Assert.True(DoesRecordExist("Minutes", "Dat", "2001011005"))
        Assert.True(DoesRecordExist("Minutes", "Dat", "2001011010"))
        Assert.False(DoesRecordExist("Minutes", "Dat", "2001010955"))
        Assert.Equal(4, GetNumberOfRowsFromTable("Minutes", "Dat"))
    End Sub

    <Fact>
    Public Sub RepairFileOfARemovedInverterIsCarriedOutAtTheNextStart()
        AddTestInverter(0, "Roof")
        AddTestInverter(1, "Garage")
        ' Column 38 of inverter 1 is set to today and stored before the repair queue is built.
        StrInverter(1, 38) = StrToday
        UpdateInverterDatabase()

        ' As a merge of inverter 0 into inverter 1 queues it.
        RemoveInverter(0)
        ' RemoveInverter and RenameInverter queue their steps in Repair.dat; FORPvSys 0 is set
        ' before the footer because one inverter remains.
        RenameInverter(1)
        FORPvSys = 0
        AddRepairFooter()
        Assert.True(File.Exists(DataDirectory & "Repair.dat"))

        ' ExecuteRepairFile carries out the queue and deletes the file. Garage moves to ID 0 with
        ' an empty DateLastRun, the _1 columns are gone, and the Days count is back to 3 + 4 = 7.
        ExecuteRepairFile()

        Assert.False(File.Exists(DataDirectory & "Repair.dat"))
        Assert.Equal(1, GetNumberOfRowsFromTable("Inverter", "ID"))
        Assert.Equal("Garage", GetDataFromDatabase("Inverter", "Name", "ID", "0"))
        Assert.True(String.IsNullOrEmpty(GetDataFromDatabase("Inverter", "DateLastRun", "ID", "0")))
        Assert.True(DoesColumnExist("Days", "DailyrevT1_0"))
        Assert.False(DoesColumnExist("Days", "DailyrevT1_1"))
        Assert.False(DoesColumnExist("Minutes", "Eday_1"))
        Assert.Equal(7, NumberOfVariablesInDaysTable)
    End Sub

    <Fact>
    Public Sub TablesLeftByUpgradesAreDropped()
        ' RenameTable leaves a "MinutesOld" table, which DropOldTables removes while Days stays.
        RenameTable("Minutes", "MinutesOld")
        Assert.True(DoesTableExist("MinutesOld", False))

        DropOldTables()

        Assert.False(DoesTableExist("MinutesOld", False))
        Assert.True(DoesTableExist("Days", False))
    End Sub

End Class
