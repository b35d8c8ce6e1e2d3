' Writes the current day's totals and five-minute averages to the Jet database and to a daily CSV
' backup, reloads today's five-minute yields into memory, and provides schema helpers that check,
' add, alter, drop and rename tables and columns. Routines that query conDatabase directly set
' BlDatabasePending, call OpenDatabase and clear the flag when they finish, and they log errors
' through SaveDebugText instead of throwing. SaveMinutesData and GetMinutesFromDatabase share
' StrMinutenOpbrengst: the loader allocates it and fills it from today's Minutes rows, and each
' save then updates one five-minute slot. Both save routines ask DoesColumnExist whether
' smart-meter columns are present and change the column layout they write or read to match.
' DropTable, AddColumn, DeleteColumn, ChangeColumnLength and RenameTable return True when their
' statement fails and False otherwise.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module Database


    ''' <summary>
    ''' Builds one SET clause for the Days row of Datum from the tariffs, the optional smart-meter
    ''' counters and the per-inverter yields, copies the inverter figures into StrJaarGegevens, and
    ''' sends the clause through UpdateData with the filter Dat = Datum. An empty Datum returns at
    ''' once, before the splash text is touched.
    ''' </summary>
    Public Sub SaveDaysData(ByVal Datum As String)

        Dim VarWaarden As String
        Dim Counter As Integer
        Dim Jaardeel As Integer ' Geeft aan de hoeveelste dag van het jaar het is.
        Dim JaarTal As Date
        Dim DagOpbrengst As Double

        If Datum = vbNullString Then Exit Sub

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("WriteDailyYields")
        VarWaarden = vbNullString

        Try
            JaarTal = (StringToDate(Datum, True))
            ' Zero-based row in StrJaarGegevens: 1 January gives 0, and 31 December gives 364, or
            ' 365 in a leap year.
            Jaardeel = DatePart(DateInterval.DayOfYear, JaarTal) - 1

            ' Every assignment ends with a comma, and the last one is cut off before the update.
            VarWaarden = String.Format("tariff_T1='{0}',tariff_T2='{1}',tariff_M2='{2}',", StrGeneral(1), StrGeneral(2), StrGeneral(3))

            ' Stores the date in the year grid's date column for this day, next to the inverter
            ' figures set in the loop below.
            StrJaarGegevens(Jaardeel, DatumInDaysTable) = Datum

            ' Smart-meter assignments are added only when Days already has the DailyConsumed_T1
            ' column, so a database without those columns still gets a SET clause that matches its
            ' columns.
            If DoesColumnExist("Days", "DailyConsumed_T1") Then
                VarWaarden &= String.Format("DailyConsumed_T1='{0}',", StrSmartMeter(40))
                VarWaarden &= String.Format("ConsumedPeak_T1='{0}',", StrSmartMeter(22))
                VarWaarden &= String.Format("DailyFeedIn_T1='{0}',", StrSmartMeter(46))
                VarWaarden &= String.Format("feedInPeak_T1='{0}',", StrSmartMeter(24))
                VarWaarden &= String.Format("DailyConsumed_T2='{0}',", StrSmartMeter(41))
                VarWaarden &= String.Format("ConsumedPeak_T2='{0}',", StrSmartMeter(23))
                VarWaarden &= String.Format("DailyFeedIn_T2='{0}',", StrSmartMeter(47))
                VarWaarden &= String.Format("feedInPeak_T2='{0}',", StrSmartMeter(25))
                VarWaarden &= String.Format("DailyConsumed_M2='{0}',", StrSmartMeter(48))
                VarWaarden &= String.Format("ConsumedPeak_M2='{0}',", StrSmartMeter(26))
            End If

            For Counter = 0 To FORPvSys
                ' Bescherming tegen lege velden
                If StrInverter(Counter, 62) = vbNullString Then StrInverter(Counter, 62) = "0.000"
                If StrInverter(Counter, 63) = vbNullString Then StrInverter(Counter, 63) = "0.000"
                If StrInverter(Counter, 64) = vbNullString Then StrInverter(Counter, 64) = "0.00"
                If StrInverter(Counter, 60) = vbNullString Then StrInverter(Counter, 60) = "0.00" 'Als Webbox of PLus niks op geleverd, dan nog wel waarde 
                ' van Max Ac

                ' Als de instellingen zijn verwijderd krijgen we geen data. Omdat Database Write elke 5 minuten zowiezo de sd data gebruikt om te schrijven.
                ' Gebruik dat om op te halen wat er is.
                If StringToDouble(StrInverter(Counter, 62)) = 0.0 And Format(Now, "yyMMdd") = StrToday Then StrInverter(Counter, 62) = GetDataFromDatabase("Days", "DailyrevT1_" & CStr(Counter), "Dat", StrToday, True).Replace(",", ".")
                If StringToDouble(StrInverter(Counter, 63)) = 0.0 And Format(Now, "yyMMdd") = StrToday Then StrInverter(Counter, 63) = GetDataFromDatabase("Days", "DailyrevT2_" & CStr(Counter), "Dat", StrToday, True).Replace(",", ".")
                ' Operating hours are reloaded from Days whenever they read exactly "0.00", which
                ' includes the default set above; unlike the yields there is no check that
                ' StrToday is still the current date. Val plus F2 turns a stored "7.5" into
                ' "7.50".
                If StrInverter(Counter, 64) = "0.00" Then StrInverter(Counter, 64) = Val(GetDataFromDatabase("Days", "OperatingHours_" & CStr(Counter), "Dat", StrToday, True)).ToString("F2").Replace(",", ".")

                ' Each inverter owns a block of NumberOfInverterVariablesInYearTable columns
                ' starting at FirstVariableInverterInDaysTable; offset 0 gets the T1 yield, 1 the
                ' operating hours and 2 the peak. With a block width of 3 and a start of 10,
                ' inverter 2 fills columns 16, 17 and 18.
                StrJaarGegevens(Jaardeel, FirstVariableInverterInDaysTable + (Counter * NumberOfInverterVariablesInYearTable)) = StrInverter(Counter, 62)
                StrJaarGegevens(Jaardeel, FirstVariableInverterInDaysTable + 1 + (Counter * NumberOfInverterVariablesInYearTable)) = StrInverter(Counter, 64)
                StrJaarGegevens(Jaardeel, FirstVariableInverterInDaysTable + 2 + (Counter * NumberOfInverterVariablesInYearTable)) = Val(StrInverter(Counter, 12)).ToString("F2").Replace(",", ".")

                ' Column names carry the inverter index, for example DailyrevT1_0 and Peak_0 for
                ' the first inverter; the peak comes from StrInverter column 12, formatted with
                ' two decimals and a dot.
                VarWaarden &= String.Format("DailyrevT1_{0}='{1}',DailyrevT2_{0}='{2}',OperatingHours_{0}='{3}',Peak_{0}='{4}',", CStr(Counter), StrInverter(Counter, 62), StrInverter(Counter, 63), StrInverter(Counter, 64), Val(StrInverter(Counter, 12)).ToString("F2").Replace(",", "."))
            Next

            ' Removes the final "'," and adds the closing quote back, so "...Peak_1='3.20',"
            ' becomes "...Peak_1='3.20'".
            UpdateData("Days", Mid(VarWaarden, 1, Len(VarWaarden) - 2) & "'", "Dat = '" & Datum & "'")
        Catch ex As Exception
            ' The partly built SET text is logged with the message so the value that failed can be
            ' found.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & VarWaarden, False)
        End Try
        ' The splash text is cleared even when the splash is hidden or an error was logged.
        Frm_Splash.TxtBericht.Text = ""
    End Sub

    ''' <summary>
    ''' Writes one Minutes row for the current five-minute slot from the accumulated averages,
    ''' appends the same values to the day's CSV file, stores each inverter's average yield in
    ''' StrMinutenOpbrengst, and resets the accumulators through WisGemiddelden. With ForceEndOfDay
    ''' the row is stamped 2359 and the CSV header step is skipped.
    ''' </summary>
    Public Sub SaveMinutesData(Optional ForceEndOfDay As Boolean = False)

        Dim VarWaarden As String
        Dim Counter As Integer
        Dim CounterVar As Integer
        Dim MinutenOpbrengst As Double
        Dim RecordSave As Boolean

        VarWaarden = vbNullString
        RecordSave = False

        Try
            MinutenOpbrengst = 0.0

            If ForceEndOfDay Then StrCurrentMinutes = StrToday & "2359" ' Om alle data nog snel weg te schrijven. 

            ' The list starts with the time key, and every value is followed by "','", so values
            ' are joined by quote-comma-quote while the opening and closing quotes are not in the
            ' string.
            VarWaarden = StrCurrentMinutes & "','"

            ' Slot index in StrMinutenOpbrengst, twelve slots per hour: 14:37 gives 14*12 +
            ' Int(7.4) = 175, and the range is 0 to 287. It follows the clock even when
            ' ForceEndOfDay stamps the row 2359.
            Counter = (Hour(Now) * 12) + Int(Minute(Now) / 5) ' Om de index in de minutenopbrengsttabel te bepalen.

            ' Schrijf minuten naar database. Het gemiddelde, niet tarief.
            If DoesColumnExist("Days", "DailyConsumed_T1") Then
                ' Element 4 is the divisor for the averages below; a zero count is replaced by 1
                ' so the division gives a plain number instead of an infinite or NaN value.
                If dblAverageSmartMeter(4) = 0.0 Then dblAverageSmartMeter(4) = 1
                ' When smart-meter columns exist a row is always saved, even if no inverter
                ' produced anything.
                RecordSave = True

                ' These seven values must stay in the order of the Minutes columns, because
                ' GetMinutesFromDatabase skips exactly seven columns after Dat when it reads rows
                ' back.
                VarWaarden &= StrSmartMeter(40) & "','"       ' DailyConsumed_T1
                VarWaarden &= StrSmartMeter(46) & "','"       ' DailyFeedIn_T1
                VarWaarden &= StrSmartMeter(41) & "','"       ' DailyConsumed_T2
                VarWaarden &= StrSmartMeter(47) & "','"       ' DailyFeedIn_T2
                VarWaarden &= StrSmartMeter(48) & "','"       ' DailyConsumed_M2
                VarWaarden &= (dblAverageSmartMeter(0) / dblAverageSmartMeter(4)).ToString("F2").Replace(",", ".") & "','"      ' ConsumedPower
                VarWaarden &= (dblAverageSmartMeter(3) / dblAverageSmartMeter(4)).ToString("F2").Replace(",", ".") & "','"    ' FeedInPower
                ' Called with -1 here, after the smart-meter averages are formatted, and with each
                ' inverter index inside the loop below, after that inverter's values are
                ' formatted.
                WisGemiddelden(-1)
            End If

            For CounterVar = 0 To FORPvSys
                ' balancer gaf een update weg van inverters zonder Activity
                If dblAverage(CounterVar, 14) = 0.0 Then dblAverage(CounterVar, 14) = 1

                ' Without smart-meter columns the row is written only if at least one inverter has
                ' a positive average in element 4.
                If dblAverage(CounterVar, 4) / dblAverage(CounterVar, 14) > 0 Then RecordSave = True
                For Counter2 As Integer = 0 To 13
                    VarWaarden &= (dblAverage(CounterVar, Counter2) / dblAverage(CounterVar, 14)).ToString("F2").Replace(",", ".") & "','"
                Next

                ' Opgewekt_Wh is the sum of the two daily yields, so a T1 of "1.200" and a T2 of
                ' "0.300" give "1.50".
                VarWaarden &= (Val(StrInverter(CounterVar, 62)) + Val(StrInverter(CounterVar, 63))).ToString("F2").Replace(",", ".") & "','"   ' Opgewekt_Wh
                ' The slot array is written only when it holds more than one element. Each
                ' inverter uses two columns: the average of element 1 at CounterVar*2 and a
                ' balance flag next to it, which is set to "1" for a positive average and
                ' otherwise left as it was.
                If StrMinutenOpbrengst.Length > 1 Then
                    StrMinutenOpbrengst(Counter, CounterVar * 2) = (dblAverage(CounterVar, 1) / dblAverage(CounterVar, 14)).ToString("F2").Replace(",", ".")   ' Opbrengst
                    If dblAverage(CounterVar, 1) > 0.0 Then StrMinutenOpbrengst(Counter, CounterVar * 2 + 1) = "1"  ' BalanceStatus
                End If
                WisGemiddelden(CounterVar)
            Next

            ' There is one CSV per day, named "min" plus the first six characters of the time key.
            ' When that file does not exist yet, a header line built from the Minutes column names
            ' is written first.
            If Not ForceEndOfDay And Not My.Computer.FileSystem.FileExists(BackUpDirectory & "min" & Left(VarWaarden, 6) & ".csv") Then
                Dim Kop As String
                Dim arrKolommen() As String
                Dim kolom As Integer

                Kop = vbNullString
                arrKolommen = GetColumnNamesFromDatabase("Minutes")

                For kolom = 0 To arrKolommen.Length - 1
                    Kop &= arrKolommen(kolom) & ";"
                Next
                ' Drops the last semicolon and ends the header line.
                Kop = Mid(Kop, 1, Kop.Length - 1) & vbCrLf

                WriteToSPFile(Kop, BackUpDirectory & "min" & Left(VarWaarden, 6) & ".csv", True)
            End If
            If RecordSave Then
                ' Removing the last three characters drops the trailing "','", so "A','B','"
                ' becomes "A','B".
                WriteToDatabase("Minutes", Mid(VarWaarden, 1, Len(VarWaarden) - 3), Nothing)
                ' Turns the quoted list into CSV text: the quotes are removed, whole-number
                ' decimals are shortened and the remaining commas become semicolons. For example
                ' "230.00,12.34," becomes "230;12.34;", and the trailing semicolon is cut when the
                ' line is written.
                VarWaarden = VarWaarden.Replace("'", "").Replace("0.0,", "0;").Replace(".000,", ";").Replace(".00,", ";").Replace(",", ";")
                WriteToSPFile(Mid(VarWaarden, 1, VarWaarden.Length - 1) & vbCrLf, BackUpDirectory & "min" & Left(VarWaarden, 6) & ".csv", True)
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & VarWaarden, False)
        End Try
        VarWaarden = vbNullString
    End Sub

    ''' <summary>
    ''' Rebuilds StrMinutenOpbrengst from every Minutes row whose Dat starts with StrToday, putting
    ''' each inverter's yield and a 0/1 balance flag into the slot given by the row's time. Slots
    ''' with no row stay Nothing.
    ''' </summary>
    Public Sub GetMinutesFromDatabase()

        Dim Counter As Integer
        Dim CounterVar As Integer
        Dim Zoekstring As String
        Dim tijdstip As Integer ' Het huidige minuut en de huidige inverter die vanuit de database worden ingelezen.
        Dim RecordTijdstip As Integer ' Bevat de dag en minuut van het record wat uit de database komt.
        Dim lngAantalKolommen As Integer
        Dim TimeDataTable As DataTable
        Dim datTimeAdapter As OleDbDataAdapter

        ' Deze funktie wordt 1 keer per dag uitgevoerd om de minutenopbrengsten van vandaag te laden.
        ' De opbrengsten worden opgeslagen in StrMinutenOpbrengst.
        ' Eerste kol van het record is datum + tijd
        ' Daarna zijn er per invrter 2 kols, 1=Opbrengst, 2=BalanceStatus

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("ReadMinutesTable")

        ' A new array replaces the old one, with shMinYieldCounter + 1 rows and two columns for
        ' each PV system.
        StrMinutenOpbrengst = New String(shMinYieldCounter, (NumberOfPVSystems * 2) - 1) {}

        BlDatabasePending = True
        OpenDatabase()
        Zoekstring = "SELECT * FROM Minutes WHERE Dat LIKE ?"

        Dim datCommand As OleDbCommand = New OleDbCommand(Zoekstring, conDatabase)
        ' The date is passed as a parameter with a trailing %, so the LIKE matches every time
        ' stamp of today.
        datCommand.Parameters.AddWithValue("@Dat", StrToday & "%")

        Dim datReader As OleDbDataReader = Nothing

        Dim StartPosition As Integer

        Try
            datReader = datCommand.ExecuteReader()
            ' Over de resultaten itereren en de data in een lijst plaatsen
            If DoesColumnExist("Days", "DailyConsumed_T1") Then StartPosition = 7

            Do While datReader.Read()

                'Datum+Tijd is gearrangeerd op volgorde. en niet alle datums en tijd zijn aanwezig.
                CounterVar = 0
                ' Characters 7-8 of Dat are the hour and 9-10 the minute, which gives the slot
                ' numbering SaveMinutesData uses: 14:35 becomes 14*12 + 35/5 = 175.
                RecordTijdstip = (Val(Mid(Convert.ToString(datReader(0)), 7, 2)) * 12) + (Val(Mid(Convert.ToString(datReader(0)), 9, 2)) / 5)

                ' Index of the last data column. With a start offset S and N columns per block,
                ' the loop below runs once per inverter: for two inverters Counter takes 1+S and
                ' 1+S+N, and the next step, 1+S+2N, is past the bound 2N+S.
                lngAantalKolommen = (NumberOfVariablesInMinutesTable * (FORPvSys + 1)) + StartPosition ' Eerste kol is datum+tijd, tweede Balancestatus.

                ' Each inverter has a block of NumberOfVariablesInMinutesTable columns. Counter+1
                ' holds the value SaveMinutesData wrote from dblAverage index 1, and Counter+4 the
                ' one from index 4.
                For Counter = 1 + StartPosition To lngAantalKolommen Step NumberOfVariablesInMinutesTable

                    ' A row whose slot falls outside the array is skipped completely, and
                    ' CounterVar advances only inside this check, so each stored pair stays with
                    ' its own inverter.
                    If RecordTijdstip >= 0 And RecordTijdstip <= shMinYieldCounter Then
                        StrMinutenOpbrengst(RecordTijdstip, CounterVar) = Convert.ToString(datReader(Counter + 1)) ' Opbrengst

                        ' The flag is worked out from the stored value: any positive value gives
                        ' "1", anything else gives "0".
                        If Val(datReader(Counter + 4)) > 0.0 Then ' BalanceStatus
                            StrMinutenOpbrengst(RecordTijdstip, CounterVar + 1) = "1"
                        Else
                            StrMinutenOpbrengst(RecordTijdstip, CounterVar + 1) = "0"
                        End If

                        CounterVar = CounterVar + 2
                    End If

                Next

            Loop
        Catch ex As Exception
            SaveDebugText("Error in GetMinutesFromDatabase: " & ex.Message, False)
        End Try

        ' The reader and the command are released after the Try, so this also happens when reading
        ' fails.
        If datReader IsNot Nothing Then
            datReader.Close()
            datReader.Dispose()
        End If

        datCommand.Dispose()

        BlDatabasePending = False
    End Sub

    ''' <summary>
    ''' Asks the OLE DB column schema for rows whose table name equals Tablename; any row means the
    ''' table exists. A missing table is logged unless SaveErrorMessage is False, and an exception
    ''' leaves the result False.
    ''' </summary>
    Public Function DoesTableExist(ByVal Tablename As String, Optional SaveErrorMessage As Boolean = True) As Boolean

        Dim TablesInDatabase As DataTable
        BlDatabasePending = True
        OpenDatabase()

        DoesTableExist = False

        Try
            TablesInDatabase = conDatabase.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, Tablename})
            ' With Option Strict Off the row count works as a condition: zero is False and any
            ' other count is True.
            If TablesInDatabase.Rows.Count Then
                DoesTableExist = True
            Else
                If SaveErrorMessage Then SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": Table " & Tablename & " does not exist.", False)
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ":  " & Tablename & ": " & ex.Message, False)
        End Try
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Runs DROP TABLE with the name built into the statement; returns False on success and True
    ''' when the statement throws.
    ''' </summary>
    Public Function DropTable(Table As String) As Boolean

        BlDatabasePending = True
        OpenDatabase()
        DropTable = False

        Dim datCommand As OleDbCommand

        datCommand = New OleDbCommand("Drop Table " & Table, conDatabase)

        Try
            datCommand.ExecuteNonQuery()
        Catch ex As Exception
            DropTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ":  " & Table & ": " & ex.Message, False)
        End Try

        datCommand.Dispose()
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Loads at most one row of the table into a DataTable, which still gives the column list for
    ''' an empty table, and looks the name up there. On an exception, such as a missing table, it
    ''' logs and returns False.
    ''' </summary>
    Public Function DoesColumnExist(TableName As String, ColumnName As String) As Boolean
        BlDatabasePending = True
        OpenDatabase()
        Dim dtTest As DataTable
        dtTest = New DataTable()
        Dim da As OleDbDataAdapter = New OleDbDataAdapter("Select TOP 1 * from " & TableName, conDatabase)

        DoesColumnExist = False
        Try
            da.Fill(dtTest)
            Dim index As Integer = dtTest.Columns.IndexOf(ColumnName)
            ' The flag is cleared here because both branches below leave the function before the
            ' cleanup at its end.
            BlDatabasePending = False
            If index = -1 Then
                DoesColumnExist = False
                Exit Function
            Else
                DoesColumnExist = True
                Exit Function
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        da.Dispose()
        dtTest.Dispose()
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Table and column names are built into the SQL while the compared value is passed as a
    ''' parameter, with Nothing turned into an empty string. Returns True when at least one row
    ''' matches.
    ''' </summary>
    Public Function DoesRecordExist(ByVal Tabel As String, ByVal Kolom As String, ByVal ID As String) As Boolean

        Dim datReader As OleDbDataReader
        Dim datCommand As OleDbCommand

        DoesRecordExist = False

        BlDatabasePending = True
        OpenDatabase()
        datCommand = New OleDbCommand("SELECT * FROM " & Tabel & " WHERE (" & Kolom & " = ?)", conDatabase)
        datCommand.Parameters.AddWithValue("@ID", If(ID, ""))

        Try
            datReader = datCommand.ExecuteReader()

            If datReader.HasRows Then DoesRecordExist = True

            datReader.Close()
            datReader.Dispose()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        datCommand.Dispose()

        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Prefix search on Webqueue.Queue: returns True when any entry starts with Query. A % or _
    ''' inside Query also acts as a wildcard.
    ''' </summary>
    Public Function DoesWebQueueContain(ByVal Query As String) As Boolean

        Dim datReader As OleDbDataReader
        Dim datCommand As OleDbCommand

        DoesWebQueueContain = False

        BlDatabasePending = True
        OpenDatabase()
        datCommand = New OleDbCommand("SELECT * FROM Webqueue WHERE Queue LIKE ?", conDatabase)
        datCommand.Parameters.AddWithValue("@Queue", Query & "%")

        Try
            datReader = datCommand.ExecuteReader()

            If datReader.HasRows Then DoesWebQueueContain = True

            datReader.Close()
            datReader.Dispose()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        datCommand.Dispose()

        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Adds a VARCHAR column of the given length, then fills it with VulMetData in every row whose
    ''' Tegenkolom is not '-1'. If the ALTER fails the fill is skipped; the result is True on
    ''' failure and False otherwise.
    ''' </summary>
    Public Function AddColumn(Tabel As String, Kolom As String, Karakters As String, VulMetData As String, Tegenkolom As String) As Boolean

        Dim DatCommand As OleDbCommand
        Dim Tekst As String
        Dim Translation As String

        ' Only the four history tables show a splash message; for any other table Translation
        ' stays Nothing, which compares equal to vbNullString, so nothing is shown.
        If Frm_Splash.Visible Then
            Translation = Nothing
            Select Case Tabel
                Case "Minutes" : Translation = "AddingMinutesColumn"
                Case "Days" : Translation = "AddingDaysColumn"
                Case "Months" : Translation = "AddingMonthsColumn"
                Case "Years" : Translation = "AddingYearsColumn"
            End Select

            If Translation <> vbNullString Then Frm_Splash.TxtBericht.Text = Translate(Translation) & " ( " & Kolom & " )"
        End If

        BlDatabasePending = True
        OpenDatabase()

        DatCommand = New OleDbCommand("ALTER TABLE " & Tabel & " ADD COLUMN " & Kolom & " VARCHAR(" & Karakters & ")", conDatabase)
        ' The statement text is kept so a failure can be logged with it.
        Tekst = DatCommand.CommandText

        Try
            DatCommand.ExecuteNonQuery()

            UpdateData(Tabel, Kolom & " = '" & VulMetData & "'", Tegenkolom & " <> '-1'")
        Catch ex As Exception
            AddColumn = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & Tekst & ". " & ex.Message, False)
        End Try

        DatCommand.Dispose()

        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Drops the column with ALTER TABLE and returns True when the statement fails. Passing
    ''' SaveErrorMessage as False lets a caller try the drop without a log entry when the column is
    ''' absent.
    ''' </summary>
    Public Function DeleteColumn(Tabel As String, Kolom As String, Optional SaveErrorMessage As Boolean = True) As Boolean

        Dim DatCommand As OleDbCommand

        BlDatabasePending = True
        OpenDatabase()

        DatCommand = New OleDbCommand("ALTER TabLE " & Tabel & " DROP COLUMN " & Kolom, conDatabase)

        Try
            DatCommand.ExecuteNonQuery()
        Catch ex As Exception
            DeleteColumn = True
            If SaveErrorMessage Then SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        DatCommand.Dispose()

        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Sets a VARCHAR length either on one column or, with MultipleColumns, on one column per
    ''' inverter named Column plus the index: Column "Peak_" gives Peak_0, Peak_1 and so on up to
    ''' FORPvSys. Returns True on any failure; in the multi-column case the first failing column
    ''' stops the loop, and the failing statement is logged.
    ''' </summary>
    Public Function ChangeColumnLength(Table As String, Column As String, ColumnLength As String, MultipleColumns As Boolean, Optional ByVal SetPrimaryKey As Boolean = False) As Boolean
        Dim Command As String = vbNullString
        Dim DatCommand As OleDbCommand
        Dim Counter As Integer

        Try
            If MultipleColumns Then
                BlDatabasePending = True
                OpenDatabase()
                Try
                    For Counter = 0 To FORPvSys
                        Command = "ALTER TabLE " & Table & " ALTER COLUMN " & Column & CStr(Counter) & " VARCHAR(" & ColumnLength & ")"

                        If SetPrimaryKey Then
                            Command = "ALTER TabLE" & Table & "ADD PRIMARY KEY (" & Column & ")"
                            Command = "ALTER TabLE " & Table & " ALTER COLUMN " & Column & CStr(Counter) & " VARCHAR(" & ColumnLength & ")"
                        End If

                        DatCommand = New OleDbCommand(Command, conDatabase)
                        DatCommand.ExecuteNonQuery()
                        DatCommand.Dispose()
                    Next
                Catch ex As Exception
                    SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & Command & ". " & ex.Message, False)
                    ChangeColumnLength = True
                End Try
            Else
                BlDatabasePending = True
                Command = "ALTER TabLE " & Table & " ALTER COLUMN " & Column & " VARCHAR(" & ColumnLength & ")"
                OpenDatabase()
                DatCommand = New OleDbCommand(Command, conDatabase)
                Try
                    DatCommand.ExecuteNonQuery()
                Catch ex As Exception
                    SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & Command & ". " & ex.Message, False)
                    ChangeColumnLength = True
                End Try
                DatCommand.Dispose()
            End If
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & Command & ". " & ex.Message, False)
            ChangeColumnLength = True
        End Try

        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Adds a primary key on Column with ALTER TABLE; other failures are logged together with the
    ''' statement.
    ''' </summary>
    Public Function SetPrimaryKey(Table As String, Column As String) As Boolean
        Dim Commando As String = vbNullString
        Dim DatCommando As OleDbCommand

        Try
            BlDatabasePending = True
            OpenDatabase()
            Commando = "ALTER TabLE " & Table & " ADD PRIMARY KEY (" & Column & ")"
            DatCommando = New OleDbCommand(Commando, conDatabase)
            DatCommando.ExecuteNonQuery()
            DatCommando.Dispose()
        Catch ex As Exception
            'Errorcode 5 wordt doorgegeven als PrimaryKey al is aangegeven.
            If Not Err.Number = 5 Then SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & Commando & ". " & ex.Message, False)
        End Try

        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Creates a new Jet 4.0 .mdb through ADOX and closes the connection ADOX opened. It then sets
    ''' the smart-meter column counts and moves the inverter start offsets in Days and Years ten
    ''' columns to the right, matching the ten smart-meter values SaveDaysData writes. The shift
    ''' adds to the current values, so it is applied once per call.
    ''' </summary>
    Private Sub CreateDatabase(DatabaseFullPath As String)

        Dim MyCatalog As ADOX.Catalog

        If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("CreatingDatabase")

        Try
            BlDatabasePending = True
            MyCatalog = New ADOX.Catalog()
            MyCatalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseFullPath)
            MyCatalog.ActiveConnection.Close()

            NumberOfSmartMeterVariablesInMinutesTable = 5
            NumberOfSmartMeterVariablesInDaysTable = 10
            NumberOfSmartMeterVariablesInMonthsTable = 10
            NumberOfSmartMeterVariablesInYearTable = 10

            FirstVariableInverterInDaysTable = FirstVariableInverterInDaysTable + 10
            FirstVariableInverterInYearsTable = FirstVariableInverterInYearsTable + 10

            SaveDebugText("Database version " & ApplicationVersion.Replace(".", "") & " created.", False)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        BlDatabasePending = False
    End Sub

    ''' <summary>
    ''' Renames through ADOX, only when DoesTableExist finds oldName; a missing table is logged by
    ''' that check and the result stays False. Returns True when the rename throws.
    ''' </summary>
    Public Function RenameTable(oldName As String, newName As String) As Boolean

        RenameTable = False

        If DoesTableExist(oldName) Then

            Dim cat As ADOX.Catalog
            Dim con As ADODB.Connection

            cat = New ADOX.Catalog()
            con = New ADODB.Connection()
            Try
                BlDatabasePending = True

                con.Open("Provider=microsoft.jet.oledb.4.0;Jet OLEDB:Engine Type=5;data source=" & DataDirectory & "peltabex.mdb", "", "", -1)
                cat.ActiveConnection = con
                ' The rename goes through ADOX on its own connection to peltabex.mdb, not through
                ' conDatabase.
                cat.Tables(oldName).Name = newName
            Catch ex As Exception
                RenameTable = True
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & "Rename " & oldName & " TO " & newName, False)
            End Try
            ' The connection is released after the Try, so it is also closed when the rename
            ' fails.
            cat.ActiveConnection = Nothing
            If con.State <> ADODB.ObjectStateEnum.adStateClosed Then con.Close()
            con = Nothing

        End If

        BlDatabasePending = False
    End Function

End Module
