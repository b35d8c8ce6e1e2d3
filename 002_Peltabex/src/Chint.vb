''' <summary>
''' Chint / CPS, CMS, SunEzy, AEG, Phoenixtec and Eaton inverters, which share one protocol. Every
''' frame is AA 55, source (2 bytes), destination (2 bytes), control, function, data length, the
''' data and a 2-byte checksum: the sum of all bytes before it, high byte first. The PC is 01 00,
''' an inverter answers from the address it was given at registration (column 25).
''' Registration (control 10): 00 asks an unregistered inverter for its serial number (reply 80),
''' 01 gives the inverter with that serial its address (reply 81, data 06). Reading (control 11):
''' 00 the list of fields the inverter reports (reply 80), 02 those fields as 16-bit values in that
''' order (reply 82), 03 the identity: phase, VA rating, firmware, model, maker, serial (reply 83).
''' </summary>
Module Chint

    Private Const PCAdres As String = "0100"
    Private Const Groep As String = "CHN-"

    ''' <summary>
    ''' The field lists this module knows, by parameter set (column 39): 1 for one string, 2 for
    ''' two. Field codes: 00 temperature, 01/02 Vpv, 04/05 Ipv, 0D E-today, 41 Iac, 42 Vac, 43 Fac,
    ''' 44 Pac, 47/48 E-total, 49/4A hours, 4C mode.
    ''' </summary>
    Private ReadOnly ParameterSets As String() = {"", "0001040D414243444748494A4C", "00010204050D414243444748494A4C"}

    Public Function CommunicationChint(ByVal Instruction As String, ByVal InverterID As Integer) As Integer
        Try
            While ChintCommunicationActive
                Sleep(20, True, True)
            End While
            Sleep(100, False, False)
            ChintCommunicationActive = True

            Select Case Instruction.ToLower
                Case "searchchint" : SearchChint()
                Case "checkconnection" : CheckConnection(InverterID)
                Case "readfirmware" : ReadFirmware(InverterID)
                Case "readinverterparameters" : ReadInverterParameters(InverterID)
                Case "readpower" : ReadPower(InverterID)
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        Finally
            Sleep(100, True, False)
        End Try
        ChintCommunicationActive = False
    End Function

    ''' <summary>
    ''' Registers the inverter on the link of the add form (row NumberOfPVSystems), reads it and
    ''' shows it on the form. After five failed registrations the connection error is shown.
    ''' </summary>
    Private Sub SearchChint()
        Dim Rij As Integer = NumberOfPVSystems
        Dim Poging As Integer

        If StrInverter(Rij, 25) = "" Then StrInverter(Rij, 25) = "1"
        For Poging = 0 To 4
            BlSunBelowHorizon = False
            NoConnectionInverters(Rij) = 0
            If BlCancelSearchChint Then Exit For
            CheckConnection(Rij)
            If StrInverter(Rij, 66) = "4" Then Exit For
        Next
        If Poging > 4 Then
            Dim MsgTranslated As String = Translate("ConnectionError")
            MsgBox(MsgTranslated, MsgBoxStyle.OkOnly, MsgTranslated)
            Exit Sub
        End If

        ReadFirmware(Rij)
        ReadInverterParameters(Rij)
        ReadPower(Rij)
        StrInverter(Rij, 2) = cnstGroupChint
        StrInverter(Rij, 9) = Format(Now, "ddMMyyyy")
        StrInverter(Rij, 13) = GetNumberOfStrings(Rij)

        If BlCancelSearchChint Then
            BlCancelSearchChint = False
            DeleteDataNotAddedInverters()
        Else
            Frm_AddChintInverter.ShowChintData()
        End If
    End Sub

    ''' <summary>
    ''' Asks an unregistered inverter for its serial and gives it the address of column 25. A
    ''' known inverter (column 32 filled) must answer with that serial. Status "4" on success.
    ''' </summary>
    Private Sub CheckConnection(ByVal InverterID As Integer)
        If BlSunBelowHorizon Then
            Frm_Main.TmrChint.Interval = CInt(Val(StrInverter(InverterID, 8)))
            StrInverter(InverterID, 66) = "2"
            StrInverter(InverterID, 76) = "0"
            ResetVariabelenOmvormer(InverterID, False)
            Exit Sub
        End If

        Dim Antwoord As String = SendToChint("0000", "1000", "", InverterID)
        If Antwoord = Nothing Then Exit Sub
        Dim Serienummer As String = Trim(HexToAscii(Data(Antwoord), True))
        If StrInverter(InverterID, 32) <> "" And StrInverter(InverterID, 32) <> Serienummer Then Exit Sub

        Antwoord = SendToChint("0000", "1001", AscToHex(Serienummer) & Adres(InverterID, 2), InverterID)
        If Antwoord = Nothing Then Exit Sub
        If Mid(Antwoord, 13, 4) <> "1081" Or Data(Antwoord) <> "06" Then Exit Sub

        StrInverter(InverterID, 32) = Serienummer
        StrInverter(InverterID, 66) = "4"
    End Sub

    Private Sub ReadFirmware(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Dim Antwoord As String = SendToChint(Adres(InverterID, 4), "1103", "", InverterID)
        If Antwoord = Nothing Then Exit Sub
        Dim Gegevens As String = HexToAscii(Data(Antwoord), False)
        ' Phase (1), VA rating (6), firmware (5), model (16), maker (16), serial (16).
        StrInverter(InverterID, 33) = Trim(Mid(Gegevens, 8, 5))
        StrInverter(InverterID, 1) = Trim(Mid(Gegevens, 13, 16))
        UpdateFirmwareVersionInverter(InverterID)
    End Sub

    ''' <summary>
    ''' Reads which fields the inverter reports and stores the matching parameter set in column
    ''' 39, or "99" when the list is not one this module can read.
    ''' </summary>
    Private Sub ReadInverterParameters(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        Dim Antwoord As String = SendToChint(Adres(InverterID, 4), "1100", "", InverterID)
        If Antwoord = Nothing Then Exit Sub
        StrInverter(InverterID, 39) = "99"
        For SetNummer As Integer = 1 To ParameterSets.Length - 1
            If Data(Antwoord) = ParameterSets(SetNummer) Then StrInverter(InverterID, 39) = SetNummer.ToString
        Next
    End Sub

    Private Sub ReadPower(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub
        Dim SetNummer As Integer = CInt(Val(StrInverter(InverterID, 39)))
        If SetNummer < 1 Or SetNummer >= ParameterSets.Length Then Exit Sub

        Dim Antwoord As String = SendToChint(Adres(InverterID, 4), "1102", "", InverterID)
        If Antwoord = Nothing Then Exit Sub
        Dim Gegevens As String = Data(Antwoord)
        Dim Velden As String = ParameterSets(SetNummer)
        If Gegevens.Length <> Velden.Length * 2 Then Exit Sub

        ' Each field code of the set gives one 16-bit value, in the same order.
        Dim Waarde As New Dictionary(Of String, Double)
        For Teller As Integer = 0 To Velden.Length \ 2 - 1
            Waarde(Mid(Velden, Teller * 2 + 1, 2)) = HexNaarDec(Mid(Gegevens, Teller * 4 + 1, 4), False)
        Next

        StrInverter(InverterID, 57) = (Waarde("00") / 10).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 48) = (Waarde("01") / 10).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 49) = (Waarde("04") / 10).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 50) = (Val(StrInverter(InverterID, 48)) * Val(StrInverter(InverterID, 49))).ToString("F2").Replace(",", ".")
        If Waarde.ContainsKey("02") Then
            StrInverter(InverterID, 51) = (Waarde("02") / 10).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, 52) = (Waarde("05") / 10).ToString("F2").Replace(",", ".")
            StrInverter(InverterID, 53) = (Val(StrInverter(InverterID, 51)) * Val(StrInverter(InverterID, 52))).ToString("F2").Replace(",", ".")
        End If
        StrInverter(InverterID, 47) = (Waarde("41") / 10).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 46) = (Waarde("42") / 10).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 45) = (Waarde("43") / 100).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 65) = Waarde("44").ToString("F2").Replace(",", ".")

        ' The total only rises, by less than 75 kWh a reading, as with the other brands.
        Dim Totaal As Double = (Waarde("47") * 65536 + Waarde("48")) / 10
        If Val(StrInverter(InverterID, 59)) = 0 Or (Totaal > 0 And Totaal > Val(StrInverter(InverterID, 59)) And Totaal - Val(StrInverter(InverterID, 59)) < 75) Then
            StrInverter(InverterID, 59) = Totaal.ToString("F3").Replace(",", ".")
        End If
        StrInverter(InverterID, 60) = (Waarde("49") * 65536 + Waarde("4A")).ToString("F2").Replace(",", ".")

        If Val(StrInverter(InverterID, 50)) > Val(StrInverter(InverterID, 73)) Then StrInverter(InverterID, 73) = StrInverter(InverterID, 50)

        CalculateInverterEfficiency(InverterID)
    End Sub

    ''' <summary>
    ''' The inverter address of column 25 as Lengte hex digits.
    ''' </summary>
    Private Function Adres(ByVal InverterID As Integer, ByVal Lengte As Integer) As String
        Return CInt(Val(StrInverter(InverterID, 25))).ToString("X" & Lengte)
    End Function

    ''' <summary>
    ''' The data part of a reply in hex: after the 9 header bytes, as long as the length byte says.
    ''' </summary>
    Private Function Data(ByVal Antwoord As String) As String
        Return Mid(Antwoord, 19, CInt(HexNaarDec(Mid(Antwoord, 17, 2), False)) * 2)
    End Function

    ''' <summary>
    ''' Sends a frame to Bestemming and returns the reply in hex, or Nothing after an error, which
    ''' CheckConnectionStatus records. The reply must come from the addressed inverter (any for
    ''' the broadcast 0000), answer the function sent with its high bit set, and add up.
    ''' </summary>
    Private Function SendToChint(ByVal Bestemming As String, ByVal Functie As String, ByVal Gegevens As String, ByVal InverterID As Integer) As String
        If BlCancelSearchChint Then Return Nothing

        Dim Uitvoer As String = "AA55" & PCAdres & Bestemming & Functie & (Gegevens.Length \ 2).ToString("X2") & Gegevens
        Uitvoer &= Checksum(Uitvoer)

        Dim Invoer As String = ""
        Dim Fout As Integer = 0
        For Poging As Integer = 1 To 3
            If StrInverter(InverterID, 5) = "1" Then
                Invoer = RS232Connection(Uitvoer, 999, InverterID, cnstGroupChint, StrInverter(InverterID, 4))
            Else
                Invoer = TCPVerbinding(InverterID, cnstGroupChint, StrInverter(InverterID, 6), StrInverter(InverterID, 7), Uitvoer, 999)
            End If
            If Invoer.Length > 5 Or (StrInverter(InverterID, 5) = "0" And Invoer = "10060") Then Exit For
        Next

        If Invoer.Length = 0 Then Fout = 2
        If Invoer = "10060" Then Fout = 3
        If Invoer = "10061" Then Fout = 4
        If Fout = 0 Then
            Invoer = AscToHex(Invoer)
            Dim Lengte As Integer = If(Invoer.Length >= 18, CInt(HexNaarDec(Mid(Invoer, 17, 2), False)), -1)
            If Mid(Invoer, 1, 4) <> "AA55" Or Invoer.Length <> 22 + Lengte * 2 Then
                Fout = 1
            ElseIf Right(Invoer, 4) <> Checksum(Left(Invoer, Invoer.Length - 4)) Then
                Fout = 5
            ElseIf Mid(Invoer, 9, 4) <> PCAdres Or (Bestemming <> "0000" And Mid(Invoer, 5, 4) <> Bestemming) _
                Or Mid(Invoer, 13, 2) <> Left(Functie, 2) Or Mid(Invoer, 15, 2) <> (CInt(HexNaarDec(Right(Functie, 2), False)) Or &H80).ToString("X2") Then
                Fout = 1
            End If
        End If

        Return CheckConnectionStatus(InverterID, Uitvoer, Invoer, Groep, Fout)
    End Function

    Private Function Checksum(ByVal Frame As String) As String
        Dim Som As Integer = 0
        For Teller As Integer = 1 To Frame.Length - 1 Step 2
            Som += Convert.ToInt32(Mid(Frame, Teller, 2), 16)
        Next
        Return (Som And &HFFFF).ToString("X4")
    End Function

    Public Sub ChintScreenOn(ByVal InverterID As Integer)
        With Frm_Main
            .imgInverter.Hide()
            .imgInverter.SizeMode = PictureBoxSizeMode.StretchImage
            .imgInverter.Location = New Point(9, 23)
            .imgInverter.Size = New Size(65, 75)
            .imgInverter.Image = My.Resources.Chint
            .imgInverter.Show()
            .imgInverter.Refresh()

            .LblOperatingHoursLowerScreen.Visible = True
            .TxtOperatingHoursLowerScreen.Visible = True
            .LblInverterTempLowerScreen.Visible = True
            .LblInverterErrorsLowerScreen.Visible = False
            .TxtInverterErrorsLowerScreen.Visible = False

            .LblFirmwareVersionLowerScreen.Text = Translate("firmwareVersion")
            .LblFirmwareVersionLowerScreen.Visible = True
            .TxtFirmwareVersionLowerScreen.Visible = True
            .LblFirmwareRevisionLowerScreen.Visible = False
            .TxtFirmwareRevisionLowerScreen.Visible = False
            .LblFirmwareDateLowerScreen.Visible = False
            .TxtFirmwareDateLowerScreen.Visible = False

            .LblEfficiencyLowerScreen.Visible = True
            .TxtEfficiencyLowerScreen.Visible = True

            .pnlMultipleStrings.Visible = Val(StrInverter(InverterID, 13)) > 1
            If Val(StrInverter(InverterID, 13)) > 1 Then
                .Txtstring3.Visible = StrInverter(InverterID, 13) = "3"
                .Txtstring3Voltage.Visible = StrInverter(InverterID, 13) = "3"
                .Txtstring3Current.Visible = StrInverter(InverterID, 13) = "3"
                .Txtstring3Power.Visible = StrInverter(InverterID, 13) = "3"
            End If
        End With
    End Sub

    Public Sub ChintScreenOff()
        With Frm_Main
            .LblOperatingHoursLowerScreen.Visible = False
            .TxtOperatingHoursLowerScreen.Visible = False
            .LblFirmwareVersionLowerScreen.Visible = False
            .TxtFirmwareVersionLowerScreen.Visible = False
            .LblEfficiencyLowerScreen.Visible = False
            .TxtEfficiencyLowerScreen.Visible = False
            .pnlMultipleStrings.Visible = False
        End With
    End Sub

End Module
