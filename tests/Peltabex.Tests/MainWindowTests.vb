Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Peltabex

''' <summary>
''' The main window's menus and buttons through its own handlers, the remove-device and
''' inverter-errors forms, the sun times and the licence check. The program keeps its state in
''' module globals and default form instances, so these tests run one at a time; each runs on its
''' own UI thread and so gets its own default forms.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Read inside the bodies passed to OnUiThread, so each test gets the default forms of the
    ''' thread that shows them, not those of the test runner's thread.
    ''' </summary>
    Private Shared ReadOnly Property Forms As Global.Peltabex.My.MyProject.MyForms
        Get
            Return Global.Peltabex.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' A control, menu item or default form by its name (the program's controls are Friend).
    ''' </summary>
    Private Shared Function Member(Owner As Object, Name As String) As Object
        ' Looks the member up as an instance property, public or not, so Member(Main,
        ' "BtnAddSoladin600") returns the button and Member(Forms, "Frm_RemoveDevice") returns
        ' that thread's default form; a misspelt name finds no property and fails with a
        ' NullReferenceException on GetValue.
        Return Owner.GetType().GetProperty(Name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Owner)
    End Function

    ''' <summary>
    ''' Runs Body on a new STA thread with the main window shown on its start page (a new
    ''' database, no inverters).
    ''' </summary>
    Private Shared Sub WithMainWindow(Body As Action)
        ' Every test that drives the window goes through here, so the globals it sets are reset
        ' before each test, whatever an earlier test left in them.
        OnUiThread(
            Sub()
                BlNewDatabase = True
                NumberOfPVSystems = 0
                FORPvSys = -1
                NumberOfSmartMeters = 0
                StartPageCounter = 0
                ' The captions are set by hand so the page-switch test can compare them with
                ' "Next" and "Previous" without loading a language file.
                TrlNext = "Next"
                TrlPrevious = "Previous"
                MaximuMnumberOfComPorts = 0
                ComportAvailable(0) = "1"
                ' The loop runs from 0 to NumberOfVariablesInInvertersTable inclusive and clears
                ' every column of row 0, so a value a test then finds in StrInverter(0, ...) was
                ' written by the click under test.
                For Column As Integer = 0 To NumberOfVariablesInInvertersTable
                    StrInverter(0, Column) = ""
                Next
                ' The window is shown before Body runs, so a test's Assert.False(Main.Visible)
                ' proves that its click hid the window.
                Global.Peltabex.My.MyProject.Forms.Frm_Main.Show()
                Body()
            End Sub)
    End Sub

    ''' <summary>
    ''' Runs Body on a new STA thread, which gets its own default forms, hides the forms of that
    ''' thread afterwards and throws what Body threw.
    ''' </summary>
    Friend Shared Sub OnUiThread(Body As Action)
        ' Set inside the thread's closure and read only after Join, so the test thread sees what
        ' the UI thread stored.
        Dim Failure As Exception = Nothing
        Dim UiThread As New Thread(
            Sub()
                Try
                    Body()
                Catch ex As Exception
                    Failure = ex
                Finally
                    ' ToArray takes a snapshot, so the loop does not walk the live OpenForms
                    ' collection while the forms are being hidden; forms whose InvokeRequired is
                    ' true are left alone rather than touched across threads.
                    For Each OpenForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        If Not OpenForm.InvokeRequired Then OpenForm.Hide()
                    Next
                End Try
            End Sub)
        ' WinForms controls need a single-threaded apartment, and a new thread is not STA unless
        ' it is set before Start.
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        UiThread.Join()
        ' The original exception is kept as the inner exception and its message is reused, so an
        ' assertion failure inside Body still shows its own text in the test report.
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    ''' <summary>
    ''' Anything that is not a Button is cast to ToolStripMenuItem, so passing any other control
    ''' type throws an InvalidCastException.
    ''' </summary>
    Private Shared Sub Click(Control As Object)
        If TypeOf Control Is Button Then
            DirectCast(Control, Button).PerformClick()
        Else
            DirectCast(Control, ToolStripMenuItem).PerformClick()
        End If
    End Sub

    <Theory>
    <InlineData("BtnAddSoladin600", "Soladin 600")>
    <InlineData("MnuAddSoladinInverter", "Soladin 600")>
    <InlineData("BtnAddWindmaster500", "Windmaster 500")>
    <InlineData("MnuAddWindmasterInverter", "Windmaster 500")>
    Public Sub SoladinAndWindmasterOpenTheSoladinFormWithTheirType(Control As String, InverterType As String)
        WithMainWindow(
            Sub()
                Dim Main As Frm_Main = Forms.Frm_Main
                Click(Member(Main, Control))
                ' Row 0 was cleared in WithMainWindow, so the handler must have written this type;
                ' for example, MnuAddWindmasterInverter must leave "Windmaster 500".
                Assert.Equal(InverterType, StrInverter(0, INV.Type))
                Assert.True(Forms.Frm_AddSoladinInverter.Visible)
                Assert.False(Main.Visible)
            End Sub)
    End Sub

    <Theory>
    <InlineData("MnuAddChintInverter", "Frm_AddChintInverter")>
    <InlineData("MnuAddOK4Inverter", "Frm_AddOK4Inverter")>
    <InlineData("MnuAddSmartMeter", "Frm_AddSmartMeter")>
    <InlineData("MnuMergeMultipleSystems", "Frm_MergeSystems")>
    <InlineData("MnuRemoveDevice", "Frm_RemoveDevice")>
    Public Sub MenusOpenTheirForm(Menu As String, FormName As String)
        WithMainWindow(
            Sub()
                Dim Main As Frm_Main = Forms.Frm_Main
                Click(Member(Main, Menu))
                ' Each FormName is the name of the default-form property, so Member returns this
                ' thread's instance of the form that the menu should have shown.
                Assert.True(DirectCast(Member(Forms, FormName), Form).Visible)
                Assert.False(Main.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub NextPreviousPageSwitchesBetweenTheTwoPagesOfAddButtons()
        WithMainWindow(
            Sub()
                Dim Main As Frm_Main = Forms.Frm_Main
                Assert.True(Main.BtnAddSoladin600.Visible)
                Assert.False(Main.BtnAddMastervolt.Visible)
                ' The first click hides the first page of add buttons and shows the second, which
                ' holds Mastervolt and the smart meter; the second click goes back.
                Main.BtnNextPreviousPage.PerformClick()
                Assert.False(Main.BtnAddSoladin600.Visible)
                Assert.True(Main.BtnAddMastervolt.Visible)
                Assert.True(Main.BtnAddSmartMeter.Visible)
                Assert.Equal("Previous", Main.BtnNextPreviousPage.Text)
                Main.BtnNextPreviousPage.PerformClick()
                Assert.True(Main.BtnAddSoladin600.Visible)
                Assert.Equal("Next", Main.BtnNextPreviousPage.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CompactDatabaseMenuRewritesTheDatabaseAndReopensIt()
        ' DataDirectory is a program global; the path is built on the test thread and captured by
        ' the body.
        Dim DatabaseFile As String = DataDirectory & "peltabex.mdb"
        WithMainWindow(
            Sub()
                ' Any open connection is closed first, so the old file can be deleted and a fresh
                ' one created.
                Database.CloseDatabase()
                IO.Directory.CreateDirectory(DataDirectory)
                If IO.File.Exists(DatabaseFile) Then IO.File.Delete(DatabaseFile)
                ' Call is needed because a VB statement cannot begin with New; ADOX creates an
                ' empty Jet 4.0 database at the path.
                Call New ADOX.Catalog().Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseFile)
                Database.CreateWebQueueTable()
                Database.WriteToDatabase("WebQueue", "'Kept'")
                Database.CloseDatabase()
                ' Back-dating the file to 1 January 2000 lets the later check (newer than 2
                ' January 2000) prove that the compact step rewrote the file.
                IO.File.SetLastWriteTime(DatabaseFile, New Date(2000, 1, 1))

                Forms.Frm_Main.MnuCompactDatabase.PerformClick()

                Assert.True(IO.File.GetLastWriteTime(DatabaseFile) > New Date(2000, 1, 2))
                Assert.False(IO.File.Exists(DataDirectory & "New peltabex.mdb"))
                Assert.Equal("Kept", Database.GetDataFromDatabase("WebQueue", "Queue", "Queue", "Kept"))
                ' TimersActive is still true after the menu handler runs, and the timers are
                ' stopped straight after so they do not fire once the test has ended.
                Assert.True(TimersActive)
                Forms.Frm_Main.StopAllTimers()
                Database.CloseDatabase()
                IO.File.Delete(DatabaseFile)
            End Sub)
    End Sub

    <Theory>
    <InlineData(1, "DeleteRecord,Inverter,ID='1'", "UpdateData,Inverter,ID='1',ID='2'")>
    <InlineData(3, "DeleteRecord,SmartMeter,ID='0'", "DeleteColumn,Days,DailyConsumed_T1")>
    Public Sub RemoveDeviceQueuesTheChosenDevicesRemoval(Device As Integer, RemoveLine As String, OtherLine As String)
        ' Repair.dat is deleted before the click, so every line read back was queued by this
        ' removal.
        Dim RepairFile As String = DataDirectory & "Repair.dat"
        WithMainWindow(
            Sub()
                IO.Directory.CreateDirectory(DataDirectory)
                If IO.File.Exists(RepairFile) Then IO.File.Delete(RepairFile)
                ' The three names in rows 0 to 2 plus one smart meter give the four list entries
                ' asserted below; index 1 picks South, and index 3 picks the smart meter.
                FORPvSys = 2
                NumberOfSmartMeters = 1
                TrlSmartMeter = "Smart meter"
                StrInverter(0, INV.Name) = "East"
                StrInverter(1, INV.Name) = "South"
                StrInverter(2, INV.Name) = "West"
                Dim RemoveForm As Frm_RemoveDevice = Forms.Frm_RemoveDevice
                RemoveForm.Show()
                Assert.Equal(4, RemoveForm.LstDevices.Items.Count)
                RemoveForm.LstDevices.SelectedIndex = Device
                RemoveForm.BtnRemoveDevice.PerformClick()

                Dim Queued() As String = IO.File.ReadAllLines(RepairFile)
                Assert.Contains(RemoveLine, Queued)
                Assert.Contains(OtherLine, Queued)
                ' Exactly one DeleteRecord line proves that only the chosen device was queued for
                ' deletion.
                Assert.Equal(1, Queued.Count(Function(Line) Line.StartsWith("DeleteRecord")))
                Assert.Equal(3, RemoveForm.LstDevices.Items.Count)
                Assert.False(RemoveForm.BtnRemoveDevice.Enabled)
                IO.File.Delete(RepairFile)
            End Sub)
    End Sub

    <Fact>
    Public Sub ErrorLabelShowsTheInvertersErrorMessagesAndCloseReturnsToMain()
        Dim ErrorFile As String = WorkingDirectory & "Roof.err"
        WithMainWindow(
            Sub()
                IO.File.WriteAllText(ErrorFile, "01-06-24 1200 : 05 -> No grid" & vbCrLf & "01-06-24 1100 : 00 -> Starting" & vbCrLf)
                FORPvSys = 0
                CurrentTabNumber = 0
                StrInverter(0, INV.Name) = "Roof"
                Dim Main As Frm_Main = Forms.Frm_Main
                ' Label has no PerformClick, so the protected Control.OnClick is invoked through
                ' reflection; it raises the label's Click event as a real click would.
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.LblInverterErrorsLowerScreen, New Object() {EventArgs.Empty})

                Dim ErrorsForm As Frm_InverterErrors = Forms.Frm_InverterErrors
                Assert.True(ErrorsForm.Visible)
                ' The items keep the file's line order, and the trailing line break adds no empty
                ' entry.
                Assert.Equal(New Object() {"01-06-24 1200 : 05 -> No grid", "01-06-24 1100 : 00 -> Starting"}, ErrorsForm.LstErrorMessages.Items.Cast(Of Object)().ToArray())

                ErrorsForm.BtnCloseForm.PerformClick()
                Assert.False(ErrorsForm.Visible)
                Assert.True(Main.Visible)
                IO.File.Delete(ErrorFile)
            End Sub)
    End Sub

    <Fact>
    Public Sub SolarTimesOfLondonAtMidsummer()
        ' London lies at 51.5074 north and 0.1278 west; the asserts below allow two minutes either
        ' way around the published times.
        CalculateSolarTimes(51.5074, -0.1278, New Date(2024, 6, 21), True)
        ' Published: sunrise 04:43 and sunset 21:21 British Summer Time, 03:43 and 20:21 UTC.
        Assert.InRange((dtSunrise.ToUniversalTime() - New Date(2024, 6, 21, 3, 43, 0, DateTimeKind.Utc)).TotalMinutes, -2, 2)
        Assert.InRange((dtSunset.ToUniversalTime() - New Date(2024, 6, 21, 20, 21, 0, DateTimeKind.Utc)).TotalMinutes, -2, 2)
    End Sub

    <Fact>
    Public Sub SolarTimesInPolarNightAndMidnightSun()
        ' At 69.65 north in midwinter the sun never rises, and the result is a sunrise equal to
        ' the sunset.
        CalculateSolarTimes(69.65, 18.96, New Date(2024, 12, 21), False)
        Assert.Equal(dtTempSunrise, dtTempSunset)
        CalculateSolarTimes(69.65, 18.96, New Date(2024, 6, 21), False)
        ' Under midnight sun the whole day counts as daylight, from 00:00 to 23:59 of that date.
        Assert.Equal(New Date(2024, 6, 21, 0, 0, 0), dtTempSunrise)
        Assert.Equal(New Date(2024, 6, 21, 23, 59, 0), dtTempSunset)
    End Sub

    <Fact>
    Public Sub CheckLicenceRefusesWithoutAValidLicence()
        Dim LicenceFile As String = WorkingDirectory & "Peltabex.lic"
        If IO.File.Exists(LicenceFile) Then IO.File.Delete(LicenceFile)
        Assert.False(CheckLicence())
        ' A failed check leaves ExpiringDate unfilled.
        Assert.Equal("", ExpiringDate)
        Try
            ' A licence written by hand, with a date to come, carries no valid signature.
            IO.File.WriteAllText(LicenceFile, "ExpiringDate=31-12-2099" & vbCrLf & "Signature=" & Convert.ToBase64String(New Byte(255) {}) & vbCrLf)
            Assert.False(CheckLicence())
        Finally
            ' The file is deleted even when an assert fails, so later runs start without a licence
            ' file.
            IO.File.Delete(LicenceFile)
        End Try
    End Sub

End Class
