Option Strict Off
Option Explicit On

Imports System.Reflection

Partial Friend Class Frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Polls every OK4 inverter in the pattern of the Tress timer. The firmware read is the
    ''' connection check: it is the only read OK4.CommunicationOK4 sends while the status is not "4".
    ''' </summary>
    Private Sub TmrOK4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrOK4.Tick

        If TmrOK4Active Then Exit Sub
        TmrOK4Active = True

        Try
            For iCount As Integer = 0 To FORPvSys

                If StrInverter(iCount, INV.InverterGroup) = cnstGroupOK4 And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchOK4 And StrInverter(iCount, INV.ComPort) <> "-1" Then

                    If StrInverter(iCount, INV.StatusMessage) <> "4" Then
                        OK4.CommunicationOK4("ReadFirmware", iCount)
                        StrInverter(iCount, INV.TotalYieldInverter) = "0" 'Reset the "READ" Check
                    End If

                    If GetInverterDebugData(iCount) = True Then
                        SaveInverterData(Nothing, StrInverter(iCount, INV.Type), StrInverter(iCount, INV.Name), False)

                        Dim allOk As Boolean
                        Dim Opdrachten As String() = {"ReadFirmware", "ReadBatchNumber", "ReadPanelVoltage", "ReadMainsVoltage", "ReadMainsCurrent", "ReadTemperature", "ReadTotalDeliveredPower"}
                        For Each Opdracht As String In Opdrachten
                            OK4.CommunicationOK4(Opdracht, iCount)
                            If StrInverter(iCount, INV.StatusMessage) <> "4" Then ' Controleren of de connectie nog actief is
                                allOk = True
                                Exit For
                            End If
                        Next

                        If allOk = False Then
                            GetInverterDebugData(iCount) = False
                        End If
                    End If

                    ' The current is read after both voltages: ReadMainsCurrent works out Pac and
                    ' Pdc from them.
                    OK4.CommunicationOK4("ReadPanelVoltage", iCount)
                    OK4.CommunicationOK4("ReadMainsVoltage", iCount)
                    OK4.CommunicationOK4("ReadMainsCurrent", iCount)
                    OK4.CommunicationOK4("ReadTemperature", iCount)
                    OK4.CommunicationOK4("ReadTotalDeliveredPower", iCount)

                    If StrInverter(iCount, INV.GotDailyRefs) = "0" Then

                        OK4.CommunicationOK4("ReadBatchNumber", iCount)

                        If StrInverter(iCount, INV.StatusMessage) = "4" Then
                            MnuCharts.Enabled = True 'Now enable the menu - Is usefull to check if the first measurement is taken
                            StrInverter(iCount, INV.DateLastRun) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time
                            StrInverter(iCount, INV.GotDailyRefs) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen
                        End If

                    End If

                    If StrInverter(iCount, INV.StatusMessage) = "4" Then 'Bereken totale vermogen alleen indien status 4
                        CalculateTotalDeliveredPower(iCount)

                        BerekenGemiddelde(iCount)

                        ' OmvormerTimers starts the timer at 100 ms; from the first reading on it
                        ' polls at the communication interval.
                        If TmrOK4.Interval = 100 And Val(StrInverter(iCount, INV.CommunicationInterval)) > 0 Then TmrOK4.Interval = CInt(Val(StrInverter(iCount, INV.CommunicationInterval)))

                        Call CalculateMaxMeasuredPower(iCount)

                        If StrInverter(iCount, INV.ResetPMax) = "1" Then StrInverter(iCount, INV.ResetPMax) = "0"
                    End If

                    Call ShowCurrentStatusInTab(iCount)

                    If StrInverter(iCount, INV.StatusMessage) = "2" Then dblAverage(iCount, AVG.LastTimeCalculated) = 0.0#

                End If

            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrOK4Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads a telegram of the smart meter (CommunicationSmartMeter restarts this timer itself),
    ''' adds its powers to the averages SaveMinutesData stores, keeps the day's peaks and refreshes
    ''' the smart meter tab when it is shown.
    ''' </summary>
    Private Sub TmrSmartMeter_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrSmartMeter.Tick

        If TmrSmartmeterActive Then Exit Sub
        TmrSmartmeterActive = True

        Try
            If SmartMeter.CommunicationSmartMeter() Then
                Call CalculateSmartMeterValues()
                dblAverageSmartMeter(SMG.AveragePowerConsumption) += Val(StrSmartMeter(SMR.CurrentPowerConsumption))
                dblAverageSmartMeter(SMG.AverageRealPowerConsumption) += Val(StrSmartMeter(SMR.CurrentRealPowerConsumption))
                dblAverageSmartMeter(SMG.AverageMainsPowerConsumption) += Val(StrSmartMeter(SMR.CurrentMainsPowerConsumption))
                dblAverageSmartMeter(SMG.AveragePowerFeedIn) += Val(StrSmartMeter(SMR.CurrentPowerFeedIn))
                dblAverageSmartMeter(SMG.AverageCounter) += 1

                Call CalculateMaxMeasuredPower(-1)

                If TabMain.SelectedTab IsNot Nothing AndAlso TabMain.SelectedTab.Text = cnstSmartMeter Then
                    SetStatusBar0(99, TrlConnected)
                    ' Forced: without it the smart meter tab counts as past the last inverter.
                    ShowCollectedDataOnScreen(True)
                End If
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrSmartmeterActive = False
        End Try
    End Sub

    ''' <summary>
    ''' Turns a good telegram into the smart meter's derived values. Each day value is its register
    ''' less the register at the start of the day (TotalkWh*, of the day DateLastRun), as an
    ''' inverter's day yield follows its counter: on the first telegram of a day the start is the
    ''' register now less what today already brought (the day value read from Days at the start).
    ''' The inverters' power is the sum of their current powers, the mains power what the meter says
    ''' is taken from the mains, and the real (house) use adds the inverters' power or day yields to
    ''' what is taken and takes off what is fed in; the real day use of the mains is taken less fed in.
    ''' </summary>
    Private Sub CalculateSmartMeterValues()
        Dim Registers() As Integer = {SMR.TotalConsumedPowerT1, SMR.TotalConsumedPowerT2, SMR.TotalDeliveredPowerT1, SMR.TotalDeliveredPowerT2, SMR.TotalConsumedUnitsM2}
        Dim DayValues() As Integer = {SMR.DailyElectricityConsumptionT1, SMR.DailyElectricityConsumptionT2, SMR.DailyElectricityDeliveredT1, SMR.DailyElectricityDeliveredT2, SMR.DailySecondMeterConsumed}
        Dim PowerInverters, YieldT1, YieldT2 As Double
        Try
            If StrSmartMeter(SMR.DateLastRun) <> StrToday Or Val(StrSmartMeter(SMR.TotalkWhConsumedT1)) = 0 Then
                For I As Integer = 0 To 4
                    StrSmartMeter(SMR.TotalkWhConsumedT1 + I) = (Val(StrSmartMeter(Registers(I))) - Val(StrSmartMeter(DayValues(I)))).ToString("F3").Replace(",", ".")
                Next
                StrSmartMeter(SMR.DateLastRun) = StrToday
                Call UpdateSmartMeterDatabase(False)
            End If
            For I As Integer = 0 To 4
                StrSmartMeter(DayValues(I)) = Math.Max(0, Val(StrSmartMeter(Registers(I))) - Val(StrSmartMeter(SMR.TotalkWhConsumedT1 + I))).ToString("F3").Replace(",", ".")
            Next

            For Inverter As Integer = 0 To FORPvSys
                PowerInverters += Val(StrInverter(Inverter, INV.Pac))
                YieldT1 += Val(StrInverter(Inverter, INV.EdayT1Calculated))
                YieldT2 += Val(StrInverter(Inverter, INV.EdayT2Calculated))
            Next
            StrSmartMeter(SMR.CurrentPowerInverters) = PowerInverters.ToString("F2").Replace(",", ".")
            StrSmartMeter(SMR.CurrentMainsPowerConsumption) = Val(StrSmartMeter(SMR.CurrentPowerConsumption)).ToString("F2").Replace(",", ".")
            StrSmartMeter(SMR.CurrentRealPowerConsumption) = (Val(StrSmartMeter(SMR.CurrentPowerConsumption)) + PowerInverters - Val(StrSmartMeter(SMR.CurrentPowerFeedIn))).ToString("F2").Replace(",", ".")
            StrSmartMeter(SMR.RealDailyElectricityConsumptionT1) = (Val(StrSmartMeter(SMR.DailyElectricityConsumptionT1)) + YieldT1 - Val(StrSmartMeter(SMR.DailyElectricityDeliveredT1))).ToString("F3").Replace(",", ".")
            StrSmartMeter(SMR.RealDailyElectricityConsumptionT2) = (Val(StrSmartMeter(SMR.DailyElectricityConsumptionT2)) + YieldT2 - Val(StrSmartMeter(SMR.DailyElectricityDeliveredT2))).ToString("F3").Replace(",", ".")
            StrSmartMeter(SMR.RealDailyMainsConsumptionT1) = (Val(StrSmartMeter(SMR.DailyElectricityConsumptionT1)) - Val(StrSmartMeter(SMR.DailyElectricityDeliveredT1))).ToString("F3").Replace(",", ".")
            StrSmartMeter(SMR.RealDailyMainsConsumptionT2) = (Val(StrSmartMeter(SMR.DailyElectricityConsumptionT2)) - Val(StrSmartMeter(SMR.DailyElectricityDeliveredT2))).ToString("F3").Replace(",", ".")
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the next page to the LCD while it is open.
    ''' </summary>
    Private Sub TmrLCD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrLCD.Tick
        If Not BlLCDActive Then Exit Sub
        TmrLCD.Enabled = False
        Try
            UpdateLCDScreen(True)
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrLCD.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' As SetSoladin600Timer: the Windmaster 500 is the same inverter, so it also polls every
    ''' second while it starts up.
    ''' </summary>
    Public Sub SetWindmaster500Timer(InverterID As Integer)
        Try
            If TmrWindmaster500.Interval = 100 Then TmrWindmaster500.Interval = CInt(GetDataFromDatabase("Inverter", "CommunicationInterval", "ID", InverterID, True))
            If Val(StrInverter(InverterID, INV.V1dc)) < 60 And Not BlFoutmelding And Val(StrInverter(InverterID, INV.Vac)) > 0 Then
                TmrWindmaster500.Interval = 1000
            Else
                TmrWindmaster500.Interval = CInt(GetDataFromDatabase("Inverter", "CommunicationInterval", "ID", InverterID, True))
            End If
            If CInt(StrInverter(InverterID, INV.CommunicationInterval)) < 1000 Then
                StrInverter(InverterID, INV.CommunicationInterval) = "2000"
                TmrWindmaster500.Interval = CInt(StrInverter(InverterID, INV.CommunicationInterval))
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    Public Sub SetTressTimer(InverterID As Integer)
        Call SetBrandTimer(TmrTress, InverterID)
    End Sub

    Public Sub SetChintTimer(InverterID As Integer)
        Call SetBrandTimer(TmrChint, InverterID)
    End Sub

    Public Sub SetSolarEdgeTimer(InverterID As Integer)
        Call SetBrandTimer(TmrSolarEdge, InverterID)
    End Sub

    Public Sub SetMastervoltTimer(InverterID As Integer)
        Call SetBrandTimer(TmrMastervolt, InverterID)
    End Sub

    Public Sub SetGroWattTimer(InverterID As Integer)
        Call SetBrandTimer(TmrGroWatt, InverterID)
    End Sub

    ''' <summary>
    ''' OmvormerTimers starts a brand timer at 100 ms. After a good reading it polls at the stored
    ''' communication interval of the inverter (the one in memory when the database has none).
    ''' </summary>
    Private Sub SetBrandTimer(ByVal Timer As System.Windows.Forms.Timer, ByVal InverterID As Integer)
        Try
            Dim Interval As Integer = CInt(Val(GetDataFromDatabase("Inverter", "CommunicationInterval", "ID", InverterID, True)))
            If Interval <= 0 Then Interval = CInt(Val(StrInverter(InverterID, INV.CommunicationInterval)))
            If Interval > 0 Then Timer.Interval = Interval
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

End Class
