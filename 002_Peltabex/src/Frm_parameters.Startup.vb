Option Strict Off
Option Explicit On
Imports System.IO
Partial Friend Class Frm_parameters
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Startup order matters: counts and repairs come first, tabs next, then CheckDay and the
    ''' replay of missed days, then totals, and the General tab is added last. A new database
    ''' without a first inverter stops early on the General tab, otherwise the main form, webserver
    ''' and services start.
    ''' </summary>
    Public Sub Startup()

        Dim intCounter As Integer
        Dim intYear As Integer

        For intCounter = 1 To 31
            CmbDay.Items.Add(Format(intCounter, "00"))
        Next intCounter

        For intCounter = 1 To 12
            CmbMonth.Items.Add(Format(intCounter, "00"))
        Next intCounter

        ' The year list runs from 2001 up to and including the current year, so it grows by one
        ' entry each new year.
        For intYear = 2001 To Year(Now)
            CmbYear.Items.Add(intYear)
        Next intYear

        cnstGroupSoladin = "Soladin"
        cnstGroupWindmaster = "Windmaster"
        cnstGroupOK4 = "OK4"
        cnstGroupChint = "Chint"
        cnstGroupTress = "Tress"
        cnstGroupMastervoltXS = "Mastervolt XS"
        cnstGroupMastervoltQS = "Mastervolt QS"
        cnstGroupGroWatt = "GroWatt"
        cnstGroupSolarEdge = "SolarEdge"

        cnstSolarBoiler = TrlSolarboiler
        cnstSmartMeter = TrlSmartMeter

        NumberOfInverterVariablesInYearTable = 4
        NumberOfLooseVariablesInDaysTables = 3
        NumberOfVariablesInMinutesTable = 15
        NumberOfAverageVariables = 16
        NumberOfAvererageVariablesSmartMeter = 4

        ' Without peltabex.mdb none of the table-based counts below are set and NumberOfSystems
        ' keeps its previous value.
        If My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") = True Then

            'Version 1.7.2.4 e higher
            If DoesColumnExist("Days", "DailyConsumed_T1") = True Then
                NumberOfSmartMeterVariablesInMinutesTable = 5
                NumberOfSmartMeterVariablesInDaysTable = 10
                NumberOfSmartMeterVariablesInMonthsTable = 10
                NumberOfSmartMeterVariablesInYearTable = 10
                ' The ten smart meter variables per day and year go before the inverter values, so
                ' the inverter start positions are raised by 10 on top of their current value.
                FirstVariableInverterInDaysTable = FirstVariableInverterInDaysTable + 10
                FirstVariableInverterInYearsTable = FirstVariableInverterInYearsTable + 10

            End If

            'Number of inverters and smart meters
            NumberOfSystems = GetNumberOfRowsFromTable("Smartmeter", "ID") + (GetNumberOfRowsFromTable("Inverter", "ID") - 1)

            'Set the number of variables in the days table
            SetNumberOfVariablesInDaysTable()
        End If

        'Als bestanden zijn aangeleverd uitvoeren
        ExecuteRepairFile()

        'Changes doorvoeren tussen de versie
        ImplementChanges()

        'Define fonts
        TxtRow0.Font = CreateFont(WorkingDirectory & "EHSMB.TTF", FontStyle.Bold, 10, GraphicsUnit.Point)
        TxtRow1.Font = CreateFont(WorkingDirectory & "EHSMB.TTF", FontStyle.Bold, 10, GraphicsUnit.Point)
        TxtRow2.Font = CreateFont(WorkingDirectory & "EHSMB.TTF", FontStyle.Bold, 10, GraphicsUnit.Point)
        TxtRow3.Font = CreateFont(WorkingDirectory & "EHSMB.TTF", FontStyle.Bold, 10, GraphicsUnit.Point)

        'Get IPAddress
        GetIPAddress()

        'Check availability Comports on the computer
        CheckComPorts()

        'Initialise the Comports and set the timers
        InitComports(False)

        'Check existance of database tables
        CheckDatabase()

        'Delete web queue file
        DeleteWebQueue("Stop")

        'Add inverter and smartmeter tabs
        For intCounter = 0 To FORPvSys
            AddTabPage(StrInverter(intCounter, 3), StrInverter(intCounter, 3), True, True)
        Next

        'Als er geen smartmeter aangesloten is niehts doen
        If StrSmartMeter(0) = Nothing Then
            'niets doen
        Else
            AddTabPage("Smartmeter", TrlSmartMeter, True, True)
        End If

        'Add overview tab if physiscal systems are installed
        If NumberOfPVSystems > 0 Then AddTabPage("Overview", TrlOverview, True, False)

        'Redimension array at least one extra day to calculate total in array 11
        ReDim dblAverage(MaxNumberOfInverters, NumberOfAverageVariables)

        'Check the days and run midnightroutines if neccesssary
        CheckDay(False)

        'Als database nieuw is niets uitvoeren
        If BlNewDatabase = False Then

            'Redim monthly data extra columns for peltabex server
            ReDim dblMonthlyData(11, NumberOfSmartMeters + FORPvSys)

            'Dimension averages
            ReDim StrTienDagenGegevens(9, (MaxNumberOfInverters * 2) - 1)

            'Check for available years
            ReadAvailableYears()

            'Check if solarlog table exists
            If DoesRecordExist("Solarlog", "ID", "0") = False Then
                ' A Solarlog table with no ID 0 row is dropped and recreated empty before the
                ' recalculation below.
                DropTable("solarlog")
                CreateSolarLogTable()
            End If

            'Recaluclate solarlog database and files
            CalculateSolarLogData()

        End If

        'Verlpicht alle dagen opnieuw inlezen
        Dim strLastDayReadData As String = "0"

        'Vaststellen laatste dag ingelezen
        For intCounter = 0 To FORPvSys
            ' Last-read days are yyMMdd text compared with Val, so the numerically largest is the
            ' most recent day read by any inverter. "0" means none was read.
            If Val(StrInverter(intCounter, 38)) > Val(strLastDayReadData) Then strLastDayReadData = StrInverter(intCounter, 38)
        Next intCounter

        'If it is an newly created database then read from the last date from the days table.
        If strLastDayReadData = "0" Then strLastDayReadData = GetHighestValueFromColumn("Dat", "Days")

        'If nothing is read then the data is set to today
        If strLastDayReadData = "0" Then strLastDayReadData = StrToday

        'Herlezen alle dagen sinds de laatste dag ingelezen
        For intCounter = 1 To DateDiff(DateInterval.Day, StringToDate(strLastDayReadData, True), StringToDate(StrToday, True))
            ' Steps one day past the last day read and reads that day. If two days were missed,
            ' yesterday and today are read. If the last day is today or later the loop body never
            ' runs.
            strLastDayReadData = Format(DateAdd(DateInterval.Day, 1, StringToDate(strLastDayReadData, True)), "yyMMdd")
            ReadDailyYield(strLastDayReadData)
        Next intCounter

        'Initialize messages for all inverters
        For intCounter = 0 To FORPvSys
            'Load stored messages from table Messages in array 2
            FoutMeldingenInlezen(intCounter)
            ' Today's peak is restored from the Days column Peak_<index> for this inverter.
            StrInverter(intCounter, 12) = GetDataFromDatabase("Days", "Peak_" & intCounter, "Dat", StrToday, True)
        Next

        'Calculate totals
        If NumberOfSmartMeters + NumberOfPVSystems > 0 Then
            CalculateTotals()
        End If

        'Add LCD Tab if a new database is created
        If BlNewDatabase = True Then
            'niets doen
        Else
            AddTabPage("LCD", Translate("LCD"), False, True)
        End If

        If CmbLCDComPort.Text = Nothing Then
            BtnConnectLCD.Enabled = False       'Disable the connect LCD button
        Else
            BtnConnectLCD.Enabled = True        'Enable the connect LCD button
        End If

        'Uitschakelen LCD auto roteren als er maar een systeem aanwezig is
        If NumberOfPVSystems < 2 Then
            ' Auto-rotate needs at least two systems. The stored "0" matches the Unchecked state
            ' written back by UpdateLCDSettings.
            ChkAutoRotate.CheckState = System.Windows.Forms.CheckState.Unchecked
            ChkAutoRotate.Enabled = False
            StrLCD(13) = "0"
        End If

        'Instellingen tabblad zonneboiler laden
        If StrSolarboiler(0) = "0" Then
            ' StrSolarboiler(0) = "0" marks a configured boiler, just as StrLCD(0) = "0" marks a
            ' configured LCD in UpdateLCDSettings.
            AddTabPage("Solarboiler", TrlSolarboiler, True, True)

            Frm_Main.MnuSolarboilerMessages.Visible = True

            'Load Solarboiler settings
            Zonneboiler_InstellingenLaden()
        End If

        'Disable menu DSSBoiler if language is dutch
        If StrGeneral(17) = "nl" And StrSolarboiler(0) = "0" Then
            ' The DSS boiler menu is hidden only when the language is "nl" and a boiler is already
            ' configured.
            Frm_Main.MnuAddDSSBoiler.Visible = False
        Else
            Frm_Main.MnuAddDSSBoiler.Visible = True
        End If

        'Add FTP tab if a new database is created
        If BlNewDatabase = True Then
            'niets doen
        Else
            AddTabPage("FTP", "FTP", False, True)
        End If

        If StrGeneral(12) = Nothing Then
            'niets doen
        Else
            grpFTPParameters.Enabled = True
        End If

        'Aanzetten solarlog bestanden aanmaken
        If StrGeneral(16) = "1" Then AddTabPage("Solarlog", "Solarlog", False, True)

        'Hide smartmeter menu and button if only one smartmeter is available
        If NumberOfSmartMeters = 1 Then
            Frm_Main.MnuAddSmartMeter.Visible = False
            Frm_Main.PicAddSmartMeter.Visible = False
            Frm_Main.BtnAddSmartMeter.Visible = False
        End If

        ' General is added as the last tab, so TabCount - 1 below selects it.
        AddTabPage("General", TrlGeneral, False, True)   'Algemene instellingen

        'Maak array voor Ok4
        ReDim OK4Teller(NumberOfPVSystems)

        'Stel datum monthview in op vandaag
        MonthView1.TodayDate = Today()

        If RdbInverterComPort.Checked = False Then
            ' For a network inverter the address is pinged. For a COM port inverter a fixed ping
            ' time of 250 is used instead.
            PingIPAddress(TxtInverterIpAddress.Text, 5, True, True)
        Else
            Pingtijd = 250
        End If

        'Zet forms op normal
        Frm_Main.WindowState = FormWindowState.Normal

        'Controle welk scherm opgestart moet worden
        If CheckNewInverters() Then
            ' When CheckNewInverters returns True, startup ends here without showing the main form
            ' or starting the webserver or services.
            BLstartingUp = False
        Else
            If BlNewDatabase = True Then
                Frm_Splash.Hide()
                Me.ShowInTaskbar = True
                'Load the general parameters
                If StrInverter(0, 3) = Nothing Then
                    LoadGeneralParameters()
                    'Call routine to check the fields if a new system has to be registered
                    Controleervrijgave()
                    'Als andere parameters nog moeten worden ingevuld dan scherm met rode kleur weergeven
                    TxtStartDate.BackColor = Color.LightGreen
                    ' Light green marks the fields that still have to be filled before the new
                    ' system can be used.
                    TxtTariffT2.BackColor = Color.LightGreen
                    TxtTariffT1.BackColor = Color.LightGreen
                    TxtLatitude.BackColor = Color.LightGreen
                    TxtLongitude.BackColor = Color.LightGreen
                    LblParametersRequired.Visible = True
                    Lbl_Noodzakelijk.Visible = True
                    ' This selects the General tab because it was the last one added.
                    TabParameters.SelectedIndex = TabParameters.TabCount - 1
                    ShowPanel("pnlGeneral")
                    Me.ShowInTaskbar = True
                    Me.WindowState = FormWindowState.Normal
                    ' Leaving here keeps BLstartingUp True, so the LCD and solar boiler loaders
                    ' still skip filling their COM port lists.
                    Exit Sub
                Else
                    'Restart the software and read inverters
                    RestartProgram()
                End If
            End If

            'Read all data again, and rebuild all serverfiles.
            CreateAllSolarlogData(True)

            Frm_Splash.TxtBericht.Text = ""

            Me.Hide()
            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True
            TabParameters.BringToFront()
            If Frm_Main.TabMain.TabCount > 0 Then Frm_Main.ShowPanel()

            'Check for old solarlog files
            CheckOldSolarLogFiles()

            'Check for a software update while the splash screen shows
            If StrGeneral(19) = "1" Then CheckForSoftwareUpdate()

            'Show mainform
            Frm_Main.ShowMain()
            ' A start with "tray" goes to the notification area once the main window is up (its
            ' Load cannot hide it: the window is shown after Load).
            If RegisterKey.ToLower.Contains("tray") Then Frm_Main.ShowTray()

            'Start the webserver
            StartWebserver()

            'Start services if someone has restartdet Peltabex
            StartPeltabexWebServices(False)

            'Beeindig start up
            BLstartingUp = False

        End If

    End Sub

    ''' <summary>
    ''' Any leftover .old file means all .js files in the solar log folder and every file in the
    ''' backup folder are deleted and rebuilt. With no .old files nothing is touched.
    ''' </summary>
    Private Sub CheckOldSolarLogFiles()
        'DIR to check for oldfiles
        Dim solarLogDir As New IO.DirectoryInfo(SolarLogDirectory)

        'All .old files
        Dim dataFiles As IO.FileInfo() = solarLogDir.GetFiles("*.old")

        Dim NewbaseVarsToredo As Boolean

        'Delete old solarlogfiles
        Dim dataFile As IO.FileInfo
        'Loop through the collection of .old files and delete them
        For Each dataFile In dataFiles
            ' Kill is not wrapped in a Try, so a file that cannot be deleted raises an error out
            ' of this routine.
            Kill(dataFile.FullName)

            'To rebuild the new basevars (this is done in one script.
            NewbaseVarsToredo = True
        Next

        'Delete al the day files if NewbaseVarsToredo = true
        If NewbaseVarsToredo = True Then

            dataFiles = solarLogDir.GetFiles("*.js")

            For Each dataFile In dataFiles
                Kill(dataFile.FullName)
            Next

            'Delete all files in the back up folder
            solarLogDir = New IO.DirectoryInfo(BackUpDirectory)
            dataFiles = solarLogDir.GetFiles("*.*")
            For Each dataFile In dataFiles
                Kill(dataFile.FullName)
            Next

            'And rebuild the new solarlogfiles
            ThreadRebuildMinXXXXXXjs()

        End If

    End Sub

    ''' <summary>
    ''' Takes the first host address whose text contains a dot, which is the first IPv4 address,
    ''' because IPv6 text uses colons. With none found, PeltabexServerIP keeps its old value.
    ''' Errors are only logged.
    ''' </summary>
    Public Sub GetIPAddress()
        Dim intTeller As Integer
        Dim hostName As String
        Dim MyIP() As System.Net.IPAddress

        Try
            hostName = System.Net.Dns.GetHostName()
            MyIP = System.Net.Dns.GetHostAddresses(hostName)
            For intTeller = 0 To MyIP.Count - 1
                If MyIP(intTeller).ToString.Contains(".") Then
                    PeltabexServerIP = MyIP(intTeller)
                    Exit For
                End If
            Next
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & "(" & ex.Message & ")", False)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when base_vars.js exists and has a line starting with "Lang". The splash
    ''' screen is shown only in that case.
    ''' </summary>
    Private Function GetLanguageFromBaseVars() As Boolean

        Dim StrWeerString As String
        Dim strBaseVarsFileName As String

        'Change sonnenertrag directory to solarlog
        Try
            If Directory.Exists(DataDirectory & "Sonnenertrag") Then
                ' Rename fails when Solarlog already exists. That error is swallowed, so reading
                ' base_vars continues.
                FileSystem.Rename(DataDirectory & "Sonnenertrag", DataDirectory & "Solarlog")
            End If
        Catch ex As Exception

        End Try

        'Open base_vars file
        strBaseVarsFileName = SolarLogDirectory & "base_vars.js"

        'If base_vars file not found then exit sub
        If My.Computer.FileSystem.FileExists(strBaseVarsFileName) = False Then Exit Function

        Using reader As StreamReader = New StreamReader(strBaseVarsFileName)

            ' Lus-lus de gehele inhoud.
            While Not (reader.EndOfStream)

                ' Hier dan maar regel voor regel verder schepperen.
                StrWeerString = reader.ReadLine

                'Select language variable
                If Mid(StrWeerString, 1, 4) = "Lang" Then

                    ' The language is the two characters after the first single quote, so
                    ' Lang='nl' gives "nl". The "Lang" prefix test is case-sensitive.
                    Dim intStartPostEQ As Integer = InStr(1, StrWeerString, "'", CompareMethod.Text)
                    StrGeneral(17) = Mid(StrWeerString, intStartPostEQ + 1, 2)

                    'Load language file
                    LoadLanguageFile(StrGeneral(17), False)

                    'Show the splash screen
                    Frm_Splash.Show()
                    Frm_Splash.Refresh()

                    GetLanguageFromBaseVars = True

                    Exit While
                End If

            End While
        End Using

    End Function

    ''' <summary>
    ''' The update check runs only while no inverter has read data for today, which limits it to a
    ''' start before the first read of the day.
    ''' </summary>
    Public Sub CheckForSoftwareUpdate()

        Dim intCounter As Integer
        Dim blGegevensEenmaalUitgelezen As Boolean
        Dim strMessage As String

        For intCounter = 0 To FORPvSys
            If StrInverter(intCounter, 38) = StrToday Then
                blGegevensEenmaalUitgelezen = True
                Exit For
            End If
        Next

        'Als er nog niet gegevens van vandaag zijn uitgelezen worden de solarlog bestanden maar 1x per dag geupdate.
        If blGegevensEenmaalUitgelezen = False Then

            If Frm_Splash.Visible = True Then Frm_Splash.TxtBericht.Text = Translate("CheckForSoftwareUpdate")

            Dim AutoUpdater As New ClsAutoUpdate

            'If Peltabex software update is available
            If AutoUpdater.AutoUpdate() = True Then

                'Warning new software available
                strMessage = String.Format(Translate("UpdateFound"), StrNewVersion)
                PrintCommunication(strMessage, True, False)

                'Show menu to install a sotfware upgrade
                Frm_Main.MnuInstallSoftwareUpdate.Visible = True

                'Als instelling opgeven dat software automatisch wordt geupdate
                If StrGeneral(19) = "1" Then
                    'Install software upgrade
                    InstallSoftwareUpdate()
                End If

            Else

                'No new software available
                strMessage = Translate("NoUpdateFound")
                PrintCommunication(strMessage, True, False)

            End If

        End If

    End Sub

    Public Sub LoadLCDParameters()

        CmbLCDComPort.Items.Clear()     'Reset the available combo lists
        CmbBrand.Items.Clear()
        CmbType.Items.Clear()
        CmbLCDBaudrate.Items.Clear()
        CmbLCDDaTabits.Items.Clear()
        CmbLCDParity.Items.Clear()
        CmbLCDStopbits.Items.Clear()

        'Add components
        CmbBrand.Items.Add(TrlNone)
        CmbBrand.Items.Add("Matrix Orbital")

        ' COM port choices are filled only after startup has finished.
        If BLstartingUp = True Then
            'niets doen
        Else
            'Reset Comports available
            For ICounter As Integer = 0 To MaximuMnumberOfComPorts
                CmbLCDComPort.Items.Add(ComportAvailable(ICounter))
            Next ICounter
        End If

        'If None is selected, disable all parameters
        If StrLCD(1) = Nothing Or StrLCD(1) = "None" Then
            CmbBrand.Text = TrlNone
            EnableLCDParameters(False)

        Else

            'Load the general setting into GUI
            EnableLCDParameters(True)
            CmbBrand.Text = StrLCD(1)
            CmbType.Text = StrLCD(2)

            If StrLCD(4) = "1" Then RdbLCDComport.Checked = True Else RdbLCDComport.Checked = False
            CmbLCDComPort.Text = StrLCD(3)
            TxtLCDIpAddress.Text = StrLCD(5)
            TxtLCDPort.Text = StrLCD(6)

            CmbLCDBaudrate.Text = StrLCD(7)
            CmbLCDDaTabits.Text = StrLCD(8)
            ' Parity codes 0, 1 and 2 mirror the mapping saved by UpdateLCDSettings. Any other
            ' code leaves the cleared parity box empty.
            Select Case StrLCD(9)
                Case "0" : CmbLCDParity.Text = "Odd"
                Case "1" : CmbLCDParity.Text = "Even"
                Case "2" : CmbLCDParity.Text = "None"
            End Select
            CmbLCDStopbits.Text = StrLCD(10)
            ' Contrast and brightness must lie within each trackbar's range, or the assignment
            ' throws.
            TbrContrast.Value = StrLCD(11)
            TbrBrightness.Value = StrLCD(14)
            ' Only the LK404-25 model has adjustable brightness.
            If StrLCD(2) = "LK404-25" Then
                LblBrightness.Enabled = True
                TbrBrightness.Enabled = True
            Else
                LblBrightness.Enabled = False
                TbrBrightness.Enabled = False
            End If

            'if empty default value of 5000 for zb interval
            If Val(StrLCD(12)) = 0 Then StrLCD(12) = "5000"

            TxtIntervalZBLCD.Text = StrLCD(12)
            Frm_Main.TmrLCD.Interval = StrLCD(12)

            ' The stored value is the CheckState number written at save time, 0 for unchecked and
            ' 1 for checked.
            ChkAutoRotate.CheckState = StrLCD(13)

            'Check option combinations allowed.
            CheckLcdSolarBoilerRadioButtons()
        End If

    End Sub

    ''' <summary>
    ''' Solar boiler settings reuse the LCD controls. Only parity code "2" is mapped, and the
    ''' interval comes from index 14 rather than 12.
    ''' </summary>
    Public Sub LoadSolarboilerSettings()

        CmbLCDComPort.Items.Clear()     'Reset the available combo lists
        CmbBrand.Items.Clear()
        CmbType.Items.Clear()
        CmbLCDBaudrate.Items.Clear()
        CmbLCDDaTabits.Items.Clear()
        CmbLCDParity.Items.Clear()
        CmbLCDStopbits.Items.Clear()

        'Add components
        CmbBrand.Items.Add(TrlNone)
        CmbBrand.Items.Add("Dutch Solar Systems")

        CmbType.Items.Add("ZB 95 S")
        CmbType.Items.Add("ZB 95 TX")
        CmbType.Items.Add("ZB 120 S")
        CmbType.Items.Add("ZB 120 TX")
        CmbType.Items.Add("ZB 180 TX")

        CmbLCDBaudrate.Items.Add("9600")
        CmbLCDDaTabits.Items.Add("8")
        CmbLCDParity.Items.Add("None")
        CmbLCDStopbits.Items.Add("2")

        If BLstartingUp = True Then
            'niets doen
        Else
            'Reset Comports available
            For ICounter As Integer = 0 To MaximuMnumberOfComPorts
                CmbLCDComPort.Items.Add(ComportAvailable(ICounter))
            Next ICounter
        End If

        'If None is selected, disable all parameters
        If StrSolarboiler(1) = Nothing Or StrSolarboiler(1) = "None" Then
            CmbBrand.Text = TrlNone
            EnableLCDParameters(False)

        Else

            'Load the general setting into GUI
            EnableLCDParameters(True)
            CmbBrand.Text = StrSolarboiler(1)
            CmbType.Text = StrSolarboiler(2)

            If StrSolarboiler(4) = "1" Then RdbLCDComport.Checked = True Else RdbLCDComport.Checked = False
            CmbLCDComPort.Text = StrSolarboiler(3)
            TxtLCDIpAddress.Text = StrSolarboiler(5)
            TxtLCDPort.Text = StrSolarboiler(6)

            CmbLCDBaudrate.Text = StrSolarboiler(7)
            CmbLCDDaTabits.Text = StrSolarboiler(8)
            If StrSolarboiler(9) = "2" Then CmbLCDParity.Text = "None"
            CmbLCDStopbits.Text = StrSolarboiler(10)
            TxtIntervalZBLCD.Text = StrSolarboiler(14)

            'Check option combinations allowed.
            CheckLcdSolarBoilerRadioButtons()

        End If

    End Sub

    ''' <summary>
    ''' The array and database are updated before FormChanged is reset, which disables the save
    ''' button.
    ''' </summary>
    Public Sub LCDInstellingenOpslaan()

        'Save LCD settings
        UpdateLCDSettings()
        FillLCDTable(True)

        'Disable save button
        FormChanged = False

    End Sub

    Private Sub CmbBrand_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBrand.SelectedIndexChanged

        Select Case CmbBrand.Text

            ' Choosing None resets contrast and brightness to 0 and sends contrast 0 to the
            ' display before the port is closed.
            Case TrlNone, Nothing

                TbrContrast.Visible = False
                LblContrast.Visible = False
                TbrBrightness.Visible = False
                LblBrightness.Visible = False

                CmbType.Items.Clear()           'Clear the model combobox
                CmbType.Text = ""               'Clear the model selected
                CmbLCDComPort.Text = ""          'Clear the Comport selected
                CmbLCDBaudrate.Items.Clear()
                CmbLCDBaudrate.Text = ""
                CmbLCDDaTabits.Items.Clear()
                CmbLCDDaTabits.Text = ""
                CmbLCDParity.Items.Clear()
                CmbLCDParity.Text = ""
                CmbLCDStopbits.Items.Clear()
                CmbLCDStopbits.Text = ""
                TxtIntervalZBLCD.Text = "5000"

                StrLCD(11) = "0"
                TbrContrast.Value = 0

                StrLCD(14) = "0"
                TbrBrightness.Value = 0

                'Close LCD
                TbrContrast.Value = 0
                StrLCD(11) = TbrContrast.Value
                MatrixOrbital.SetLCDContrast(TbrContrast.Value)

                EnableLCDParameters(False)

                'Close the last saved selection(RS232)
                MatrixOrbital.CloseLCD()

            Case "Matrix Orbital"

                CmbType.Items.Clear()           'Clear the model combobox
                CmbType.Items.Add("LCD-4041")
                CmbType.Items.Add("LK404-25")
                CmbType.Text = StrLCD(2)        'Set the saved model

                CmbLCDBaudrate.Items.Add("1200")
                CmbLCDBaudrate.Items.Add("2400")
                CmbLCDBaudrate.Items.Add("4800")
                CmbLCDBaudrate.Items.Add("9600")
                CmbLCDBaudrate.Items.Add("14400")
                CmbLCDBaudrate.Items.Add("19200")
                CmbLCDBaudrate.Items.Add("28800")
                CmbLCDBaudrate.Items.Add("57600")
                CmbLCDBaudrate.Items.Add("115200")

                CmbLCDDaTabits.Items.Add("5")
                CmbLCDDaTabits.Items.Add("6")
                CmbLCDDaTabits.Items.Add("7")
                CmbLCDDaTabits.Items.Add("8")

                CmbLCDParity.Items.Add("Odd")
                CmbLCDParity.Items.Add("Even")
                CmbLCDParity.Items.Add("None")

                CmbLCDStopbits.Items.Add("1")
                CmbLCDStopbits.Items.Add("1.5")
                CmbLCDStopbits.Items.Add("2")

                'Enable the parameter input fields
                EnableLCDParameters(True)

                'Show the contrast control
                TbrContrast.Visible = True
                LblContrast.Visible = True
                TbrBrightness.Visible = True
                LblBrightness.Visible = True

                'Set contrat to dummy value
                TbrContrast.Value = 168

                'Set contrast to not saved value
                If CInt(StrLCD(11)) = 0 Then StrLCD(11) = TbrContrast.Value
                MatrixOrbital.SetLCDContrast(TbrContrast.Value)

        End Select

        'Zonneboiler controleren
        LCDSolarboilerPanelChanged()

    End Sub

    ''' <summary>
    ''' With no brand selected, the LCD row with ID 0 is deleted and every StrLCD slot is cleared
    ''' without saving. Otherwise StrLCD(0) = "0" marks the LCD as configured.
    ''' </summary>
    Public Sub UpdateLCDSettings()

        'Save the new values, only set if a value is set to an realy value!
        'Default value has to be zero
        Dim intLCDVAR As Integer

        'Set default variables
        If CmbBrand.Text <> TrlNone Then
            StrLCD(1) = CmbBrand.Text
            StrLCD(0) = "0"
        Else

            'Delete LCD record from database if no LCD is connected
            DeleteRecord("LCD", "ID='0'")

            For intLCDVAR = 0 To NumberOfVariablesInLCDTable
                StrLCD(intLCDVAR) = Nothing
            Next intLCDVAR
            Exit Sub
        End If

        'Save selection into array
        StrLCD(2) = CmbType.Text

        'Save the new comport setting    
        StrLCD(3) = CmbLCDComPort.Text

        StrLCD(5) = TxtLCDIpAddress.Text
        StrLCD(6) = TxtLCDPort.Text

        StrLCD(7) = CmbLCDBaudrate.Text
        StrLCD(8) = CmbLCDDaTabits.Text

        'Save the parity
        Select Case CmbLCDParity.Text
            Case "Odd" : StrLCD(9) = "0"
            Case "Even" : StrLCD(9) = "1"
            Case "None" : StrLCD(9) = "2"
            ' An unrecognised parity text is saved as Nothing, which LoadLCDParameters then leaves
            ' blank.
            Case Else : StrLCD(9) = Nothing
        End Select

        'Save the last setting
        StrLCD(10) = CmbLCDStopbits.Text

        'Sla zb interval op
        StrLCD(12) = TxtIntervalZBLCD.Text
        If Val(StrLCD(12)) = 0 Then StrLCD(12) = "5000"
        Frm_Main.TmrLCD.Interval = StrLCD(12)

        StrLCD(13) = ChkAutoRotate.CheckState

        'Update the new values in database
        UpdateLCDDatabase(True)

    End Sub

End Class
