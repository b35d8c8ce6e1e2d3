Imports System.Data.OleDb

Partial Module Database

#Region "READ - Haal data uit database"

    ''' <summary>
    ''' Read the years that are available in the days-database
    ''' </summary>
    Public Sub ReadAvailableYears()

        'The numbers of years that a data is available
        ReDim NumberOfYearsAvailable(29)
        AvailableYears = 0

        'Get the first and the last year in the DB.
        Dim StrFirstYear As String
        Dim StrLatestYear As String
        Dim IntJaartal As Integer
        Dim IntJaar As Integer
        Dim BlGevonden As Boolean
        Dim intY As Integer
        Dim intTeller As Integer
        Dim cmd As OleDbCommand
        Dim dbReader As OleDbDataReader

        ' When day rows exist, the Years table is not read and the years come only from the Days
        ' date range.
        If GetNumberOfRowsFromTable("Days", "Dat") > 0 Then

            'Then we get the first and the last year stored in the DB
            StrFirstYear = "20" & Mid(GetLowestValueFromColumn("Dat", "Days"), 1, 2)
            ' Dat is stored as yyMMdd, so its first two characters with "20" in front give the
            ' year: "100315" gives 2010. The lowest and highest year must fit within the 30 slots.
            StrLatestYear = "20" & Mid(GetHighestValueFromColumn("Dat", "Days"), 1, 2)

            'First calculate the range of years.
            IntJaartal = CInt(StrLatestYear) - CInt(StrFirstYear)

            'And then put the found years in an array.
            For intY = 0 To IntJaartal
                ' The range is inclusive and has no gaps. 2010 to 2013 fills four slots even when
                ' a year in between has no rows.
                NumberOfYearsAvailable(intY) = CInt(StrFirstYear) + intY
                AvailableYears = AvailableYears + 1
            Next

        Else
            'Start with the current year.
            NumberOfYearsAvailable(0) = Year(Now)
            AvailableYears = 1

            'Check of er jaren zijn opgeslagen. Vanaf versie 1.7.0.0 worden jaren generaties opgeslagen.
            BlDatabasePending = True

            OpenDatabase()
            cmd = New OleDbCommand("SELECT Years FROM Years", conDatabase)
            dbReader = cmd.ExecuteReader()

            Try

                While dbReader.Read()

                    IntJaar = CInt(Convert.ToString(dbReader(0)))
                    BlGevonden = False

                    ' Every slot is checked, the unused zero slots included. A year already
                    ' present, such as the seeded current year, is not added twice.
                    For intTeller = 0 To 29

                        Frm_Main.OpdrachtenUitvoeren()
                        If IntJaar = NumberOfYearsAvailable(intTeller) Then
                            BlGevonden = True
                            Exit For
                        End If

                    Next intTeller

                    If Not BlGevonden Then
                        ' Slots run from 0 to 29. A 31st distinct year raises an index error,
                        ' which the Catch below logs, and reading stops there.
                        NumberOfYearsAvailable(AvailableYears) = IntJaar
                        AvailableYears = AvailableYears + 1
                    End If

                End While

            Catch ex As Exception
                SaveDebugText("Error in " & _
                    System.Reflection.MethodBase.GetCurrentMethod().Name & _
                    ": " & ex.Message, False)
            End Try

            dbReader.Close()
            dbReader.Dispose()
            cmd.Dispose()

        End If

        ' Cleared after either branch.
        BlDatabasePending = False

        'Sort the years.
        Dim AllesVanSorteren(AvailableYears - 1) As Integer

        For intY = 0 To AvailableYears - 1
            AllesVanSorteren(intY) = NumberOfYearsAvailable(intY)
        Next intY

        Array.Sort(AllesVanSorteren)

        ReDim NumberOfYearsAvailable(AvailableYears - 1)

        For intY = 0 To AvailableYears - 1
            NumberOfYearsAvailable(intY) = AllesVanSorteren(intY)
        Next intY

    End Sub

    Public Sub GetTotalYieldFromDatabase()

        'This function will search in the database for total yield-data
        'and read it into the appropriate array.
        'It's important that this is done only at startup, because otherwise
        'the total amount is added again and again...

        Dim intI As Integer
        Dim intA As Integer
        Dim cmd As OleDbCommand
        Dim dbReader As OleDbDataReader

        BlDatabasePending = True
        OpenDatabase()
        cmd = New OleDbCommand("SELECT * FROM Years", conDatabase)
        dbReader = cmd.ExecuteReader()

        Try

            While dbReader.Read()

                ' Years columns 1 to 10 are only read when the Days table has the DailyConsumed_T1
                ' column, which is taken as the sign of a smart meter.
                If DoesColumnExist("Days", "DailyConsumed_T1") Then

                    Frm_Main.OpdrachtenUitvoeren()
                    ' Val only reads a period as the decimal separator, so each sum is formatted
                    ' and its comma replaced. Otherwise, in a culture with a decimal comma,
                    ' "12,50" would be read back as 12.
                    StrSmartMeter(52) = ((Val(StrSmartMeter(52)) + Val(dbReader(1))).ToString("F2")).Replace(",", ".")
                    StrSmartMeter(53) = ((Val(StrSmartMeter(53)) + Val(dbReader(2))).ToString("F2")).Replace(",", ".")
                    StrSmartMeter(58) = ((Val(StrSmartMeter(58)) + Val(dbReader(3))).ToString("F2")).Replace(",", ".")
                    StrSmartMeter(59) = ((Val(StrSmartMeter(59)) + Val(dbReader(4))).ToString("F2")).Replace(",", ".")
                    StrSmartMeter(55) = ((Val(StrSmartMeter(55)) + Val(dbReader(5))).ToString("F2")).Replace(",", ".") ' Levering
                    StrSmartMeter(56) = ((Val(StrSmartMeter(56)) + Val(dbReader(6))).ToString("F2")).Replace(",", ".") ' Ontvangst
                    StrSmartMeter(61) = ((Val(StrSmartMeter(61)) + Val(dbReader(7))).ToString("F2")).Replace(",", ".") ' Consumed
                    StrSmartMeter(62) = ((Val(StrSmartMeter(62)) + Val(dbReader(8))).ToString("F2")).Replace(",", ".") ' From Grid
                    StrSmartMeter(64) = ((Val(StrSmartMeter(64)) + Val(dbReader(9))).ToString("F2")).Replace(",", ".") ' Yield
                    StrSmartMeter(65) = ((Val(StrSmartMeter(65)) + Val(dbReader(10))).ToString("F2")).Replace(",", ".") ' Direct

                End If

                'Process it
                For intA = 0 To FORPvSys
                    'input
                    Frm_Main.OpdrachtenUitvoeren()
                    ' Inverter blocks in Years are NumberOfInverterVariablesInYearTable wide and
                    ' start at FirstVariableInverterInYearsTable. Index 69 takes the fourth field,
                    ' and index 58 takes the sum of the first two.
                    StrInverter(intA, 69) = ((Val(StrInverter(intA, 69)) + Val(dbReader(FirstVariableInverterInYearsTable + 3 + intA * NumberOfInverterVariablesInYearTable))).ToString("F2")).Replace(",", ".")
                    StrInverter(intA, 58) = ((Val(StrInverter(intA, 58)) + Val(dbReader(FirstVariableInverterInYearsTable + intA * NumberOfInverterVariablesInYearTable)) + Val(dbReader(FirstVariableInverterInYearsTable + 1 + intA * NumberOfInverterVariablesInYearTable))).ToString("F2")).Replace(",", ".")
                Next

            End While

            'Process it
            For intI = 0 To FORPvSys
                'input
                StrInverter(intI, 93) = Val(1000 / Val(StrInverter(intI, 14)) + Val(StrInverter(intI, 15)) + Val(StrInverter(intI, 16))).ToString("F3").Replace(",", ".")
                ' Index 88 must be set before 90 uses it, and 93 before 87, 92 and 89.
                StrInverter(intI, 88) = (Val(StrInverter(intI, 24)) + Val(StrInverter(intI, 58)) + (Val(StrInverter(intI, 62)) + Val(StrInverter(intI, 63)))).ToString("F3").Replace(",", ".")
                StrInverter(intI, 91) = (Val(StrInverter(intI, 80)) + Val(StrInverter(intI, 62)) + (Val(StrInverter(intI, 81)) + Val(StrInverter(intI, 63)))).ToString("F3").Replace(",", ".")
                StrInverter(intI, 90) = (Val(StrInverter(intI, 88)) * dblCO2kWh).ToString("F2").Replace(",", ".")
                StrInverter(intI, 87) = Val(Val(StrInverter(intI, 93)) * (Val(StrInverter(intI, 62)) + Val(StrInverter(intI, 63)))).ToString("F3").Replace(",", ".")
                StrInverter(intI, 92) = (Val(StrInverter(intI, 93)) * Val(StrInverter(intI, 91))).ToString("F3").Replace(",", ".")
                StrInverter(intI, 89) = (Val(StrInverter(intI, 93)) * (Val(StrInverter(intI, 58)) + (Val(StrInverter(intI, 62)) + Val(StrInverter(intI, 63))))).ToString("F3").Replace(",", ".")

            Next

        Catch ex As Exception
            SaveDebugText("Error in " & _
                System.Reflection.MethodBase.GetCurrentMethod().Name & _
                ": " & ex.Message, False)
        End Try

        ' Closed after the Try, so also when reading failed part-way.
        dbReader.Close()
        dbReader.Dispose()
        cmd.Dispose()
        BlDatabasePending = False

    End Sub

    Public Sub GetYearDataFromDatabase(ByVal Jaar As Integer, ByVal VandaagMeenemen As Boolean)

        'Huidige methode is dat de record van vandaag de gegevens pakt uit de Today-record
        'die al aangepast wordt door de Operater Interval

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = _
            Translate("CalculateThisYearsData")

        Dim IntI As Integer

        'The number of days in a year + 1 (for Timefield).
        Dagteller = IsLeapYear(Jaar)
        ' Always 366 rows (0 to 365), whatever the year. Rows past Dagteller stay Nothing.
        ReDim StrJaarGegevens(365, NumberOfVariablesInDaysTable)

        'Haal uit "Days" alle gegevens van het juiste jaar.
        BlDatabasePending = True
        OpenDatabase()
        Dim TeZoekenDatum As String
        Dim StrSQL As String
        Dim cmd As OleDbCommand
        Dim dbReader As OleDbDataReader

        For IntI = 0 To Dagteller

            Frm_Main.OpdrachtenUitvoeren()
            ' DateSerial rolls day numbers past a month's end into later months, so IntI is the
            ' day of the year minus one. IntI 59 in 2012 gives "120229".
            TeZoekenDatum = Format(DateSerial(Jaar, 1, IntI + 1), "yyMMdd")
            StrSQL = "SELECT * FROM Days WHERE Dat = '" & TeZoekenDatum & "'"
            cmd = New OleDbCommand(StrSQL, conDatabase)
            dbReader = cmd.ExecuteReader()

            Try

                ' Equal-width yyMMdd strings compare correctly as numbers, provided StrToday uses
                ' the same form. Today and later days take the live values or zeros.
                While dbReader.Read()

                    'For days before today we get the values from the previously saved data.
                    'For Today we get the values from the Operator Interval
                    If (Val(TeZoekenDatum) < Val(StrToday)) Then

                        'Import the saved data.
                        For IntC = 0 To NumberOfVariablesInDaysTable
                            StrJaarGegevens(IntI, IntC) = Convert.ToString(dbReader(IntC))
                        Next

                    Else
                        If VandaagMeenemen Then

                            For IntC = 0 To NumberOfVariablesInDaysTable
                                Frm_Main.OpdrachtenUitvoeren()
                                StrJaarGegevens(IntI, IntC) = Replace(Convert.ToString(dbReader(IntC)), ",", ".")
                            Next

                        Else

                            'Only the date is needed here.
                            StrJaarGegevens(IntI, DatumInDaysTable) = TeZoekenDatum
                            For IntC = 1 To NumberOfVariablesInDaysTable
                                StrJaarGegevens(IntI, IntC) = "0.00"
                            Next

                        End If
                    End If

                End While

                ' A day with no record still gets its date and "0.00" values, so every slot up to
                ' Dagteller is filled. The fill starts at column 1, so the date survives only when
                ' DatumInDaysTable is 0.
                If Not dbReader.HasRows Then
                    StrJaarGegevens(IntI, DatumInDaysTable) = TeZoekenDatum
                    For IntC = 1 To NumberOfVariablesInDaysTable
                        StrJaarGegevens(IntI, IntC) = "0.00"
                    Next
                End If

            Catch ex As Exception
                SaveDebugText("Error in " & _
                    System.Reflection.MethodBase.GetCurrentMethod().Name & _
                ": " & ex.Message & " " & StrSQL, False)
            End Try

            dbReader.Close()
            dbReader.Dispose()
            cmd.Dispose()

        Next IntI

        BlDatabasePending = False
        ' Records which year StrJaarGegevens now holds.
        StrJaaringelezen = Jaar

    End Sub

    ''' <summary>
    ''' Leest de opbrengsten van de inverters per maand of per jaar uit.
    ''' </summary>
    ''' <param name="InputVariable"></param>
    ''' <param name="Years"></param>
    ''' <returns></returns>
    Public Function GetYieldsFromTable(ByVal InputVariable As Integer, ByVal Years As Boolean) As String

        'This Sub filters the yields from the Months or Years table. The ID equals the
        'month or the year to read.

        Dim rdrYield As OleDbDataReader
        Dim cmdYield As OleDbCommand
        Dim StrSQL As String
        Dim IntA As Integer

        Dim StrTableName As String
        If Years Then
            StrTableName = "Years"
        Else
            StrTableName = "Months"
        End If

        GetYieldsFromTable = Nothing
        StrSQL = "SELECT * FROM " & StrTableName & " WHERE " & StrTableName & " = '" & InputVariable & "'"
        IntA = 1

        'De eerste gegevens gaan over de Smart Meter?
        BlDatabasePending = True
        OpenDatabase()
        cmdYield = New OleDbCommand(StrSQL, conDatabase)
        rdrYield = cmdYield.ExecuteReader()
        Try
            While rdrYield.Read()

                If NumberOfSmartMeters > 0 Then

                    ' Columns 1 to 10 hold the smart-meter figures, so inverter data starts at
                    ' column 11 instead of 1. Only columns 1 and 5 make up the first value.
                    IntA = 11

                    'Ontvangst + Levering
                    GetYieldsFromTable = GetYieldsFromTable & _
                        ((Val(rdrYield(1)) + Val(rdrYield(5))) * 1000).ToString("F3").Replace(",", ".")
                    ' F3 always leaves a point and three decimals, so cutting the last four
                    ' characters truncates to whole units. (1.2345 + 0) * 1000 gives "1234.500",
                    ' which becomes "1234".
                    GetYieldsFromTable = Mid(GetYieldsFromTable, 1, Len(GetYieldsFromTable) - 4) & "|"

                End If

                'Every entry contains 4 variables.
                For inverter As Integer = 0 To FORPvSys

                    'input
                    Frm_Main.OpdrachtenUitvoeren()
                    ' Each inverter holds 4 columns in the Months and Years tables, after the
                    ' smart-meter block, and only the first two are summed. With IntA at 11,
                    ' inverter 1 reads columns 15 and 16.
                    GetYieldsFromTable = GetYieldsFromTable & _
                        ((Val(rdrYield(IntA + (inverter) * 4)) + Val(rdrYield(IntA + 1 + (inverter) * 4))) * 1000).ToString("F3").Replace(",", ".")
                    GetYieldsFromTable = Mid(GetYieldsFromTable, 1, Len(GetYieldsFromTable) - 4) & "|"

                Next
                'delete the last |
                GetYieldsFromTable = Mid(GetYieldsFromTable, 1, Len(GetYieldsFromTable) - 1) & Chr(34)

            End While

            ' Without a matching row, one "0" per inverter is returned, with no smart-meter entry
            ' even when a meter is present. With three inverters the result is 0|0|0 followed by a
            ' double quote.
            If GetYieldsFromTable = Nothing Then

                For inverter As Integer = 0 To FORPvSys
                    Frm_Main.OpdrachtenUitvoeren()
                    GetYieldsFromTable = GetYieldsFromTable & "0" & "|"
                Next
                'delete the last |
                GetYieldsFromTable = Mid(GetYieldsFromTable, 1, Len(GetYieldsFromTable) - 1) & Chr(34)

            End If

        Catch ex As Exception
            SaveDebugText("Error in " & _
                System.Reflection.MethodBase.GetCurrentMethod().Name & _
                ": " & ex.Message & vbCr & GetYieldsFromTable, False)
        End Try

        rdrYield.Close()
        rdrYield.Dispose()
        cmdYield.Dispose()
        BlDatabasePending = False

    End Function

    Public Sub GetMonthsFromDatabase(ByVal Jaar As Integer)

        'Lees voor elke maand uit het jaar de opbrengsten van de inverters uit.
        'Veld 1 = Opbrengst inverter 1

        Dim rdrMaanden As OleDbDataReader
        Dim cmdMaanden As OleDbCommand
        Dim StrYear As String
        Dim StrMonth As String
        Dim StrSQL As String
        Dim IntO As Integer
        Dim IntP As Integer

        BlDatabasePending = True
        OpenDatabase()

        For IntO = 0 To 11

            Frm_Main.OpdrachtenUitvoeren()
            ' Takes the third and fourth digits, so Jaar must have four digits.
            StrYear = Mid(CStr(Jaar), 3, 2)
            StrMonth = Format(IntO + 1, "00")

            'Bv: 1001 = jan 2010.
            StrSQL = "SELECT * FROM Months WHERE Months = '" & StrYear & _
                StrMonth & "'"

            'Read the month from the database.
            cmdMaanden = New OleDbCommand(StrSQL, conDatabase)
            rdrMaanden = cmdMaanden.ExecuteReader()

            Try

                While rdrMaanden.Read()

                    For IntP = 0 To FORPvSys 'Inverters

                        'Input
                        Frm_Main.OpdrachtenUitvoeren()
                        ' Each inverter holds 4 columns after the smart-meter block, and the first
                        ' two are summed. A month without a row leaves its dblMonthlyData entries
                        ' as they were, since nothing is reset here.
                        dblMonthlyData(IntO, IntP) = _
                            Val(rdrMaanden.Item(If(NumberOfSmartMeters > 0, 11, 1) + (IntP * 4))) + _
                            Val(rdrMaanden.Item(If(NumberOfSmartMeters > 0, 11, 1) + 1 + (IntP * 4)))

                    Next IntP

                End While

            Catch ex As Exception
                SaveDebugText("Error in " & _
                    System.Reflection.MethodBase.GetCurrentMethod().Name & _
                    ": " & ex.Message & vbCr & StrSQL, False)
            End Try
            rdrMaanden.Close()
            rdrMaanden.Dispose()
            cmdMaanden.Dispose()

        Next IntO

        BlDatabasePending = False

    End Sub

    Public Function GetTotalRowSum(ByVal Table As String, _
    ByVal Column As String, ByVal Row As String, ByVal StartAtColumn As Integer) As String

        'De waarden van de kolommen vanaf StartAtColumn in de gekozen rij, achter elkaar.
        Dim StrSQL As String
        Dim IntC As Integer
        Dim rdrMain As OleDbDataReader
        Dim cmdMain As OleDbCommand

        GetTotalRowSum = Nothing
        ' Table and Column go into the SQL text as given, and only the row value is a parameter.
        ' OLE DB binds ? by position, so the parameter name is not used.
        StrSQL = "SELECT * FROM " & Table & " WHERE " & Column & " = ?"

        'Hier hoef je de WHERE  Column ='Aantal kWh' niet aan toe te voegen; dat staat reeds in de query
        BlDatabasePending = True
        OpenDatabase()

        cmdMain = New OleDbCommand(StrSQL, conDatabase)
        ' Nothing is sent as an empty string, so the parameter always has a value.
        cmdMain.Parameters.AddWithValue("@Row", If(Row, String.Empty))
        rdrMain = cmdMain.ExecuteReader()

        Try

            While rdrMain.Read()

                For IntC = StartAtColumn To rdrMain.FieldCount - 1
                    ' Values are joined without a separator despite the name, so "1.5" and "2"
                    ' give "1.52". With several matching rows, all are appended. Null fields add
                    ' nothing, as Convert.ToString turns DBNull into an empty string.
                    GetTotalRowSum = GetTotalRowSum & Convert.ToString(rdrMain(IntC))
                Next

            End While
        Catch ex As Exception
            SaveDebugText("Error in " & _
                System.Reflection.MethodBase.GetCurrentMethod().Name & _
                ": " & ex.Message & vbCr & StrSQL, False)
        End Try

        rdrMain.Close()
        rdrMain.Dispose()
        cmdMain.Dispose()
        BlDatabasePending = False

    End Function

    Public Sub ReadDailyYield(ByVal Datum As String)

        'Deze sub leest de daggegevens uit de dagrecords. Alle tellers en standen
        'die nodig zijn in de Operator Interval.
        'Datum = Some max. 10 chars = '08/08/09'
        'Datum = ''08/08/09'' of (Datum = '08/08/09') OF (Datum = '09/08/09')

        'Let's check whether the day we want to read exists in the database.
        CheckDayExistence(Datum)

        'Dan de gegevens inlezen in de Array.
        'Iedere dag zelf lezen; uit de database.
        Dim StrSQL As String
        Dim rdrMain As OleDbDataReader
        Dim cmdMain As OleDbCommand

        ' CheckDayExistence has already run, so a record for this date is normally present when
        ' the read below starts.
        StrSQL = "SELECT * FROM Days WHERE Dat = ?"

        'Read the latest generation from the database.
        'Hier hoef je de WHERE  Column ='Aantal kWh' niet aan toe te voegen; dat staat reeds in de query
        BlDatabasePending = True
        OpenDatabase()

        cmdMain = New OleDbCommand(StrSQL, conDatabase)
        cmdMain.Parameters.AddWithValue("@Dat", If(Datum, String.Empty))
        rdrMain = cmdMain.ExecuteReader()

        Try

            While rdrMain.Read()

                'Indien de opbrengstgegevens van de huidige dag worden gevraagd...
                'Zie het als een soort interval die tezelfdertijd ook de gegevens
                'in de database bewaart.
                If Datum = StrToday Then

                    If DoesColumnExist("Days", "DailyConsumed_T1") = True Then 'Is there a Smart Meter installed?

                        Frm_Main.OpdrachtenUitvoeren()
                        StrSmartMeter(40) = Convert.ToString(rdrMain(FirstVariableSmartMeterInDaysTable)) ' TransformerBT Consumed_T
                        StrSmartMeter(41) = Convert.ToString(rdrMain(FirstVariableSmartMeterInDaysTable + 4)) ' TransformerBT IndGen_T
                        StrSmartMeter(48) = Convert.ToString(rdrMain(FirstVariableSmartMeterInDaysTable + 8)) ' DailyConsumed_M2
                        StrSmartMeter(46) = Convert.ToString(rdrMain(FirstVariableSmartMeterInDaysTable + 2)) ' TransformerBT Delivered Energy_A (kWh)
                        StrSmartMeter(47) = Convert.ToString(rdrMain(FirstVariableSmartMeterInDaysTable + 6)) ' TransformerBT Ind Dlvrd Egy_Q

                    End If

                    ' Only at startup, and each field only when it is still 0, so values already
                    ' set are not overwritten by the stored day record.
                    If BLstartingUp Then

                        'Het is de 1e keer de Daily Yield bijgewerkt wordt, dan zijn de standen tot nu toe afkomstig uit de database.
                        'Die zijn namelijk opgeslagen in de "days"-tabel en de standen van de inverters zijn onmogelijk
                        'verdwenen tussen gister en vandaag. Indien dit wel het geval zou zijn, dan zou dit niet ondervangen worden.
                        For inverter As Integer = 0 To FORPvSys

                            Frm_Main.OpdrachtenUitvoeren()
                            'Some random vars (the zero's, this is because it's possible
                            'not to have all data available)
                            If Val(StrInverter(inverter, 62)) = 0 Then StrInverter(inverter, 62) = _
                                Convert.ToString(rdrMain(FirstVariableInverterInDaysTable + (inverter * NumberOfInverterVariablesInYearTable)))
                            If Val(StrInverter(inverter, 63)) = 0 Then StrInverter(inverter, 63) = _
                                Convert.ToString(rdrMain(FirstVariableInverterInDaysTable + 1 + (inverter * NumberOfInverterVariablesInYearTable)))
                            ' Needs 62 and 63 filled first, since 61 is their sum.
                            If Val(StrInverter(inverter, 61)) = 0 Then StrInverter(inverter, 61) = _
                                (Val(StrInverter(inverter, 62)) + Val(StrInverter(inverter, 63))).ToString("F3").Replace(",", ".")
                            If Val(StrInverter(inverter, 64)) = 0 Then StrInverter(inverter, 64) = _
                                Convert.ToString(rdrMain(FirstVariableInverterInDaysTable + 2 + (inverter * NumberOfInverterVariablesInYearTable)))
                            ' Weighted by StrGeneral(1) and StrGeneral(2) and divided by 100. With
                            ' 22 and 21 against 10 and 5, that is (220 + 105) / 100 = 3.250.
                            If Val(StrInverter(inverter, 67)) = 0 Then StrInverter(inverter, 67) = _
                                (((Val(StrGeneral(1)) * Val(StrInverter(inverter, 62))) + _
                                (Val(StrGeneral(2)) * Val(StrInverter(inverter, 63)))) / 100).ToString("F3").Replace(",", ".")

                            'Voor het begin van de operationele uren, bepaal de totale opbrengst.
                            If Val(StrInverter(inverter, 59)) = 0 Then
                                ' The stored total from the Inverter table plus today's figure in
                                ' 61, which must therefore be set first.
                                StrInverter(inverter, 59) = (Val(GetDataFromDatabase("Inverter", "TotalkWhInverter", "ID", CStr(inverter), True)) + Val(StrInverter(inverter, 61))).ToString("F3").Replace(",", ".")
                            End If

                            ' Reset on every startup.
                            StrInverter(inverter, 78) = "0.00" 'nog te bepalen waarde. dit kan alleen als je geen temp-tabellen gebruikt.
                            StrInverter(inverter, 79) = "0.00"
                        Next

                    End If

                End If

            End While

        Catch ex As Exception
            SaveDebugText("Error in " & _
                System.Reflection.MethodBase.GetCurrentMethod().Name & _
                ": " & ex.Message & vbCr & StrSQL, False)
        End Try

        rdrMain.Close()
        rdrMain.Dispose()
        cmdMain.Dispose()
        BlDatabasePending = False

    End Sub

    Public Sub CheckDayExistence(ByVal Datum As String)

        'Input could be like... ''08/08/09'' of (Datum = '08/08/09') OF (Datum = '09/08/09')
        'the part to search for should be... '08/08/09'
        If Len(Datum) > 6 Then Datum = Mid(Datum, InStr(1, Datum, "'", CompareMethod.Text) + 1, 6)

        'Check of de huidige waarde staat opgeslagen onder "Days" als de actuele dag...
        'Else gewoon inlezen uit database.
        BlDatabasePending = True
        OpenDatabase()

        Dim StrSQL As String

        StrSQL = "SELECT * FROM Days WHERE Dat = ?"


        'Bestaat de opgevraagde dag al? Ja, dan is de cursor in de recordset.
        'Lees gewoon de gegevens. Nee....dan uitbreiden of gewoon 0 invoeren.
        'Gewoon uitbreiden beslist.
        Dim cmd As OleDbCommand = New OleDbCommand(StrSQL, conDatabase)
        cmd.Parameters.AddWithValue("@Dat", If(Datum, String.Empty))
        If Len(Datum) > 6 Then cmd.CommandText = "SELECT * FROM Days WHERE " & Datum

        Dim dbReader As OleDbDataReader = cmd.ExecuteReader()

        Try

            ' HasRows is known before any Read. When the date is already present, nothing is
            ' written.
            If Not dbReader.HasRows Then

                'Geen rows gevonden, dus alleen "WHERE Datum = '08/08/09' invoeren met alleen het juiste datumgegeven
                'en verder met 0.00 inlassen. Da's een trucje hoor.
                Dim strInvoer As String
                ' The values follow the Days column order: date, StrGeneral 1 to 3, one zero per
                ' smart-meter column, then one zero per inverter field. Any change to that table
                ' must be matched here.
                strInvoer = _
                String.Format("'{0}','{1}','{2}','{3}',", Datum, _
                StrGeneral(1), StrGeneral(2), StrGeneral(3))

                'add the variables for the Smart Meter
                If NumberOfSmartMeterVariablesInDaysTable > 0 Then
                    For IntI As Integer = 1 To NumberOfSmartMeterVariablesInDaysTable
                        strInvoer = strInvoer & "'0.00',"
                    Next
                End If

                'add the variables of the inverters. Vanaf 0 tot FORPvSys.
                For inverter As Integer = 0 To FORPvSys 'Inverters
                    Frm_Main.OpdrachtenUitvoeren()
                    ' Inverter blocks in Days use the Years-table width, which matches the stride
                    ' read in ReadDailyYield.
                    For intI As Integer = 1 To NumberOfInverterVariablesInYearTable
                        strInvoer = strInvoer & "'0.00',"
                    Next
                Next

                WriteToDatabase("Days", Mid(strInvoer, 1, Len(strInvoer) - 2), Nothing)

            End If

        Catch ex As Exception
            SaveDebugText("Error in " & _
                System.Reflection.MethodBase.GetCurrentMethod().Name & _
                ": " & ex.Message & vbCr & StrSQL, False)
        End Try

        dbReader.Close()
        dbReader.Dispose()
        cmd.Dispose()
        BlDatabasePending = False

    End Sub

#End Region

End Module
