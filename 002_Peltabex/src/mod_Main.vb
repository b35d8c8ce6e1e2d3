Imports System.Globalization
Imports System.IO
Imports System.Reflection

''' <summary>
''' Start, licence, restart, the tab pages and status bar of the main window, the day change and
''' the settings helpers that the main window and the parameters form share.
''' </summary>
Module mod_Main

    ''' <summary>
    ''' The licence lives beside the program: WorkingDirectory &amp; LicenceFileName. Its line
    ''' "ExpiringDate=dd-MM-yyyy" gives the last day it is valid; its line "Signature=..." is the
    ''' base64 RSA-SHA256 signature of the ExpiringDate line, checked against LicenceKeyModulus.
    ''' Only the holder of the matching private key issues licences: that key is not part of this
    ''' project, and no licence is shipped.
    ''' </summary>
    Private Const LicenceFileName As String = "Peltabex.lic"
    Private Const LicenceKeyModulus As String = "0ATmf17tSZQXnW29t3xfWtE90iftvsBNckuuqMKM8CRvFmubPbZMyrbFz06wXjVoIP6pJ7XEVtj0nHF9IrJZPmqIY6G4iKpe0AaLemq9GPQR9mLmQKBB27/69G7/GWYksTothV8uIumXEC8d6eWeSplZalSF2VmHWJxp+RTK27U4OePMyPs/oXNtuATXLvx0EF7z+QFAyJJGwzuLxfqrhLZF8JrG4GiLp9lnBRwt6KonhT8Pe5/4xMme1Fy4AbX4owcVs5ngZRrgU/0aHXpn7Ctfo8EM2z5XELofzb6GqVEZbPeDpK1fF1RdnnhQZ2Kj2G77Wcca1j/GHtCwODikIw=="

    ''' <summary>
    ''' Looks for the licence, sets ExpiringDate from it and returns True only when a licence is
    ''' present and its expiring date has not passed. No licence, an unreadable one or one without
    ''' a valid date gives False.
    ''' </summary>
    Public Function CheckLicence() As Boolean
        ExpiringDate = ""
        Try
            Dim LicenceFile As String = WorkingDirectory & LicenceFileName
            If Not File.Exists(LicenceFile) Then
                SaveDebugText("No licence found (" & LicenceFile & ").", False)
                Return False
            End If

            Dim Expires As Date
            Dim DateFound As Boolean = False
            Dim DateLine As String = ""
            Dim Signature As String = ""
            For Each Line As String In File.ReadAllLines(LicenceFile)
                Dim Pos As Integer = Line.IndexOf("="c)
                If Pos > 0 AndAlso Line.Substring(0, Pos).Trim.ToLower = "expiringdate" Then
                    DateLine = Line.Trim
                    DateFound = Date.TryParseExact(Line.Substring(Pos + 1).Trim, "dd-MM-yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, Expires)
                ElseIf Pos > 0 AndAlso Line.Substring(0, Pos).Trim.ToLower = "signature" Then
                    Signature = Line.Substring(Pos + 1).Trim
                End If
            Next
            If Not DateFound Then
                SaveDebugText("The licence holds no valid expiring date.", False)
                Return False
            End If

            Using Rsa As New Security.Cryptography.RSACryptoServiceProvider
                Rsa.ImportParameters(New Security.Cryptography.RSAParameters With {.Modulus = Convert.FromBase64String(LicenceKeyModulus), .Exponent = {1, 0, 1}})
                Dim SignatureBytes As Byte() = {}
                Try
                    SignatureBytes = Convert.FromBase64String(Signature)
                Catch ex As FormatException
                End Try
                If Not Rsa.VerifyData(Text.Encoding.ASCII.GetBytes(DateLine), "SHA256", SignatureBytes) Then
                    SaveDebugText("The licence is not signed.", False)
                    Return False
                End If
            End Using

            ExpiringDate = Format(Expires, "dd-MM-yyyy")
            If Expires < Today Then
                SaveDebugText("The licence expired on " & ExpiringDate & ".", False)
                Return False
            End If
            Return True
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts a new Peltabex with the same arguments and ends this one. The new process waits in
    ''' Frm_parameters_Load until this one has gone.
    ''' </summary>
    Public Sub RestartProgram()
        Try
            Dim Arguments As String = ""
            Dim Parameters() As String = Environment.GetCommandLineArgs()
            For I As Integer = 1 To Parameters.Count - 1
                Arguments &= " " & Parameters(I)
            Next
            SaveDebugText("Peltabex Version " & ApplicationVersion & " restarts.", False)
            Dim StartInfo As New ProcessStartInfo(Application.ExecutablePath, Arguments.Trim)
            StartInfo.UseShellExecute = False
            StartInfo.WorkingDirectory = Environment.CurrentDirectory
            Process.Start(StartInfo)
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        End
    End Sub

    ''' <summary>
    ''' Adds a tab page named TabName with caption TabText to Frm_Main.TabMain and/or
    ''' Frm_parameters.TabParameters. The pages only select; the panels below them show the data.
    ''' </summary>
    Public Sub AddTabPage(ByVal TabName As String, ByVal TabText As String, ByVal AddToMain As Boolean, ByVal AddToParameters As Boolean)
        Try
            If AddToMain Then
                Dim MainPage As New TabPage(TabText)
                MainPage.Name = TabName
                Frm_Main.TabMain.TabPages.Add(MainPage)
            End If
            If AddToParameters Then
                Dim ParametersPage As New TabPage(TabText)
                ParametersPage.Name = TabName
                Frm_parameters.TabParameters.TabPages.Add(ParametersPage)
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' The first field of the status bar. InverterID 99 is the solar boiler, the smart meter or the
    ''' whole program and always writes. An inverter writes only while its tab is shown; an empty
    ''' Message then shows its type and connected Wp. Other tab numbers leave the field alone.
    ''' </summary>
    Public Sub SetStatusBar0(ByVal InverterID As Integer, ByVal Message As String)
        Try
            If InverterID <> 99 And (InverterID <> CurrentTabNumber Or InverterID > FORPvSys) Then Exit Sub
            If Message = "" And InverterID <> 99 Then
                Dim ConnectedWp As Double = Val(StrInverter(InverterID, INV.PConnectedstring1)) + Val(StrInverter(InverterID, INV.PConnectedstring2)) + Val(StrInverter(InverterID, INV.PConnectedstring3))
                Message = StrInverter(InverterID, INV.Type) & "  " & ConnectedWp & " Wp"
            End If
            Frm_Main.stbStatusBar.Items(0).Text = Message
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' The second field of the status bar: the state of the last exchange of data. The data LED
    ''' is lit for TrlDataOk and dark otherwise. Inverters write only while their tab is shown.
    ''' </summary>
    Public Sub SetStatusBar1(ByVal InverterID As Integer, ByVal Message As String)
        Try
            If InverterID <> 99 And InverterID <> CurrentTabNumber Then Exit Sub
            Frm_Main.stbStatusBar.Items(1).Text = Message
            If Message = TrlDataOk Then
                Frm_Main.stbLedDataOut.Image = My.Resources.Led_On
            Else
                Frm_Main.stbLedDataOut.Image = My.Resources.Led_Off
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the inverter panel of Frm_parameters from row InverterID of StrInverter: the reverse
    ''' of AcceptValues for an inverter tab.
    ''' </summary>
    Public Sub SetPVGegevens(ByVal InverterID As Integer)
        Try
            If InverterID < 0 Or InverterID > MaxNumberOfInverters Then Exit Sub
            With Frm_parameters
                .TxtInverterID.Text = StrInverter(InverterID, INV.InverterAddress)
                .CmbInverterType.Text = StrInverter(InverterID, INV.Type)
                .TxtSystemName.Text = StrInverter(InverterID, INV.Name)
                .TxtSerialNumber.Text = StrInverter(InverterID, INV.InverterSerialNumber)
                .CmbInverterComPort.Text = StrInverter(InverterID, INV.ComPort)
                .RdbInverterComPort.Checked = (StrInverter(InverterID, INV.UseComport) = "1")
                .TxtInverterIpAddress.Text = StrInverter(InverterID, INV.IpAddress)
                .TxtInverterPortNumber.Text = StrInverter(InverterID, INV.Port)
                .TxtInverterReadInterval.Text = StrInverter(InverterID, INV.CommunicationInterval)
                ' The start date is stored as ddMMyyyy.
                Dim StartDate As String = StrInverter(InverterID, INV.StartDateInverter) & ""
                .CmbDay.Text = Mid(StartDate, 1, 2)
                .CmbMonth.Text = Mid(StartDate, 3, 2)
                .CmbYear.Text = Mid(StartDate, 5, 4)
                .TxtPurcahsePrice.Text = StrInverter(InverterID, INV.PurchasePrice)
                .TxtMaxMeasuredPowerInverter.Text = StrInverter(InverterID, INV.MaxMeasuredPowerInverter)
                .LblTopDate.Text = StrInverter(InverterID, INV.PmaxDatestring1)
                .TxtConnectedWpstring1.Text = StrInverter(InverterID, INV.PConnectedstring1)
                .TxtConnectedWpstring2.Text = StrInverter(InverterID, INV.PConnectedstring2)
                .TxtConnectedWpstring3.Text = StrInverter(InverterID, INV.PConnectedstring3)
                .TxtPeakstring1.Text = StrInverter(InverterID, INV.Pmaxstring1)
                .TxtPeakstring2.Text = StrInverter(InverterID, INV.Pmaxstring2)
                .TxtPeakstring3.Text = StrInverter(InverterID, INV.Pmaxstring3)
                .TxtPowerDeliveredBeforeStartDate.Text = StrInverter(InverterID, INV.DeliveredPowerBeforeStart)
                .ChkUsePvOutput.Checked = (StrInverter(InverterID, INV.UsePVOutput) = "1")
                .TxtPvOutputSystemID.Text = StrInverter(InverterID, INV.PVOutputSystemID)
                .TxtPvOutputAPIKey.Text = StrInverter(InverterID, INV.PVOutputAPIKey)
                .TxtDomoticzIdx.Text = StrInverter(InverterID, INV.DomoticzIdx)
                .CheckInverterRadioButtons()
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' The start date of an inverter (StrInverter column 9, ddMMyyyy) as a Date. A missing or
    ''' unreadable date gives Date.MaxValue, so it never counts as the earlier one.
    ''' </summary>
    Public Function ConvertStartDate(ByVal InverterID As Integer) As Date
        Dim StartDate As Date
        If Date.TryParseExact(StrInverter(InverterID, INV.StartDateInverter) & "", "ddMMyyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, StartDate) Then
            Return StartDate
        End If
        Return Date.MaxValue
    End Function

    ''' <summary>
    ''' True when at least one inverter is connected and operational (status "4"). With
    ''' IncludeSmartMeter a connected smart meter (status "1") counts as well, so its data is
    ''' still kept at night.
    ''' </summary>
    Public Function InvertersRunning(ByVal IncludeSmartMeter As Boolean) As Boolean
        For I As Integer = 0 To FORPvSys
            If StrInverter(I, INV.StatusMessage) = "4" Then Return True
        Next
        If IncludeSmartMeter And NumberOfSmartMeters > 0 Then
            If StrSmartMeter(SMR.StatusMessage) = "1" Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The day change. EndOfDay True closes the day StrToday still names: its last minutes and
    ''' the day are saved and the day values of the inverters and the smart meter start again at zero. EndOfDay False starts
    ''' today: StrToday, DagvanJaar, the year data, today's row and the sun times. Both clear
    ''' CheckdayActive when done, which OpdrachtenUitvoeren waits for.
    ''' </summary>
    Public Sub CheckDay(ByVal EndOfDay As Boolean)
        Try
            If EndOfDay Then
                If StrToday <> Nothing And Not BlNewDatabase Then
                    SaveMinutesData(True)
                    SaveDaysData(StrToday)
                    For I As Integer = 0 To FORPvSys
                        StrInverter(I, INV.MaxDailyMeasuredPowerInverter) = "0.00"
                        StrInverter(I, INV.EdayInverter) = "0.000"
                        StrInverter(I, INV.EdayT1Calculated) = "0.000"
                        StrInverter(I, INV.EdayT2Calculated) = "0.000"
                        StrInverter(I, INV.Hday) = "0.00"
                        StrInverter(I, INV.DailyYieldCurrency) = "0.000"
                        StrInverter(I, INV.PMaxDailyString1) = "0.00"
                        StrInverter(I, INV.PMaxDailyString2) = "0.00"
                        StrInverter(I, INV.PMaxDailyString3) = "0.00"
                    Next
                    For I As Integer = SMR.DailyElectricityConsumptionT1 To SMR.DailySecondMeterConsumed
                        StrSmartMeter(I) = "0.00"
                    Next
                End If
            Else
                StrToday = Format(Now, "yyMMdd")
                DagvanJaar = Now.DayOfYear - 1
                If Not BlNewDatabase Then
                    If StrJaaringelezen <> Year(Now) Then JaarGegevensInlezen(CStr(Year(Now)))
                    ReadDailyYield(StrToday)
                End If
                CalculateSunPosition()
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        CheckdayActive = False
    End Sub

    ''' <summary>
    ''' Runs TmrTransferPeltabex every StrGeneral(28) seconds while the timers are active and
    ''' peltabex.js or peltabex.php is to be transferred; otherwise it stops it.
    ''' </summary>
    Public Sub CheckTransferPeltabexTimer()
        Try
            Dim Seconds As Double = Val(StrGeneral(GEN.FTPTransferSeconds))
            With Frm_Main.TmrTransferPeltabex
                If TimersActive And Seconds > 0 And (StrGeneral(GEN.FTPTransferPeltabexJS) = "1" Or StrGeneral(GEN.FTPTransferPeltabexPHP) = "1") Then
                    .Interval = CInt(Seconds * 1000)
                    .Enabled = True
                Else
                    .Enabled = False
                End If
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Suspends the computer (or hibernates it when StrGeneral(9) is "1") until WakeUpTime, with
    ''' wake events allowed. For the night (NightSleep) the timers are stopped and the day saved
    ''' first, and started again after waking. Waking sets WakedUpToEarly to 10 minutes.
    ''' </summary>
    Public Sub SleepMode(ByVal WakeUpTime As Date, ByVal NightSleep As Boolean)
        Try
            SaveDebugText("Sleep mode until " & Format(WakeUpTime, "dd-MM-yyyy HH:mm"), False)
            If NightSleep Then
                Frm_Main.StopAllTimers()
                SaveDaysData(StrToday)
            End If
            Dim State As PowerState = PowerState.Suspend
            If StrGeneral(GEN.UseHibernatemode) = "1" Then State = PowerState.Hibernate
            If Not Application.SetSuspendState(State, False, False) Then
                SaveDebugText("The computer did not go to sleep.", False)
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        WakedUpToEarly = 10
        If NightSleep Then Frm_Main.StartAllTimers()
        SaveDebugText("Awake at " & Format(Now, "dd-MM-yyyy HH:mm"), False)
    End Sub

End Module
