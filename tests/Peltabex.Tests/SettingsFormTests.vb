Imports Microsoft.Win32
Imports Peltabex

''' <summary>
''' Saving the General tab through the settings form's own code, and adding an inverter, on the
''' new database of DatabaseMembersTests.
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

End Class
