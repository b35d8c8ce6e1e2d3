Partial Friend Class Frm_parameters
    Inherits System.Windows.Forms.Form

#Region "COM port or network"

    ''' <summary>
    ''' The LCD and solar boiler panel: with the COM port chosen the port and its serial settings
    ''' are open, otherwise the IP address and port number. The other radio button follows.
    ''' </summary>
    Public Sub CheckLcdSolarBoilerRadioButtons()
        Dim UseComport As Boolean = RdbLCDComport.Checked
        If RdbLCDIPaddress.Checked = UseComport Then RdbLCDIPaddress.Checked = Not UseComport
        CmbLCDComPort.Enabled = UseComport
        CmbLCDBaudrate.Enabled = UseComport
        CmbLCDDaTabits.Enabled = UseComport
        CmbLCDParity.Enabled = UseComport
        CmbLCDStopbits.Enabled = UseComport
        TxtLCDIpAddress.Enabled = Not UseComport
        TxtLCDPort.Enabled = Not UseComport
    End Sub

    Public Sub CheckInverterRadioButtons()
        Dim UseComport As Boolean = RdbInverterComPort.Checked
        If RdbInverterIpAddress.Checked = UseComport Then RdbInverterIpAddress.Checked = Not UseComport
        CmbInverterComPort.Enabled = UseComport
        TxtInverterIpAddress.Enabled = Not UseComport
        TxtInverterPortNumber.Enabled = Not UseComport
    End Sub

    Public Sub CheckSmartMeterRadioButtons()
        Dim UseComport As Boolean = RdbSmartMeterComPort.Checked
        If RdbSmartMeterIpAddress.Checked = UseComport Then RdbSmartMeterIpAddress.Checked = Not UseComport
        CmbSmartMeterComPort.Enabled = UseComport
        TxtSmartMeterIpAddress.Enabled = Not UseComport
        TxtSmartMeterPortNumber.Enabled = Not UseComport
    End Sub

#End Region

#Region "Solarlog"

    ''' <summary>
    ''' The Solarlog hours and expected monthly yield for the configured location: per month the
    ''' chart starts at the hour of the earliest sunrise and ends at the hour after the latest
    ''' sunset, and the month's share of the year (percent) follows the sunlight it gets. The
    ''' results go to StrSolarLog(1..3) and the boxes of the hours tab.
    ''' </summary>
    Public Sub CalculateSollMonth()
        Try
            Dim Latitude As Double = StringToDouble(StrGeneral(GEN.Latitude))
            Dim Longitude As Double = StringToDouble(StrGeneral(GEN.Longitude))
            Dim StartBoxes() As TextBox = {TxtStartJan, TxtStartFeb, TxtStartMar, TxtStartApr, TxtStartMay, TxtStartJun, TxtStartJul, TxtStartAug, TxtStartSep, TxtStartOct, TxtStartNov, TxtStartDec}
            Dim EndBoxes() As TextBox = {TxtEndJan, TxtEndFeb, TxtEndMar, TxtEndApr, TxtEndMay, TxtEndJun, TxtEndJul, TxtEndAug, TxtEndSep, TxtEndOct, TxtEndNov, TxtEndDec}
            Dim PercentageBoxes() As TextBox = {TxtPercentageJan, TxtPercentageFeb, TxtPercentageMar, TxtPercentageApr, TxtPercentageMay, TxtPercentageJun, TxtPercentageJul, TxtPercentageAug, TxtPercentageSep, TxtPercentageOct, TxtPercentageNov, TxtPercentageDec}
            Dim StartHour(11), EndHour(11) As Integer
            Dim Insolation(11) As Double
            Dim YearInsolation As Double

            For Month As Integer = 0 To 11
                Dim Earliest As Double = 24
                Dim Latest As Double = 0
                For Day As Integer = 1 To Date.DaysInMonth(Year(Now), Month + 1)
                    Dim ThisDay As New Date(Year(Now), Month + 1, Day)
                    CalculateSolarTimes(Latitude, Longitude, ThisDay, False)
                    Earliest = Math.Min(Earliest, dtTempSunrise.TimeOfDay.TotalHours)
                    Latest = Math.Max(Latest, dtTempSunset.TimeOfDay.TotalHours)
                    Insolation(Month) += DailyInsolation(Latitude, ThisDay)
                Next
                StartHour(Month) = CInt(Math.Floor(Earliest))
                EndHour(Month) = Math.Min(24, CInt(Math.Ceiling(Latest)))
                YearInsolation += Insolation(Month)
            Next

            For Month As Integer = 0 To 11
                StartBoxes(Month).Text = CStr(StartHour(Month))
                EndBoxes(Month).Text = CStr(EndHour(Month))
                If YearInsolation > 0 Then PercentageBoxes(Month).Text = CStr(CInt(Math.Round(100 * Insolation(Month) / YearInsolation))) Else PercentageBoxes(Month).Text = "0"
            Next
            StrSolarLog(SLL.TimeStart) = String.Join(",", StartBoxes.Select(Function(Box) Box.Text))
            StrSolarLog(SLL.TimeEnd) = String.Join(",", EndBoxes.Select(Function(Box) Box.Text))
            StrSolarLog(SLL.SollMonth) = String.Join(",", PercentageBoxes.Select(Function(Box) Box.Text))
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

#End Region

End Class
