Imports System.Reflection
Imports Microsoft.Win32
Imports Peltabex

''' <summary>
''' Saving the General tab through the settings form's own code, adding an inverter, reopening
''' Settings after the start, and the remove and merge forms with an added Soladin, on the new
''' database of DatabaseMembersTests.
''' </summary>
Partial Public Class DatabaseMembersTests

    <Fact>
    Public Sub GeneralSettingsSavedThroughTheSettingsFormSurviveARestart()
        ' Mono's registry has no Run key until something creates it; an empty one is removed so the
        ' save meets the state of a fresh machine.
        Const RunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        Using Existing As RegistryKey = Registry.CurrentUser.OpenSubKey(RunKey)
            If Existing IsNot Nothing AndAlso Existing.ValueCount = 0 Then Registry.CurrentUser.DeleteSubKey(RunKey, False)
        End Using
        Dim Settings As Frm_parameters = Global.Peltabex.My.MyProject.Forms.Frm_parameters
        Settings.LoadGeneralParameters()
        Settings.TxtTariffT1.Text = "0.21"
        Settings.TxtTariffT2.Text = "0.22"
        Settings.TxtLatitude.Text = "51.5"

        Settings.UpdateGeneralSettings()
        Restart()

        Assert.Equal("0.22", StrGeneral(2))
        Assert.Equal("51.5", StrGeneral(5))
        Assert.Equal(ApplicationVersion.Replace(".", ""), StrGeneral(32))
    End Sub

    ''' <summary>
    ''' The smart meter's Domoticz number from the Domoticz page and the solar boiler's three from
    ''' the boiler tab, each saved by its own tab's save.
    ''' </summary>
    <Fact>
    Public Sub DomoticzNumbersOfMeterAndBoilerSurviveARestart()
        Dim Settings As Frm_parameters = Global.Peltabex.My.MyProject.Forms.Frm_parameters
        Settings.LoadGeneralParameters()
        Settings.TxtIdxSmartMeter.Text = "40"
        Settings.UpdateGeneralSettings()
        Settings.CmbBrand.Text = "Dutch Solar Systems"
        Settings.TxtIntervalZBLCD.Text = "10000"
        Settings.TxtIdxSolarboilerP.Text = "31"
        Settings.TxtIdxSolarboilerC.Text = "32"
        Settings.TxtIdxSolarboilerB.Text = "33"
        Settings.UpdateSolarBoilerSettings()
        Restart()

        Assert.Equal("40", StrGeneral(40))
        Assert.Equal({"31", "32", "33"}, {StrSolarboiler(15), StrSolarboiler(16), StrSolarboiler(17)})
    End Sub

    ''' <summary>
    ''' The GroWatt, OK4, Mastervolt, SolarEdge, Chint and Tress searches leave the read interval
    ''' empty; the inverter is stored with the one the Soladin form gives, so its poll timer gets one.
    ''' </summary>
    <Fact>
    Public Sub AddedInverterWithoutReadIntervalIsStoredWithOne()
        StrInverter(0, 1) = "GroWatt 3000TL"
        StrInverter(0, 3) = "New"
        AddInverter(0, "GroWatt", False)

        Restart()
        Assert.Equal("5000", StrInverter(0, INV.CommunicationInterval))
    End Sub

    ''' <summary>
    ''' A Soladin search leaves the name empty; added beside a GroWatt, the Soladin is listed by
    ''' Merge systems, whose left list can be picked first, and Remove device removes it.
    ''' </summary>
    <Fact>
    Public Sub AddedSoladinCanBeMergedAndRemoved()
        LoadLanguageFile("en", False)
        AddTestInverter(0, "Roof")
        StrInverter(1, 1) = "Soladin 600"
        AddInverter(1, cnstGroupSoladin, False)

        Dim Merge As Frm_MergeSystems = Global.Peltabex.My.MyProject.Forms.Frm_MergeSystems
        Merge.Show()
        Assert.Equal(New Object() {"Roof", "New"}, Merge.LstSecondInverter.Items.Cast(Of Object)().ToArray())
        Merge.LstFirstInverter.SetSelected(1, True)
        Merge.LstSecondInverter.SelectedIndex = 0
        Assert.True(Merge.BtnStartMerging.Enabled)
        ' The target picked in the left list as well drops out of it, which leaves nothing to merge.
        Merge.LstSecondInverter.SelectedIndex = 1
        Assert.False(Merge.BtnStartMerging.Enabled)
        ' Picked in the left list again beside another system, the target is still not merged into itself.
        Merge.LstFirstInverter.SetSelected(0, True)
        Merge.LstFirstInverter.SetSelected(1, True)
        Assert.False(Merge.BtnStartMerging.Enabled)
        Merge.Hide()

        Dim Remove As Frm_RemoveDevice = Global.Peltabex.My.MyProject.Forms.Frm_RemoveDevice
        Remove.Show()
        Remove.LstDevices.SelectedIndex = 1
        Remove.BtnRemoveDevice.PerformClick()
        Assert.Contains("DeleteRecord,Inverter,ID='1'", File.ReadAllLines(DataDirectory & "Repair.dat"))
        Remove.Hide()
    End Sub

    ''' <summary>
    ''' The start on this database with one inverter, as the startup form's Load behind the licence
    ''' check, then Settings opened, closed and opened again through the main window's menu: the
    ''' start runs once, so the settings tabs are there once.
    ''' </summary>
    <Fact>
    Public Sub ReopeningSettingsThroughTheMenuDoesNotRunTheStartAgain()
        StrGeneral(17) = "en"
        UpdateGeneralSettingsDatabase(True)
        AddTestInverter(0, "Roof")
        Restart()
        BlNewDatabase = False
        LoadLanguageFile("en", False)
        ' A thread of its own gets its own default forms.
        MainWindowTests.OnUiThread(
            Sub()
                Dim Settings As Frm_parameters = Global.Peltabex.My.MyProject.Forms.Frm_parameters
                Dim LicenceLoad As MethodInfo = GetType(Frm_parameters).GetMethod("Frm_parameters_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
                RemoveHandler Settings.Load, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), Settings, LicenceLoad), EventHandler)
                AddHandler Settings.Load, Sub() Settings.Startup()
                Settings.Show()
                Dim Tabs As Integer = Settings.TabParameters.TabCount

                Global.Peltabex.My.MyProject.Forms.Frm_Main.MnuSettings.PerformClick()
                Settings.BtnCloseForm.PerformClick()
                Global.Peltabex.My.MyProject.Forms.Frm_Main.MnuSettings.PerformClick()

                Assert.Equal(Tabs, Settings.TabParameters.TabCount)
            End Sub)
    End Sub


    ''' <summary>
    ''' Saving the LCD tab with no LCD brand chosen: the save is asked for, the check refuses it
    ''' with its message, and the settings window is usable again.
    ''' </summary>
    <Fact>
    Public Sub LcdSaveRefusedByItsCheckLeavesTheSettingsWindowEnabled()
        LoadLanguageFile("en", False)
        BlNewDatabase = False
        MainWindowTests.OnUiThread(
            Sub()
                Dim Settings As Frm_parameters = Global.Peltabex.My.MyProject.Forms.Frm_parameters
                Dim Message As String = Nothing
                Dim Closer As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Closer.Tick, Sub()
                                            For Each Box As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                                If Box.Modal Then
                                                    Message = CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
                                                    Box.DialogResult = Windows.Forms.DialogResult.Yes
                                                    Exit For
                                                End If
                                            Next
                                        End Sub
                Closer.Start()
                AddTabPage("LCD", Translate("LCD"), False, True)
                Settings.TabParameters.SelectedIndex = Settings.TabParameters.TabCount - 1
                Settings.CmbBrand.Text = ""
                Dim Saved As Object = GetType(Frm_parameters).GetMethod("AcceptValues", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Settings, New Object() {Settings.TabParameters.SelectedIndex})
                Closer.Stop()

                Assert.False(CBool(Saved))
                Assert.Equal(Translate("BrandEmpty"), Message)
                Assert.True(Settings.Enabled)
            End Sub)
    End Sub

End Class
