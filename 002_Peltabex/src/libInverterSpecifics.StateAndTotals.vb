Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module libInverterSpecifics

    ''' <summary>
    ''' Text for the connection status in column 66: "4" connected, "2" sleep mode, "5" data error,
    ''' "3" connection lost, anything else not connected. ForWeb gives fixed English words for the
    ''' JSON clients, otherwise the texts of the loaded language.
    ''' </summary>
    Public Function GetInverterState(ByVal InverterID As Integer, ByVal ForWeb As Boolean) As String
        Select Case StrInverter(InverterID, INV.StatusMessage)
            Case "4" : Return If(ForWeb, "Connected", TrlConnected)
            Case "2" : Return If(ForWeb, "Sleep mode", TrlSleepMode)
            Case "5" : Return If(ForWeb, "Data error", TrlDataError)
            Case "3" : Return If(ForWeb, "Connection lost", Translate("ConnectionLost"))
            Case Else : Return If(ForWeb, "Not connected", TrlNotConnected)
        End Select
    End Function

    ''' <summary>
    ''' Loads the messages of the inverter from &lt;name&gt;.err (written by CheckMastervoltStatus)
    ''' into ErrorMessages, newest first, and their number into column 72.
    ''' </summary>
    Public Sub FoutMeldingenInlezen(ByVal InverterID As Integer)
        Dim ErrorFile As String = My.Application.Info.DirectoryPath & "\" & StrInverter(InverterID, INV.Name) & ".err"
        Try
            ErrorMessages = ""
            If My.Computer.FileSystem.FileExists(ErrorFile) Then ErrorMessages = IO.File.ReadAllText(ErrorFile)
            StrInverter(InverterID, INV.NumberOfErrors) = CStr(ErrorMessages.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " " & ErrorFile & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the live readings of an inverter that is offline or asleep. The day's yield, hours
    ''' and peaks are kept unless ResetDayValues is set (a new day). Totals are never touched.
    ''' </summary>
    Public Sub ResetVariabelenOmvormer(ByVal InverterID As Integer, ByVal ResetDayValues As Boolean)
        Dim Column As Integer
        For Column = INV.Fac To INV.InverterTemperature
            StrInverter(InverterID, Column) = "0.00"
        Next
        StrInverter(InverterID, INV.Pac) = "0.00"
        StrInverter(InverterID, INV.Efficiency) = "0.00"
        StrInverter(InverterID, INV.EfficiencyOld) = "0.00"
        For Column = INV.AvgPac To INV.AvgT
            StrInverter(InverterID, Column) = "0.00"
        Next

        If ResetDayValues Then
            StrInverter(InverterID, INV.EdayInverter) = "0.000"
            StrInverter(InverterID, INV.EdayT1Calculated) = "0.000"
            StrInverter(InverterID, INV.EdayT2Calculated) = "0.000"
            StrInverter(InverterID, INV.Hday) = "0.00"
            StrInverter(InverterID, INV.DailyYieldCurrency) = "0.00"
            StrInverter(InverterID, INV.MaxDailyMeasuredPowerInverter) = "0.00"
            StrInverter(InverterID, INV.PMaxDailyString1) = "0.00"
            StrInverter(InverterID, INV.PMaxDailyString2) = "0.00"
            StrInverter(InverterID, INV.PMaxDailyString3) = "0.00"
        End If
    End Sub

    ''' <summary>
    ''' Brings the day's yield up to date after a reading with status "4". The inverter's total
    ''' counter (column 59) minus the counter at the start of the day (TotalkWhInverter, stored with
    ''' DateLastRun) gives the day yield (61); its growth since the last reading goes to T1 on a
    ''' low-tariff day (IsHoliday) and to T2 otherwise. Without a counter the growth is the mean
    ''' power since the last reading times the time between them (dblAverage columns 15 and 16,
    ''' which the timers clear when the inverter sleeps). The time between readings with power also
    ''' adds to the day's operating hours (64). The money and system totals follow.
    ''' </summary>
    Public Sub CalculateTotalDeliveredPower(ByVal InverterID As Integer)
        Try
            Dim NowOA As Double = Now.ToOADate
            Dim Pac As Double = Val(StrInverter(InverterID, INV.Pac))
            Dim Growth As Double = 0

            If dblAverage(InverterID, AVG.LastTimeCalculated) > 0 Then
                Dim Hours As Double = (NowOA - dblAverage(InverterID, AVG.LastTimeCalculated)) * 24
                If Hours > 0 Then
                    Growth = (dblAverage(InverterID, AVG.PacCalculated) + Pac) / 2 * Hours / 1000
                    If Pac > 0 Then StrInverter(InverterID, INV.Hday) = (Val(StrInverter(InverterID, INV.Hday)) + Hours).ToString("F2").Replace(",", ".")
                End If
            End If
            dblAverage(InverterID, AVG.PacCalculated) = Pac
            dblAverage(InverterID, AVG.LastTimeCalculated) = NowOA

            Dim Counter As Double = Val(StrInverter(InverterID, INV.TotalYieldInverter))
            If Counter > 0 Then
                ' First reading of the day: the counter at the start of the day is the counter
                ' now less what today already brought.
                If StrInverter(InverterID, INV.DateLastRun) <> StrToday Or Val(StrInverter(InverterID, INV.TotalkWhInverter)) = 0 Then
                    StrInverter(InverterID, INV.TotalkWhInverter) = (Counter - Val(StrInverter(InverterID, INV.EdayInverter))).ToString("F3").Replace(",", ".")
                    StrInverter(InverterID, INV.DateLastRun) = StrToday
                    SaveDayStart(InverterID)
                End If
                Dim DayYield As Double = Counter - Val(StrInverter(InverterID, INV.TotalkWhInverter))
                If DayYield < 0 Then DayYield = 0
                Growth = DayYield - Val(StrInverter(InverterID, INV.EdayInverter))
                StrInverter(InverterID, INV.EdayInverter) = DayYield.ToString("F3").Replace(",", ".")
            End If

            If Growth > 0 Then
                If IsHoliday(StrToday) Then
                    StrInverter(InverterID, INV.EdayT1Calculated) = (Val(StrInverter(InverterID, INV.EdayT1Calculated)) + Growth).ToString("F3").Replace(",", ".")
                Else
                    StrInverter(InverterID, INV.EdayT2Calculated) = (Val(StrInverter(InverterID, INV.EdayT2Calculated)) + Growth).ToString("F3").Replace(",", ".")
                End If
            End If

            Dim T1 As Double = Val(StrInverter(InverterID, INV.EdayT1Calculated))
            Dim T2 As Double = Val(StrInverter(InverterID, INV.EdayT2Calculated))
            ' The same sums as ReadDailyYield and GetTotalYieldFromDatabase.
            StrInverter(InverterID, INV.DailyYieldCurrency) = (((Val(StrGeneral(GEN.TariffT1)) * T1) + (Val(StrGeneral(GEN.TariffT2)) * T2)) / 100).ToString("F3").Replace(",", ".")
            StrInverter(InverterID, INV.TotalYieldSystemkWh) = (Val(StrInverter(InverterID, INV.DeliveredPowerBeforeStart)) + Val(StrInverter(InverterID, INV.DeliveredPowerSinceStart)) + T1 + T2).ToString("F3").Replace(",", ".")
            StrInverter(InverterID, INV.YieldThisYearSystem) = (Val(StrInverter(InverterID, INV.EYearInverterT1)) + T1 + Val(StrInverter(InverterID, INV.EYearInverterT2)) + T2).ToString("F3").Replace(",", ".")
            StrInverter(InverterID, INV.TotalCO2Saved) = (Val(StrInverter(InverterID, INV.TotalYieldSystemkWh)) * dblCO2kWh).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, INV.DailykWhkWp) = (Val(StrInverter(InverterID, INV.TotalConnectedWp)) * (T1 + T2)).ToString("F3").Replace(",", ".")
            StrInverter(InverterID, INV.ThisYearSystemkWhkWp) = (Val(StrInverter(InverterID, INV.TotalConnectedWp)) * Val(StrInverter(InverterID, INV.YieldThisYearSystem))).ToString("F3").Replace(",", ".")
            StrInverter(InverterID, INV.TotalkWhkWpSystem) = (Val(StrInverter(InverterID, INV.TotalConnectedWp)) * (Val(StrInverter(InverterID, INV.DeliveredPowerSinceStart)) + T1 + T2)).ToString("F3").Replace(",", ".")
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the counter at the start of the day and its date in the Inverter record.
    ''' </summary>
    Private Sub SaveDayStart(ByVal InverterID As Integer)
        Dim SqlStr As String = "UPDATE Inverter SET TotalkWhInverter=?, DateLastRun=? WHERE ID=?"
        Try
            BlDatabasePending = True
            OpenDatabase()
            Dim cmdDayStart As New OleDbCommand(SqlStr, conDatabase)
            cmdDayStart.Parameters.AddWithValue("?", StrInverter(InverterID, INV.TotalkWhInverter))
            cmdDayStart.Parameters.AddWithValue("?", If(StrToday, ""))
            cmdDayStart.Parameters.AddWithValue("?", CStr(InverterID))
            cmdDayStart.ExecuteNonQuery()
            cmdDayStart.Dispose()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SqlStr, False)
        End Try
        BlDatabasePending = False
    End Sub

    ''' <summary>
    ''' Adds the current reading to the sums that SaveMinutesData averages every five minutes, in
    ''' the order of the Minutes columns (AVG 0 to 13), and counts it in AVG.Counter. The running
    ''' averages of power and temperature go to columns 82 to 86.
    ''' </summary>
    Public Sub BerekenGemiddelde(ByVal InverterID As Integer)
        Try
            Dim Sources() As Integer = {INV.Vac, INV.Pac, INV.Iac, INV.Fac, INV.V1dc, INV.P1dc, INV.I1dc,
                                        INV.V2dc, INV.P2dc, INV.I2dc, INV.V3dc, INV.P3dc, INV.I3dc, INV.InverterTemperature}
            For Item As Integer = AVG.Vac To AVG.Temp
                dblAverage(InverterID, Item) += Val(StrInverter(InverterID, Sources(Item)))
            Next
            dblAverage(InverterID, AVG.Counter) += 1

            Dim Count As Double = dblAverage(InverterID, AVG.Counter)
            StrInverter(InverterID, INV.AvgPac) = (dblAverage(InverterID, AVG.Pac) / Count).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, INV.AvgP1dc) = (dblAverage(InverterID, AVG.P1dc) / Count).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, INV.AvgP2dc) = (dblAverage(InverterID, AVG.P2dc) / Count).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, INV.AvgP3dc) = (dblAverage(InverterID, AVG.P3dc) / Count).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, INV.AvgT) = (dblAverage(InverterID, AVG.Temp) / Count).ToString("F2").Replace(",", ".")
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the sums after SaveMinutesData wrote them: -1 the smart meter's, otherwise those of
    ''' the inverter. The power and time of the last reading (AVG 15 and 16) stay for the yield.
    ''' </summary>
    Public Sub WisGemiddelden(ByVal InverterID As Integer)
        Dim Item As Integer
        If InverterID = -1 Then
            For Item = SMG.AveragePowerConsumption To SMG.AverageCounter
                dblAverageSmartMeter(Item) = 0.0
            Next
        Else
            For Item = AVG.Vac To AVG.Counter
                dblAverage(InverterID, Item) = 0.0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Efficiency = Pac / (P1dc + P2dc + P3dc) in percent, in column 78. Column 79, which the
    ''' screen and the JSON show, keeps the last value that could be computed.
    ''' </summary>
    Public Sub CalculateInverterEfficiency(ByVal InverterID As Integer)
        Dim Pdc As Double = Val(StrInverter(InverterID, INV.P1dc)) + Val(StrInverter(InverterID, INV.P2dc)) + Val(StrInverter(InverterID, INV.P3dc))
        Dim Pac As Double = Val(StrInverter(InverterID, INV.Pac))
        If Pdc > 0 And Pac > 0 Then
            StrInverter(InverterID, INV.Efficiency) = (Pac / Pdc * 100).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, INV.EfficiencyOld) = StrInverter(InverterID, INV.Efficiency)
        Else
            StrInverter(InverterID, INV.Efficiency) = "0.00"
        End If
    End Sub

End Module
