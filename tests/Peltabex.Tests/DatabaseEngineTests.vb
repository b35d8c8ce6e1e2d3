Imports System.Reflection
Imports Peltabex.mod_Declarations
Imports Peltabex.Database

' 002's own database code on a new DATA\peltabex.mdb (the Access engine stand-in under it). The
' program writes its paths with backslashes; run with MONO_IOMAP=all as the README says.
Public Class DatabaseEngineTests
    Implements IDisposable

    Private ReadOnly DatabaseFile As String = DataDirectory.Replace("\"c, Path.DirectorySeparatorChar) & "peltabex.mdb"

    Public Sub New()
        ' Keys this path translates whether or not the splash shows (Database.4.vb, .5.vb, .7.vb).
        Dim Keys() As String = {"fillinDailyTable", "fillinMinutesTable", "CompactingDatabase"}
        StrTranslation = New String(Keys.Length - 1, 2) {}
        For Row = 0 To Keys.Length - 1
            StrTranslation(Row, 1) = Keys(Row)
            StrTranslation(Row, 2) = Keys(Row)
        Next
        GetType(Global.Peltabex.mod_Languages).GetField("TranslationCounter", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Keys.Length - 1)

        Directory.CreateDirectory(Path.GetDirectoryName(DatabaseFile))
        CloseDatabase()
        File.Delete(DatabaseFile)
        NumberOfSmartMeters = 0
        CheckDatabase()
        ' The next start counts no meter columns in a Days table made without a meter (Frm_parameters.4.vb).
        NumberOfSmartMeterVariablesInDaysTable = 0
        ' UpdateData adds the missing day first (CheckDayExistence), then sets the value.
        UpdateData("Days", "tariff_T1='0.21'", "Dat = '240101'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        File.Delete(DatabaseFile)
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
    Public Sub CompactedDatabaseKeepsData()
        CompactDatabase()
        Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(DatabaseFile), "New peltabex.mdb")))
        Assert.Equal("0.21", GetDataFromDatabase("Days", "tariff_T1", "Dat", "240101"))
    End Sub

    <Fact>
    Public Sub BackupCopyHoldsAllData()
        ' mod_Changes copies the file before an upgrade step; TerminateProgram puts the copy back.
        FileCopy(DataDirectory & "peltabex.mdb", DataDirectory & "Peltabex.bak")
        UpdateData("Days", "tariff_T1='0.99'", "Dat = '240101'")
        CloseDatabase()
        Kill(DataDirectory & "Peltabex.mdb")
        Rename(DataDirectory & "Peltabex.bak", DataDirectory & "Peltabex.mdb")
        Assert.Equal("0.21", GetDataFromDatabase("Days", "tariff_T1", "Dat", "240101"))
    End Sub

End Class
