Imports System.Math
Imports System.Reflection

''' <summary>
''' Sunrise, solar noon and sunset after the NOAA solar calculations. Latitude is north positive,
''' longitude east positive (StrGeneral(5) and StrGeneral(6)); the times are local clock times,
''' daylight saving included.
''' </summary>
Module mod_Sun

    ''' <summary>
    ''' Today's sun times for the configured location into dtSunrise, dtSolarNoon and dtSunset,
    ''' shown in the status bar, and BlSunBelowHorizon set from them.
    ''' </summary>
    Public Sub CalculateSunPosition()
        Try
            CalculateSolarTimes(StringToDouble(StrGeneral(GEN.Latitude)), StringToDouble(StrGeneral(GEN.Longitude)), Now, True)
            BlSunBelowHorizon = (Now < dtSunrise Or Now > dtSunset)
            Frm_Main.stbSunRise.Text = Format(dtSunrise, "HH:mm")
            Frm_Main.stbSunSet.Text = Format(dtSunset, "HH:mm")
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Sunrise, solar noon and sunset on the date of Day at Latitude/Longitude (degrees). With
    ''' SetToday True they go to dtSunrise, dtSolarNoon and dtSunset, otherwise to dtTempSunrise,
    ''' dtTempSolarNoon and dtTempSunset. Where the sun does not rise, sunrise and sunset are solar
    ''' noon; where it does not set, they are the start and the last minute of the day.
    ''' </summary>
    Public Sub CalculateSolarTimes(ByVal Latitude As Double, ByVal Longitude As Double, ByVal Day As Date, ByVal SetToday As Boolean)
        Dim Rad As Double = PI / 180
        ' Julian day at local solar noon, then Julian centuries since J2000.0.
        Dim JulianDay As Double = New Date(Day.Year, Day.Month, Day.Day).ToOADate() + 2415018.5 + 0.5 - Longitude / 360
        Dim T As Double = (JulianDay - 2451545) / 36525

        Dim MeanLongitude As Double = (280.46646 + T * (36000.76983 + T * 0.0003032)) Mod 360
        Dim MeanAnomaly As Double = 357.52911 + T * (35999.05029 - 0.0001537 * T)
        Dim Eccentricity As Double = 0.016708634 - T * (0.000042037 + 0.0000001267 * T)
        Dim Center As Double = Sin(MeanAnomaly * Rad) * (1.914602 - T * (0.004817 + 0.000014 * T)) +
            Sin(2 * MeanAnomaly * Rad) * (0.019993 - 0.000101 * T) + Sin(3 * MeanAnomaly * Rad) * 0.000289
        Dim Omega As Double = 125.04 - 1934.136 * T
        Dim ApparentLongitude As Double = MeanLongitude + Center - 0.00569 - 0.00478 * Sin(Omega * Rad)
        Dim Obliquity As Double = 23 + (26 + (21.448 - T * (46.815 + T * (0.00059 - T * 0.001813))) / 60) / 60 + 0.00256 * Cos(Omega * Rad)
        Dim Declination As Double = Asin(Sin(Obliquity * Rad) * Sin(ApparentLongitude * Rad))

        Dim Y As Double = Tan(Obliquity * Rad / 2) ^ 2
        Dim EquationOfTime As Double = 4 / Rad * (Y * Sin(2 * MeanLongitude * Rad) - 2 * Eccentricity * Sin(MeanAnomaly * Rad) +
            4 * Eccentricity * Y * Sin(MeanAnomaly * Rad) * Cos(2 * MeanLongitude * Rad) -
            0.5 * Y * Y * Sin(4 * MeanLongitude * Rad) - 1.25 * Eccentricity * Eccentricity * Sin(2 * MeanAnomaly * Rad))

        ' Minutes after midnight UTC. The sun's centre is 0.833 degrees below the horizon at
        ' sunrise and sunset (refraction and the sun's radius).
        Dim NoonMinutes As Double = 720 - 4 * Longitude - EquationOfTime
        Dim CosHourAngle As Double = Cos(90.833 * Rad) / (Cos(Latitude * Rad) * Cos(Declination)) - Tan(Latitude * Rad) * Tan(Declination)
        Dim UtcMidnight As New Date(Day.Year, Day.Month, Day.Day, 0, 0, 0, DateTimeKind.Utc)
        Dim SolarNoon As Date = UtcMidnight.AddMinutes(NoonMinutes).ToLocalTime()
        Dim Sunrise, Sunset As Date

        If CosHourAngle > 1 Then
            Sunrise = SolarNoon
            Sunset = SolarNoon
        ElseIf CosHourAngle < -1 Then
            Sunrise = New Date(Day.Year, Day.Month, Day.Day, 0, 0, 0, DateTimeKind.Local)
            Sunset = Sunrise.AddMinutes(1439)
        Else
            Dim HourAngle As Double = Acos(CosHourAngle) / Rad
            Sunrise = UtcMidnight.AddMinutes(NoonMinutes - 4 * HourAngle).ToLocalTime()
            Sunset = UtcMidnight.AddMinutes(NoonMinutes + 4 * HourAngle).ToLocalTime()
        End If

        If SetToday Then
            dtSunrise = Sunrise
            dtSolarNoon = SolarNoon
            dtSunset = Sunset
        Else
            dtTempSunrise = Sunrise
            dtTempSolarNoon = SolarNoon
            dtTempSunset = Sunset
        End If
    End Sub

    ''' <summary>
    ''' The sunlight a day brings at the top of the atmosphere on a level surface at Latitude, in
    ''' relative units (the same for every day, so only the ratio between days counts).
    ''' </summary>
    Friend Function DailyInsolation(ByVal Latitude As Double, ByVal Day As Date) As Double
        Dim Rad As Double = PI / 180
        Dim DayNumber As Integer = Day.DayOfYear
        Dim Declination As Double = 23.45 * Rad * Sin(2 * PI * (284 + DayNumber) / 365)
        Dim CosSunset As Double = -Tan(Latitude * Rad) * Tan(Declination)
        ' Polar night and midnight sun.
        If CosSunset > 1 Then CosSunset = 1
        If CosSunset < -1 Then CosSunset = -1
        Dim SunsetAngle As Double = Acos(CosSunset)
        Return (1 + 0.033 * Cos(2 * PI * DayNumber / 365)) *
            (Cos(Latitude * Rad) * Cos(Declination) * Sin(SunsetAngle) + SunsetAngle * Sin(Latitude * Rad) * Sin(Declination))
    End Function

End Module
