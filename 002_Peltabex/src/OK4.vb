''' <summary>
''' Talks to OK4 inverters over a serial port or TCP and keeps each inverter's readings in its row
''' of the shared StrInverter table. CommunicationOK4 is the only public way in: it waits on the
''' shared Ok4CommunicationActive flag so only one exchange runs at a time, then hands the
''' instruction to a reader. Every reader sends one request through SendToOK4, which frames it with
''' address and checksum, retries, verifies the reply and passes the result to
''' CheckConnectionStatus. SearchOK4 scans Modbus addresses while the add-inverter form is open,
''' creates rows and reads the calibration columns that the voltage, current and panel-voltage
''' readers later use as scale factors. OK4ScreenOn and OK4ScreenOff show or hide the main form's
''' OK4-specific fields.
''' </summary>
Module OK4

    Public Function CommunicationOK4(ByVal Instruction As String, Optional ByVal InverterID As Integer = 0) As Integer

        ' A row whose column 66 is not "4" only lets readfirmware and searchok4 through; any other
        ' instruction returns 0 (Nothing as Integer) without touching the bus or the busy flag.
        If StrInverter(InverterID, 66) <> "4" And Instruction.ToLower <> "readfirmware" And Instruction.ToLower <> "searchok4" Then
            Return Nothing
        End If

        Try
            ' Polls until no other call holds the shared flag, then pauses before taking it; the
            ' check and the set are separate steps.
            Do While Ok4CommunicationActive = True
                Sleep(20, True, True)
            Loop

            Call Sleep(100, False, False)

            ' The flag is cleared after the Finally block, so a caught exception still releases it
            ' for the next caller.
            Ok4CommunicationActive = True

            ' Matching is case-insensitive through ToLower; an unknown instruction sends nothing
            ' and returns 0, as does every reader except the search.
            Select Case Instruction.ToLower
                Case "readmainsvoltage" : ReadMainsVoltage(InverterID)
                Case "readmainscurrent" : ReadMainsCurrent(InverterID)
                Case "readpanelvoltage" : ReadPanelVoltage(InverterID)
                Case "readtemperature" : ReadTemperature(InverterID)
                Case "readtotaldeliveredpower" : ReadTotalDeliveredPower(InverterID)
                ' Only this case gives the function a value: the next free row index, or 0 when
                ' the search was cancelled.
                Case "searchok4" : CommunicationOK4 = SearchOK4()
                Case "readfirmware" : ReadFirmwareOK4(InverterID)
                Case "readbatchnumber" : ReadBatchNumberOK4(InverterID)
                Case "checkcalibrationdata" : CheckCalibrationData(InverterID)
            End Select
        Catch ex As Exception
            ' Errors, including failed CType or CInt conversions of form text or table columns in
            ' the readers below, are logged with the method name and not rethrown.
            SaveDebugText("Error In " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        Finally
            Call Sleep(100, True, False)
        End Try

        Ok4CommunicationActive = False

    End Function

    ''' <summary>
    ''' Returns the next free row index: it starts at NumberOfPVSystems and grows by one per new
    ''' inverter, so with 3 existing rows and 2 found it returns 5. Addresses 0 to 127 are tried in
    ''' order, each up to TxtNumberOfRetries times. The scan ends early when the wanted number of
    ''' new inverters is reached, and a cancel returns 0 after deleting what this search collected.
    ''' </summary>
    Private Function SearchOK4() As Integer

        SearchOK4 = NumberOfPVSystems

        With Frm_AddOK4Inverter

            Dim UartOutput As String = vbNullString

            Call Frm_Main.OpdrachtenUitvoeren()

            For Modbus_ID = 0 To 127
                For IP_InverterNumber = 1 To CInt(.TxtNumberOfRetries.Text)

                    ' Once the search button shows its idle caption again, the retries for this
                    ' address stop; the cancel and count checks below still run.
                    If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                        Exit For
                    End If

                    .TxtSearchingInverterAddress.Text = Modbus_ID

                    .LblTest.Text = String.Format(Translate("TestNumber"), CStr(IP_InverterNumber), .TxtNumberOfRetries.Text)

                    'Let the text refresh
                    .Refresh()

                    Call Frm_Main.OpdrachtenUitvoeren()

                    'Send the instruction to the inverter and interpret the results
                    UartOutput = HexToText(SendToOK4("53363F0D", 11, Modbus_ID), False)

                    Call Frm_Main.OpdrachtenUitvoeren()

                    For K = 0 To NumberOfPVSystems
                        'Check if the firmware was already added!
                        If Mid(UartOutput, 4, 6) = StrInverter(K, 32) Then
                            UartOutput = vbNullString
                            Exit For
                        End If
                    Next

                    If UartOutput <> vbNullString Then

                        ' The new row goes at index SearchOK4 and gets model, group, name ("OK4-"
                        ' plus the identifier), identifier, and the Modbus address in column 25,
                        ' which SendToOK4 reads once the form is closed.
                        StrInverter(SearchOK4, 1) = "OK4-100"
                        StrInverter(SearchOK4, 13) = "1"   ' one panel string

                        StrInverter(SearchOK4, 2) = cnstGroupOK4
                        StrInverter(SearchOK4, 3) = "OK4-" & Mid(UartOutput, 4, 6)

                        StrInverter(SearchOK4, 32) = Mid(UartOutput, 4, 6)

                        StrInverter(SearchOK4, 25) = Modbus_ID

                        ' Column 4 holds the COM port name for serial and "0" for TCP; column 5 is
                        ' the "1"/"0" flag SendToOK4 uses to choose RS232Connection or
                        ' TCPVerbinding.
                        StrInverter(SearchOK4, 4) = If(.RdbComPort.Checked, .CmbComport.Text, "0")

                        If .RdbComPort.Checked = True Then
                            StrInverter(SearchOK4, 5) = "1"
                        Else
                            StrInverter(SearchOK4, 5) = "0"
                        End If

                        StrInverter(SearchOK4, 6) = .TxtIPaddress.Text
                        StrInverter(SearchOK4, 7) = .TxtPort.Text

                        Call Frm_Main.OpdrachtenUitvoeren()

                        ' The date is stored as ddMMyyyy text, e.g. 05032024.
                        StrInverter(SearchOK4, 9) = Format(Now, "ddMMyyyy")

                        .LblCollectingCalibrationData.Visible = True

                        Call Frm_Main.OpdrachtenUitvoeren()

                        ' The request goes to the Modbus address while the values are stored in
                        ' row SearchOK4.
                        ReadCalibrationData(Modbus_ID, SearchOK4)

                        Call Frm_Main.OpdrachtenUitvoeren()

                        .LblCollectingCalibrationData.Visible = False
                        .LblCalibrationName.Text = vbNullString

                        ' Counting the row before Exit For ends the retries for this address as
                        ' soon as one inverter answers.
                        SearchOK4 += 1

                        Call Frm_Main.OpdrachtenUitvoeren()

                        Exit For

                    Else

                        ' New rows found so far are SearchOK4 minus NumberOfPVSystems; e.g. 2
                        ' existing rows, a target of 1 and SearchOK4 at 3 gives 3 - 2 = 1, so
                        ' retries stop.
                        If CType(.TxtNumberOfInverters.Text, Int16) = SearchOK4 - NumberOfPVSystems Then
                            Exit For
                        End If

                    End If
                Next

                'Determine if the search button was pressed to prematurely stop the search
                If BlCancelSearchOK4 = True Then
                    ' The flag is reset so the next search starts clean, and 0 is returned in
                    ' place of a row count.
                    BlCancelSearchOK4 = False
                    DeleteDataNotAddedInverters()
                    SearchOK4 = 0
                    Exit Function
                End If

                ' The form's table is refilled once per address with the current row count.
                .FillOK4Table(SearchOK4)

                ' Same target test as inside the retry loop, here ending the address scan.
                If CType(.TxtNumberOfInverters.Text, Int16) = SearchOK4 - NumberOfPVSystems Then
                    Exit For
                End If

            Next
        End With

    End Function

    ''' <summary>
    ''' Reads calibration and identity values one request at a time into row Teller, then appends a
    ''' list row to the form. A value is stored only when its reply is non-empty; an empty reply
    ''' leaves that column as it was and moves on. After any stored value, a stopped search (idle
    ''' button caption) leaves the sub before the list row is added.
    ''' </summary>
    Private Sub ReadCalibrationData(ByVal InverterAddress As Integer, ByVal Teller As Integer)

        Dim UartOutput As String = vbNullString

        With Frm_AddOK4Inverter

            'Temporary, probably new OK4100 with high tolerance resistor
            StrInverter(Teller, 45) = "50.00"

            '-----Read Ical [59]/ OK!-------
            .LblCalibrationName.Text = "VacCal"

            UartOutput = HexToText(SendToOK4("5734323F0D", 11, InverterAddress), False)

            If UartOutput <> vbNullString Then
                ' The last four reply characters are parsed as hex; column 26 divides in
                ' ReadMainsVoltage and multiplies in ReadMainsCurrent.
                StrInverter(Teller, 26) = HexNaarDec(Right(UartOutput, 4), False)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString

            '-----Read Ucal [60] factor and Vmin [29] min OK!-------
            .LblCalibrationName.Text = "VacNom & VdcMin"

            UartOutput = HexToText(SendToOK4("53393F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                ' Column 27 keeps the last three characters as text and column 28 the two at
                ' position 4; ReadMainsVoltage uses 27 over 26, ReadPanelVoltage uses 28 as its
                ' base voltage.
                StrInverter(Teller, 27) = Right(UartOutput, 3)
                StrInverter(Teller, 28) = Mid(UartOutput, 4, 2)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString

            '-----Read Iout [58] OK!-------
            .LblCalibrationName.Text = "WhCal"

            UartOutput = HexToText(SendToOK4("5734343F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                StrInverter(Teller, 31) = HexNaarDec(Right(UartOutput, 4), False)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString

            '-----Read Vmax [31] OK!-------
            .LblCalibrationName.Text = "VdcStart"

            UartOutput = HexToText(SendToOK4("4234423F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                ' Keeps the first two of the last four characters, e.g. "…1A2B" becomes "1A",
                ' parsed as hex to 26; Right of a two-character string returns it whole.
                UartOutput = Right(UartOutput, 4)
                UartOutput = Left(UartOutput, 2)
                StrInverter(Teller, 29) = HexNaarDec(Right(UartOutput, 4), False)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString

            '-----Read Vstart [62] OK!-------
            .LblCalibrationName.Text = "VdcStop"

            UartOutput = HexToText(SendToOK4("4234413F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                ' Same extraction into column 30, the lower end of ReadPanelVoltage's range, with
                ' column 29 as the upper end.
                UartOutput = Right(UartOutput, 4)
                UartOutput = Left(UartOutput, 2)
                StrInverter(Teller, 30) = HexNaarDec(Right(UartOutput, 4), False)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString

            '-----Read Batch number [34] OK!-------
            .LblCalibrationName.Text = "Batch number"

            UartOutput = HexToText(SendToOK4("53373F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                ' Six characters from position 4, the same slice ReadBatchNumberOK4 stores.
                StrInverter(Teller, 34) = Mid(UartOutput, 4, 6)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString

            '-----Read Firmware version [33] OK!-------
            .LblCalibrationName.Text = "firmware version"

            UartOutput = HexToText(SendToOK4("53383F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                ' Characters 4 and 5, a dot, then character 7; e.g. "12" and "3" give "12.3".
                StrInverter(Teller, 33) = Mid(UartOutput, 4, 2) & "." & Mid(UartOutput, 7, 1)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString


            '-----Read kWh-------
            .LblCalibrationName.Text = "kWh."

            UartOutput = HexToText(SendToOK4("453F0D", 11, InverterAddress), False)
            If UartOutput <> vbNullString Then
                ' Six characters from position 4 are parsed as hex and divided by 1000, e.g.
                ' 0003E8 = 1000 gives "1.000"; the comma replace keeps a dot decimal separator in
                ' every culture, and column 24 gets the same text.
                StrInverter(Teller, 59) = (HexNaarDec(Mid(UartOutput, 4, 6), False) / 1000).ToString("F3").Replace(",", ".")
                StrInverter(Teller, 24) = StrInverter(Teller, 59)
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then
                    Exit Sub
                End If
            End If

            UartOutput = vbNullString


            .LblCalibrationName.Text = vbNullString

            ' The item shows the inverter name with image index 0, checked by default; sub-items
            ' follow the list's column order.
            Dim Item1 As New System.Windows.Forms.ListViewItem(StrInverter(Teller, 3), 0) With
                {
                    .Checked = True
                }

            Item1.SubItems.Add(InverterAddress)
            'kWh
            Item1.SubItems.Add(StrInverter(Teller, 59))
            'I_cal
            Item1.SubItems.Add(StrInverter(Teller, 26))
            'U_cal
            Item1.SubItems.Add(StrInverter(Teller, 27))
            'U_cal factor
            Item1.SubItems.Add(StrInverter(Teller, 28))
            'V_out_cal
            Item1.SubItems.Add(StrInverter(Teller, 31))
            'V_max
            Item1.SubItems.Add(StrInverter(Teller, 29))
            'V_min
            Item1.SubItems.Add(StrInverter(Teller, 30))
            'Firmware
            Item1.SubItems.Add(StrInverter(Teller, 33))
            'Batch_number
            Item1.SubItems.Add(StrInverter(Teller, 34))

            .LstOK4.Items.AddRange(New System.Windows.Forms.ListViewItem() {Item1})

            'Gebruik de volledige grootte van de kolommen
            For H = 0 To .LstOK4.Columns.Count - 1
                .LstOK4.AutoResizeColumn(H, System.Windows.Forms.ColumnHeaderAutoResizeStyle.HeaderSize)
            Next

            .LstOK4.Refresh()

        End With

    End Sub

    ''' <summary>
    ''' Sends the same five requests as ReadCalibrationData; each reply overwrites the previous one
    ''' and none is stored in the table, so the effect is the exchanges and whatever SendToOK4 and
    ''' CheckConnectionStatus record.
    ''' </summary>
    Private Sub CheckCalibrationData(InverterID As Integer)

        Dim UartOutput As String

        '-----Read Ical [59]-------
        UartOutput = HexToText(SendToOK4("5734323F0D", 11, InverterID), False)

        '-----Read Ucal [60] factor and Vmin [29] min-------
        UartOutput = HexToText(SendToOK4("53393F0D", 11, InverterID), False)

        '-----Read Iout [58]-------
        UartOutput = HexToText(SendToOK4("5734343F0D", 11, InverterID), False)

        '-----Read Vmax [31]-------
        UartOutput = HexToText(SendToOK4("4234423F0D", 11, InverterID), False)

        '-----Read Vstart [62]-------
        UartOutput = HexToText(SendToOK4("4234413F0D", 11, InverterID), False)

    End Sub

    ''' <summary>
    ''' CommunicationOK4 lets readfirmware through whatever column 66 holds. When the sun is below
    ''' the horizon no request is sent: the timer interval comes from column 8, columns 66 and 76
    ''' are reset and ResetVariabelenOmvormer clears the row.
    ''' </summary>
    Private Sub ReadFirmwareOK4(ByVal InverterID As Integer)

        Dim UartOutput As String

        If BlSunBelowHorizon = True Then

            ' Column 8 text is converted to Integer implicitly; non-numeric text throws, which
            ' CommunicationOK4 catches.
            Frm_Main.TmrOK4.Interval = StrInverter(InverterID, 8)

            'Prevent sending an deleting the error message directly on start up
            StrInverter(InverterID, 66) = "2"
            StrInverter(InverterID, 76) = "0"

            ResetVariabelenOmvormer(InverterID, False)

        Else

            '-----Read firmware version [33]-------
            UartOutput = HexToText(SendToOK4("53383F0D", 11, InverterID), False)

            ' In Visual Basic an empty string equals Nothing, so a failed exchange returning ""
            ' also leaves the stored version unchanged.
            If UartOutput = Nothing Then
                Exit Sub
            End If

            StrInverter(InverterID, 33) = Mid(UartOutput, 4, 2) & "." & Mid(UartOutput, 7, 1)

        End If

    End Sub

    Private Sub ReadBatchNumberOK4(ByVal InverterID As Integer)

        Dim UartOutput As String

        '-----Read Batch number [34] OK!-------
        UartOutput = HexToText(SendToOK4("53373F0D", 11, InverterID), False)
        If UartOutput = Nothing Then
            Exit Sub
        End If

        ' UpdateFirmwareVersionInverter runs only after a batch number was actually read.
        StrInverter(InverterID, 34) = Mid(UartOutput, 4, 6)

        UpdateFirmwareVersionInverter(InverterID)

    End Sub

    Private Sub ReadMainsVoltage(ByVal InverterID As Integer)

        Dim UartOutput As String

        '-----Read Vactual---------
        UartOutput = HexToText(SendToOK4("5730323F0D", 11, InverterID), False)

        If UartOutput = Nothing Then
            Exit Sub
        End If

        'Get the mains voltage
        StrInverter(InverterID, 46) = (HexNaarDec(Right(UartOutput, 4), False) * (StringToDouble(StrInverter(InverterID, 27)) / StringToDouble(StrInverter(InverterID, 26)))).ToString("F2").Replace(",", ".")

    End Sub

    Private Sub ReadMainsCurrent(ByVal InverterID As Integer)

        Dim UartOutput As String
        Dim SentTeller As Double

        'This part prevents nonsense data being put into the inverter when it was asleep (mains too low) and the current dropped to 0 
        If Val(StrInverter(InverterID, 46)) = 0 And Val(StrInverter(InverterID, 48)) = 0 Then

            StrInverter(InverterID, 47) = "0.00"

            'It's necessary to make the inverter go to sleep
            StrInverter(InverterID, 66) = "2"

        Else

            'Temporary correction
            StrInverter(InverterID, 45) = "50.00"

            '-----Read Iactual---------
            UartOutput = HexToText(SendToOK4("5730343F0D", 11, InverterID), False)
            If UartOutput = Nothing Then
                Exit Sub
            End If

            SentTeller = HexNaarDec(Right(UartOutput, 4), False)

            ' Current is raw × (col45 / col31) × (col26 / col27) × the fixed factor; raw 1000,
            ' 50/500 and 1000/250 give 1000 × 0.1 × 4 × 0.000429… = "0.17".
            StrInverter(InverterID, 47) = (Val(SentTeller) * (StringToDouble(StrInverter(InverterID, 45)) / StringToDouble(StrInverter(InverterID, 31))) * (StringToDouble(StrInverter(InverterID, 26)) / StringToDouble(StrInverter(InverterID, 27))) * 0.0004291534423828125).ToString("F2").Replace(",", ".")

            'Calculate the Pac in kW
            If Val(StrInverter(InverterID, 46)) > 0 And Val(StrInverter(InverterID, 47)) > 0 Then

                'Make sure the dashboard displays a positive value when the PV system doesn't exceed it's limits (the OK4 has got no power mode or protection against to much power)
                If Val(GetMaxPowerInverter(StrInverter(InverterID, 1))) > Val(StrInverter(InverterID, 46)) * Val(StrInverter(InverterID, 47)) Then
                    StrInverter(InverterID, 65) = (Val(StrInverter(InverterID, 46)) * Val(StrInverter(InverterID, 47))).ToString("F2").Replace(",", ".")
                Else
                    StrInverter(InverterID, 65) = "0.00"
                End If

            End If

            'Calculate Pdc in kW
            If Val(StrInverter(InverterID, 65)) > 0 Then
                ' Pdc comes from CalculatePdc only for a positive Pac, so a zero Pac also zeroes
                ' Pdc and the panel current below.
                StrInverter(InverterID, 50) = CalculatePdc(Val(StrInverter(InverterID, 65)), InverterID).ToString("F2").Replace(",", ".")
            Else
                StrInverter(InverterID, 50) = "0.00"
            End If

            'Calculate the panel current from Pdc and the panel voltage
            If Val(StrInverter(InverterID, 50)) > 0 And Val(StrInverter(InverterID, 48)) > 0 Then
                ' Panel current is Pdc over panel voltage, e.g. 250 / 50 = "5.00".
                StrInverter(InverterID, 49) = (Val(StrInverter(InverterID, 50)) / Val(StrInverter(InverterID, 48))).ToString("F2").Replace(",", ".")
            Else
                StrInverter(InverterID, 49) = "0.00"
            End If

            'Get the highest Pdc of the day
            If Val(StrInverter(InverterID, 50)) > Val(StrInverter(InverterID, 73)) Then
                StrInverter(InverterID, 73) = StrInverter(InverterID, 50)
            End If

            'Put the Pdc at 1,5 times the Pac if it isn't bigger than the Pac
            If Val(StrInverter(InverterID, 65)) >= Val(StrInverter(InverterID, 50)) Then
                ' When Pac is at least Pdc, Pdc becomes 1.5 × Pac (200 gives 300); the panel
                ' current above was already computed from the earlier Pdc.
                StrInverter(InverterID, 50) = (Val(StrInverter(InverterID, 65)) * 1.5)
            End If

            'Calculate the efficiency of the OK4
            CalculateInverterEfficiency(InverterID)

        End If

    End Sub

    Private Sub ReadPanelVoltage(ByVal InverterID As Integer)

        Dim UartOutput As String
        Dim SentTeller As Double

        '-----Read Vsupply---- (2x)OK!
        UartOutput = HexToText(SendToOK4("4230413F0D", 11, InverterID), False)

        If UartOutput = Nothing Then
            Exit Sub
        End If

        ' Two characters from position 6 are parsed as hex, e.g. "80" = 128; panel voltage = col28
        ' × (1 + (raw − col30) / (col29 − col30)), so 30, 100, 200 and raw 150 give 30 × 1.5 =
        ' "45.00". A zero raw value stores "0.00", which feeds the sleep check in
        ' ReadMainsCurrent.
        SentTeller = HexNaarDec(Mid(UartOutput, 6, 2), False)
        If SentTeller > 0 Then
            StrInverter(InverterID, 48) = (StringToDouble(StrInverter(InverterID, 28)) * (1 + ((SentTeller - StringToDouble(StrInverter(InverterID, 30))) / (StringToDouble(StrInverter(InverterID, 29)) - StringToDouble(StrInverter(InverterID, 30)))))).ToString("F2").Replace(",", ".")
        Else
            StrInverter(InverterID, 48) = "0.00"
        End If

    End Sub

    Private Sub ReadTemperature(ByVal InverterID As Integer)

        Dim UartOutput As String
        Dim TempValue As String

        '-----Read Temp Inverter OK!----
        UartOutput = HexToText(SendToOK4("4230393F0D", 11, InverterID), False)

        If UartOutput = Nothing Then
            Exit Sub
        End If

        TempValue = HexNaarDec(Mid(UartOutput, 6, 2), False)

        'Temp_value = (A/(B-Ln(255/Raw_ADC_Value-1)))
        TempValue = CInt(-273 + (3920 / (12.3953 - Math.Log(255 / StringToDouble(TempValue) - 1)))).ToString("F2").Replace(",", ".")

        If TempValue = "Na" Then
            TempValue = "0"
        End If

        ' Only positive results replace column 57, so a bad or zero reading keeps the last
        ' temperature.
        If StringToDouble(TempValue) > 0 Then
            StrInverter(InverterID, 57) = TempValue
        End If

    End Sub

    Private Sub ReadTotalDeliveredPower(ByVal InverterID As Integer)

        Dim UartOutput As String
        Dim SentTeller As Double

        '-----Read SPEnergy---- 
        UartOutput = HexToText(SendToOK4("453F0D", 11, InverterID), False)
        If UartOutput = Nothing Then
            Exit Sub
        End If

        ' Six characters from position 4 are parsed as hex and divided by 1000, the same scale
        ' ReadCalibrationData uses for column 59.
        SentTeller = HexNaarDec(Mid(UartOutput, 4, 6), False) / 1000

        'This discards the readings that are obviously wrong, because they differ more than 5kWh with the previous reading
        If Val(StrInverter(InverterID, 59)) = 0 Or (SentTeller > 0 And SentTeller > Val(StrInverter(InverterID, 59)) And SentTeller - Val(StrInverter(InverterID, 59)) < 5) Then
            StrInverter(InverterID, 59) = SentTeller.ToString("F3").Replace(",", ".")
        End If

    End Sub

    ''' <summary>
    ''' Builds the frame "00", address character via AscToHex, instruction, then the checksum;
    ''' Uitvoer is ByRef, so the framed text is written back to the caller's argument. While the add
    ''' form is visible the number passed is the Modbus address itself; otherwise it is a row index
    ''' whose column 25 holds the address. Returns the reply as hex text after CheckConnectionStatus
    ''' has seen the outcome.
    ''' </summary>
    Private Function SendToOK4(ByRef Uitvoer As String, ByVal NumberOfBytesToReceive As Integer, ByVal Omvormernummer As Integer) As String

        Dim VerbindingControle As Integer
        Dim Teller As Integer
        Dim str As String
        Dim OK4Nummer As String
        Dim OMVNR As String
        Dim Fout As Boolean = True

        'When search is canceled
        If BlCancelSearchOK4 = True Then
            ' A cancelled search returns "" at once, so every reader skips storing.
            Return ""
        End If

        Teller = 0
        str = ""
        OK4Nummer = "OK4-"

        If Frm_AddOK4Inverter.Visible = True Then
            OMVNR = Omvormernummer
        Else
            OMVNR = StrInverter(Omvormernummer, 25)
        End If

        Uitvoer = ChecksumDataOK4("00" & AscToHex(Chr(CInt(OMVNR))) & Uitvoer)

        OMVNR = Format(Omvormernummer, "00")

        ' Repeats until the reply has the expected length or three attempts were made; with the
        ' form closed the row's own port or IP settings are used, while it is open the form's
        ' settings are.
        Do Until NumberOfBytesToReceive = str.Length Or Teller >= 3

            Select Case Frm_AddOK4Inverter.Visible
                Case False

                    'Controle voor Comport of TCPportadres
                    If StrInverter(Omvormernummer, 5) = "1" Then
                        str = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, cnstGroupOK4, StrInverter(Omvormernummer, 4))
                    Else
                        str = TCPVerbinding(Omvormernummer, cnstGroupOK4, StrInverter(Omvormernummer, 6), CInt(StrInverter(Omvormernummer, 7)), Uitvoer, NumberOfBytesToReceive)
                    End If

                ' Fout starts True, so this case handles a visible add form.
                Case Fout

                    Select Case True

                        Case BlSearchOK4OnSerialPort
                            str = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, cnstGroupOK4, Frm_AddOK4Inverter.CmbComport.Text)

                            'En de return waarde 10061 is de foutcode bij een mislukte poging
                            If Not Len(str) = NumberOfBytesToReceive Or str = "10061" Then
                                str = ""
                            End If

                        Case Not BlSearchOK4OnSerialPort

                            str = TCPVerbinding(Omvormernummer, cnstGroupOK4, Frm_AddOK4Inverter.TxtIPaddress.Text, CInt(Frm_AddOK4Inverter.TxtPort.Text), Uitvoer, NumberOfBytesToReceive)

                            If Not Len(str) = NumberOfBytesToReceive Or str = "10061" Then
                                str = ""
                            End If

                    End Select
            End Select

            Teller += 1

            'Controle om kortere waarden dan 5 te vermijden
            If NumberOfBytesToReceive = 999 And str.Length > 5 _
                Or StrInverter(Omvormernummer, 5) = "0" And str = "10060" Then
                Exit Do
            End If

        Loop

        ' Status codes: 1 wrong length, 2 empty reply or serial with port "0", 3 "10060", 4
        ' "10061", 5 bad checksum; later checks overwrite earlier ones, so an empty reply ends as
        ' 2.
        If Not str.Length = NumberOfBytesToReceive And Not NumberOfBytesToReceive = 999 Then
            VerbindingControle = 1
        End If

        If str.Length = 0 Or (StrInverter(Omvormernummer, 5) = "1" And StrInverter(Omvormernummer, 4) = "0") Then
            VerbindingControle = 2
        End If

        If str = "10060" Then
            VerbindingControle = 3
        End If

        If str = "10061" Then
            VerbindingControle = 4
        End If

        'Check the data
        If VerbindingControle = 0 Then
            ' Only a reply with status 0 is turned into hex and checksum-tested.
            str = AscToHex(str)

            If Not CheckDataOK4(Omvormernummer, str) Then
                VerbindingControle = 5
            End If

        End If

        str = CheckConnectionStatus(Omvormernummer, Uitvoer, str, OK4Nummer, VerbindingControle)

        Return str

    End Function

    ''' <summary>
    ''' Adds every byte but the last (hex pairs, stopping before the final pair) and keeps Not sum
    ''' And 127, i.e. 127 − (sum And 127); the last byte must be that plus 128. Bytes 53 and 36 sum
    ''' to 137, giving 127 − 9 = 118, so the final byte must be F6 (246).
    ''' </summary>
    Private Function CheckDataOK4(ByVal InverterId As Integer, ByVal Invoer As String) As Boolean

        Dim controle As Integer = 0

        'Controle door checksum
        For teller As Integer = 1 To Len(Invoer) - 2 Step 2
            controle += HexToDec(Mid(Invoer, teller, 2), False)
        Next

        controle = Not controle And 127

        If controle - (HexToDec(Right(Invoer, 2), False) - 128) = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Turns each hex pair into a character, adds their codes and appends Not sum And 127 through
    ''' AscToHex; e.g. a sum of 300 gives 127 − 44 = 83. Unlike CheckDataOK4, no 128 is added.
    ''' </summary>
    Private Function ChecksumDataOK4(ByVal Invoer As String) As String

        Dim Decimal_Value As Integer
        Dim Uitvoer As String = vbNullString

        'Checksum toevoegen
        'bytes omzetten
        For I = 1 To Len(Invoer) Step 2
            Uitvoer &= Chr(HexNaarDec(Mid(Invoer, I, 2), True))
        Next

        For I = 1 To Len(Uitvoer)
            Decimal_Value += Asc(Mid(Uitvoer, I, 1))
        Next

        Uitvoer = Chr(Not Decimal_Value And 127)

        Return Invoer & AscToHex(Uitvoer)

    End Function

    ''' <summary>
    ''' The picture is hidden while the OK4 image, position and size are set and shown afterwards.
    ''' The firmware-revision label is retitled to batch number, matching column 34; temperature,
    ''' firmware and efficiency fields are shown, operating hours, errors, firmware date and the
    ''' multi-string panel hidden.
    ''' </summary>
    Public Sub OK4ScreenOn(ByVal InverterID As Integer)

        With Frm_Main

            .imgInverter.Hide()
            .imgInverter.SizeMode = PictureBoxSizeMode.Zoom
            .imgInverter.Location = New Point(9, 38)
            .imgInverter.Size = New Size(65, 47)
            .imgInverter.Image = My.Resources.OK4
            .imgInverter.Show()
            .imgInverter.Refresh()

            .LblOperatingHoursLowerScreen.Visible = False
            .TxtOperatingHoursLowerScreen.Visible = False

            .LblInverterTempLowerScreen.Visible = True

            .LblInverterErrorsLowerScreen.Visible = False
            .TxtInverterErrorsLowerScreen.Visible = False

            .LblFirmwareRevisionLowerScreen.Text = Translate("BatchNumber")
            .LblFirmwareRevisionLowerScreen.Visible = True

            .LblFirmwareVersionLowerScreen.Text = Translate("firmwareVersion")
            .LblFirmwareVersionLowerScreen.Visible = True
            .TxtFirmwareVersionLowerScreen.Visible = True

            .TxtFirmwareRevisionLowerScreen.Visible = True
            .LblFirmwareDateLowerScreen.Visible = False
            .TxtFirmwareDateLowerScreen.Visible = False

            .pnlMultipleStrings.Visible = False

            .LblEfficiencyLowerScreen.Visible = True
            .TxtEfficiencyLowerScreen.Visible = True

        End With

    End Sub

    ''' <summary>
    ''' Hides the same OK4 fields, but leaves imgInverter, the temperature label,
    ''' TxtFirmwareRevisionLowerScreen and pnlMultipleStrings as they are.
    ''' </summary>
    Public Sub OK4ScreenOff()

        With Frm_Main

            .LblOperatingHoursLowerScreen.Visible = False
            .TxtOperatingHoursLowerScreen.Visible = False
            .LblInverterErrorsLowerScreen.Visible = False
            .TxtInverterErrorsLowerScreen.Visible = False

            .LblFirmwareVersionLowerScreen.Visible = False
            .TxtFirmwareVersionLowerScreen.Visible = False
            .LblFirmwareRevisionLowerScreen.Visible = False
            .LblFirmwareDateLowerScreen.Visible = False
            .TxtFirmwareDateLowerScreen.Visible = False

            .LblEfficiencyLowerScreen.Visible = False
            .TxtEfficiencyLowerScreen.Visible = False

        End With

    End Sub

End Module
