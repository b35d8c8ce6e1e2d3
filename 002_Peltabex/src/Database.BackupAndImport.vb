Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO

Partial Module Database

#Region "Backup and import"

    ''' <summary>
    ''' The tables the Fill* functions restore from Backup\&lt;name&gt;.csv, under those file names.
    ''' </summary>
    Private ReadOnly BackupTables() As String = {"Gen", "Inverter", "LCD", "SolarBoiler", "Solarlog", "Smartmeter", "Days"}

    ''' <summary>
    ''' Writes each table in BackupTables to Backup\&lt;table&gt;.csv in the form ImportCSV reads and
    ''' SaveMinutesData writes: a header of column names, then one line per row, fields separated
    ''' by ';'. A field holding ';' or a quote is put in quotes.
    ''' </summary>
    Public Sub MakeBackupOfDatabase()
        ' Table files are named by plain concatenation, so they land inside the backup folder only
        ' when BackUpDirectory ends with a path separator.
        If Not Directory.Exists(BackUpDirectory) Then Directory.CreateDirectory(BackUpDirectory)
        ' Each table has its own Try, so a table that fails is logged and the remaining tables are
        ' still written.
        For Each Table As String In BackupTables
            Dim cmdTable As OleDbCommand = Nothing
            Dim rdrTable As OleDbDataReader = Nothing
            Try
                BlDatabasePending = True
                OpenDatabase()
                ' The table name is inserted into the SQL as it stands; it comes only from the
                ' fixed BackupTables list.
                cmdTable = New OleDbCommand("SELECT * FROM " & Table, conDatabase)
                rdrTable = cmdTable.ExecuteReader()
                ' Passing False overwrites an earlier backup of the table. Using closes the file
                ' even when reading a row throws, so a failed table leaves a partly written file.
                Using Writer As New StreamWriter(BackUpDirectory & Table & ".csv", False)
                    ' One array of FieldCount slots serves the header and then every row, so each
                    ' line has exactly as many fields as the header, as ImportCSV requires.
                    Dim Fields(rdrTable.FieldCount - 1) As String
                    For Column As Integer = 0 To rdrTable.FieldCount - 1
                        Fields(Column) = rdrTable.GetName(Column)
                    Next
                    ' Column names go out without CsvField. A name containing ';' would shift the
                    ' header against the rows.
                    Writer.WriteLine(String.Join(";", Fields))
                    While rdrTable.Read()
                        For Column As Integer = 0 To rdrTable.FieldCount - 1
                            ' Convert.ToString turns DBNull into an empty string, so a null column
                            ' is written as an empty field.
                            Fields(Column) = CsvField(Convert.ToString(rdrTable(Column)))
                        Next
                        Writer.WriteLine(String.Join(";", Fields))
                    End While
                End Using
            Catch ex As Exception
                ' The table name in the log shows which of the files is missing or incomplete.
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Table & "): " & ex.Message, False)
            Finally
                ' Both objects may still be Nothing when OpenDatabase or ExecuteReader threw. The
                ' reader is closed before its command is disposed.
                If rdrTable IsNot Nothing Then
                    rdrTable.Close()
                    rdrTable.Dispose()
                End If
                If cmdTable IsNot Nothing Then cmdTable.Dispose()
                BlDatabasePending = False
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Quotes a field only when it would break the line or field structure. Inner quotes are
    ''' doubled: a;b"c becomes "a;b""c", which TextFieldParser with HasFieldsEnclosedInQuotes reads
    ''' back as a;b"c. Quoted CR and LF stay inside one record.
    ''' </summary>
    Private Function CsvField(ByVal Value As String) As String
        If Value.Contains(";") Or Value.Contains("""") Or Value.Contains(vbLf) Or Value.Contains(vbCr) Then
            Return """" & Value.Replace("""", """""") & """"
        End If
        Return Value
    End Function

    ''' <summary>
    ''' Inserts the rows of a ';' file with a header of column names (a backup of
    ''' MakeBackupOfDatabase or a min&lt;yyMMdd&gt;.csv of SaveMinutesData) into Table. Header names the
    ''' table does not have are left out. A line whose number of fields differs from the header,
    ''' or that cannot be parsed or inserted, is logged and skipped. Returns True when rows were
    ''' imported.
    ''' </summary>
    Public Function ImportCSV(ByVal Table As String, ByVal File As String) As Boolean
        ' Counts only rows whose INSERT succeeded; the return value depends on it alone.
        Dim Imported As Integer = 0
        ' Holds the line where the current record starts, so a log entry can point into the file.
        Dim LineNumber As Long = 1
        Dim SqlStr As String = ""

        Try
            ' Without the table's column list no INSERT can be built, so nothing is read.
            Dim TableColumns() As String = GetColumnNamesFromDatabase(Table)
            If TableColumns Is Nothing Then Return False

            Using Parser As New FileIO.TextFieldParser(File)
                Parser.SetDelimiters(";")
                ' Undoes the quoting CsvField applies, including doubled quotes and line breaks
                ' inside quotes.
                Parser.HasFieldsEnclosedInQuotes = True
                ' Values are stored exactly as written; only the header names are trimmed, at the
                ' matching step.
                Parser.TrimWhiteSpace = False
                ' An empty file, without even a header, imports nothing. Using still disposes the
                ' parser on this Return.
                If Parser.EndOfData Then Return False
                Dim Header() As String = Parser.ReadFields()

                ' Positions in the header of the columns the table has, and the INSERT for them.
                Dim Positions As New List(Of Integer)
                Dim Names As New List(Of String)
                For Position As Integer = 0 To Header.Length - 1
                    Dim Name As String = Header(Position).Trim()
                    ' Matching ignores case, and the table's own spelling goes into the INSERT.
                    ' For example, a header "id" matches a table column "ID".
                    Dim Index As Integer = Array.FindIndex(TableColumns, Function(c) String.Equals(c, Name, StringComparison.OrdinalIgnoreCase))
                    If Index >= 0 Then
                        Positions.Add(Position)
                        Names.Add(TableColumns(Index))
                    End If
                Next
                ' A header sharing no name with the table would produce an INSERT with no columns,
                ' so the import stops here.
                If Names.Count = 0 Then Return False
                ' One statement with positional ? placeholders is reused for every line. Its
                ' column order is Names, which lines up with Positions.
                SqlStr = "INSERT INTO " & Table & " (" & String.Join(",", Names) & ") VALUES (" & String.Join(",", Enumerable.Repeat("?", Names.Count)) & ")"

                While Not Parser.EndOfData
                    ' Read before ReadFields moves past the record, so a quoted field spanning
                    ' several lines is reported at its first line.
                    LineNumber = Parser.LineNumber
                    Try
                        Dim Fields() As String = Parser.ReadFields()
                        If Fields Is Nothing Then Continue While
                        ' The exception is caught by the inner Catch, so this line is logged and
                        ' skipped while the loop goes on with the next one.
                        If Fields.Length <> Header.Length Then
                            Throw New FormatException(Fields.Length & " fields where the header has " & Header.Length)
                        End If

                        BlDatabasePending = True
                        OpenDatabase()
                        Dim cmdInsert As New OleDbCommand(SqlStr, conDatabase)
                        For Each Position As Integer In Positions
                            ' Each value is bound as the text read from the file, in the same
                            ' order as the column names of the INSERT.
                            cmdInsert.Parameters.AddWithValue("?", Fields(Position))
                        Next
                        ' The command is disposed and the flag cleared whether or not the insert
                        ' succeeds. Imported rises only after ExecuteNonQuery returns.
                        Try
                            cmdInsert.ExecuteNonQuery()
                            Imported += 1
                        Finally
                            cmdInsert.Dispose()
                            BlDatabasePending = False
                        End Try
                    Catch ex As Exception
                        SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & File & " line " & LineNumber & ": " & ex.Message, False)
                    End Try
                End While
            End Using
        Catch ex As Exception
            ' Adding SqlStr shows which columns were being imported. Rows inserted before the
            ' failure remain in the table.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & File & ": " & ex.Message & vbCr & SqlStr, False)
        End Try

        ' If OpenDatabase or the creation of the command throws, the inner Finally is never
        ' reached, so the flag is cleared here as well.
        BlDatabasePending = False
        ' True as soon as one row went in, even when other lines were skipped.
        Return Imported > 0
    End Function

    ''' <summary>
    ''' The minute backups hold only the recorded times. Each day in Minutes gets a row of zeros
    ''' for every missing five-minute time between its first and its last row.
    ''' </summary>
    Public Sub FillUpGapsInMinutesTable()
        Dim SqlStr As String = ""
        Try
            ' Keys are yyMMddHHmm. All keys have ten characters, so string order is time order,
            ' and within a day First and Last give the earliest and latest rows.
            Dim Keys As New SortedSet(Of String)
            BlDatabasePending = True
            OpenDatabase()
            Dim cmdKeys As New OleDbCommand("SELECT Dat FROM Minutes", conDatabase)
            Dim rdrKeys As OleDbDataReader = cmdKeys.ExecuteReader()
            While rdrKeys.Read()
                Dim Key As String = Convert.ToString(rdrKeys(0))
                ' Keys of any other length are ignored and cannot take part in the slot
                ' arithmetic.
                If Key.Length = 10 Then Keys.Add(Key)
            End While
            ' The reader is closed before the inserts reuse the connection.
            rdrKeys.Close()
            rdrKeys.Dispose()
            cmdKeys.Dispose()

            Dim ColumnNames() As String = GetColumnNamesFromDatabase("Minutes")
            ' The insert binds the key to the first column and "0" to every other column, which
            ' assumes Dat is the first column returned.
            SqlStr = "INSERT INTO Minutes (" & String.Join(",", ColumnNames) & ") VALUES (" & String.Join(",", Enumerable.Repeat("?", ColumnNames.Length)) & ")"

            For Each Day As String In Keys.Select(Function(k) Left(k, 6)).Distinct().ToList()
                Dim DayKeys = Keys.Where(Function(k) k.StartsWith(Day)).ToList()
                ' Slot is the five-minute period of the day: hour*12 + minute\5. For example, 0815
                ' gives 8*12+3 = 99 and 1730 gives 210. Minutes off the grid round down, so 0817
                ' also gives 99.
                Dim FirstSlot As Integer = CInt(Mid(DayKeys.First(), 7, 2)) * 12 + CInt(Mid(DayKeys.First(), 9, 2)) \ 5
                Dim LastSlot As Integer = CInt(Mid(DayKeys.Last(), 7, 2)) * 12 + CInt(Mid(DayKeys.Last(), 9, 2)) \ 5
                If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillinMinutesTable") & "  " & Day
                ' Both ends are excluded because those rows exist. A day with a single row has
                ' FirstSlot = LastSlot and gets nothing.
                For Slot As Integer = FirstSlot + 1 To LastSlot - 1
                    ' Slot back to a key: 100 gives hour 100\12 = 08 and minute (100 Mod 12)*5 =
                    ' 20, so Day & "0820".
                    Dim Key As String = Day & Format(Slot \ 12, "00") & Format((Slot Mod 12) * 5, "00")
                    If Keys.Contains(Key) Then Continue For
                    BlDatabasePending = True
                    OpenDatabase()
                    Dim cmdInsert As New OleDbCommand(SqlStr, conDatabase)
                    cmdInsert.Parameters.AddWithValue("?", Key)
                    For Column As Integer = 1 To ColumnNames.Length - 1
                        cmdInsert.Parameters.AddWithValue("?", "0")
                    Next
                    ' No Try surrounds a single insert. One failure ends the whole fill through
                    ' the outer Catch, and the rows inserted before it stay.
                    cmdInsert.ExecuteNonQuery()
                    cmdInsert.Dispose()
                Next
            Next
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SqlStr, False)
        End Try
        BlDatabasePending = False
        ' Runs after errors too, so the splash text never keeps showing a day number.
        Frm_Splash.TxtBericht.Text = ""
    End Sub

