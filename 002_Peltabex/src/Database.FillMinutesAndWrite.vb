Imports System.Data.OleDb
Imports System.IO

Partial Module Database

    ''' <summary>
    ''' Loads per-minute data into the Minutes table. When Gen.csv exists and the flag is set, every
    ''' min??????.csv backup is imported. Otherwise each SolarLog min??????.js file is parsed line
    ''' by line into Minutes rows, while a cleaned copy of the file is written to Temp.dat and
    ''' swapped in for the original. ForceFilling runs the SolarLog path even when
    ''' VariablesFoundInBaseVarsJS is False. Returns True when an exception was caught and False
    ''' otherwise, the same inverted convention used by WriteToDatabase, UpdateData and
    ''' DeleteRecord.
    ''' </summary>
    Public Function FillMinutesTable(Optional ByVal ForceFilling As Boolean = False) As Boolean
        FillMinutesTable = False
        BlDatabasePending = True
        Dim TxtMessage As String = Translate("fillinMinutesTable")

        'IMPORT MINUTE TABLES FROM BACKUPS
        Dim Query As String = ""
        Dim t As Boolean
        Dim File As String = BackUpDirectory & "Gen.csv"
        Dim BlMinutesGenerallyProcessed As Boolean

        Try
            If VariablesFoundInBaseVarsJS And My.Computer.FileSystem.FileExists(File) Then
                ' Dir with a pattern starts the enumeration, and Dir() with no argument continues
                ' it, returning an empty string when no names remain. The splash shows the six
                ' characters after "min" in each name.
                Query = Dir(BackUpDirectory & "min??????.csv")
                While Query <> vbNullString
                    BlMinutesGenerallyProcessed = True
                    If Frm_Splash.Visible = True Then Frm_Splash.TxtBericht.Text = TxtMessage & "  " & Mid(Query, 4, 6)
                    File = BackUpDirectory & Query
                    ' Each import overwrites the flag, so only the last file's result remains.
                    VariablesFoundInBaseVarsJS = ImportCSV("Minutes", File)
                    Query = Dir()
                End While
                ' Gaps are filled only if at least one backup was found. On an existing database
                ' the totals are recalculated and the function returns False at once, without
                ' reaching the closing lines that reset BlDatabasePending and the splash text.
                If BlMinutesGenerallyProcessed Then
                    FillUpGapsInMinutesTable()
                    If Not BlNewDatabase Then
                        CalculateTotals()
                        Exit Function
                    End If
                End If
            Else
                'ONLY FOR FIRST RUN OR WHEN INVERTER IS CHANGED (so, prior to generation of file Gen.csv) !!!!!!
                Try
                    If VariablesFoundInBaseVarsJS Or ForceFilling Then
                        Dim NumberOfItems As Integer = 9
                        Dim Timer As Double
                        Dim LineFeed As Integer
                        Dim ArrResults(11) As String
                        Dim ArrOriginalValues(9) As String
                        Dim LineInput As String
                        Dim LineOutput As String
                        Dim Txt As String
                        Dim InFile As String
                        Dim TxtOriginal As String

                        LineInput = ""
                        LineOutput = ""
                        Query = ""
                        TxtOriginal = ""
                        Timer = 0

                        'Fix for SolarLog 215 (2 records with same name)
                        Txt = Dir(SolarLogDirectory & "min??????.js")
                        ' The pattern also returns min_day and min_cur entries. While the current
                        ' name contains either, each such file except min_day.js is deleted. The
                        ' loop stops at the first other name or when Dir runs out, and the Do loop
                        ' below processes that name.
                        While Txt.Contains("min_day") Or Txt.Contains("min_cur")
                            If Txt = "min_day.js" = False Then Kill(SolarLogDirectory & Txt)
                            Txt = Dir()
                            If Txt = vbNullString Then Exit While
                        End While
                        Do Until Txt = ""
                            If Frm_Splash.Visible = True Then Frm_Splash.TxtBericht.Text = TxtMessage & "  " & Mid(Txt, 4, 6)
                            File = SolarLogDirectory & Txt
                            ' Each file is rewritten through Temp.dat in the SolarLog folder.
                            ' After both streams close, the original is deleted and Temp.dat is
                            ' renamed to the original's name.
                            InFile = SolarLogDirectory & "Temp.dat"
                            ' Re-created for every file, so each day's maxima start empty.
                            Dim MaxPvPOfTheDay(FORPvSys) As String
                            t = False
                            'Open file min??????.js
                            Using srMinutes As New StreamReader(File)
                                Using srTemp As New StreamWriter(InFile)
                                    Do Until srMinutes.EndOfStream
                                        LineInput = ""
                                        LineOutput = ""
                                        Query = ""
                                        LineInput = srMinutes.ReadLine()
                                        ' The first 27 characters of the raw line are kept as the
                                        ' header of the rewritten line.
                                        TxtOriginal = Mid(LineInput, 1, 27)
                                        If LineInput <> "" And Mid(LineInput, 1, 8) = "m[mi++]=" Then
                                            ' After this cleanup every "n" becomes "0", every "|"
                                            ' becomes ";" and quotes vanish, leaving one
                                            ' ";"-separated list. The key is the six file-name
                                            ' characters plus positions 18–19 and 21–22 of the
                                            ' cleaned line, ten characters in all. Dropping the
                                            ' first 26 characters leaves only the measured values.
                                            LineInput = LineInput.Replace("n", "0").Replace("|", ";").Replace(Chr(34), "").Replace("'", "")
                                            Query = Mid(Txt, 4, 6) & Mid(LineInput, 18, 2) & Mid(LineInput, 21, 2)
                                            LineInput = Right(LineInput, Len(LineInput) - 26)
                                            'GET DATA FROM USER-SMARTMETERS
                                            If NumberOfSmartMeters > 0 Then
                                                ' With smart meters, the first three values belong
                                                ' to the meter. The third, divided by 1000, lands in
                                                ' the first or third column depending on IsHoliday;
                                                ' the first lands in the sixth column. The second
                                                ' appears only in the rewritten line.
                                                For Item = 0 To 2
                                                    'GET CONTENT OF EACH RECORD IN FILE Min??????.js
                                                    LineFeed = InStr(1, LineInput, ";", CompareMethod.Text)
                                                    ArrResults(Item) = Left(LineInput, LineFeed - 1)
                                                    TxtOriginal = TxtOriginal & ArrResults(Item) & ";" 'Write data to a string
                                                    LineInput = Mid(LineInput, LineFeed + 1, Len(LineInput))
                                                Next
                                                If IsHoliday(Mid(Query, 1, 6)) Then Query = Query & String.Format("','{1}','0','0','0','0','{0}','0", ArrResults(0), (Val(ArrResults(2)) / 1000).ToString.Replace(",", ".")) Else Query = Query & String.Format("','0','0','{1}','0','0','{0}','0", ArrResults(0), (Val(ArrResults(2)) / 1000).ToString.Replace(",", "."))
                                            End If
                                            'Check LineInput string for correct ending (;) Otherwise no match-field in database!
                                            TxtOriginal = Mid(TxtOriginal, 1, Len(TxtOriginal) - 1) & "|"
                                            ' Without a closing ";" the last value would have no
                                            ' delimiter, InStr would return 0, and that value
                                            ' would count as missing.
                                            If Right(LineInput, 1) <> ";" Then LineInput = LineInput & ";"
                                            'REMARK: ALL ENTRIES IN SolarLogs are BACKWARD IN TIME! Most recent entry is the first one, oldest record is the last.
                                            For r = 0 To FORPvSys
                                                Frm_Main.OpdrachtenUitvoeren()
                                                ' Column 13 of StrInverter selects each inverter's
                                                ' record layout: 1 reads five values, 2 reads seven,
                                                ' 3 reads nine. Values are consumed from the front
                                                ' of LineInput, so inverter segments must appear in
                                                ' the file in StrInverter order.
                                                Select Case Val(StrInverter(r, 13))
                                                    Case 1 'SolarLog
                                                        For Item = 0 To 4
                                                            Frm_Main.OpdrachtenUitvoeren()
                                                            'GET CONTENT OF EACH RECORD IN FILE Min??????.js
                                                            LineFeed = InStr(1, LineInput, ";", CompareMethod.Text)
                                                            If LineFeed > 0 Then
                                                                ArrResults(Item) = Left(LineInput, LineFeed - 1)
                                                                ' Empty or negative readings become "0.00". A value
                                                                ' with no ";" left yields "0.00" in the query and
                                                                ' "0" in the rewritten line.
                                                                If ArrResults(Item) = "" Or Val(ArrResults(Item)) < 0 Then ArrResults(Item) = "0.00"
                                                                'IDENTICAL.....
                                                                ArrOriginalValues(Item) = ArrResults(Item)
                                                                LineInput = Mid(LineInput, LineFeed + 1, Len(LineInput))
                                                                ' The third value is divided by 1000 to three
                                                                ' decimals; anything above 20 after scaling is
                                                                ' zeroed before it can raise the daily maximum.
                                                                If Item = 2 Then
                                                                    ArrResults(2) = (Val(ArrResults(2)) / 1000).ToString("F3").Replace(",", ".")
                                                                    If Val(ArrResults(2)) > 20 Then ArrResults(2) = "0.00"
                                                                End If
                                                            Else
                                                                ArrResults(Item) = "0.00"
                                                                ArrOriginalValues(Item) = "0"
                                                            End If
                                                        Next

                                                        'DETERMINE MAXIMUM PVP OF THE DAY
                                                        If Val(ArrResults(2)) > Val(MaxPvPOfTheDay(r)) Then MaxPvPOfTheDay(r) = ArrResults(2)
                                                        ' A fifth value longer than two characters is
                                                        ' replaced by "0".
                                                        If Len(ArrResults(4)) > 2 Then ArrResults(4) = "0"

                                                        'CALCULATE VOLTAGE, POWER FACTOR AND CURRENT
                                                        'Volt is always 230 V, current is calculated and added
                                                        Dim TxtPowerFactor As String = "0.00"
                                                        ' Power factor is value 1 over value 3, guarded
                                                        ' against a zero divisor. Current is value 0 over
                                                        ' the fixed 230 V, so 460 gives "2.00". Every layout
                                                        ' appends the same sixteen columns, with unused
                                                        ' phase slots left at "0.00".
                                                        If Val(ArrResults(3)) > 0 Then TxtPowerFactor = (Val(StringToDouble(ArrResults(1))) / Val(StringToDouble(ArrResults(3)))).ToString("F2").Replace(",", ".")
                                                        Query = Query & String.Format("','230.00','{0}','{5}','50.00','{3}','{1}','{6}','0.00','0.00','0.00','0.00','0.00','0.00','{4}','{2}", ArrResults(0), ArrResults(1), ArrResults(2), ArrResults(3), ArrResults(4), Val(StringToDouble(ArrResults(0)) / 230).ToString("F2").Replace(",", "."), TxtPowerFactor)
                                                        ' The rewritten segment keeps the sanitized but
                                                        ' unscaled values, joined with ";" and closed with
                                                        ' "|".
                                                        TxtOriginal = TxtOriginal & String.Format("{0};{1};{2};{3};{4}|", ArrOriginalValues(0), ArrOriginalValues(1), ArrOriginalValues(2), ArrOriginalValues(3), ArrOriginalValues(4))


                                                    Case 2 'SolarEdge
                                                        For Item = 0 To 6
                                                            Frm_Main.OpdrachtenUitvoeren()
                                                            'GET CONTENT OF EACH RECORD IN FILE Min??????.js
                                                            LineFeed = InStr(1, LineInput, ";", CompareMethod.Text)
                                                            If LineFeed > 0 Then
                                                                ArrResults(Item) = Left(LineInput, LineFeed - 1)
                                                                If ArrResults(Item) = "" Or Val(ArrResults(Item)) < 0 Then ArrResults(Item) = "0.00"
                                                                'IDENTICAL.....
                                                                ArrOriginalValues(Item) = ArrResults(Item)
                                                                LineInput = Mid(LineInput, LineFeed + 1, Len(LineInput))
                                                                ' In this layout the fourth value is scaled by 1000
                                                                ' to two decimals, zeroed above 40, and used for the
                                                                ' daily maximum.
                                                                If Item = 3 Then
                                                                    ArrResults(3) = (Val(ArrResults(3)) / 1000).ToString("F2").Replace(",", ".")
                                                                    If Val(ArrResults(3)) > 40 Then ArrResults(3) = "0.00"
                                                                End If
                                                            Else
                                                                ArrResults(Item) = "0.00"
                                                                ArrOriginalValues(Item) = "0"
                                                            End If
                                                        Next
                                                        'DETERMINE MAXIMUM PVP OF THE DAY
                                                        If Val(ArrResults(3)) > Val(MaxPvPOfTheDay(r)) Then MaxPvPOfTheDay(r) = ArrResults(3)

                                                        'CALCULATE VOLTAGE, POWER FACTOR AND CURRENT
                                                        'Volt is always 230 V, current is calculated and added
                                                        Dim TxtPowerFactor As String = "0.00"
                                                        Dim TxtPowerFactor1 As String = "0.00"
                                                        If Val(ArrResults(4)) > 0 Then TxtPowerFactor = (Val(StringToDouble(ArrResults(5))) / Val(StringToDouble(ArrResults(4)))).ToString("F2").Replace(",", ".")
                                                        If Val(ArrResults(7)) > 0 Then TxtPowerFactor1 = (Val(StringToDouble(ArrResults(8))) / Val(StringToDouble(ArrResults(7)))).ToString("F2").Replace(",", ".")
                                                        Query = Query & String.Format("','230.00','{0}','{7}','50.00','{4}','{1}','{8}','{5}','{2}','{9}','0.00','0.00','0.00','{6}','{3}", ArrResults(0), ArrResults(1), ArrResults(2), ArrResults(3), ArrResults(4), ArrResults(5), ArrResults(6), Val(StringToDouble(ArrResults(0)) / 230).ToString("F2").Replace(",", "."), TxtPowerFactor, TxtPowerFactor1)
                                                        TxtOriginal = TxtOriginal & String.Format("{0};{1};{2};{3};{4};{5};{6}|", ArrOriginalValues(0), ArrOriginalValues(1), ArrOriginalValues(2), ArrOriginalValues(3), ArrOriginalValues(4), ArrOriginalValues(5), ArrOriginalValues(6))


                                                    Case 3 'SUNgrow
                                                        For Item = 0 To 8 'Total of 9 values
                                                            Frm_Main.OpdrachtenUitvoeren()
                                                            LineFeed = InStr(1, LineInput, ";", CompareMethod.Text)
                                                            If LineFeed > 0 Then
                                                                ArrResults(Item) = Left(LineInput, LineFeed - 1)
                                                                If ArrResults(Item) = "" Or Val(ArrResults(Item)) < 0 Then ArrResults(Item) = "0.00"
                                                                ArrOriginalValues(Item) = ArrResults(Item)
                                                                LineInput = Mid(LineInput, LineFeed + 1, Len(LineInput))
                                                                ' Here the fifth value is scaled, zeroed above 60,
                                                                ' and used for the daily maximum.
                                                                If Item = 4 Then
                                                                    ArrResults(4) = (Val(ArrResults(4)) / 1000).ToString("F2").Replace(",", ".")
                                                                    If Val(ArrResults(4)) > 60 Then ArrResults(4) = "0.00"
                                                                End If
                                                            Else
                                                                ArrResults(Item) = "0.00"
                                                                ArrOriginalValues(Item) = "0"
                                                            End If
                                                        Next
                                                        'DETERMINE MAXIMUM PVP OF THE DAY
                                                        If Val(ArrResults(4)) > Val(MaxPvPOfTheDay(r)) Then MaxPvPOfTheDay(r) = ArrResults(4)
                                                        Dim TxtPowerFactor As String = "0.00"
                                                        Dim TxtPowerFactor1 As String = "0.00"
                                                        Dim TxtPowerFactor2 As String = "0.00"
                                                        If Val(ArrResults(4)) > 0 Then TxtPowerFactor = (Val(StringToDouble(ArrResults(5))) / Val(StringToDouble(ArrResults(4)))).ToString("F2").Replace(",", ".")  'PF1
                                                        If Val(ArrResults(7)) > 0 Then TxtPowerFactor1 = (Val(StringToDouble(ArrResults(8))) / Val(StringToDouble(ArrResults(7)))).ToString("F2").Replace(",", ".") 'PF2
                                                        If Val(ArrResults(10)) > 0 Then TxtPowerFactor2 = (Val(StringToDouble(ArrResults(11))) / Val(StringToDouble(ArrResults(10)))).ToString("F2").Replace(",", ".") 'PF3
                                                        Query = Query & String.Format("','230.00','{0}','{9}','50.00','{5}','{1}','{10}','{6}','{2}','{11}','{7}','{3}','{12}','{8}','{4}", ArrResults(0), ArrResults(1), ArrResults(2), ArrResults(3), ArrResults(4), ArrResults(5), ArrResults(6), ArrResults(7), ArrResults(8), Val(StringToDouble(ArrResults(0)) / 230).ToString("F2").Replace(",", "."), TxtPowerFactor, TxtPowerFactor1, TxtPowerFactor2)
                                                        TxtOriginal = TxtOriginal & String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8}|", ArrOriginalValues(0), ArrOriginalValues(1), ArrOriginalValues(2), ArrOriginalValues(3), ArrOriginalValues(4), ArrOriginalValues(5), ArrOriginalValues(6), ArrOriginalValues(7), ArrOriginalValues(8))
                                                End Select
                                                ' Clearing resets every slot after each inverter, so
                                                ' a shorter layout on the next inverter cannot pick
                                                ' up the previous inverter's values.
                                                Array.Clear(ArrResults, 0, ArrResults.Length)
                                                Array.Clear(ArrOriginalValues, 0, ArrOriginalValues.Length)
                                            Next
                                            TxtOriginal = Mid(TxtOriginal, 1, Len(TxtOriginal) - 1) 'Delete last |
                                            ' Drops the trailing "|" and writes the line back with
                                            ' a closing quote and a bare line feed.
                                            srTemp.Write(TxtOriginal & """" & vbLf)
                                            'Fill in total of Day
                                            'DETERMINE MAXIMUM PVP OF THE DAY
                                            'Write all data to Database
                                            If Not t Then
                                                For x = 0 To FORPvSys
                                                    If MaxPvPOfTheDay(x) = vbNullString Then MaxPvPOfTheDay(x) = "0.000"
                                                    If IsHoliday(Mid(Txt, 4, 6)) Then LineInput = GetDataFromDatabase("Days", "DailyrevT1_" & x, "Dat", Mid(Txt, 4, 6), True) Else LineInput = GetDataFromDatabase("Days", "DailyrevT2_" & x, "Dat", Mid(Txt, 4, 6), True)
                                                    If Val(LineInput) = 0 Or Val(MaxPvPOfTheDay(x)) > Val(LineInput) Then
                                                        If IsHoliday(Mid(Txt, 4, 6)) Then
                                                            UpdateData("Days", "DailyrevT1_" & x & "='" & MaxPvPOfTheDay(x) & "'", "Dat='" & Mid(Txt, 4, 6) & "'")
                                                        Else
                                                            UpdateData("Days", "DailyrevT2_" & x & "='" & MaxPvPOfTheDay(x) & "'", "Dat='" & Mid(Txt, 4, 6) & "'")
                                                        End If
                                                    End If
                                                Next
                                                t = True
                                            End If
                                        End If
                                        ' Runs for every line. For non-data lines Query is empty,
                                        ' so WriteToDatabase returns without executing. A row is
                                        ' inserted only if no Minutes row has the same
                                        ' ten-character Dat.
                                        If Not DoesRecordExist("Minutes", "Dat", Mid(Query, 1, 10)) Then WriteToDatabase("Minutes", Mid(Query, 1, Len(Query)))
                                        ' With ForceFilling, reading stops after the first data
                                        ' line. Only the lines read so far reach Temp.dat, which
                                        ' then replaces the source file.
                                        If t And ForceFilling Then Exit Do
                                    Loop
                                    ' For today's file, a Days row is inserted holding
                                    ' CurrentTariff, the sunrise, solar noon and sunset as HHmm,
                                    ' and per inverter the day's maximum (also stored in
                                    ' StrInverter column 62), column 63 and "0.00". Cutting the
                                    ' final two characters removes the trailing "'," so
                                    ' WriteToDatabase's quote stripping yields a balanced VALUES
                                    ' list.
                                    If Mid(Txt, 4, 6) = Format(Now, "yyMMdd") Then
                                        Query = "'" & Format(Now, "yyMMdd") & "'," & String.Format("'{0}','{1}','{2}','{3}',", CurrentTariff, Format(dtSunrise, "HHmm"), Format(dtSolarNoon, "HHmm"), Format(dtSunset, "HHmm"))
                                        For x = 0 To FORPvSys
                                            If MaxPvPOfTheDay(x) = vbNullString Then MaxPvPOfTheDay(x) = "0.000"
                                            StrInverter(x, 62) = MaxPvPOfTheDay(x)
                                            Query = Query & String.Format("'{0}','{1}','0.00',", StrInverter(x, 62), StrInverter(x, 63))
                                        Next
                                        WriteToDatabase("Days", Mid(Query, 1, Len(Query) - 2))
                                    End If
                                End Using
                            End Using
                            Kill(File)
                            Rename(InFile, File)
                            Txt = Dir()
                            'Fix for min_035nnnn.JS bug
                            While (Txt.Contains("min_day"))
                                If Txt = "min_day.js" = False Then Kill(SolarLogDirectory & Txt)
                                Txt = Dir()
                                If Txt = vbNullString Then Exit While
                            End While
                        Loop

                    End If

                    ' Also reached when neither the flag nor ForceFilling is set. Totals are
                    ' recalculated unless the database is new.
                    If Not BlNewDatabase Then CalculateTotals()
                Catch ex As Exception
                    ' This handler logs the partly built Query alongside the message.
                    FillMinutesTable = True
                    SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Query, False)
                End Try
            End If
        Catch ex As Exception
            FillMinutesTable = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try

        BlDatabasePending = False
        Frm_Splash.TxtBericht.Text = ""
    End Function

    ''' <summary>
    ''' Inserts one row. Invoer is a value list whose items are joined by "','". One leading and one
    ''' trailing apostrophe are removed and the result is wrapped in VALUES('...'), so "'a','b'"
    ''' becomes VALUES('a','b'). Variables, when given, is a parenthesised column list; without it,
    ''' the values must follow the table's column order. Returns True only when the command failed.
    ''' </summary>
    Public Function WriteToDatabase(Tabel As String, ByVal Invoer As String, Optional ByVal Variables As String = Nothing) As Boolean
        WriteToDatabase = False
        ' An empty or Nothing input returns False without touching the database.
        If Invoer = vbNullString Then Exit Function

        If Invoer.StartsWith("'") Then Invoer = Mid(Invoer, 2, Len(Invoer) - 1)
        If Invoer.EndsWith("'") Then Invoer = Mid(Invoer, 1, Len(Invoer) - 1)

        Dim Txtwrite As String = "INSERT INTO " & Tabel & " " & Variables & " VALUES('" & Trim(Invoer) & "')"
        BlDatabasePending = True
        ' OpenDatabase is called before each command, which runs on the shared conDatabase
        ' connection.
        OpenDatabase()
        Dim oleComm5 As New OleDbCommand(Txtwrite, conDatabase)
        Try
            oleComm5.ExecuteNonQuery()
        Catch ex As Exception
            WriteToDatabase = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Txtwrite, False)
        End Try
        oleComm5.Dispose()
        BlDatabasePending = False
    End Function

    Public Function UpdateData(ByVal Tabel As String, ByVal Data As String, ByVal WhereData As String) As Boolean
        ' For the Days table, every clause except the literal "Dat <> '-1'" is first passed to
        ' CheckDayExistence. Returns True on failure and False otherwise.
        If Tabel = "Days" And WhereData <> "Dat <> '-1'" Then Call CheckDayExistence(WhereData)
        BlDatabasePending = True
        OpenDatabase()
        Dim oleComm6 As New OleDbCommand("UPDATE " & Tabel & " SET " & Data & " WHERE " & Trim(WhereData), conDatabase)
        Try
            oleComm6.ExecuteNonQuery()
        Catch ex As Exception
            UpdateData = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & oleComm6.CommandText, False)
        End Try
        oleComm6.Dispose()
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Returns "" at once when the process was started without command-line arguments. Otherwise it
    ''' returns the first column of the first WebQueue row whose Queue starts with "domoticz",
    ''' whatever the arguments contain. Errors are logged and leave either "" or the value already
    ''' read.
    ''' </summary>
    Public Function GetDomoticzDataFromDatabase() As String
        GetDomoticzDataFromDatabase = ""
        BlDatabasePending = True
        'Domoticz can have many records in this table, but 'Command' returns the instruction that was parsed in peltabex.exe
        If Command() = "" Then
            BlDatabasePending = False
            Exit Function
        End If
        Try
            OpenDatabase()
            Dim oleComm As New OleDbCommand("SELECT * FROM WebQueue WHERE Queue LIKE 'domoticz%'", conDatabase)
            Dim oleReader = oleComm.ExecuteReader
            Try
                While oleReader.Read
                    ' Exit While keeps only the first matching row.
                    GetDomoticzDataFromDatabase = oleReader.Item(0)
                    Exit While
                End While
            Catch ex As Exception
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            End Try
            oleReader.Close()
            oleReader.Dispose()
            oleComm.Dispose()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & " " & Command(), False)
        End Try
        BlDatabasePending = False
    End Function

    ''' <summary>
    ''' Deletes the rows matching WhereData. The Using block disposes the command even when it
    ''' throws. Returns True on failure.
    ''' </summary>
    Public Function DeleteRecord(Tabel As String, WhereData As String) As Boolean
        Dim Txtwrite As String = "DELETE FROM " & Tabel & " WHERE " & Trim(WhereData)
        BlDatabasePending = True
        OpenDatabase()
        Try
            Using oleComm8 As New OleDbCommand(Txtwrite, conDatabase)
                oleComm8.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            DeleteRecord = True
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & Txtwrite, False)
        End Try
        BlDatabasePending = False
    End Function

    Public Sub CleanTable(Tabel As String)
        BlDatabasePending = True
        OpenDatabase()
        ' DELETE * FROM is the Access SQL form for removing every row. Failures are only logged
        ' and not reported to the caller.
        Dim oleComm10 As New OleDbCommand("DELETE * FROM " & Tabel, conDatabase)
        Try
            oleComm10.ExecuteNonQuery()
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message & vbCr & oleComm10.CommandText, False)
        End Try
        oleComm10.Dispose()
        BlDatabasePending = False
    End Sub

End Module
