Imports Peltabex.mod_Declarations
Imports Peltabex.mod_Languages
Imports Peltabex.Database

' 002's own database code on a new DATA\peltabex.mdb (the Access engine stand-in under it) in a
' temporary folder, with English loaded as the start behind the licence check loads it. The
' program writes its paths with backslashes; run with MONO_IOMAP=all as the README says.
Public Class DatabaseEngineTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "peltabex-engine-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        LoadLanguageFile("en", False)
        CloseDatabase()
        DataDirectory = Root & "\DATA\"
        BackUpDirectory = DataDirectory & "Backup\"
        SolarLogDirectory = DataDirectory & "Solarlog\"
        DebugDatFile = DataDirectory & "Debug.dat"
        Directory.CreateDirectory(Path.Combine(Root, "DATA", "Backup"))
        Directory.CreateDirectory(Path.Combine(Root, "DATA", "Solarlog"))
        conDatabase = Activator.CreateInstance(conDatabase.GetType(), "Provider=microsoft.jet.oledb.4.0;data source=" & DataDirectory & "peltabex.mdb")
        NumberOfSmartMeters = 0
        ' As at a start: nothing read yet (ReadGeneralTable skips its read once ID "0" is in memory)
        ' and no upgrade running (only then does it set the general defaults).
        Array.Clear(StrGeneral, 0, StrGeneral.Length)
        ImplementChangesActive = False
        GetType(Database).GetField("VariablesFoundInBaseVarsJS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
        CheckDatabase()
        ' The next start counts no meter columns in a Days table made without a meter (Frm_parameters.Startup.vb).
        NumberOfSmartMeterVariablesInDaysTable = 0
        ' UpdateData adds the missing day first (CheckDayExistence), then sets the value.
        UpdateData("Days", "tariff_T1='0.21'", "Dat = '240101'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub NewDatabaseIsMadeFilledAndReadBack()
        For Each Table In {"Gen", "Inverter", "SmartMeter", "LCD", "Solarboiler", "Solarlog", "Days", "Years", "Months", "WebQueue", "Minutes"}
            Assert.True(DoesTableExist(Table), Table)
        Next
        Assert.Equal("0.21", GetDataFromDatabase("Days", "tariff_T1", "Dat", "240101"))
    End Sub

    <Fact>
    Public Sub YearReadKeepsStoredDaysAndZeroesMissingOnes()
        ' GetYearDataFromDatabase reads HasRows after its read loop: a stored day must keep its values.
        StrToday = "991231"
        NumberOfVariablesInDaysTable = 3
        GetYearDataFromDatabase(2024, False)
        Assert.Equal("0.21", StrJaarGegevens(0, 1))
        Assert.Equal("240102", StrJaarGegevens(1, 0))
        Assert.Equal("0.00", StrJaarGegevens(1, 1))
    End Sub

    <Fact>
    Public Sub RenamedColumnKeepsItsData()
        Assert.False(RenameColumn("Days", "tariff_T1", "kWhtariff_T1"))
        Assert.False(DoesColumnExist("Days", "tariff_T1"))
        Assert.Equal("0.21", GetDataFromDatabase("Days", "kWhtariff_T1", "Dat", "240101"))
    End Sub

    <Fact>
    Public Sub BackupCopyHoldsAllData()
        ' mod_Changes copies the file before an upgrade step; TerminateProgram puts the copy back.
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")
        UpdateData("Days", "tariff_T1='0.99'", "Dat = '240101'")
        CloseDatabase()
        Kill(DataDirectory & "peltabex.mdb")
        Rename(DataDirectory & "Peltabex.bak", DataDirectory & "peltabex.mdb")
        Assert.Equal("0.21", GetDataFromDatabase("Days", "tariff_T1", "Dat", "240101"))
    End Sub

End Class