#End Region

#Region "Repair and upkeep"

    ''' <summary>
    ''' Carries out DATA\Repair.dat, queued by RemoveInverter, RenameInverter, RemoveSmartMeter and
    ''' AddRepairFooter, one line at a time (Action,Table,Argument[,Argument]), then deletes it.
    ''' Startup counted the Days columns before this runs, so they are counted again.
    ''' </summary>
    Public Sub ExecuteRepairFile()
        Dim RepairFile As String = DataDirectory & "Repair.dat"
        If Not My.Computer.FileSystem.FileExists(RepairFile) Then Exit Sub

        Try
            ' Without the database file the queued lines are not carried out, yet the file is
            ' still deleted below.
            If My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") Then
                For Each Line As String In File.ReadAllLines(RepairFile)
                    ' Arguments cannot contain commas. For example,
                    ' "UpdateData,Inverter,DateLastRun='',ID='3'" splits into four parts: action,
                    ' table and two arguments.
                    Dim Part() As String = Line.Split(","c)
                    ' Blank lines and lines with fewer than three parts are skipped without being
                    ' logged.
                    If Part.Length < 3 Then Continue For
                    Select Case Part(0).ToLower
                        Case "deletecolumn"
                            DeleteColumn(Part(1), Part(2))
                        Case "deleterecord"
                            DeleteRecord(Part(1), Part(2))
                        Case "renamecolumn"
                            ' A rename or update line with only three parts is dropped without
                            ' being logged.
                            If Part.Length > 3 Then RenameColumn(Part(1), Part(2), Part(3))
                        Case "updatedata"
                            If Part.Length > 3 Then UpdateData(Part(1), Part(2), Part(3))
                        Case Else
                            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": unknown line " & Line, False)
                    End Select
                Next
                ' Deleted or renamed columns change the Days layout, so the count is taken again
                ' after all lines have run.
                SetNumberOfVariablesInDaysTable()
            End If
            ' Reached only when no step threw. After an exception the file stays, and the next run
            ' repeats every line from the start.
            Kill(RepairFile)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the lines a merge queued. The target now holds the merged systems' yield of today, so
    ''' its counter at the start of the day no longer fits; DateLastRun is cleared for every
    ''' remaining inverter and CalculateTotalDeliveredPower takes a new one at the first reading.
    ''' </summary>
    Public Sub AddRepairFooter()
        Try
            ' Append mode keeps the lines already queued by RemoveInverter and the like before
            ' these footer lines.
            Using writer As New StreamWriter(DataDirectory & "Repair.dat", True)
                ' FORPvSys is inclusive, so each index from 0 to FORPvSys gets its own line.
                For Inverter As Integer = 0 To FORPvSys
                    writer.WriteLine("UpdateData" & "," & "Inverter" & "," & "DateLastRun=''" & "," & "ID='" & Inverter & "'")
                Next
            End Using
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the copies the upgrade steps in mod_Changes leave behind.
    ''' </summary>
    Public Sub DropOldTables()
        ' Each table is dropped only when it exists, so calling this again does no harm.
        For Each Table As String In {"DaysOld", "GenOld", "InverterOld", "MinutesOld"}
            If DoesTableExist(Table, False) Then DropTable(Table)
        Next
    End Sub

#End Region

#Region "Totals"

    ''' <summary>
    ''' Rebuilds Months (key yyMM) and Years (key yyyy) from the finished days in Days, then reloads
    ''' the totals since the start (GetTotalYieldFromDatabase) and this year's yield per tariff.
    ''' Today stays out: its yield is in the live values. Kilowatt hours and hours are summed;
    ''' money is kWh times the day's tariff / 100.
    ''' </summary>
    Public Sub CalculateTotals()
        Dim SqlStr As String = ""
        Try
            ' Sorted keys make WriteTotals insert the months and years in time order.
            Dim MonthTotals As New SortedDictionary(Of String, Dictionary(Of String, Double))
            Dim YearTotals As New SortedDictionary(Of String, Dictionary(Of String, Double))

            BlDatabasePending = True
            OpenDatabase()
            ' Dat is yyMMdd text of equal length, so < StrToday selects the earlier days.
            ' If(StrToday, "") keeps the parameter from being Nothing.
            Dim cmdDays As New OleDbCommand("SELECT * FROM Days WHERE Dat < ?", conDatabase)
            cmdDays.Parameters.AddWithValue("?", If(StrToday, ""))
            Dim rdrDays As OleDbDataReader = cmdDays.ExecuteReader()
            Try
                While rdrDays.Read()
                    Dim Dat As String = Convert.ToString(rdrDays(0))
                    If Dat.Length <> 6 Then Continue While
                    Dim Sums As New Dictionary(Of String, Double)
                    ' Indices 1 to 3 hold T1, T2 and M2, and index 0 is unused. Tariffs are read
                    ' in a first pass because their columns may come after the columns that use
                    ' them.
                    Dim Tariff(3) As Double
                    For Column As Integer = 1 To rdrDays.FieldCount - 1
                        Dim Name As String = rdrDays.GetName(Column).ToLower
                        Dim Value As Double = Val(Convert.ToString(rdrDays(Column)))
                        Select Case Name
                            Case "tariff_t1" : Tariff(1) = Value
                            Case "tariff_t2" : Tariff(2) = Value
                            Case "tariff_m2" : Tariff(3) = Value
                        End Select
                    Next
                    For Column As Integer = 1 To rdrDays.FieldCount - 1
                        Dim Name As String = rdrDays.GetName(Column).ToLower
                        Dim Value As Double = Val(Convert.ToString(rdrDays(Column)))
                        ' Mid(Name, 12) is the suffix after the 11-character prefix. For example,
                        ' dailyrevt1_2 adds to kwht1_2 and moneysaved_2; 5 kWh at tariff 22 adds
                        ' 5*22/100 = 1.1. Both tariffs add to the same moneysaved entry.
                        If Name.StartsWith("dailyrevt1_") Then
                            AddTo(Sums, "kwht1_" & Mid(Name, 12), Value)
                            AddTo(Sums, "moneysaved_" & Mid(Name, 12), Value * Tariff(1) / 100)
                        ElseIf Name.StartsWith("dailyrevt2_") Then
                            AddTo(Sums, "kwht2_" & Mid(Name, 12), Value)
                            AddTo(Sums, "moneysaved_" & Mid(Name, 12), Value * Tariff(2) / 100)
                        ElseIf Name.StartsWith("operatinghours_") Then
                            AddTo(Sums, Name, Value)
                        Else
                            Select Case Name
                                Case "dailyconsumed_t1" : AddTo(Sums, "consumedkwh_t1", Value) : AddTo(Sums, "consumedeuros_t1", Value * Tariff(1) / 100)
                                Case "dailyconsumed_t2" : AddTo(Sums, "consumedkwh_t2", Value) : AddTo(Sums, "consumedeuros_t2", Value * Tariff(2) / 100)
                                Case "dailyfeedin_t1" : AddTo(Sums, "feedinkwh_t1", Value) : AddTo(Sums, "feedineuros_t1", Value * Tariff(1) / 100)
                                Case "dailyfeedin_t2" : AddTo(Sums, "feedinkwh_t2", Value) : AddTo(Sums, "feedineuros_t2", Value * Tariff(2) / 100)
                                Case "dailyconsumed_m2" : AddTo(Sums, "consumedunits_m2", Value) : AddTo(Sums, "consumedeuros_m2", Value * Tariff(3) / 100)
                            End Select
                        End If
                    Next
                    ' For example, Dat 240315 adds its sums to month key 2403 and year key 2024.
                    AddSums(MonthTotals, Left(Dat, 4), Sums)
                    AddSums(YearTotals, "20" & Left(Dat, 2), Sums)
                End While
            Finally
                rdrDays.Close()
                rdrDays.Dispose()
                cmdDays.Dispose()
                BlDatabasePending = False
            End Try

            ' Both tables are written only after the Days reader has been closed.
            WriteTotals("Months", MonthTotals)
            WriteTotals("Years", YearTotals)

            ' GetTotalYieldFromDatabase adds to these, so they start from zero.
            Dim ThisYear As Dictionary(Of String, Double) = Nothing
            ' When no finished day of this year exists, ThisYear stays Nothing and the year fields
            ' stay 0.00.
            If StrToday <> vbNullString Then YearTotals.TryGetValue("20" & Left(StrToday, 2), ThisYear)
            For Inverter As Integer = 0 To FORPvSys
                StrInverter(Inverter, INV.DeliveredPowerSinceStart) = "0.00"
                StrInverter(Inverter, INV.TotalYieldCurrencyPerPVSystem) = "0.00"
                StrInverter(Inverter, INV.EYearInverterT1) = "0.00"
                StrInverter(Inverter, INV.EYearInverterT2) = "0.00"
                If ThisYear IsNot Nothing Then
                    ' This relies on the Days column suffix being the inverter index, as in
                    ' kwht1_0.
                    If ThisYear.ContainsKey("kwht1_" & Inverter) Then StrInverter(Inverter, INV.EYearInverterT1) = ThisYear("kwht1_" & Inverter).ToString("F2").Replace(",", ".")
                    If ThisYear.ContainsKey("kwht2_" & Inverter) Then StrInverter(Inverter, INV.EYearInverterT2) = ThisYear("kwht2_" & Inverter).ToString("F2").Replace(",", ".")
                End If
            Next
            For Each Item As Integer In {SMR.ConsumedPowerT1SinceStart, SMR.TotalMoneyConsumedPowerT1, SMR.ConsumedPowerT2SinceStart, SMR.TotalMoneyConsumedPowerT2,
                                         SMR.DeliveredPowerT1SinceStart, SMR.TotalMoneyDeliveredPowerT1, SMR.DeliveredPowerT2SinceStart, SMR.TotalMoneyDeliveredPowerT2,
                                         SMR.ConsumedUnitsM2SinceStart, SMR.TotalMoneyConsumedUnitsM2}
                StrSmartMeter(Item) = "0.00"
            Next
            GetTotalYieldFromDatabase()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & SqlStr, False)
        End Try
        ' Covers a failure before the inner Try, such as OpenDatabase throwing, which the Finally
        ' above does not reach.
        BlDatabasePending = False
    End Sub

    Private Sub AddTo(ByVal Sums As Dictionary(Of String, Double), ByVal Name As String, ByVal Value As Double)
        ' The first value creates the entry and later values are added to it.
        If Sums.ContainsKey(Name) Then Sums(Name) += Value Else Sums(Name) = Value
    End Sub

    Private Sub AddSums(ByVal Totals As SortedDictionary(Of String, Dictionary(Of String, Double)), ByVal Key As String, ByVal Sums As Dictionary(Of String, Double))
        ' Merges one day's sums into the bucket of its month or year key.
        If Not Totals.ContainsKey(Key) Then Totals(Key) = New Dictionary(Of String, Double)
        For Each Sum In Sums
            AddTo(Totals(Key), Sum.Key, Sum.Value)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the rows of Months or Years by one row per key; each column gets the sum of the
    ''' same (lower-case) name, or 0.
    ''' </summary>
    Private Sub WriteTotals(ByVal Table As String, ByVal Totals As SortedDictionary(Of String, Dictionary(Of String, Double)))
        Dim ColumnNames() As String = GetColumnNamesFromDatabase(Table)
        ' The check comes before CleanTable, so without column names the table keeps its old rows.
        If ColumnNames Is Nothing Then Exit Sub
        ' Old rows go first. If an insert fails, only that key's row is missing, and the other
        ' keys are still written.
        CleanTable(Table)
        Dim SqlStr As String = "INSERT INTO " & Table & " (" & String.Join(",", ColumnNames) & ") VALUES (" & String.Join(",", Enumerable.Repeat("?", ColumnNames.Length)) & ")"
        For Each Total In Totals
            Try
                BlDatabasePending = True
                OpenDatabase()
                Dim cmdInsert As New OleDbCommand(SqlStr, conDatabase)
                cmdInsert.Parameters.AddWithValue("?", Total.Key)
                For Column As Integer = 1 To ColumnNames.Length - 1
                    Dim Value As Double = 0
                    ' Sums keys were built from lower-case Days column names, so the column name
                    ' is lowered to match. A missing entry leaves Value at 0.
                    Total.Value.TryGetValue(ColumnNames(Column).ToLower, Value)
                    ' Replacing ',' with '.' gives the same decimal separator under every culture.
                    cmdInsert.Parameters.AddWithValue("?", Value.ToString("F2").Replace(",", "."))
                Next
                cmdInsert.ExecuteNonQuery()
                cmdInsert.Dispose()
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & " (" & Table & " " & Total.Key & "): " & ex.Message, False)
            End Try
        Next
        BlDatabasePending = False
    End Sub

    ''' <summary>
    ''' Reloads StrJaarGegevens with the days of Jaar, today included.
    ''' </summary>
    Public Sub JaarGegevensInlezen(ByVal Jaar As String)
        Try
            ' A Jaar that is not a number makes CInt throw; the error is logged and nothing is
            ' reloaded.
            GetYearDataFromDatabase(CInt(Jaar), True)
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

#End Region

End Module
