' Runs the parameters window: loading each settings tab, saving or discarding its edits, and
' starting the program. Tab changes are handled by caption, and each kind of tab fills its own
' panel from the shared StrGeneral, StrInverter, StrLCD, StrSolarboiler and StrSmartMeter data.
' Several form flags control the flow. FormIsChanged sets FormChanged only while InitTab is False,
' so filling controls during a tab switch does not count as an edit. SelectedIndexOverride stops
' the Selected handler from reacting to tab changes it makes itself. Load checks the licence,
' waits for an earlier copy to exit, settles the language, then calls Startup and starts the main
' form's timers.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports ZedGraph

Partial Friend Class Frm_parameters
    Inherits System.Windows.Forms.Form

    Private Sub TabParameters_Selected(sender As Object, e As TabControlEventArgs) Handles TabParameters.Selected
        Try
            If SelectedIndexOverride Then Exit Sub

            Call MultipleTranslations()

            InitTab = True
            BlDoEventsEnabled = False

            ' With unsaved edits and a user-driven switch, the handler remembers the requested tab
            ' and returns to the old one with the guard set. It then selects the requested tab
            ' again, so the switch runs once more through normal event handling while FormChanged
            ' is still True.
            If FormChanged = True And BlMainCall = False Then
                If CurrentTabNumber = TabParameters.SelectedIndex Then

                Else
                    SelectedIndexIndex = TabParameters.SelectedIndex
                    SelectedIndexOverride = True
                    TabParameters.SelectedIndex = CurrentTabNumber
                    SelectedIndexOverride = False
                    TabParameters.SelectedIndex = SelectedIndexIndex
                End If
            End If

            ' SelectedIndex is -1 when no page is selected. This exit also skips the flag reset
            ' after the Try block.
            CurrentTabNumber = TabParameters.SelectedIndex
            If CurrentTabNumber = -1 Then Exit Sub

            ' Dispatch compares the visible caption, so most cases go through the translated
            ' caption strings. "Solarlog" and "FTP" are matched literally. Every other caption is
            ' treated as an inverter tab whose index is its row in StrInverter.
            Select Case TabParameters.SelectedTab.Text
                Case TrlGeneral
                    Call LoadGeneralParameters()
                    Call ShowPanel("pnlGeneral")
                Case Translate("LCD")
                    ' The LCD and Solarboiler tabs share pnlLCDSolarBoiler. Each branch therefore
                    ' sets the visibility of every control the other branch changes, so nothing
                    ' from the previous tab stays shown.
                    Call MatrixOrbital.UpdateLCDScreen(False)

                    TxtRow0.Visible = True
                    TxtRow1.Visible = True
                    TxtRow2.Visible = True
                    TxtRow3.Visible = True
                    LblBrand.Text = Translate("LCDBrand")
                    TbrContrast.Visible = True
                    LblContrast.Visible = True
                    TbrBrightness.Visible = True
                    LblBrightness.Visible = True
                    ChkAutoRotate.Visible = True
                    BtnConnectLCD.Visible = True
                    LblIdxSolarboilerP.Visible = False
                    TxtIdxSolarboilerP.Visible = False
                    LblIdxSolarboilerB.Visible = False
                    TxtIdxSolarboilerB.Visible = False
                    LblIdxSolarboilerC.Visible = False
                    TxtIdxSolarboilerC.Visible = False
                    LblReadInterval2.Text = Translate("WriteInterval")

                    Call LoadLCDParameters()
                    If BlLCDActive Then
                        ' The connection label is built from elements 1 and 2 of StrLCD, with the
                        ' connected or not-connected wording chosen by BlLCDActive.
                        LblConnection.Text = TrlConnectedWith & " " & StrLCD(1) & " " & StrLCD(2)
                    Else
                        LblConnection.Text = TrlNotConnectedWith & " " & StrLCD(1) & " " & StrLCD(2)
                    End If

                    Call ShowPanel("pnlLCDSolarBoiler")
                Case TrlSolarboiler
                    TxtRow0.Visible = False
                    TxtRow1.Visible = False
                    TxtRow2.Visible = False
                    TxtRow3.Visible = False
                    TbrContrast.Visible = False
                    LblContrast.Visible = False
                    TbrBrightness.Visible = False
                    LblBrightness.Visible = False
                    LblBrand.Text = Translate("SolarboilerBrand")
                    LblReadInterval2.Text = Translate("ReadInterval")
                    ChkAutoRotate.Visible = False
                    BtnConnectLCD.Visible = False
                    LblIdxSolarboilerP.Visible = True
                    TxtIdxSolarboilerP.Visible = True
                    LblIdxSolarboilerB.Visible = True
                    TxtIdxSolarboilerB.Visible = True
                    LblIdxSolarboilerC.Visible = True
                    TxtIdxSolarboilerC.Visible = True
                    Call LoadSolarboilerSettings()
                    ' This branch always uses the connected wording; no connection state is
                    ' checked.
                    LblConnection.Text = TrlConnectedWith & " " & StrSolarboiler(1) & " " & StrSolarboiler(2)
                    Call ShowPanel("pnlLCDSolarBoiler")
                Case "Solarlog"
                    Call TranslateSolarlogTab()
                    Call LoadSolarLogParameters()
                    Call ShowPanel("pnlSolarLog")
                Case TrlSmartMeter
                    Call TranslateSmartMeterTab()
                    Call LoadSmartMeterParameters()
                    Call ShowPanel("pnlSmartMeter")
                Case "FTP"
                    Call LoadGeneralParameters()
                    Call ShowPanel("pnlFTP")
                Case Else
                    ' The type list is rebuilt on every visit. The inverter group in column 2
                    ' decides the entries and whether the serial number and system name can be
                    ' edited. The cnstGroupMastervoltXS case adds no entries, and a group that
                    ' matches no case leaves the list empty and the read-only flags unchanged.
                    CmbInverterType.Items.Clear()
                    Select Case StrInverter(CurrentTabNumber, 2)
                        Case cnstGroupOK4
                            CmbInverterType.Items.Add("OK4-100")
                            TxtSerialNumber.ReadOnly = True
                            TxtSystemName.ReadOnly = True
                        Case cnstGroupSoladin, cnstGroupWindmaster
                            CmbInverterType.Items.Add("Soladin 600")
                            CmbInverterType.Items.Add("Windmaster 500")
                            TxtSerialNumber.ReadOnly = False
                            TxtSystemName.ReadOnly = False
                        Case cnstGroupChint
                            CmbInverterType.Items.Add(StrInverter(CurrentTabNumber, 1))
                            TxtSerialNumber.ReadOnly = True
                            TxtSystemName.ReadOnly = False
                        Case cnstGroupMastervoltXS
                            TxtSerialNumber.ReadOnly = True
                    End Select

                    Call SetPVGegevens(TabParameters.SelectedIndex)

                    CmbInverterComPort.Items.Clear()
                    Dim i As Integer
                    ' The COM port list is filled only after startup has finished, with
                    ' OpdrachtenUitvoeren run first. The inclusive loop adds
                    ' MaximuMnumberOfComPorts + 1 entries.
                    If BLstartingUp = False Then
                        Frm_Main.OpdrachtenUitvoeren()
                        For i = 0 To MaximuMnumberOfComPorts
                            CmbInverterComPort.Items.Add(ComportAvailable(i))
                        Next
                    End If

                    ' Val turns column 13 into a number. Values 1, 2 and 3 enable that many Wp
                    ' string boxes and decide whether the peak boxes show. Any other value,
                    ' including 0 from non-numeric text, leaves these controls as they were.
                    Select Case Val(StrInverter(CurrentTabNumber, 13))
                        Case 1
                            LblConnectedWpstring1.Text = Translate("LblConnectedWpstring1")
                            TxtConnectedWpstring2.Enabled = False
                            TxtConnectedWpstring3.Enabled = False
                            TxtConnectedWpstring2.BackColor = SystemColors.Control
                            TxtConnectedWpstring3.BackColor = SystemColors.Control
                            LblHighestPeakstring.Visible = False
                            TxtPeakstring1.Visible = False
                            TxtPeakstring2.Visible = False
                            TxtPeakstring3.Visible = False
                        Case 2
                            TxtConnectedWpstring2.Enabled = True
                            TxtConnectedWpstring3.Enabled = False
                            TxtConnectedWpstring3.BackColor = SystemColors.Control
                            LblHighestPeakstring.Visible = True
                            TxtPeakstring1.Visible = True
                            TxtPeakstring2.Visible = True
                            TxtPeakstring3.Visible = True
                        Case 3
                            TxtConnectedWpstring2.Enabled = True
                            TxtConnectedWpstring3.Enabled = True
                            TxtConnectedWpstring2.BackColor = SystemColors.Window
                            TxtConnectedWpstring3.BackColor = SystemColors.Window
                            LblHighestPeakstring.Visible = True
                            TxtPeakstring1.Visible = True
                            TxtPeakstring2.Visible = True
                            TxtPeakstring3.Visible = True
                    End Select

                    Call ShowPanel("pnlInverters")
            End Select
        Catch ex As Exception
            ' Any exception in the tab load is logged with the method name and message rather than
            ' shown. The flag reset below still runs afterwards.
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name + "(" & ex.Message & ")", False)
        End Try

        ' The reset is reached after the Try block completes or after a logged exception. It
        ' clears InitTab and FormChanged, so the values just loaded do not count as edits.
        Refresh()
        BlDoEventsEnabled = True
        InitTab = False
        FormChanged = False
    End Sub

    ''' <summary>
    ''' Returns False only when the LCD connection check fails. Every other path returns True.
    ''' TabNummer is used only by the inverter branch, while the branch itself is chosen by the
    ''' selected tab's caption.
    ''' </summary>
    Private Function AcceptValues(ByVal TabNummer As Integer) As Boolean
        Dim Response As Integer
        Dim ReloadProgram As Boolean = False

        Const Caption As String = "Peltabex"
        Dim Msg As String = Translate("SaveParameters")
        ' The question shows Yes and No buttons with No as the default, so pressing Enter
        ' discards. With a new database there is no prompt, and the code treats it as a Yes.
        Const Style As Integer = MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
        If BlNewDatabase = False Then
            Response = MsgBox(Msg, Style, Caption)
        Else
            Response = MsgBoxResult.Yes
        End If
        If Response = MsgBoxResult.Yes Then
            Me.Enabled = False
            Select Case TabParameters.SelectedTab.Text
                Case TrlGeneral, "FTP"
                    Call SaveDebugText("Save General Parameters", False)
                    If BlNewDatabase = False Then Call RecalculatekWhtariff()
                    Call UpdateGeneralSettings()

                Case Translate("LCD")
                    Call SaveDebugText("Save LCD Parameters", False)
                    Call UpdateLCDSettings()
                    ' A failed LCD check exits here with the form re-enabled. The save button
                    ' stays enabled and none of the later steps run.
                    If CheckLCDConnection() = False Then
                        FormChanged = False
                        Me.Enabled = True
                        Exit Function
                    End If
                Case cnstSolarBoiler
                    Call SaveDebugText("Save Solarboiler Parameters", False)
                    Call UpdateSolarBoilerSettings()
                    Frm_Main.TmrLCD.Enabled = True
                Case "Solarlog"
                    Call SaveDebugText("Save Solarlog Parameters", False)
                    Call UpdateSolarLogSettings()
                Case Translate("SmartMeter")
                    ' The smart meter settings are copied into StrSmartMeter directly. Element 2
                    ' holds "1" for a COM connection and "0" otherwise, using the same convention
                    ' as inverter column 5.
                    StrSmartMeter(1) = CmbSmartMeterComPort.Text
                    StrSmartMeter(3) = TxtSmartMeterIpAddress.Text
                    StrSmartMeter(4) = TxtSmartMeterPortNumber.Text
                    If RdbSmartMeterComPort.Checked = True Then
                        StrSmartMeter(2) = "1"
                    Else
                        StrSmartMeter(2) = "0"
                    End If
                    Call UpdateSmartMeterDatabase(True)
                    Frm_Main.TmrSolarboiler.Enabled = True
                Case Else
                    Call SaveDebugText("Save Inverter Parameters", False)


                    'StrInverter(TabNummer, 0) =  nummer
                    'StrInverter(TabNummer, 1) =  naam
                    'StrInverter(TabNummer, 2) =  type
                    'StrInverter(TabNummer, 3) = locatie
                    'StrInverter(TabNummer, 4) = comport
                    'StrInverter(TabNummer, 5) =  IP of COM?
                    'StrInverter(TabNummer, 6) = IP Adres, indien IP
                    'StrInverter(TabNummer, 7) = Poortnummer, indien IP
                    'StrInverter(TabNummer, 8) = Interval Log uitlezen
                    'StrInverter(TabNummer, 9) = StartDate
                    'StrInverter(TabNummer, 10) = stroomprijs
                    'StrInverter(TabNummer, 12) = Maximaal vermogen
                    'StrInverter(TabNummer, 13) = Aantal panelen
                    'StrInverter(TabNummer, 24) = PowerDeliveredBeforeStartDate

                    dblMaximaalVermogen = Val(TxtMaxMeasuredPowerInverter.Text)

                    StrInverter(TabNummer, 0) = CStr(TabNummer)
                    StrInverter(TabNummer, 1) = CmbInverterType.Text
                    StrInverter(TabNummer, 3) = TxtSystemName.Text
                    ' Str puts a leading space before non-negative numbers, and Trim removes it.
                    ' For example, a value of 3 is stored as "3", not " 3".
                    StrInverter(TabNummer, 4) = Trim(Str(StringToDouble(CmbInverterComPort.Text)))
                    If RdbInverterComPort.Checked = True Then
                        StrInverter(TabNummer, 5) = "1"
                    Else
                        StrInverter(TabNummer, 5) = "0"
                    End If
                    StrInverter(TabNummer, 6) = TxtInverterIpAddress.Text
                    StrInverter(TabNummer, 7) = TxtInverterPortNumber.Text
                    ' Intervals below 1000, including non-numeric text, which Val reads as 0, are
                    ' raised to 1000. The new value is also written back to the text box.
                    If Val(TxtInverterReadInterval.Text) < 1000 Then TxtInverterReadInterval.Text = "1000"
                    StrInverter(TabNummer, 8) = TxtInverterReadInterval.Text
                    ' Day, month and year are joined without separators in that order.
                    StrInverter(TabNummer, 9) = CmbDay.Text & CmbMonth.Text & CmbYear.Text
                    StrInverter(TabNummer, 10) = TxtPurcahsePrice.Text

                    StrInverter(TabNummer, 14) = TxtConnectedWpstring1.Text
                    StrInverter(TabNummer, 15) = TxtConnectedWpstring2.Text
                    StrInverter(TabNummer, 16) = TxtConnectedWpstring3.Text
                    StrInverter(TabNummer, 17) = TxtPeakstring1.Text
                    StrInverter(TabNummer, 18) = TxtPeakstring2.Text
                    StrInverter(TabNummer, 19) = TxtPeakstring3.Text
                    StrInverter(TabNummer, 24) = TxtPowerDeliveredBeforeStartDate.Text
                    StrInverter(TabNummer, 32) = TxtSerialNumber.Text
                    StrInverter(TabNummer, 10) = TxtPurcahsePrice.Text
                    ' F2 formats with the current culture, so a comma decimal separator is
                    ' replaced. For example, 1234.5 becomes "1234,50" in such a culture and is
                    ' stored as "1234.50".
                    StrInverter(TabNummer, 12) = dblMaximaalVermogen.ToString("F2").Replace(",", ".")
                    StrInverter(TabNummer, 44) = TxtDomoticzIdx.Text

                    Call UpdateInverterDatabase()

                    ' Both forms' tabs are renamed to the system name from column 3. The same
                    ' index is used on both, so their inverter tabs must share positions.
                    Frm_Main.TabMain.TabPages.Item(TabNummer).Text = StrInverter(TabNummer, 3)
                    TabParameters.TabPages.Item(TabNummer).Text = StrInverter(TabNummer, 3)
                    If BLstartingUp = False Then
                        Call FillSolarlogQueue("base_vars.js")
                    End If
            End Select
        Else
            ' Answering No discards the edits by reloading every table into memory, then
            ' re-enables the LCD and solarboiler timers.
            Call ReadGeneralTable()
            Call ReadSmartMeterTable()
            Call ReadInverterTable()
            Call ReadLCDTable()
            Call ReadSolarBoilerTable()
            Call ReadSolarLogTable()
            Frm_Main.TmrLCD.Enabled = True
            Frm_Main.TmrSolarboiler.Enabled = True
        End If

        BtnSaveParameters.Enabled = False
        FormChanged = False

        ' If any main tab at indices 0 to FORPvSys still has the translated "New" caption, the
        ' method returns here. That skips the reload and the sun check below.
        If Frm_Main.TabMain.TabPages.Count > 0 Then

            For i As Integer = 0 To FORPvSys
                If Frm_Main.TabMain.TabPages(i).Text.ToLower = Translate("New").ToLower Then
                    FormChanged = False
                    Me.Enabled = True
                    Return True
                End If
            Next i
        End If

        If ReloadProgram = True Then
            Frm_Splash.Visible = True
            Frm_Main.ExitProgram(True)
            Call RestartProgram()
        End If
        ' The sun check runs only during startup and only when at least one PV system exists.
        If NumberOfPVSystems > 0 And BLstartingUp = True Then Frm_Main.CheckIfSunIsBelowHorizon(False)

        Me.Enabled = True
        Return True
    End Function

    ''' <summary>
    ''' The three tariff boxes are copied into StrGeneral 1 to 3. Those values are then written to
    ''' every day whose date key is at or after a threshold.
    ''' </summary>
    Private Sub RecalculatekWhtariff()
        Dim TestStr As String
        Dim Iloop As Integer

        StrGeneral(1) = TxtTariffT1.Text
        StrGeneral(2) = TxtTariffT2.Text
        StrGeneral(3) = TxtTariffM2.Text

        ' The threshold is the last two digits of the current four-digit year followed by the
        ' start date text. It is compared as a string, so both must share the key's format for the
        ' comparison to follow date order.
        TestStr = Mid(Year(Now), 3, 2) & TxtStartDate.Text

        For Iloop = 0 To DagvanJaar                                     'Voor alle dagen van het jaar
            ' The loop covers indices 0 to DagvanJaar inclusive. Each single quote is doubled
            ' before it goes into the SQL literals; for example, a value of O'x is written as
            ' O''x.
            If StrJaarGegevens(Iloop, DatumInDaysTable) >= TestStr Then
                Call UpdateData("Days",
                    String.Format("tariff_T1='{0}',tariff_T2='{1}',tariff_M2='{2}'", Replace(StrGeneral(1), "'", "''"), Replace(StrGeneral(2), "'", "''"), Replace(StrGeneral(3), "'", "''")),
                    "Dat = " & "'" & Replace(StrJaarGegevens(Iloop, DatumInDaysTable), "'", "''") & "'")


            End If
        Next Iloop

    End Sub

    Private Sub SchermVerlaten()
        ' With a new database the window stays visible and the tabs are not reset.
        ' OpdrachtenUitvoeren runs in both cases.
        If BlNewDatabase = False Then
            Me.Hide()
            TabParameters.SelectedIndex = 0
            Frm_Main.TabMain.SelectedIndex = 0
            Call Frm_Main.ShowMain()
        End If
        Call Frm_Main.OpdrachtenUitvoeren()
    End Sub

    Private Sub TabParameters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabParameters.SelectedIndexChanged
        ' With no tab rows there is nothing to save against. Otherwise, unsaved edits trigger the
        ' save button's handler, with Nothing as the sender.
        If TabParameters.RowCount = 0 Then Exit Sub

        If FormChanged = True And BlMainCall = False Then Call BtnSaveParameters_Click(Nothing, e)
    End Sub

    Private Sub FormIsChanged()
        ' An edit is recorded only after startup, outside main calls, and while no tab is being
        ' initialised. This is how programmatic filling of controls is kept from marking the form
        ' as changed.
        If BLstartingUp = False And BlMainCall = False Then
            If InitTab = False Then FormChanged = True
        End If
    End Sub

    ' Counts the other Mono processes whose command line names this exe. A listed process may
    ' have ended by the time it is read.
    Private Function OtherMonoCopies() As Integer
        Dim ExeName As String = System.Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
        Return Array.FindAll(System.Diagnostics.Process.GetProcessesByName("mono-sgen"), Function(p)
            Try
                ' /proc/<id>/cmdline holds the arguments separated by NUL characters. Each
                ' argument's file name part is compared to this exe's name, ignoring case. A
                ' process whose file cannot be read counts as not matching.
                Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0)).Any(Function(a) String.Equals(Path.GetFileName(a), ExeName, StringComparison.OrdinalIgnoreCase))
            Catch ex As Exception
                Return False
            End Try
        End Function).Length
    End Function

    Private Sub Frm_parameters_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' End stops the whole program at once when the licence check fails.
            If CheckLicence() = False Then End

            ' A version string of exactly seven characters gets a trailing "0" before it is
            ' logged.
            If ApplicationVersion.Length = 7 Then ApplicationVersion &= "0"
            Call SaveDebugText("Peltabex Version " & ApplicationVersion & " Started.", False)

            ' Waits while another process with the same name is running. It polls once a second
            ' and ends the program after 60 tries. Under Mono the other copy is listed as "mono-sgen".
            Do Until System.Diagnostics.Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(
            System.Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName)).Length + OtherMonoCopies() <= 1
                If System.IO.Path.GetFileNameWithoutExtension(System.Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName) = "bin\peltabex.exe" Then Exit Do
                System.Threading.Thread.Sleep(1000)
                ' A VB local declared in a loop without an initializer keeps its value between
                ' passes. The counter therefore grows by one per second, and the program ends on
                ' the sixtieth wait.
                Dim WaitCounter As Integer
                WaitCounter += 1
                If WaitCounter = 60 Then End
            Loop

            ' The language is read from column Lang of the Gen table's row 0 only when that column
            ' exists. Otherwise StrGeneral(17) keeps its previous value.
            If My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") Then
                If DoesColumnExist("Gen", "Lang") Then
                    StrGeneral(17) = GetDataFromDatabase("Gen", "Lang", "ID", "0", True)
                End If


                ' A database with language "0" and no rows in either Gen or Inverter is closed and
                ' its data directory deleted. The general table is then read only if Gen reports
                ' more columns than NumberOfVariablesInGeneralTable.
                If StrGeneral(17) = "0" And GetNumberOfRowsFromTable("Gen", "ID") = 0 And GetNumberOfRowsFromTable("Inverter", "ID") = 0 Then
                    CloseDatabase()

                    Call KillDirTree(DataDirectory)

                    If GetNumberOfColumnsFromTable("Gen") > NumberOfVariablesInGeneralTable Then
                        Call ReadGeneralTable()
                    End If
                End If
            Else
                ' This flag makes AcceptValues save without asking and makes SchermVerlaten keep
                ' the window open.
                BlNewDatabase = True
            End If

            ' The language comes from the stored setting first, then from GetLanguageFromBaseVars.
            ' If neither supplies one, the operating system's UI language is used when it is nl,
            ' de, ca or fr, and en otherwise. The user then confirms the choice in a dialog, with
            ' the splash hidden so it does not cover the dialog.
            If StrGeneral(17) <> Nothing Then
                Call LoadLanguageFile(StrGeneral(17), False)
            Else
                Call GetLanguageFromBaseVars()
                If StrGeneral(17) = Nothing Then
                    Select Case Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
                        Case "nl"
                            Call LoadLanguageFile("nl", False)
                        Case "de"
                            Call LoadLanguageFile("de", False)
                        Case "ca"
                            Call LoadLanguageFile("ca", False)
                        Case "fr"
                            Call LoadLanguageFile("fr", False)
                        Case Else
                            Call LoadLanguageFile("en", False)
                    End Select
                    Frm_Splash.Hide()
                    Frm_ChooseLanguage.ShowDialog()
                    Frm_Splash.Show()
                    Frm_Splash.Refresh()
                End If
                ' If no language is set once the dialog closes, the program ends.
                If CurrentLanguage = Nothing And StrGeneral(17) = Nothing Then End
            End If

            Frm_Splash.Visible = True
            Frm_Splash.Refresh()
            Call Startup()
        Catch ex As Exception
            Call SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name + "(" & ex.Message & ")", False)
        End Try
        ' The timers are started outside the Try block, so they start even when Startup or the
        ' language steps threw and only logged the error.
        Call Frm_Main.StartAllTimers()
    End Sub

    Private Sub Frm_parameters_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The framework shows the startup form after its Load, also where the start hid it there
        ' because it put up the main window (or its tray icon) instead.
        If Frm_Main.Visible Or Frm_Main.NtiTaskbaricon.Visible Then Me.Hide()
    End Sub

End Class
