''' <summary>
''' Builds a hand-formatted JSON reply for web requests by joining strings: a header with server
''' time and sun times, a "result" array filled by whichever of three keyword blocks the command
''' contains, then a status and a title. Per-inverter values come from StrInverter by PV system
''' index and fixed slot number, and smart meter values come from StrSmartMeter through JsonNumber.
''' The blocks always appear in the order inverter data, inverter status, smart meter, and each
''' later block rewrites the closing line of the object before it so that array elements are
''' separated by commas. Any exception replaces the whole reply with a small error object.
''' </summary>
Module Mod_Json
    ''' <summary>
    ''' Command is checked with case-sensitive substring tests, so one command can ask for several
    ''' blocks. A command that matches none still gets a reply, with an empty result array and an
    ''' empty title.
    ''' </summary>
    Public Function JsonWebCommand(Command As String) As String
        Dim Text As String
        Try
            Dim JSon As String = ""
            ' Pre opens a key. Middle follows a key whose value is written raw, as a number, and
            ' NewLine ends that line with a comma. Pre2 opens a quoted string value, which End2
            ' closes along with a comma.
            Dim Pre As String = "  " + Chr(34)
            Dim Middle As String = Chr(34) + " : "
            Dim NewLine As String = "," + Chr(13) + Chr(10)
            Dim Pre2 As String = Chr(34) + " : " + Chr(34)
            Dim End2 As String = Chr(34) + "," + Chr(13) + Chr(10)
            ' End3 closes the last quoted value of an inverter object and then the object itself
            ' with a trailing comma, used for every system except the last.
            Dim End3 As String = Chr(34) + Chr(13) + Chr(10) + "   }," + Chr(13) + Chr(10)

            Text = "{" + Chr(13) + Chr(10)
            ' Now is converted with the current culture, so the ServerTime text follows the host's
            ' regional date format.
            Text = Text + String.Format("{0}ServerTime{1}{2}{3}", Pre, Pre2, CStr(Now()), End2)
            ' HH gives 24-hour times, so a sunset at 6:05 PM is written as 18:05.
            Text = Text + String.Format("{0}Sunrise{1}{2}{3}", Pre, Pre2,
                Format(dtSunrise, "HH:mm"), End2)
            Text = Text + String.Format("{0}Solarnoon{1}{2}{3}", Pre, Pre2,
                Format(dtSolarNoon, "HH:mm"), End2)
            Text = Text + String.Format("{0}Sunset{1}{2}{3}", Pre, Pre2,
                Format(dtSunset, "HH:mm"), End2)
            ' The result array stays open until all requested blocks are appended. Pre is then
            ' widened so the keys of the nested objects are indented further.
            Text = Text + String.Format("{0}result{1}[{2}", Pre, Middle, Chr(13) + Chr(10))
            Pre = "     " + Chr(34)
            If Command.Contains("jsongetinverterdata") Then
                ' The loop is inclusive, so FORPvSys is the index of the last system rather than a
                ' count: with FORPvSys = 1, two objects are written.
                For PVSystem As Integer = 0 To FORPvSys
                    ' On the last system End3 drops the comma after the closing brace. This leaves
                    ' the text ending in a brace and CRLF, which the later blocks look for.
                    If PVSystem = FORPvSys Then End3 = Chr(34) + Chr(13) + Chr(10) + "   }" + Chr(13) + Chr(10)
                    Dim t As Integer = PVSystem

                    Text = Text + "   {" + Chr(13) + Chr(10)
                    ' Values written with Middle, here and in the numeric fields below, are
                    ' inserted as stored text without quotes or JsonNumber, so the reply is valid
                    ' JSON only if each slot already holds a plain number.
                    Text = Text + String.Format("{0}Inverter{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 0), NewLine)
                    Text = Text + String.Format("{0}Manufacturer{1}{2}{3}", Pre, Pre2,
                        libInverterSpecifics.GetManufacturer(StrInverter(t, 1)), End2)
                    Text = Text + String.Format("{0}Type{1}{2}{3}", Pre, Pre2,
                        StrInverter(t, 1), End2)
                    Text = Text + String.Format("{0}Name{1}{2}{3}", Pre, Pre2,
                        StrInverter(t, 3), End2)
                    Text = Text + String.Format("{0}Vac{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 46), NewLine)
                    Text = Text + String.Format("{0}Iac{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 47), NewLine)
                    Text = Text + String.Format("{0}Fac{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 45), NewLine)
                    Text = Text + String.Format("{0}Pac{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 65), NewLine)
                    Text = Text + String.Format("{0}V1dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 48), NewLine)
                    Text = Text + String.Format("{0}I1dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 49), NewLine)
                    Text = Text + String.Format("{0}P1dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 50), NewLine)
                    Text = Text + String.Format("{0}V2dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 51), NewLine)
                    Text = Text + String.Format("{0}I2dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 52), NewLine)
                    Text = Text + String.Format("{0}P2dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 53), NewLine)
                    Text = Text + String.Format("{0}V3dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 54), NewLine)
                    Text = Text + String.Format("{0}I3dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 55), NewLine)
                    Text = Text + String.Format("{0}P3dc{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 56), NewLine)
                    Text = Text + String.Format("{0}Efficiency{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 79), NewLine)
                    Text = Text + String.Format("{0}DailyPeakPower{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 12), NewLine)
                    Text = Text + String.Format("{0}OperatingHours{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 60), NewLine)
                    Text = Text + String.Format("{0}InverterTemperature{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 57), NewLine)
                    Text = Text + String.Format("{0}InverterStatus{1}{2}{3}", Pre, Pre2,
                        GetInverterState(t, True), End2)
                    Text = Text + String.Format("{0}DeliveredPowerBeforeStart{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 24), NewLine)
                    Text = Text + String.Format("{0}FirmwareVersion{1}{2}{3}", Pre, Pre2,
                        StrInverter(t, 33), End2)
                    Text = Text + String.Format("{0}FirmwareRevision{1}{2}{3}", Pre, Pre2,
                        StrInverter(t, 34), End2)
                    Text = Text + String.Format("{0}FirmwareDate{1}{2}{3}", Pre, Pre2,
                        StrInverter(t, 35), End2)
                    Text = Text + String.Format("{0}DailyYieldkWh{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 61), NewLine)
                    Text = Text + String.Format("{0}DailyYieldMoney{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 67), NewLine)
                    Text = Text + String.Format("{0}DailykWhkWp{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 87), NewLine)
                    Text = Text + String.Format("{0}TotalYieldInverter{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 59), NewLine)
                    Text = Text + String.Format("{0}TotalYieldSystem{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 88), NewLine)
                    Text = Text + String.Format("{0}TotalkWhkWpSystem{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 89), NewLine)
                    Text = Text + String.Format("{0}TotalCO2Saved{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 90), NewLine)
                    Text = Text + String.Format("{0}YieldThisYearSystem{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 91), NewLine)
                    Text = Text + String.Format("{0}ThisYearSystemkWhkWp{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 92), NewLine)
                    ' The stored start date is reordered by character position: characters 5-8,
                    ' then 3-4, then 1-2, so a value ABCDEFGH becomes EFGH-CD-AB.
                    Text = Text + String.Format("{0}SystemStartDate{1}{2}{3}", Pre, Pre2,
                        Mid(StrInverter(t, 9), 5, 4) + "-" + Mid(StrInverter(t, 9), 3, 2) +
                        "-" + Mid(StrInverter(t, 9), 1, 2), End3)
                Next
                JSon = "InverterData"
            End If
            If Command.Contains("jsongetinverterstatus") Then
                ' When an earlier block has already closed an object, that object's final CRLF is
                ' cut and replaced by a comma plus CRLF, so this block's objects continue the same
                ' array.
                If Text.EndsWith("}" + Chr(13) + Chr(10)) Then Text = Text.Substring(0, Text.Length - 2) + NewLine
                For PVSystem As Integer = 0 To FORPvSys
                    Dim t As Integer = PVSystem

                    Text = Text + "   {" + Chr(13) + Chr(10)
                    ' Unlike the inverter data block, Inverter here is the loop index rather than
                    ' a stored slot.
                    Text = Text + String.Format("{0}Inverter{1}{2}{3}", Pre, Middle,
                        CStr(PVSystem), NewLine)
                    Text = Text + String.Format("{0}Pac{1}{2}{3}", Pre, Middle,
                        StrInverter(t, 65), NewLine)
                    If PVSystem = FORPvSys Then End2 = Chr(34) + Chr(13) + Chr(10)
                    Text = Text + String.Format("{0}Status{1}{2}{3}", Pre, Pre2,
                        GetInverterState(t, True), Chr(34) + Chr(13) + Chr(10))
                    ' Only the last system's object closes without a comma.
                    If PVSystem < FORPvSys Then
                        Text = Text + "   }," + Chr(13) + Chr(10)
                    Else
                        Text = Text + "   }" + Chr(13) + Chr(10)
                    End If
                Next
                ' End2 is set back to its comma form, because the last pass of the loop above left
                ' it without one and the ProductTypeM2 line of the smart meter block uses End2.
                End2 = Chr(34) + "," + Chr(13) + Chr(10)
                JSon = "InverterStatus"
            End If
            If Command.Contains("jsongetsmartmeterdata") Then
                ' This uses the same joining step as the status block and adds a single object for
                ' the meter.
                If Text.EndsWith("}" + Chr(13) + Chr(10)) Then Text = Text.Substring(0, Text.Length - 2) + NewLine
                Text = Text + "   {" + Chr(13) + Chr(10)
                ' Each meter slot passes through JsonNumber, so an empty or non-numeric slot still
                ' gives a bare number.
                Text = Text + String.Format("{0}CurrentPowerInverters{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(37)), NewLine)
                Text = Text + String.Format("{0}CurrentPowerConsumption{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(35)), NewLine)

                Text = Text + String.Format("{0}CurrentRealPowerConsumption{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(36)), NewLine)

                Text = Text + String.Format("{0}CurrentPowerFeedIn{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(39)), NewLine)
                Text = Text + String.Format("{0}CurrentTarriff{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(34)), NewLine)
                Text = Text + String.Format("{0}DailyElectricityConsumptionT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(40)), NewLine)
                Text = Text + String.Format("{0}DailyElectricityConsumptionT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(41)), NewLine)
                Text = Text + String.Format("{0}DailyElectricityDeliveredT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(46)), NewLine)
                Text = Text + String.Format("{0}DailyElectricityDeliveredT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(47)), NewLine)
                Text = Text + String.Format("{0}DailyPeakConsumedT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(22)), NewLine)
                Text = Text + String.Format("{0}DailyPeakConsumedT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(23)), NewLine)

                Text = Text + String.Format("{0}DailyPeakDeliveredT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(24)), NewLine)
                Text = Text + String.Format("{0}DailyPeakDeliveredT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(25)), NewLine)
                Text = Text + String.Format("{0}TotalkWhConsumedT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(27)), NewLine)
                Text = Text + String.Format("{0}TotalkWhConsumedT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(28)), NewLine)
                Text = Text + String.Format("{0}TotalkWhDeliveredT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(29)), NewLine)
                Text = Text + String.Format("{0}TotalkWhDeliveredT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(30)), NewLine)
                Text = Text + String.Format("{0}TotalMoneyConsumedPowerT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(53)), NewLine)
                Text = Text + String.Format("{0}TotalMoneyConsumedPowerT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(56)), NewLine)
                Text = Text + String.Format("{0}TotalMoneyDeliveredPowerT1{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(59)), NewLine)
                Text = Text + String.Format("{0}TotalMoneyDeliveredPowerT2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(62)), NewLine)
                ' ProductTypeM2 is the only quoted field in this object; its slot text is passed
                ' through Translate first.
                Text = Text + String.Format("{0}ProductTypeM2{1}{2}{3}", Pre, Pre2,
                    Translate(StrSmartMeter(19)), End2)
                Text = Text + String.Format("{0}DailySecondMeterConsumed{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(48)), NewLine)
                Text = Text + String.Format("{0}TotalConsumedM2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(31)), NewLine)
                ' The final field ends with a bare CRLF, so the object has no trailing comma
                ' before its brace.
                Text = Text + String.Format("{0}TotalMoneyConsumedUnitsM2{1}{2}{3}", Pre, Middle,
                    JsonNumber(StrSmartMeter(65)), Chr(13) + Chr(10))
                Text = Text + "   }" + Chr(13) + Chr(10)
                JSon = "SmartMeterStatus"
            End If

            ' The array is closed, and Pre returns to top-level indentation for the last two keys.
            Text = Text + "  ]," + Chr(13) + Chr(10)
            Pre = "  " + Chr(34)
            Text = Text + String.Format("{0}Status{1}{2}{3}", Pre, Pre2,
                "OK", Chr(34) + "," + Chr(13) + Chr(10))
            ' JSon holds the name of the last block that matched, since each match overwrites it.
            Text = Text + String.Format("{0}title{1}{2}{3}", Pre, Pre2,
                JSon, Chr(34) + Chr(13) + Chr(10))
            Text = Text + "}"
        Catch ex As Exception
            ' Any exception, such as an out-of-range slot index, discards the partial text. The
            ' key here is lowercase status, while a successful reply writes Status.
            Text = "{" + Chr(13) + Chr(10) + " " +
                Chr(34) + "status" + Chr(34) + " : " +
                Chr(34) + "ERROR" + Chr(34) + Chr(13) + Chr(10) + "}"
        End Try
        Return Text
    End Function

    ''' <summary>
    ''' A slot as a bare JSON number: Val reads it (an empty slot gives 0) and the decimal
    ''' separator stays a dot whatever the culture.
    ''' </summary>
    Private Function JsonNumber(ByVal Value As String) As String
        ' Val reads only the leading numeric part and takes a dot as the decimal separator, so
        ' "12.5 kW" gives 12.5 and "1,5" gives 1.
        Return Val(Value).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
