''' <summary>
''' Talks to SolarEdge inverters over RS232 or TCP and copies values from their replies into the
''' shared StrInverter table. CommunicationSolarEdge lets one caller communicate at a time by using
''' the SolarEdgeCommunicationActive flag. It then runs a connection check, a live-data read or a
''' search. Each of those sends the same request through SendToSolaredge, which appends a CRC,
''' retries and checks the reply, and stores it as hex text in the module-level Buffer. GetData
''' reads registers only from Buffer, so every GetData call must come after the SendToSolaredge call
''' that filled it.
''' </summary>
Module SolarEdge

#Region "Declarations"

    ''' <summary>
    ''' Hex text of the latest reply, or of one 498-character frame during a search; all GetData
    ''' results come from whatever it currently holds.
    ''' </summary>
    Private Buffer As String = Nothing

#End Region

#Region "CommunicationSolarEdge"
    Public Function CommunicationSolarEdge(ByRef Instruction As String, Optional ByRef InverterID As Integer = 0) As Integer
        ' Live-data reads only go ahead when column 66 (the status GetData returns for register
        ' 40108) is "2" or "4"; a check or search always runs, and an early exit returns 0.
        If (StrInverter(InverterID, 66) <> "2" And StrInverter(InverterID, 66) <> "4") And Instruction.ToLower <> "checkconnection" And Instruction.ToLower <> "searchsolaredge" Then Exit Function
        Dim NumberOfNewInverters As Integer = 0
        Try
            ' Blocks until any other caller has finished. The pauses before and after each
            ' exchange space out requests on the shared line.
            While SolarEdgeCommunicationActive
                Sleep(20, True, True)
            End While
            Sleep(100, False, False)
            SolarEdgeCommunicationActive = True
            Select Case Instruction.ToLower
                Case "checkconnection" : CheckConnection(InverterID)
                Case "getcurrentdata" : GetCurrentData(InverterID)
                Case "searchsolaredge" : NumberOfNewInverters = SearchSolarEdge()
            End Select

        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            Sleep(100, True, False)
        End Try

        CommunicationSolarEdge = NumberOfNewInverters
        ' The flag is cleared after the Try block, so a caught exception still releases it for the
        ' next caller.
        SolarEdgeCommunicationActive = False
    End Function

    Private Sub CheckConnection(InverterID As Integer)
        Dim BufferCheckConnection = "01039C40007A"
        ' Expected raw reply length; after AscToHex it is 498 hex characters, the frame size
        ' SearchSolarEdge splits on.
        Dim NumberOfBytesToReceive = 249
        Buffer = SendToSolaredge(BufferCheckConnection, NumberOfBytesToReceive, InverterID)
        If Buffer = Nothing Then Exit Sub
        ' Stores only the status register; the other fields are refreshed by GetCurrentData.
        StrInverter(InverterID, 66) = GetData(40108, 0)
    End Sub

    Private Function SearchSolarEdge() As Integer
        Dim NumberOfNewInverters As Integer = 0
        Dim BufferSearchSolarEdge = "01039C40007A"
        Dim NumberOfBytesToReceive = 999
        ' Inverter number 9999 tells SendToSolaredge to use the connection settings from the
        ' add-inverter form. Length 999 lets it accept a reply of any size, so several inverters
        ' can answer at once.
        Buffer = SendToSolaredge(BufferSearchSolarEdge, NumberOfBytesToReceive, 9999)
        If Buffer = Nothing Then Return 0
        ' Index of the last 498-character frame; for example, 996 characters gives 996 \ 498 - 1 =
        ' 1, so frames 0 and 1 are read, and under 498 characters gives -1 and no loop.
        Dim NumberOfNewSolarEdgeInverters As Integer = Buffer.Length \ 498 - 1
        Dim FullBuffer As String = Buffer
        For i = 0 To NumberOfNewSolarEdgeInverters
            Dim PieceOfData = Mid(FullBuffer, 1 + i * 498, 498)
            ' GetData reads from Buffer, so it is pointed at this frame before any field is
            ' decoded.
            Buffer = PieceOfData
            Dim Identical As Boolean = False
            Dim SerialNumber As String = HexToAscii(Mid(PieceOfData, 215, 16), False)
            ' Compares against rows 0 to NumberOfPVSystems inclusive, so a serial already present
            ' in any of those rows is skipped.
            For k = 0 To NumberOfPVSystems
                If StrInverter(k, 32) = SerialNumber Then
                    Identical = True : Exit For
                End If
            Next

            If Not Identical Then
                ' New inverters are appended after the existing rows in the order they are found,
                ' each row storing its own index in column 0.
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 0) = NumberOfPVSystems + NumberOfNewInverters
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 2) = GetData(40005, 0)
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 3) = Translate("New")
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 32) = SerialNumber
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 1) = GetData(40021, 0)
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 33) = GetData(40045, 0)
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 25) = GetData(40069, 0)
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 13) = GetNumberOfStrings(NumberOfPVSystems + NumberOfNewInverters)
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 66) = GetData(40108, 0)
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 24) = GetData(40094, 0)
                ' Columns 24 and 59 both start from the same lifetime energy reading;
                ' GetCurrentData later updates only column 59.
                StrInverter(NumberOfPVSystems + NumberOfNewInverters, 59) = GetData(40094, 0)

                NumberOfNewInverters += 1
            End If

            ' Passes the running count so the form can show the inverters found so far.
            If Not BlCancelSearchSolarEdge Then Frm_AddSolarEdgeInverter.FillSolarEdgeTable(NumberOfNewInverters)
        Next

        ' A cancelled search is reset, its appended rows are removed through
        ' DeleteDataNotAddedInverters, and it reports zero.
        If BlCancelSearchSolarEdge Then BlCancelSearchSolarEdge = False : DeleteDataNotAddedInverters() : NumberOfNewInverters = 0
        Return NumberOfNewInverters
    End Function

    Private Sub GetCurrentData(ByVal InverterID As Integer)
        Dim BufferGetCurrentdata = "01039C40007A"
        Dim NumberOfBytesToReceive = 249

        Buffer = SendToSolaredge(BufferGetCurrentdata, NumberOfBytesToReceive, InverterID)
        If Buffer = Nothing Then Exit Sub

        ' Lifetime energy is eight hex characters (two registers) divided by 1000.
        Dim CurrentTotalEnergy As String = Mid(Buffer, 379, 8) : Dim TotalEnergy As Double = HexNaarDec(CurrentTotalEnergy, False) / 1000
        ' Only plausible rises are stored: with 1200.000 saved, a reading of 1250.5 is kept (rise
        ' 50.5), while 1300 (rise 100) or any drop is ignored. An empty or zero value always takes
        ' the reading.
        If Val(StrInverter(InverterID, 59)) = 0 Or (TotalEnergy > 0 And TotalEnergy > Val(StrInverter(InverterID, 59)) And TotalEnergy - Val(StrInverter(InverterID, 59)) < 75) Then StrInverter(InverterID, 59) = TotalEnergy.ToString("F3").Replace(",", ".")

        ' The second argument is the register holding the scale factor for the first, decoded in
        ' GetData.
        StrInverter(InverterID, 48) = GetData(40099, 40100)
        StrInverter(InverterID, 49) = GetData(40097, 40098)
        StrInverter(InverterID, 50) = GetData(40101, 40102)
        StrInverter(InverterID, 46) = GetData(40077, 40083)
        StrInverter(InverterID, 47) = GetData(40072, 40076)
        StrInverter(InverterID, 65) = GetData(40084, 40085)
        StrInverter(InverterID, 45) = GetData(40086, 40087)
        StrInverter(InverterID, 66) = GetData(40108, 0)
        ' A factor under 40000 is used directly as the divisor, here 100.
        StrInverter(InverterID, 57) = GetData(40104, 100)

        CalculateInverterEfficiency(InverterID)
    End Sub

    Private Function GetData(Address As Integer, Factor As Integer) As String
        ' Each register is four hex characters; address 40108 gives (108 * 4) + 3 = 435, so
        ' characters 435 to 438 are read.
        Dim GetDataBuffer As String = Mid(Buffer, (Address - 40000) * 4 + 3, 4)

        ' Factors above 40000 are register addresses whose value gives a power of ten: "ffff"
        ' divides by 10, "fffe" by 100, and so on.
        If Factor > 40000 Then
            Select Case Mid(Buffer, (Factor - 40000) * 4 + 3, 4).ToLower
                Case "0000" : Factor = 1
                Case "ffff" : Factor = 10
                Case "fffe" : Factor = 100
                Case "fffd" : Factor = 1000
                Case "fffc" : Factor = 10000
                Case "fffb" : Factor = 100000
                Case "fffa" : Factor = 1000000
            End Select
        End If

        Dim Uitvoer As String
        If Factor = 0 Then
            ' Formats to two decimals and forces a dot separator whatever the regional settings.
            Uitvoer = HexToDec(GetDataBuffer, False).ToString("F2").Replace(",", ".")
        Else
            Uitvoer = (HexToDec(GetDataBuffer, False) / Factor).ToString("F2").Replace(",", ".")
        End If

        ' These addresses overwrite the numeric result: text fields are decoded as ASCII, and
        ' 40094 is read as the 32-bit energy total.
        Select Case Address
            Case 40005 : Uitvoer = HexToAscii(Mid(Buffer, 23, 18), True)
            Case 40021 : Uitvoer = HexToAscii(Mid(Buffer, 87, 32), True)
            Case 40045 : Uitvoer = HexToAscii(Mid(Buffer, 183, 32), True)
            Case 40053 : Uitvoer = HexToAscii(Mid(Buffer, 215, 16), False)
            Case 40094 : Dim CurrentTotalEnergy As String = Mid(Buffer, 379, 8) : Uitvoer = (HexNaarDec(CurrentTotalEnergy, False) / 1000).ToString("F3").Replace(",", ".")
            ' Drops the decimals, so register value 0004 becomes "4.00" and then "4", which
            ' matches the "4" compared against in CommunicationSolarEdge.
            Case 40108 : Uitvoer = Val(Uitvoer).ToString
        End Select

        Return Uitvoer
    End Function

    Private Function SendToSolaredge(ByRef Uitvoer As String, ByRef NumberOfBytesToReceive As Integer, ByVal Omvormernummer As Integer) As String
        If BlCancelSearchSolarEdge Then Return ""
        Dim CommunicationStatus As Integer = 0 : Dim CommunicationAttempt As Integer = 0 : Dim Invoer As String = ""
        Dim InverterCode As String = "SED-"
        Dim InverterCommunicateWithId As String
        ' Search mode reads columns 5 to 7 from row 0 while not using the form, since the number
        ' is reset to 0.
        If Omvormernummer = 9999 Then InverterCommunicateWithId = "9999" : Omvormernummer = 0 Else InverterCommunicateWithId = StrInverter(Omvormernummer, 25)
        ' Uitvoer is ByRef, so the caller's request string also gets the CRC appended.
        Uitvoer = Uitvoer & CRC16(Uitvoer) 'Toevoegen CRC 16 validatie
        While Not (NumberOfBytesToReceive = Invoer.Length) And CommunicationAttempt < 3
            ' For a Boolean, Case Nothing matches False, so the stored inverter settings are used
            ' whenever the add-inverter form is hidden.
            Select Case Frm_AddSolarEdgeInverter.Visible
                Case Nothing
                    If StrInverter(Omvormernummer, 5) = "1" Then 'RS232
                        Invoer = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, cnstGroupSolarEdge, StrInverter(Omvormernummer, 4))
                    Else 'TCP
                        Invoer = TCPVerbinding(Omvormernummer, cnstGroupSolarEdge, StrInverter(Omvormernummer, 6), StrInverter(Omvormernummer, 7), Uitvoer, NumberOfBytesToReceive)
                    End If
                Case True
                    If Frm_AddSolarEdgeInverter.RdbComPort.Checked Then 'Com Port
                        Invoer = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, cnstGroupSolarEdge, Frm_AddSolarEdgeInverter.CmbComport.Text)
                    Else 'TCP
                        Invoer = TCPVerbinding(Omvormernummer, cnstGroupSolarEdge, Frm_AddSolarEdgeInverter.TxtIPAddress.Text, Frm_AddSolarEdgeInverter.TxtPort.Text, Uitvoer, NumberOfBytesToReceive)
                    End If
                    If NumberOfBytesToReceive <> 999 Then
                        ' When the form is open, any reply of the wrong length, or "10061", is
                        ' discarded so that the next attempt starts clean.
                        If Not Len(Invoer) = NumberOfBytesToReceive Or Invoer = "10061" Then Invoer = ""
                    End If
            End Select

            CommunicationAttempt += 1
            ' Stops retrying once a search has any reply over five characters, or once the line
            ' timed out with column 5 set to "0".
            If (NumberOfBytesToReceive = 999 And Invoer.Length > 5) Or (StrInverter(Omvormernummer, 5) = "0" And Invoer = "10060") Then Exit While
        End While

        'Controleren resultaat uit communicatie
        If (Not Invoer.Length = NumberOfBytesToReceive) And (Not NumberOfBytesToReceive = 999) Then CommunicationStatus = 1 'Data niet compleet
        ' Later checks override earlier ones: an empty reply is status 2 even when it is also
        ' incomplete.
        If Invoer.Length = 0 Then CommunicationStatus = 2
        If Invoer = "10060" Then CommunicationStatus = 3
        If Invoer = "10061" Then CommunicationStatus = 4
        If CommunicationStatus = 0 Then
            ' Only a complete reply is converted to hex and CRC-checked; a failed check gives
            ' status 5.
            Invoer = AscToHex(Invoer)
            If Not CheckDataSolarEdge(Omvormernummer, Invoer) Then CommunicationStatus = 5
        End If
        ' CheckConnectionStatus returns the final reply string, which callers treat as a failure
        ' when it is empty.
        Invoer = CheckConnectionStatus(Omvormernummer, Uitvoer, Invoer, InverterCode, CommunicationStatus)
        SendToSolaredge = Invoer
    End Function

    Private Function CheckDataSolarEdge(ByVal InverterId As Integer, ByRef Invoer As String) As Boolean
        If Invoer = "" Or Invoer = "0" Then Exit Function
        ' The last four hex characters are the received CRC; it must equal the CRC16 of everything
        ' before it. An empty or "0" reply returns False.
        Dim CheckSumFromMessage = Mid(Invoer, Invoer.Length - 3, 4)
        Dim CheckSumFromData = CRC16(Mid(Invoer, 1, Invoer.Length - 4))
        If CheckSumFromData = CheckSumFromMessage Then Return True Else Return False
    End Function

#End Region

#Region "Screen"
    Public Sub SolarEdgeScreenOn(ByVal InverterID As Integer)
        With Frm_Main
            .imgInverter.Hide()
            ' The SolarEdge picture is only set when the row belongs to the SolarEdge group;
            ' otherwise the previous image is shown again.
            If StrInverter(InverterID, 2) = cnstGroupSolarEdge Then
                .imgInverter.SizeMode = PictureBoxSizeMode.StretchImage
                .imgInverter.Location = New Point(19, 23)
                .imgInverter.Size = New Size(45, 75)
                .imgInverter.Image = My.Resources.SolarEdge
            End If

            .imgInverter.Show()
            .imgInverter.Refresh()

            .LblOperatingHoursLowerScreen.Visible = False
            .TxtOperatingHoursLowerScreen.Visible = False

            .LblInverterTempLowerScreen.Visible = True

            .LblInverterErrorsLowerScreen.Visible = False
            .TxtInverterErrorsLowerScreen.Visible = False

            .LblFirmwareVersionLowerScreen.Text = Translate("firmwareVersion")
            .LblFirmwareVersionLowerScreen.Visible = True
            .TxtFirmwareVersionLowerScreen.Visible = True
            .LblFirmwareRevisionLowerScreen.Text = Translate("firmwareRevision")
            .LblFirmwareRevisionLowerScreen.Visible = False
            .TxtFirmwareRevisionLowerScreen.Visible = False
            .LblFirmwareDateLowerScreen.Text = Translate("firmwareDate")
            .LblFirmwareDateLowerScreen.Visible = False
            .TxtFirmwareDateLowerScreen.Visible = False

            .LblEfficiencyLowerScreen.Visible = True
            .TxtEfficiencyLowerScreen.Visible = True

            'Strings
            If Val(StrInverter(InverterID, 13)) > 1 Then .pnlMultipleStrings.Visible = True

            ' The third string row is shown only for "3" and hidden only for "2"; any other count
            ' leaves its visibility unchanged.
            If StrInverter(InverterID, 13) = "3" Then
                .Txtstring3.Visible = True
                .Txtstring3Voltage.Visible = True
                .Txtstring3Current.Visible = True
                .Txtstring3Power.Visible = True
            ElseIf StrInverter(InverterID, 13) = "2" Then
                .Txtstring3.Visible = False
                .Txtstring3Voltage.Visible = False
                .Txtstring3Current.Visible = False
                .Txtstring3Power.Visible = False
            End If
        End With
    End Sub

    Public Sub SolarEdgeScreenOff()
    End Sub

#End Region


End Module
