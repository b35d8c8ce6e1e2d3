''' <summary>
''' Talks to Mastervolt inverters over a serial port or TCP and keeps their readings in rows of the
''' shared StrInverter table. In that table, column 25 holds the 4-character hex serial that
''' addresses each unit, and column 66 holds "4" for Mastervolt rows. Outside callers come in
''' through the public CommunicationMastervolt, which runs exchanges one at a time with the
''' MastervoltCommunicationActive flag and dispatches to the search, connection, static-data or
''' live-data routine. Each routine builds a hex command. SendToMastervolt appends a checksum,
''' retries the transfer, turns the reply into hex and validates it, and the caller then cuts fields
''' out of the reply at fixed character offsets.
''' </summary>
Module Mastervolt

    ''' <summary>
    ''' Only the "searchmastervolt" instruction assigns the return value (the row count from
    ''' SearchMastervolt). Every other instruction returns the Integer default 0, and an instruction
    ''' that matches no case does nothing and also returns 0.
    ''' </summary>
    Public Function CommunicationMastervolt(ByVal Instruction As String, ByVal InverterID As Integer) As Integer

        Try
            While MastervoltCommunicationActive = True
                Sleep(20, True, True)
            End While

            Sleep(100, False, False)

            MastervoltCommunicationActive = True

            ' The instruction is lowered before matching, so callers may pass any casing.
            Select Case Instruction.ToLower
                Case "getcurrentdata"
                    GetCurrentData(InverterID)
                Case "searchmastervolt"
                    CommunicationMastervolt = SearchMastervolt()
                Case "checkconnection"
                    CheckConnection(InverterID)
                Case "getotherdata"
                    GetOtherData(InverterID)
            End Select

        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            Sleep(100, True, False)
        End Try

        MastervoltCommunicationActive = False

    End Function

    ''' <summary>
    ''' Sends the search command with the pseudo inverter number 9999, so SendToMastervolt takes its
    ''' settings from row 0 (or from the add form while that form is open). It then appends one row
    ''' per inverter found, starting at NumberOfPVSystems. It returns -1 when nothing was added, 0
    ''' after a cancel or an unknown model, and otherwise the running row count, in which an XS-6500
    ''' counts as two.
    ''' </summary>
    Private Function SearchMastervolt() As Integer
        Dim sht_Receive As String
        Dim sht_Send, sht_NumberOfInverters, sht_AddInverter, shtSerialNumber As Integer
        Dim blnInverterExists As Boolean

        sht_Receive = SendToMastervolt("0000FFFFC1000000", 999, 9999)
        ' VB compares an empty string as equal to Nothing. An empty reply, which is also what
        ' SendToMastervolt returns after an exception, is therefore mapped to "10060" and reported
        ' as no connection.
        If sht_Receive = Nothing Then
            sht_Receive = "10060"
        End If

        If sht_Receive = "10060" Then
            Dim AntwoordMSG As Integer
            AntwoordMSG = MsgBox(Translate("NoConnectionWithTheServer"), MsgBoxStyle.Exclamation)

        Else

            '0000FFFFC1                                        000000        DB        EC000000FFFFF383F800004CFFFFFFFFDC        01        11        DB        EC000000FFFFF383F700004FFFFFFFFFDC        01        11

            'FF0000FFFFC1      000000        D9        EC000000FFFFF383FB0000FFFFFFFFFFDC        01        111020        DBDB        EC000000FFFFAE53FC0000FFFFFFFFFFDC        01        061022        D9D9        EC000000FFFFF383F900000154FFFFFFDC        01        081129

            sht_Receive = sht_Receive.Replace("0000FFFFC1000000", "")
            ' After the echoed command is removed, the first two characters are dropped unless the
            ' reply begins with "FF", so that every record lines up at the offsets used below.
            If Mid(sht_Receive, 1, 2) <> "FF" Then
                sht_Receive = Mid(sht_Receive, 3, Len(sht_Receive) - 2)

            End If
            ' Each inverter occupies 18 characters. The count is one less than the number of
            ' records because it serves as the offset of an inclusive For bound. For example, 36
            ' characters give 2 - 1 = 1, which means two passes. The "/" produces a Double, which
            ' is rounded when it is stored into the Integer.
            sht_NumberOfInverters = (Len(sht_Receive) / 18) - 1
            sht_AddInverter = 0

            ' For record k (0-based), the serial is the 4 characters at 5 + 18k and the model code
            ' is the 2 characters at 11 + 18k. Rows are written at NumberOfPVSystems +
            ' sht_AddInverter, and column 0 stores that row index.
            For sht_PVSystem = NumberOfPVSystems To (NumberOfPVSystems + sht_NumberOfInverters)
                StrInverter(NumberOfPVSystems + sht_AddInverter, 0) = NumberOfPVSystems + sht_AddInverter
                'Inverterserienummer
                StrInverter(NumberOfPVSystems + sht_AddInverter, 25) = Mid(sht_Receive, 5 + ((sht_PVSystem - NumberOfPVSystems) * 18), 4)
                'Inverter model en groep
                Select Case Mid(sht_Receive, 11 + ((sht_PVSystem - NumberOfPVSystems) * 18), 2)
                    ' Each known model code sets the model name (column 1), the group (column 2)
                    ' and the string count from GetNumberOfStrings (column 13).
                    Case "DB"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 1) = "XS-2000"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 2) = cnstGroupMastervoltXS
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter)
                    Case "E1"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 1) = "QS-2000"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 2) = cnstGroupMastervoltQS
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter)
                    Case "E2"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 1) = "QS-3200"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 2) = cnstGroupMastervoltQS
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter)
                    Case "DC"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 1) = "XS-3200"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 2) = cnstGroupMastervoltXS
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter)
                    Case "FF"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 1) = "XS-4300"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 2) = cnstGroupMastervoltXS
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter)
                    ' An XS-6500 fills two consecutive rows with the same model and group, so it
                    ' is handled as two inverters from here on.
                    Case "FE"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 1) = "XS-6500"
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 2) = cnstGroupMastervoltXS
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter)
                        StrInverter(NumberOfPVSystems + sht_AddInverter + 1, 1) = "XS-6500"
                        StrInverter(NumberOfPVSystems + sht_AddInverter + 1, 2) = cnstGroupMastervoltXS
                        StrInverter(NumberOfPVSystems + sht_AddInverter + 1, 13) = GetNumberOfStrings(NumberOfPVSystems + sht_AddInverter + 1)

                        shtSerialNumber = CInt("&H" & StrInverter(NumberOfPVSystems + sht_AddInverter, 25)) + 256
                        StrInverter(NumberOfPVSystems + sht_AddInverter, 25) = shtSerialNumber.ToString("X4")
                        shtSerialNumber = CInt("&H" & StrInverter(NumberOfPVSystems + sht_AddInverter, 25)) + 256
                        StrInverter(NumberOfPVSystems + sht_AddInverter + 1, 25) = shtSerialNumber.ToString("X4")

                        sht_NumberOfInverters = sht_NumberOfInverters + 1
                        StrInverter(NumberOfPVSystems + sht_AddInverter + 1, 0) = NumberOfPVSystems + sht_AddInverter + 1
                    ' An unknown model code shows a message and leaves the function with the
                    ' default return value 0. Rows already written in earlier passes stay in the
                    ' table.
                    Case Else
                        MsgBox("Your Mastervolt inverter has not been implemented yet." & vbCr & "Please contact me to implement it." & vbCr & EmailAddress, MsgBoxStyle.Information)
                        Exit Function
                End Select

                sht_AddInverter = sht_AddInverter + 1
                ' The row is marked as Mastervolt with zero day energy before the data calls.
                ' GetOtherData only proceeds for rows whose column 66 is empty or "4", and
                ' GetCurrentData only for "4".
                StrInverter(FORPvSys + sht_AddInverter, 66) = "4" 'Mastervolt
                StrInverter(FORPvSys + sht_AddInverter, 59) = "0"
                GetOtherData(FORPvSys + sht_AddInverter)
                ' Duplicate check: the column 32 title built by GetOtherData for the new row is
                ' compared with rows 0 to FORPvSys. On a match, every column of the new row is
                ' cleared and the count is stepped back, so the next record reuses that row.
                For sht_Add = 0 To FORPvSys
                    If StrInverter(NumberOfPVSystems + (sht_AddInverter - 1), 32) = StrInverter(sht_Add, 32) Then
                        For sht_AddStr = 0 To NumberOfVariablesInInvertersTable
                            StrInverter(NumberOfPVSystems + (sht_AddInverter - 1), sht_AddStr) = Nothing
                        Next
                        sht_AddInverter = sht_AddInverter - 1
                        blnInverterExists = True
                        Exit For
                    End If
                Next
                ' Only inverters not already known get live data. For an XS-6500, the count moves
                ' one further to cover its second row.
                If blnInverterExists = False Then
                    GetCurrentData(FORPvSys + sht_AddInverter)
                    If StrInverter(FORPvSys + sht_AddInverter, 1) = "XS-6500" Then sht_AddInverter = sht_AddInverter + 1
                End If
                blnInverterExists = False
            Next

            Frm_Main.OpdrachtenUitvoeren()

            ' With 0 the loop below would already run no passes. Setting -1 only makes the return
            ' value tell "nothing found" apart from a cancel, which returns 0.
            If sht_AddInverter = 0 Then
                sht_AddInverter = -1
            End If

            ' Fills the connection and bookkeeping columns of each new row from the add form: 3 is
            ' the translated "New" label, 5 is "1" for a COM port or "0" for TCP, 4 is the COM
            ' port name or "0", 6 and 7 are the IP address and port, 9 is today's date as
            ' ddMMyyyy, and 24 is a copy of the day energy in column 59.
            For sht_PVSystem = NumberOfPVSystems To (NumberOfPVSystems + (sht_AddInverter - 1))
                StrInverter(sht_PVSystem, 3) = Translate("New")
                If Frm_AddMastervoltInverter.RdbComPort.Checked = True Then
                    StrInverter(sht_PVSystem, 5) = "1"
                Else
                    StrInverter(sht_PVSystem, 5) = "0"
                End If
                StrInverter(sht_PVSystem, 4) = If(Frm_AddMastervoltInverter.RdbComPort.Checked, Frm_AddMastervoltInverter.CmbComport.Text, "0")
                StrInverter(sht_PVSystem, 6) = Frm_AddMastervoltInverter.TxtIPaddress.Text
                StrInverter(sht_PVSystem, 7) = Frm_AddMastervoltInverter.TxtPort.Text
                StrInverter(sht_PVSystem, 9) = Format(Now, "ddMMyyyy")
                StrInverter(sht_PVSystem, 24) = StrInverter(sht_PVSystem, 59)

                ' Advancing the loop variable inside the For makes the next pass skip the second
                ' XS-6500 row, which is filled here instead. Columns 32 to 35 are copied from the
                ' first half because GetOtherData ran for only one row of the pair.
                If StrInverter(sht_PVSystem, 1) = "XS-6500" Then
                    sht_PVSystem = sht_PVSystem + 1
                    StrInverter(sht_PVSystem, 33) = StrInverter(sht_PVSystem - 1, 33)
                    StrInverter(sht_PVSystem, 34) = StrInverter(sht_PVSystem - 1, 34)
                    StrInverter(sht_PVSystem, 35) = StrInverter(sht_PVSystem - 1, 35)
                    StrInverter(sht_PVSystem, 32) = StrInverter(sht_PVSystem - 1, 32)
                    GetCurrentData(sht_PVSystem)

                    StrInverter(sht_PVSystem, 3) = Translate("New")
                    If Frm_AddMastervoltInverter.RdbComPort.Checked = True Then
                        StrInverter(sht_PVSystem, 5) = "1"
                    Else
                        StrInverter(sht_PVSystem, 5) = "0"
                    End If
                    StrInverter(sht_PVSystem, 4) = If(Frm_AddMastervoltInverter.RdbComPort.Checked, Frm_AddMastervoltInverter.CmbComport.Text, "0")
                    StrInverter(sht_PVSystem, 6) = Frm_AddMastervoltInverter.TxtIPaddress.Text
                    StrInverter(sht_PVSystem, 7) = Frm_AddMastervoltInverter.TxtPort.Text
                    StrInverter(sht_PVSystem, 9) = Format(Now, "ddMMyyyy")
                    StrInverter(sht_PVSystem, 24) = StrInverter(sht_PVSystem, 59)
                End If

                ' The cancel flag is checked once per row. It is reset, the rows of this search
                ' are removed through DeleteDataNotAddedInverters, and 0 is returned.
                If BlCancelSearchMastervolt = True Then
                    BlCancelSearchMastervolt = False
                    DeleteDataNotAddedInverters()
                    sht_AddInverter = 0
                    Exit For
                End If
                ' The add form's table is refreshed after every row with the running count.
                Frm_AddMastervoltInverter.FillMastervoltTable(sht_AddInverter)
            Next

            SearchMastervolt = sht_AddInverter
        End If

    End Function

    ''' <summary>
    ''' A connection check is simply a daily-data request, so its success or failure is handled by
    ''' the status logic inside SendToMastervolt.
    ''' </summary>
    Private Sub CheckConnection(ByVal InverterID As Integer)

        GetDailyData(InverterID)

    End Sub

    Private Sub GetDailyData(ByVal InverterID As Integer)
        Dim strReceive As String

        ' The command is the row's serial followed by a fixed suffix. The expected length 999
        ' means SendToMastervolt accepts a reply of any length over 5 characters.
        strReceive = SendToMastervolt(StrInverter(InverterID, 25) & "FFFF9A000000", 999, InverterID)
        '00050000FFFF9A000000 - 04140000FFFF9A000000CDDD00000000000000FFFF4023C2C2BDFEFE70C28000C100C100050000FFFF9A000000B1D201000000000000FFFF41239329409C54400800A520A52004140000FFFF9A000000CFD301000000000000FFFF3FE364405533A6C0090017021A
        '010000ffff9a000000b0d20000000000000010340C686C0C
    End Sub

    ''' <summary>
    ''' Reads static data for one row. Columns 33 and 34 are stored as raw 4-character hex pieces,
    ''' column 35 is set to "--", and column 32 receives the title that SearchMastervolt uses as an
    ''' identity key.
    ''' </summary>
    Private Sub GetOtherData(ByVal InverterID As Integer)
        Dim strReceive As String
        Dim shtInverterNumber As Integer
        Dim strInverterNumber As String

        ' Proceeds for Mastervolt rows and for rows whose column 66 is not yet set. Because VB
        ' treats Nothing and "" as equal, an empty string also counts as not set.
        If StrInverter(InverterID, 66) <> "4" And StrInverter(InverterID, 66) <> Nothing Then Exit Sub

        ' Other models are addressed by their serial plus 256. For example, "0005" becomes 0x0105
        ' and is sent as "0105".
        shtInverterNumber = (CInt("&H" & StrInverter(InverterID, 25))) + 256

        ' The halves of an XS-6500 already carry serials rewritten by the search. A half whose
        ' second hex digit is "2" is moved down by 256, so "0205" becomes "0105" while "0105"
        ' stays unchanged, and both halves send the same number.
        If StrInverter(InverterID, 1) = "XS-6500" Then
            shtInverterNumber = CInt("&H" & StrInverter(InverterID, 25))
            If Mid(shtInverterNumber.ToString("X4"), 2, 1) = "2" Then
                shtInverterNumber = (CInt("&H" & StrInverter(InverterID, 25))) - 256
            End If
        End If

        strInverterNumber = shtInverterNumber.ToString("X4")

        Dim strSend As String = strInverterNumber & "FFFFB4000000"
        '0000FFFFC1000000 - 0000000DB 00017315FFFF B4000000 000000040000FFFFB4000000000000000000006F00A086FFFFFFFFFFFFFFFFFFFFFFFF006F00A086000000FFFFFFFFFFFFFF    lb %20 F6
        '00050000FFFFB4000000000000000000006F00A086FFFFFFFFFFFFFFFFFFFFFFFF006F00A086000000FFFFFFFFFFFFFF260000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000    
        '00050000FFFFB4000000000000000000006F00A086FFFFFFFFFFFFFFFFFFFFFFFF006F00A086000000FFFFFFFFFFFFFF18000000000000000000000000000000000000000000000000000000000000 - 
        '00000101B40000000000000000006F00A08600000000000000000000006F00A08600000000000000000018000000000000000000000000000000000000000000000000000000000000 - 
        '050000ffffb40000000000000000006f00a086ffffffffffffffffffffff006f00a086000000ffffffffffffff260000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000
        '0005000204b40000300f80000000020001006f00a08600000000000000000182005a008200010001000000000018000000000000000000000000000000000000000000000000000000000000 - 
        strReceive = SendToMastervolt(strSend, 999, InverterID)

        ' An empty reply leaves all columns of the row untouched.
        If strReceive = Nothing Then Exit Sub

        ' The same trimming as in GetCurrentData is applied, so the offsets below count from the
        ' same starting point.
        strReceive = strReceive.Replace(strInverterNumber & "FFFFB4000000", "")

        If Mid(strReceive, 1, 2) <> "FF" Then strReceive = Mid(strReceive, 3, Len(strReceive) - 2)

        'ACV                
        StrInverter(InverterID, 33) = Mid(strReceive, 27, 4)
        'ACI,
        StrInverter(InverterID, 34) = Mid(strReceive, 31, 4)
        StrInverter(InverterID, 35) = "--"
        'Title of data
        Dim StrDiagnosticTitle As String = ""
        ' The loop visits offsets 15, 17, 19, 21, 23 and 25. The pairs at 15, 17 and 21 are
        ' converted with HexToText, and the pairs at 19, 23 and 25 are appended as hex. Changing
        ' either set changes the key that SearchMastervolt compares against existing rows.
        For shtLngData = 15 To 25 Step 2
            If shtLngData = 15 Or shtLngData = 17 Or shtLngData = 21 Then
                StrDiagnosticTitle = StrDiagnosticTitle & HexToText(Mid(strReceive, shtLngData, 2), True)
            End If
            If shtLngData = 19 Or shtLngData = 23 Or shtLngData = 25 Then
                StrDiagnosticTitle = StrDiagnosticTitle & Mid(strReceive, shtLngData, 2)
            End If
        Next

        StrInverter(InverterID, 32) = StrDiagnosticTitle

    End Sub

    ''' <summary>
    ''' Reads live values at fixed offsets of the trimmed reply. A QS-3200 reply holds two
    ''' 62-character blocks, and each field of the second block sits 62 characters after its twin in
    ''' the first block (41 to 103, 17 to 79, 33 to 95).
    ''' </summary>
    Private Sub GetCurrentData(ByVal InverterID As Integer)
        Dim strSend, strReceive As String

        ' Requires column 66 to be exactly "4", unlike GetOtherData, so rows not yet marked as
        ' Mastervolt are skipped.
        If StrInverter(InverterID, 66) <> "4" Then Exit Sub

        strSend = StrInverter(InverterID, 25) & "FFFFB6000000"

        'Strings
        '0000FFFFC1       000000         DB       000172E5FFFFB600000000                                FFFF                  2600012AFFFF
        '00050000FFFFB6000000000000000000000000000000000000000000000000000000FFFF000000000000000000006F00A086000000000000000000000000000000000000000000006F00A0862600000001FFFFB6000000000000000000000000000000000000000000000000000000FFFF000000000000000000006F00A086000000000000000000000000000000000000000000006F00A08600000000FFFFB600000000000000000000000000000000000000000000000000000000FFFF000000000000000000006F00A086000000000000000000000000000000000000000000006F00A0867777
        '20000000000000000000000000000000000000000000000000000000FFFF000000000000000000006F00A086000000000000000000000000000000000000000000006F00A08672017602A201A004520003 - 
        '0005000001b60000000000004f0000000000022c000f7e0000000000014219007a0100004f8a670516ec0000000159000000ea83ffff0000000000000000ff00370000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000006f00a0860106000023b60000000000004f0000000000022c0005cf0000000000014219005c010000a99d98bc000000000009004a522f2f0a5631000000ffffffffffffffff000000000000000000000000000000000000000000000000000000000000000000006f00a08642002d
        '0005000001b60000000000004f0000000000022c000fc70000000000014209007d0100003827053a16ec0000000159000000ea83ffff0000000000000000ff000c0000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000006f00a0860106000023b60000000000004f0000000000022c0005cf0000000000014209005d010000176ce36e000000000009004a522f2f0a5631000000ffffffffffffffff000000000000000000000000000000000000000000000000000000000000000000006f00a08641002f - 
        strReceive = SendToMastervolt(strSend, 999, InverterID)

        ' An empty reply leaves every live column unchanged.
        If strReceive = Nothing Then Exit Sub

        strReceive = strReceive.Replace(StrInverter(InverterID, 25) & "FFFFB6000000", "")

        If StrInverter(InverterID, 1) = "QS-3200" Then
            ' A QS-3200 reply holds two blocks of 62 characters, one for each side. The blocks are
            ' put in a fixed order: the one with the lower 4-character value at offset 7 comes
            ' first. When they are swapped, the two leading characters of the reply stay in front.
            If Len(strReceive) Mod 63 <> 0 Then Exit Sub
            Dim dblTemp As Double = HexNaarDec(Mid(strReceive, 7, 4), True)

            If dblTemp > HexNaarDec(Mid(strReceive, 69, 4), True) Then
                strReceive = Mid(strReceive, 1, 2) & Mid(strReceive, 65, 62) & Mid(strReceive, 3, 62)
            End If
        End If

        ' This trimming runs after the swap, so it removes the two leading characters that the
        ' swap kept in front.
        If Mid(strReceive, 1, 2) <> "FF" Then strReceive = Mid(strReceive, 3, Len(strReceive) - 2)

        'Energieopbrengst Vandaag
        Dim intDayEnergy As Double = (HexNaarDec(Mid(strReceive, 41, 6), True)) / 100
        If StrInverter(InverterID, 1) = "QS-3200" Then
            intDayEnergy = intDayEnergy + ((HexNaarDec(Mid(strReceive, 103, 6), True)) / 100)
        End If

        ' Column 59 is replaced only when it is 0, or when the new value is positive, higher and
        ' less than 75 above the stored one. For example, with 10.5 stored, 12 is accepted as
        ' "12.000", while 90 (a rise of 79.5) and 9 are rejected. Commas are turned into dots so
        ' that Val, which reads only a dot as the decimal point, parses the value back under any
        ' culture.
        If Val(StrInverter(InverterID, 59)) = 0 Or (intDayEnergy > 0 And intDayEnergy > Val(StrInverter(InverterID, 59)) And intDayEnergy - Val(StrInverter(InverterID, 59)) < 75) Then
            StrInverter(InverterID, 59) = intDayEnergy.ToString("F3").Replace(",", ".")
        End If

        'Spanning
        StrInverter(InverterID, 48) = HexNaarDec(Mid(strReceive, 17, 4), True).ToString("F2").Replace(",", ".")

        'Stroom
        StrInverter(InverterID, 49) = ((HexNaarDec(Mid(strReceive, 21, 4), True)) / 100).ToString("F2").Replace(",", ".")

        'PAC
        StrInverter(InverterID, 50) = (Val(StrInverter(InverterID, 48)) * Val(StrInverter(InverterID, 49))).ToString("F2").Replace(",", ".")

        'Spanning PV generator
        If StrInverter(InverterID, 1) = "QS-3200" Then
            StrInverter(InverterID, 51) = HexNaarDec(Mid(strReceive, 79, 4), True).ToString("F2").Replace(",", ".")

            'Stroom PV generator
            StrInverter(InverterID, 52) = ((HexNaarDec(Mid(strReceive, 83, 4), True)) / 100).ToString("F2").Replace(",", ".")

            'Pv generator power
            StrInverter(InverterID, 53) = (Val(StrInverter(InverterID, 51)) * Val(StrInverter(InverterID, 52))).ToString("F2").Replace(",", ".")
        End If

        'Max power
        If Val(StrInverter(InverterID, 50)) > Val(StrInverter(InverterID, 73)) Then StrInverter(InverterID, 73) = StrInverter(InverterID, 50)
        If Val(StrInverter(InverterID, 53)) > Val(StrInverter(InverterID, 74)) Then StrInverter(InverterID, 74) = StrInverter(InverterID, 53)

        'AC Frequence
        StrInverter(InverterID, 45) = ((HexNaarDec(Mid(strReceive, 25, 4), True)) / 100).ToString("F2").Replace(",", ".")

        'DC Frequence
        StrInverter(InverterID, 46) = HexNaarDec(Mid(strReceive, 29, 4), True).ToString("F2").Replace(",", ".")

        'Spanning PV generator
        Dim strDCV As Double = ((HexNaarDec(Mid(strReceive, 33, 4), True)) / 100)
        If StrInverter(InverterID, 1) = "QS-3200" Then
            strDCV = strDCV + ((HexNaarDec(Mid(strReceive, 95, 4), True)) / 100)
        End If
        StrInverter(InverterID, 47) = strDCV.ToString("F2").Replace(",", ".")

        'Inverter temperatuur
        Dim intTemp As Double = HexNaarDec(Mid(strReceive, 37, 4), True)
        If StrInverter(InverterID, 1) = "QS-3200" Then
            intTemp = intTemp + HexNaarDec(Mid(strReceive, 99, 4), True)
        End If
        StrInverter(InverterID, 65) = intTemp.ToString("F2").Replace(",", ".")

        'Aantal fouten
        Dim intQntyErrors As Double = HexNaarDec(Mid(strReceive, 47, 2), True)
        If StrInverter(InverterID, 1) = "QS-3200" Then
            intQntyErrors = (intQntyErrors + HexNaarDec(Mid(strReceive, 109, 2), True)) / 2
        End If
        StrInverter(InverterID, 57) = intQntyErrors.ToString("F2").Replace(",", ".")

        'Uren in bedrijf
        Dim dblOperatingHours As Double = HexNaarDec(Mid(strReceive, 49, 6), True) / 60
        If StrInverter(InverterID, 1) = "QS-3200" Then
            dblOperatingHours = dblOperatingHours + HexNaarDec(Mid(strReceive, 111, 6), True) / 60
        End If
        StrInverter(InverterID, 60) = dblOperatingHours.ToString("F2").Replace(",", ".")

        ' Runs only after all the live columns above are filled, since those columns are what it
        ' reads.
        CalculateInverterEfficiency(InverterID)

    End Sub

    ''' <summary>
    ''' Returns the reply in hex after it has passed through CheckConnectionStatus. It returns ""
    ''' when a search is cancelled or an exception occurs.
    ''' </summary>
    Private Function SendToMastervolt(ByVal Uitvoer As String, ByVal NumberOfBytesToReceive As Integer, ByVal Omvormernummer As Integer) As String
        Dim strSerialNumber As String
        Dim strInverterSoort As String
        Dim shtAantal, shtCount, shtFout, shtBytesTOke, shtChecksum As Integer
        Dim strCombine, strChecksum, strReceive As String
        Dim blnCheckData, blnCheckChecksum As Boolean
        Dim strDataString As String
        Dim shtMaxBytes As Integer

        blnCheckData = False
        blnCheckChecksum = True

        SendToMastervolt = ""
        ' While a cancel is pending, every request returns "" at once, which also stops a running
        ' search from talking to the device.
        If BlCancelSearchMastervolt = True Then Exit Function

        shtFout = 0
        shtCount = 0
        strReceive = ""

        Try
            ' 9999 marks a search: the serial text becomes "9999" and row 0 supplies the group and
            ' connection columns.
            If Omvormernummer = 9999 Then
                strSerialNumber = "9999"
                Omvormernummer = 0
            Else
                strSerialNumber = StrInverter(Omvormernummer, 25)
            End If

            If StrInverter(Omvormernummer, 2) = cnstGroupMastervoltXS Then
                strInverterSoort = "MXS-"
            Else
                strInverterSoort = "MQS-"
            End If

            strCombine = Format(Omvormernummer, "00")

            shtMaxBytes = StrInverter(Omvormernummer, 76)

            'Checksum toevoegen
            Uitvoer = ChecksumDataMastervolt(Uitvoer)

            strDataString = strSerialNumber

            While NumberOfBytesToReceive <> strReceive.Length And shtCount < 3
                ' Normally the row's stored COM or TCP settings are used. While the add form is
                ' open, the form's port, IP address and port number are used instead.
                If Frm_AddMastervoltInverter.Visible = False Then
                    If StrInverter(Omvormernummer, 5) = "1" Then
                        strReceive = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, StrInverter(Omvormernummer, 2), StrInverter(Omvormernummer, 4))
                    Else
                        strReceive = TCPVerbinding(Omvormernummer, StrInverter(Omvormernummer, 2), StrInverter(Omvormernummer, 6), StrInverter(Omvormernummer, 7), Uitvoer, NumberOfBytesToReceive)
                    End If
                Else
                    If Frm_AddMastervoltInverter.Visible = True Then
                        If Frm_AddMastervoltInverter.RdbComPort.Checked = True Then
                            strReceive = RS232Connection(Uitvoer, NumberOfBytesToReceive, Omvormernummer, StrInverter(Omvormernummer, 2), Frm_AddMastervoltInverter.CmbComport.Text)
                        Else
                            strReceive = TCPVerbinding(Omvormernummer, StrInverter(Omvormernummer, 2), Frm_AddMastervoltInverter.TxtIPaddress.Text, Frm_AddMastervoltInverter.TxtPort.Text, Uitvoer, NumberOfBytesToReceive)
                        End If

                        ' With the form open and a fixed expected length, a reply of the wrong
                        ' length or "10061" is blanked so that the loop retries.
                        If NumberOfBytesToReceive <> 999 Then
                            If Len(strReceive) <> NumberOfBytesToReceive Or strReceive = "10061" Then
                                strReceive = ""
                            End If
                        End If
                    End If
                End If

                shtCount = shtCount + 1
                If NumberOfBytesToReceive = 999 And strReceive.Length > 5 Then
                    Exit While
                End If
            End While

            ' Later checks overwrite earlier ones, so code 4 beats 3, 3 beats 2, and 2 beats 1. A
            ' COM row whose port is "0" always ends with code 2.
            If strReceive.Length <> NumberOfBytesToReceive And NumberOfBytesToReceive <> 999 Then shtFout = 1
            If strReceive.Length = 0 Or (StrInverter(Omvormernummer, 5) = "1" And StrInverter(Omvormernummer, 4) = "0") Then shtFout = 2
            If strReceive = "10060" Then shtFout = 3 'Geen verbinding met server
            If strReceive = "10061" Then shtFout = 4 'Poortnummer geblokkeerd of server staat uit

            ' Only real replies are converted to hex, plus "10060" on a TCP row. Other codes, such
            ' as "10061", pass on unchanged.
            If (strReceive.Length > 5 And (strReceive.Length = NumberOfBytesToReceive Or NumberOfBytesToReceive = 999)) Or (StrInverter(Omvormernummer, 5) = "0" And strReceive = "10060") Then
                strReceive = AscToHex(strReceive)
            End If

            If shtFout = 0 Then
                If Uitvoer <> "0000FFFFC1000000BF" Then
                    Select Case StrInverter(Omvormernummer, 1)
                        ' For a QS-3200, the data after the echoed command is checked as a whole,
                        ' then as the first 62-character block, then as the second block. Other
                        ' models are checked on the data after the echo, then on the whole reply.
                        ' Any passing check makes the data valid.
                        Case "QS-3200"
                            'Checken op geldigheid van data en checksum van de 2 inverters
                            blnCheckData = CheckDataFromMastervolt(Omvormernummer, Mid(strReceive, Len(Uitvoer) + 1, 999))
                            If blnCheckData = False Then
                                blnCheckData = CheckDataFromMastervolt(Omvormernummer, Mid(strReceive, Len(Uitvoer) + 1, 62))
                                If blnCheckData = False Then blnCheckData = CheckDataFromMastervolt(Omvormernummer, Mid(strReceive, Len(Uitvoer) + 63, 99))
                            End If
                        Case Else
                            'Checken op geldigheid van data en checksum van de eerste string
                            blnCheckData = CheckDataFromMastervolt(Omvormernummer, Mid(strReceive, Len(Uitvoer) + 1, 999))
                            If blnCheckData = False Then
                                blnCheckData = CheckDataFromMastervolt(Omvormernummer, strReceive)
                            End If
                    End Select

                    ' Invalid data sets NoConnectionInverters for the row to 10 and passes error
                    ' code 5 to CheckConnectionStatus.
                    If blnCheckData = False Then
                        'Data ongeldig
                        Dim strConnectedInverter As String = ""
                        For shtAddInverters = 0 To FORPvSys
                            If StrInverter(shtAddInverters, 2) = cnstGroupMastervoltXS Or StrInverter(shtAddInverters, 2) = cnstGroupMastervoltQS Then
                                If StrInverter(shtAddInverters, 25) = strSerialNumber Then
                                    strConnectedInverter = StrInverter(shtAddInverters, 3)
                                    Exit For
                                End If
                            End If
                        Next

                        NoConnectionInverters(Omvormernummer) = 10
                        shtFout = 5
                    End If

                End If
            End If
            ' Every outcome, including error codes 1 to 5, goes through CheckConnectionStatus, and
            ' its result is what the caller receives.
            strReceive = CheckConnectionStatus(Omvormernummer, Uitvoer, strReceive, strInverterSoort, shtFout)

        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            strReceive = ""
        End Try

        Return strReceive

    End Function

    ''' <summary>
    ''' Treats the last two hex characters as a checksum and compares them with the sum of the
    ''' preceding byte pairs modulo 256. For example, "01020306" sums to 6 and matches "06". An
    ''' input of "" or "0" returns the Boolean default False.
    ''' </summary>
    Private Function CheckDataFromMastervolt(ByVal InverterID As Integer, ByVal Invoer As String) As Boolean
        Dim inti, CheckSum As Integer

        If Invoer = "" Or Invoer = "0" Then
            Exit Function
        End If

        'CheckSum toevoegen
        For inti = 1 To Len(Invoer) - 2 Step 2
            CheckSum = CheckSum + HexToDec(Mid(Invoer, inti, 2), False)
        Next

        ' Mod binds tighter than subtraction, so each side reads (CheckSum Mod 256) minus the last
        ' pair. The last pair is accepted either as hex or as a decimal number read by Val.
        If CheckSum Mod 256 - HexToDec(Right(Invoer, 2), False) = 0 Or CheckSum Mod 256 - Val(Right(Invoer, 2)) = 0 Then
            SetStatusBar1(InverterID, TrlDataOk)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Turns each hex pair into a character, sums the character codes, and appends the sum modulo
    ''' 256 converted with AscToHex. For the search command, 0xFF + 0xFF + 0xC1 = 703, and 703 Mod
    ''' 256 = 191.
    ''' </summary>
    Private Function ChecksumDataMastervolt(ByVal Invoer As String) As String
        Dim inti, Checksum As Integer
        Dim strNew As String = ""

        For inti = 1 To Len(Invoer) Step 2
            ' Chr receives the "&H" text, which VB converts to a number before it builds the
            ' character.
            strNew = strNew & Chr("&H" & Mid(Invoer, inti, 2))
        Next
        For inti = 1 To Len(strNew)
            Checksum = Checksum + Asc(Mid(strNew, inti, 1))
        Next
        strNew = Chr(Checksum Mod 256)

        Return Invoer & AscToHex(strNew)
    End Function

    ''' <summary>
    ''' Prepares the main form's lower panel for a Mastervolt row. The XS picture is shown for the
    ''' XS group and the QS picture for any other group, the error fields are hidden, and the
    ''' firmware and efficiency fields are shown.
    ''' </summary>
    Public Sub MastervoltScreenOn(ByVal InverterID As Integer)
        With Frm_Main
            .imgInverter.Hide()
            If StrInverter(InverterID, 2) = cnstGroupMastervoltXS Then
                .imgInverter.SizeMode = PictureBoxSizeMode.StretchImage
                .imgInverter.Location = New Point(19, 25)
                .imgInverter.Size = New Size(47, 75)
                .imgInverter.Image = My.Resources.MastervoltXS
            Else
                .imgInverter.SizeMode = PictureBoxSizeMode.StretchImage
                .imgInverter.Location = New Point(19, 25)
                .imgInverter.Size = New Size(47, 75)
                .imgInverter.Image = My.Resources.MastervoltQS
            End If

            .imgInverter.Show()
            .imgInverter.Refresh()

            .LblOperatingHoursLowerScreen.Visible = True
            .TxtOperatingHoursLowerScreen.Visible = True

            .LblInverterTempLowerScreen.Visible = True

            'Invertersoftware
            .LblInverterErrorsLowerScreen.Visible = False
            .TxtInverterErrorsLowerScreen.Visible = False

            'Firmware versie
            .LblFirmwareVersionLowerScreen.Text = Translate("firmwareVersion")
            .LblFirmwareVersionLowerScreen.Visible = True
            .TxtFirmwareVersionLowerScreen.Visible = True

            'Firmware revisie
            .LblFirmwareRevisionLowerScreen.Text = Translate("firmwareRevision")
            .LblFirmwareRevisionLowerScreen.Visible = True
            .TxtFirmwareRevisionLowerScreen.Visible = True

            'Firmware datum
            .LblFirmwareDateLowerScreen.Text = Translate("firmwareDate")
            .LblFirmwareDateLowerScreen.Visible = True
            .TxtFirmwareDateLowerScreen.Visible = True

            .LblEfficiencyLowerScreen.Visible = True
            .TxtEfficiencyLowerScreen.Visible = True

            ' Column 13 holds the string count set during the search by GetNumberOfStrings. The
            ' string panel appears for more than one string, and the string-3 controls are shown
            ' for "3", hidden for "2", and left as they were for any other value.
            If Val(StrInverter(InverterID, 13)) > 1 Then .pnlMultipleStrings.Visible = True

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

    Public Sub MastervoltScreenOff()
        With Frm_Main

        End With
    End Sub

End Module
