''' <summary>
''' Talks to the inverter over a COM port or TCP by building hex command frames (3F23, a two-digit
''' hex address, command 32 and a data word), adding a checksum, sending them through SendToGroWatt
''' and decoding fixed hex offsets of the reply into the shared StrInverter table.
''' CommunicationGroWatt is the entry point: it waits on the shared GroWattCommunicationActive flag,
''' sets it, dispatches the instruction name and clears it again, so a second call waits for the
''' first. SearchGroWatt probes bus addresses and, for each one that answers, fills a new
''' StrInverter row and then runs GetInverterParameters, GetDeliveredEnergy and GetCurrentData in
''' that order. Those three act only when column 66 is "4", which the search or CheckConnection
''' sets. GroWattScreenOn lays out the main form's lower screen for the selected inverter.
''' </summary>
Module GroWatt
    'Verzamelen van data uit de omvormer
    '*****************************************************************************************************************************************************************************************
    'Functie: GroWatt Communicatie
    '
    'Omschrijving:
    'Deze functie zorgt voor communicatie met de omvormer via ComPort, Wifi of Bluetooth
    '
    'In- en uitgangen:
    '       /
    '
    'Aanroepen van andere routines:
    '       /
    '
    'Datum aanmaak :
    '16-04-2020
    '
    'Datum laatste wijziging :
    '21-01-2026
    '
    '*****************************************************************************************************************************************************************************************
    Public Function CommunicationGroWatt(Instruction As String, Optional InverterID As Integer = 0) As Integer
        Try
            ' Waits until another call clears GroWattCommunicationActive, so a call started while
            ' an exchange is running waits for it to finish.
            While GroWattCommunicationActive
                Sleep(20, True, True)
            End While
            Sleep(100, False, False)

            'Pause the other actions
            GroWattCommunicationActive = True

            ' Matched case-insensitively. Only "searchgrowatt" assigns the result; the other
            ' instructions and any unknown name return the Integer default 0.
            Select Case Instruction.ToLower
                Case "searchgrowatt"
                    CommunicationGroWatt = SearchGroWatt()
                Case "checkconnection"
                    CheckConnection(InverterID)
                Case "getinverterparameters"
                    GetInverterParameters(InverterID)
                Case "getdeliveredenergy"
                    GetDeliveredEnergy(InverterID)
                Case "getcurrentdata"
                    GetCurrentData(InverterID)
            End Select
        Catch ex As Exception
            ' Every exception from the called routines ends here: it is logged with the method
            ' name and not rethrown.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            Sleep(100, True, False)
        End Try
        ' Placed after the Try block, so it is also reached after an error has been caught and
        ' logged.
        GroWattCommunicationActive = False
    End Function

    '*****************************************************************************************************************************************************************************************
    'SUB GROUP HELPING SUBS
    '*****************************************************************************************************************************************************************************************
    '*****************************************************************************************************************************************************************************************
    Private Function SearchGroWatt() As Integer
        Dim CntAantalNieuw As Integer
        Dim OmvormerAdres As Integer
        Dim StrInstructie As String
        Dim StrUitvoer As String
        Dim TeZoekenAdres As Integer

        ' New rows start directly after the existing systems; CntAantalNieuw is always the index
        ' of the next free row.
        CntAantalNieuw = NumberOfPVSystems

        With Frm_AddGroWattInverter
            Frm_Main.OpdrachtenUitvoeren()
            ' Probes bus addresses 1 to 254 one after another.
            For TeZoekenAdres = 1 To 254
                ' Changing the loop variable skips 126: this pass probes 127, and Next then moves
                ' on to 128.
                If TeZoekenAdres = 126 Then TeZoekenAdres += 1
                ' The search button's caption doubles as the stop signal: once it shows the
                ' translated "btnsearchinverter" text again, the scan ends.
                If .BtnSearchInverter.Text = Translate("btnsearchinverter") Then Exit For
                'Label aanpassen om op het scherm weer te geven welke omvormer er wordt gezocht
                .TxtSearchingInverterAddress.Text = TeZoekenAdres
                .LblSearchingInverterAddress.Refresh()
                'LZ: 3F  Proto: 23  AD: 01  CMD: 32  DT: 5300
                'Voor het verkrijgen van het adres
                StrInstructie = "3F23" & TeZoekenAdres.ToString("X2") & "325300"
                ' 999 means "length unknown", so any reply longer than 5 characters is accepted.
                ' 9999 means "no row yet", so SendToGroWatt uses row 0 and the form's connection
                ' settings.
                Dim Terugkomst As String = SendToGroWatt(StrInstructie, 999, 9999)
                Frm_Main.OpdrachtenUitvoeren()
                ' Lets the form process pending clicks before the cancel flag is checked below.
                System.Windows.Forms.Application.DoEvents()
                ' Any non-empty reply is taken as an inverter at this address.
                If Not Terugkomst = "" Then
                    StrInverter(CntAantalNieuw, 0) = CntAantalNieuw
                    StrInverter(CntAantalNieuw, 2) = cnstGroupGroWatt
                    StrInverter(CntAantalNieuw, 3) = Translate("New")
                    ' Hex characters 13 to 32 (10 bytes) are turned into text. This is the same
                    ' field CheckConnection reads from the same command.
                    StrInverter(CntAantalNieuw, 32) = HexToText(Mid(Terugkomst, 13, 20), True)
                    ' Every later command splices this two-digit hex address into its frame.
                    StrInverter(CntAantalNieuw, 25) = TeZoekenAdres.ToString("X2")
                    ' Column 5 "1" makes SendToGroWatt use the COM port named in column 4. For
                    ' TCP, column 4 is "0" and columns 6 and 7 carry address and port.
                    StrInverter(CntAantalNieuw, 4) = If(.RdbComPort.Checked, .CmbComport.Text, "0")
                    StrInverter(CntAantalNieuw, 5) = If(.RdbComPort.Checked, "1", "0")
                    ' Status "4" lets the three readers below run. Column 59 set to "0" makes
                    ' GetDeliveredEnergy accept its first total unconditionally.
                    StrInverter(CntAantalNieuw, 66) = "4"
                    StrInverter(CntAantalNieuw, 59) = "0"
                    StrInverter(CntAantalNieuw, 6) = .TxtIPaddress.Text
                    StrInverter(CntAantalNieuw, 7) = .TxtPort.Text
                    StrInverter(CntAantalNieuw, 9) = Format(Now, "ddMMyyyy")

                    ' The order fills model, string count, energy totals and live values into the
                    ' new row before it is shown in the table.
                    GetInverterParameters(CntAantalNieuw)
                    GetDeliveredEnergy(CntAantalNieuw)
                    GetCurrentData(CntAantalNieuw)

                    'Initialisatie omdat er anders een fout in de tabel wordt geschreven
                    StrInverter(CntAantalNieuw, 24) = StrInverter(CntAantalNieuw, 59)
                    Frm_AddGroWattInverter.FillGroWattTable(CntAantalNieuw)
                    CntAantalNieuw += 1
                    'Buttons Enablen
                    Frm_Main.OpdrachtenUitvoeren()
                End If

                ' On cancel the flag is reset for the next search and rows found so far are
                ' discarded. The count is set to 0, so the function returns -1.
                If BlCancelSearchGroWatt Then
                    BlCancelSearchGroWatt = False
                    DeleteDataNotAddedInverters()
                    CntAantalNieuw = 0
                    Exit For
                End If
                'Lijst aanpassen
                Frm_AddGroWattInverter.FillGroWattTable(CntAantalNieuw)

                'Alle omvormers zijn gevonden
                If CInt(.TxtNumberOfInverters.Text) = CntAantalNieuw - NumberOfPVSystems Then
                    Exit For
                End If
            Next
        End With

        ' Returns the index of the last row added. If nothing was found this is NumberOfPVSystems
        ' - 1.
        Return CntAantalNieuw - 1
    End Function
    '*****************************************************************************************************************************************************************************************
    Private Sub CheckConnection(InverterID As Integer)
        'Commands to the inverter
        'Checking connection
        Dim StrInstructie As String
        Dim StrUitvoer As String

        'LZ : 3F; Proto: 23; Addr: 01; Cmd: 32 Data: 5300
        If BlSunBelowHorizon Then
            ' After sunset no frame is sent. The timer takes the interval in column 8, and status
            ' "2" makes the three readers skip this inverter.
            Frm_Main.TmrGroWatt.Interval = StrInverter(InverterID, 8)
            StrInverter(InverterID, 66) = "2"
            StrInverter(InverterID, 76) = "0"
            ResetVariabelenOmvormer(InverterID, False)
            Exit Sub
        End If
        ' Same address query as in SearchGroWatt, now with the stored address from column 25.
        StrInstructie = "3F23" & StrInverter(InverterID, 25) & "325300"
        StrUitvoer = SendToGroWatt(StrInstructie, 18, InverterID)
        ' For strings, comparing with Nothing is also true for "". Either way status 66 keeps its
        ' old value.
        If StrUitvoer = Nothing Then Exit Sub
        StrInverter(InverterID, 32) = HexToText(Mid(StrUitvoer, 13, 20), True)
        ' A valid reply marks the inverter reachable for the readers.
        StrInverter(InverterID, 66) = "4"
        Exit Sub
    End Sub

    '*****************************************************************************************************************************************************************************************
    Private Sub GetInverterParameters(InverterID As Integer)
        Dim StrInstructie As String
        Dim StrUitvoer As String
        Dim tempValueD As Double
        Dim tempValueF As Double
        Dim SelfSearch As String

        ' Runs only for an inverter marked reachable (status "4").
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub
        'Getting the power of the inverter
        'Master : 3f; Prot : 23; Adr : 01; Cmd : 32; Data : 4300
        StrInstructie = "3F23" & StrInverter(InverterID, 25) & "324300"
        StrUitvoer = SendToGroWatt(StrInstructie, 39, InverterID)
        If StrUitvoer = Nothing Then Exit Sub
        ' Hex characters 31 to 40 (5 bytes) are turned into text.
        StrInverter(InverterID, 33) = HexToText(Mid(StrUitvoer, 31, 10), True)
        'Softwareversie
        StrInverter(InverterID, 34) = ""
        'Controlwaarden
        StrInverter(InverterID, 35) = ""
        'Vermogen bepalen
        tempValueD = ((CInt("&H" & Mid(StrUitvoer, 15, 2)) << 24) + (CInt("&H" & Mid(StrUitvoer, 17, 2)) << 16) + (CInt("&H" & Mid(StrUitvoer, 19, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 21, 2))) / 10
        'Type omvormer bepalen
        Select Case tempValueD
            Case Is <= 1100
                StrInverter(InverterID, 1) = "GroWatt 1000TL"
            Case Is <= 1650
                StrInverter(InverterID, 1) = "GroWatt 1500TL"
            Case Is <= 2200
                StrInverter(InverterID, 1) = "GroWatt 2000TL"
            Case Is <= 3000
                StrInverter(InverterID, 1) = "GroWatt 3000TL"
            Case Is <= 4000
                StrInverter(InverterID, 1) = "GroWatt 4000TL"
            Case Is <= 4400
                StrInverter(InverterID, 1) = "GroWatt 4400TL"
            Case Is <= 5000
                StrInverter(InverterID, 1) = "GroWatt 5000TL"
            Case Else
                ' Above 5000 the user is told, and the method leaves before the string count is
                ' stored.
                MsgBox("Your GroWatt inverter has not been implemented yet." & vbCr & "Please contact me to implement it." & vbCr & EmailAddress, MsgBoxStyle.Information)
                Exit Sub
        End Select
        'Bepalen van het aantal strings
        StrInverter(InverterID, 13) = GetNumberOfStrings(InverterID)
        'PV-spanning
        tempValueF = (CInt("&H" & Mid(StrUitvoer, 23, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 25, 2)) / 10
        'Netspanningaan, magnetaan, aanaan
        SelfSearch = String.Format("P{0} U{1} M{2} S{3}", New Object() {Mid(StrUitvoer, 27, 1), Mid(StrUitvoer, 28, 1), Mid(StrUitvoer, 29, 1), Mid(StrUitvoer, 30, 1)})

    End Sub

    '*****************************************************************************************************************************************************************************************
    Private Sub GetDeliveredEnergy(InverterID As Integer)
        Dim StrInstructie As String
        Dim StrUitvoer As String
        Dim tempValueD As Double
        Dim tempValueF As Double
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub
        'Getting the productive energy instruction
        'Master: 3F; Prot: 23; Addr: 01; Cmd: 32 Data: 4200
        StrInstructie = "3F23" & StrInverter(InverterID, 25) & "324200"
        ' Expects a 29-byte reply.
        StrUitvoer = SendToGroWatt(StrInstructie, 29, InverterID)
        If StrUitvoer = Nothing Then Exit Sub
        ' The total is four bytes at hex positions 31 to 38, big-endian, divided by 10.
        tempValueD = ((CInt("&H" & Mid(StrUitvoer, 31, 2)) << 24) + (CInt("&H" & Mid(StrUitvoer, 33, 2)) << 16) + (CInt("&H" & Mid(StrUitvoer, 35, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 37, 2))) / 10
        ' Column 59 is replaced when it is still 0, or when the new total is higher by less than
        ' 75. Example: stored 1200, read 1230.5 stores "1230.500"; read 1300 or 1100 is ignored.
        ' Commas are swapped for points so the text always uses a decimal point.
        If Val(StrInverter(InverterID, 59)) = 0 Or (tempValueD > 0 And tempValueD > Val(StrInverter(InverterID, 59)) And (tempValueD - Val(StrInverter(InverterID, 59))) < 75) Then StrInverter(InverterID, 59) = tempValueD.ToString("F3").Replace(",", ".")
        ' The four bytes at hex positions 39 to 46, divided by 10, are stored every time without a
        ' plausibility check.
        tempValueF = ((CInt("&H" & Mid(StrUitvoer, 39, 2)) << 24) + (CInt("&H" & Mid(StrUitvoer, 41, 2)) << 16) + (CInt("&H" & Mid(StrUitvoer, 43, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 45, 2))) / 10
        StrInverter(InverterID, 60) = tempValueF.ToString("F2").Replace(",", ".")
    End Sub

    '*****************************************************************************************************************************************************************************************
    Private Sub GetCurrentData(InverterID As Integer)
        'Collecting the information from the inverter
        Dim StrInstructie As String
        Dim StrUitvoer As String
        Dim tempValueD1 As Double
        Dim tempValueD2 As Double
        Dim tempValueD3 As Double
        Dim tempValueD4 As Double
        Dim tempValueD5 As Double
        Dim tempValueD6 As Double
        Dim tempValueD7 As Double
        Dim tempValueD8 As Double
        ' Runs only for an inverter marked reachable (status "4").
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub
        'Performing the current power instruction
        '3f Prot: 23 Adr: 01 Cmd: 32 Data: 4100
        StrInstructie = "3F23" & StrInverter(InverterID, 25) & "324100"
        StrUitvoer = SendToGroWatt(StrInstructie, 43, InverterID)
        If StrUitvoer = Nothing Then Exit Sub

        'Storing the PV-voltage
        tempValueD1 = ((CInt("&H" & Mid(StrUitvoer, 15, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 17, 2))) / 10
        StrInverter(InverterID, 48) = tempValueD1.ToString("F2").Replace(",", ".")
        'Storing the PV-ampere
        tempValueD2 = ((CInt("&H" & Mid(StrUitvoer, 23, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 25, 2))) / 10
        StrInverter(InverterID, 50) = tempValueD2.ToString("F2").Replace(",", ".")
        'Berekenen vermogen
        If tempValueD1 <> 0 Then tempValueD3 = tempValueD2 / tempValueD1
        StrInverter(InverterID, 49) = tempValueD3.ToString("F2").Replace(",", ".")
        'Storing the maximum current
        If Val(StrInverter(InverterID, 50)) > Val(StrInverter(InverterID, 73)) Then StrInverter(InverterID, 73) = StrInverter(InverterID, 50)
        'Storing the grid voltage
        tempValueD4 = ((CInt("&H" & Mid(StrUitvoer, 27, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 29, 2))) / 10
        StrInverter(InverterID, 46) = tempValueD4.ToString("F2").Replace(",", ".")
        'Storing the grid current
        tempValueD5 = ((CInt("&H" & Mid(StrUitvoer, 31, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 33, 2))) / 10
        StrInverter(InverterID, 47) = tempValueD5.ToString("F2").Replace(",", ".")
        'Storing the grid frequentie
        tempValueD6 = ((CInt("&H" & Mid(StrUitvoer, 35, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 37, 2))) / 100
        StrInverter(InverterID, 45) = tempValueD6.ToString("F2").Replace(",", ".")
        'Storing the KWH-meters
        tempValueD7 = ((CInt("&H" & Mid(StrUitvoer, 39, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 41, 2))) / 10
        StrInverter(InverterID, 65) = tempValueD7.ToString("F2").Replace(",", ".")
        'Storing the current
        tempValueD8 = ((CInt("&H" & Mid(StrUitvoer, 75, 2)) << 8) + CInt("&H" & Mid(StrUitvoer, 77, 2))) / 10
        StrInverter(InverterID, 57) = tempValueD8.ToString("F2").Replace(",", ".")
        ' Called after all readings above are stored.
        CalculateInverterEfficiency(InverterID)
    End Sub

    '*****************************************************************************************************************************************************************************************

    '*****************************************************************************************************************************************************************************************
    Private Function SendToGroWatt(ByRef Uitvoer As String, NumberOfBytesToReceive As Integer, Omvormernummer As Integer) As String
        'Het doorsturen naar de omvormer
        'Eerst wordt er gekeken of de gebruiker com of TCP/IP gebruikt
        'Hierin wordt alles verzameld om vervolgens de string te splitsen en te kijken naar de juiste waarden

        'De variabelen
        Dim Boodschap As String
        Dim BlSekwDoorgaan As Boolean = True

        ' A cancelled search returns at once without sending.
        If BlCancelSearchGroWatt Then Return ""

        ' These codes go to CheckConnectionStatus. When several checks below match, the last one
        ' assigned wins.
        Const FoutZonderBeschrijving = 0
        Const FoutGeenAntwoord = 1
        Const FoutNietGeconnecteerd = 2
        Const FoutTimeOut = 3
        Const FoutGeenVerbinding = 4
        Const FoutCRC = 5
        Dim CntError As Integer = 0
        Dim CntPogingen As Integer = 0
        Dim Uitkomst As String = ""
        Dim TitelBericht = "GRW-"
        Dim HexOmvormerAdres As String
        ' Address 9999 marks a search call: column lookups then use row 0.
        If Omvormernummer = 9999 Then
            HexOmvormerAdres = "9999"
            Omvormernummer = 0
        Else
            HexOmvormerAdres = StrInverter(Omvormernummer, 25)
        End If
        Dim intInverterStatus As Integer = CInt(StrInverter(Omvormernummer, 76))

        'Toevoegen van de CheckSum
        Uitvoer = Uitvoer & CRCGroWatt(Uitvoer)

        ' Repeats until the reply has the expected length or three attempts are used. With 999 the
        ' length never matches, so the loop ends through the exit below or after three tries.
        Do Until NumberOfBytesToReceive = Uitkomst.Length Or CntPogingen = 3

            ' With the add dialog hidden, the connection comes from the inverter's stored row.
            If Frm_AddGroWattInverter.Visible = False Then
                If StrInverter(Omvormernummer, 5) = "1" Then
                    'Verzenden via COM
                    Uitkomst = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, cnstGroupGroWatt, StrInverter(Omvormernummer, 4))
                Else
                    'Verzenden via TCP/IP
                    Uitkomst = TCPVerbinding(Omvormernummer, cnstGroupGroWatt, StrInverter(Omvormernummer, 6), StrInverter(Omvormernummer, 7), Uitvoer, NumberOfBytesToReceive)
                End If
            Else
                If Frm_AddGroWattInverter.Visible = BlSekwDoorgaan Then
                    ' With the dialog open, its COM/TCP choice and fields are used instead of the
                    ' stored row.
                    If Frm_AddGroWattInverter.RdbComPort.Checked Then
                        'Uit het scherm van de groupinverter
                        Uitkomst = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, cnstGroupGroWatt, Frm_AddGroWattInverter.CmbComport.Text)
                    Else
                        'Uit het groupscherm TCP/IP-adres
                        Uitkomst = TCPVerbinding(Omvormernummer, cnstGroupGroWatt, Frm_AddGroWattInverter.TxtIPaddress.Text, Frm_AddGroWattInverter.TxtPort.Text, Uitvoer, NumberOfBytesToReceive)
                    End If
                    ' A wrong length, or the reply "10061", counts as no answer unless the length
                    ' is unknown (999).
                    If Not NumberOfBytesToReceive = 999 Then
                        If Not Len(Uitkomst) = NumberOfBytesToReceive Or Uitkomst = "10061" Then
                            'Geen antwoord
                            Uitkomst = ""
                        End If
                    End If
                End If
            End If
            CntPogingen += 1
            ' Leaves early for a search reply longer than 5 characters, or on TCP when "10060"
            ' came back, so that code is not retried.
            If (NumberOfBytesToReceive = 999 And Uitkomst.Length > 5) Or (StrInverter(Omvormernummer, 5) = "0" And Uitkomst = "10060") Then
                Exit Do
            End If

        Loop

        'Done with the reception, checking the data
        'Check number of received data.
        If Not Uitkomst.Length = NumberOfBytesToReceive And Not NumberOfBytesToReceive = 999 Then CntError = FoutGeenAntwoord
        'Not connected, or wrong adress
        If Uitkomst.Length = 0 Or (StrInverter(Omvormernummer, 5) = "1" And StrInverter(Omvormernummer, 4) = "0") Then CntError = FoutNietGeconnecteerd
        ' These tests come after the length checks, so the codes 10060 and 10061 override the
        ' earlier errors.
        If Uitkomst = "10060" Then CntError = FoutTimeOut
        If Uitkomst = "10061" Then CntError = FoutGeenVerbinding

        ' Only an error-free reply is converted to hex and checked against its checksum.
        If CntError = FoutZonderBeschrijving Then
            'Omzetten naar hexadecimaal
            Uitkomst = AscToHex(Uitkomst)
            'Checken van de juiste CRC
            If Not ChecksumDataGroWatt(Omvormernummer, Uitkomst) Then
                CntError = FoutCRC
            End If
        End If
        ' What is returned is whatever CheckConnectionStatus makes of the hex reply and the error
        ' code.
        Uitkomst = CheckConnectionStatus(Omvormernummer, Uitvoer, Uitkomst, TitelBericht, CntError)
        Return Uitkomst
    End Function

    '*****************************************************************************************************************************************************************************************
    Private Function ChecksumDataGroWatt(InverterId As Integer, Invoer As String) As Boolean
        'Controleren van de checksum
        'In: de string waarin het CRC-bericht staat
        'Na de string staan er 4 tekens, namelijk de CRC
        ' Get the incoming message
        ' Chop off the CRC in it
        If Invoer = "" Or Invoer = "0" Then Exit Function
        ' Mid is 1-based, so the last four characters start at Length - 3. Example: length 10
        ' gives characters 7 to 10.
        Dim OntvangenCRC As String = Mid(Invoer, Invoer.Length - 3, 4)
        ' Calculate what the CRC should be
        Dim BerekendeCRC As String = CRCGroWatt(Mid(Invoer, 1, Invoer.Length - 4))
        If BerekendeCRC = OntvangenCRC Then
            ChecksumDataGroWatt = True
        Else
            ChecksumDataGroWatt = False
        End If
        Exit Function
    End Function


    Public Sub GroWattScreenOn(InverterID As Integer)
        'Aanpassen van het scherm
        With Frm_Main
            ' Hidden while its size and image change, then shown and refreshed.
            .imgInverter.Hide()
            ' Only GroWatt rows get this image and placement.
            If StrInverter(InverterID, 2) = cnstGroupGroWatt Then
                .imgInverter.SizeMode = PictureBoxSizeMode.StretchImage
                .imgInverter.Location = New Point(9, 23)
                .imgInverter.Size = New Size(65, 75)
                .imgInverter.Image = My.Resources.GroWatt
            End If
            .imgInverter.Show()
            .imgInverter.Refresh()

            ' Shows operating hours, temperature, firmware version and efficiency; hides errors,
            ' firmware revision and firmware date.
            .LblOperatingHoursLowerScreen.Visible = True
            .TxtOperatingHoursLowerScreen.Visible = True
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

            ' The panel is only shown here; a count of 1 leaves it as it was.
            If Val(StrInverter(InverterID, 13)) > 1 Then
                .pnlMultipleStrings.Visible = True
            End If

            ' "3" shows the third string's boxes and "2" hides them; any other value leaves them
            ' untouched.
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


    ''' <summary>
    ''' Nothing is reset when the GroWatt screen is left.
    ''' </summary>
    Public Sub GroWattScreenOff()
    End Sub
End Module
