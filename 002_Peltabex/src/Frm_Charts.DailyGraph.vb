' Builds the one-day chart for a single inverter, for one inverter group or for all inverters, and
' fills the summary text boxes under it. DrawDailyGraph first turns the inverter combo box text
' into an inverter index, a group code from 990 to 997, or 999 for all inverters. Only when
' CalendarDate differs from LoadedDate does it refill the shared StrMinYieldGraph table, from the
' day's minute file if that exists and otherwise from the Minutes database table. It then walks
' every five-minute row of that table to build the point lists and their running maxima, sets up a
' ZedGraph pane and its axes from the checkbox states, and adds the pane to the master pane.
' Shared state it relies on includes LoadedDate, Tariff, the per-group maximum fields, and the
' DrawDailyGraphActive and BlDoEventsEnabled flags, which it sets on entry and restores on every
' exit.
Imports System.Data.OleDb
Imports System.Reflection

Imports ZedGraph

Partial Class Frm_Charts
    Inherits System.Windows.Forms.Form

#Region "Draw daily graph "
    ''' <summary>
    ''' InverterID enters as a row index into StrInverter, but the combo box block below can
    ''' overwrite it with a group code (990 to 997) or with FOR_ALL_INVERTER. After that block,
    ''' every later branch treats a value below 990 as one inverter and anything else as a group
    ''' view.
    ''' </summary>
    Sub DrawDailyGraph(InverterID As Integer)
        ' This code sits above the group codes 990 to 997, so a single test such as Case < 990
        ' separates one-inverter views from every kind of group view.
        Const FOR_ALL_INVERTER = 999
        'LOCAL DEFINITIONS
        Dim intFd As Integer
        ' sngYieldMax is the highest plotted yield of the day. It scales the yield axis and feeds
        ' the daily yield, kWh/kWp and money-saved text boxes, so all of them move together.
        Dim sngYield, sngYieldMax, sngSystemYield, MaxPanelVoltage, MaxTemperature As Double
        Dim sngDailyYield As Double
        Dim sngMaxDailyYield As Double
        Dim sngTemp As Double
        ' This flag is reused for two things: in the group loop it marks that the current inverter
        ' belongs to the selected group, and in the all-inverters legend it marks that a name has
        ' already been written and the next one needs "& " in front.
        Dim NoChartShown As Boolean

        ' Highest yield seen so far in the single-inverter view. It holds the yield curve level
        ' whenever a later row reads lower.
        Dim MaxY As Double

        ' *** PREVENTS RECURSIVE CALL TO ROUTINE ***
        If DrawDailyGraphActive Then
            ' A call that arrives while a draw is running returns without touching either flag, so
            ' the running call keeps ownership of them and resets them itself.
            Return
        End If
        ' Every exit path below clears this flag again: the normal finish, the corrupt-file Exit
        ' Sub, and the lines after the outer Catch. Because of that, an exception cannot leave the
        ' guard stuck.
        DrawDailyGraphActive = True

        ' The saved value is written back both in the corrupt-file exit and at the end of the
        ' method, because BlDoEventsEnabled is switched off for the whole draw.
        Dim BackupBlDoEventsEnabled As Boolean = BlDoEventsEnabled  'Save setting
        BlDoEventsEnabled = False               'Prevents untriggered changes in calendar

        Try
            ' *** BUILD GRAPHICS ENVIRONMENT ***
            LblCalculating.Text = Translate("Lblcalculating")
            ' The tab control stays disabled while the data is read and the chart is built.
            ' Refresh paints the label straight away, because this method runs on the UI thread
            ' and does not yield until it returns.
            tbcCharts.Enabled = False
            LblCalculating.Visible = True
            LblCalculating.Refresh()

            ' *** GRAPH MANAGEMENT ***
            'Adding multiple Y-axes
            Dim pnMasterPane As MasterPane = grfCharts.MasterPane
            ' Clearing the pane list means each call starts from an empty master pane. The single
            ' new pane built here is added back near the end.
            pnMasterPane.PaneList.Clear()

            'Graph 1
            Dim pnGraph As New GraphPane
            pnGraph.CurveList.Clear()
            pnGraph.GraphObjList.Clear()

            ' -1 means no minute row has been read. Only the database path tests this value
            ' afterwards, to show the no-data text when the query returned nothing.
            Dim intTime As Integer = -1

#Region "Preparation of variables"
            ' Converting CheckState to Boolean gives False for Unchecked and True for Checked or
            ' Indeterminate. These four flags are read before the combo box block below unchecks
            ' or disables boxes, so they hold the state at entry. The panel-voltage and
            ' temperature curves are also gated on InverterID < 990 further down.
            Dim blShowPower As Boolean = (ChkPower.CheckState)
            Dim blShowYield As Boolean = (ChkYield.CheckState)
            Dim blShowPanelVoltage As Boolean = (ChkPanelVoltage.CheckState)
            Dim blShowTemperature As Boolean = (ChkTemperature.CheckState)

            ' *** DIMENSION THE X AND Y VALUES ***

            Dim dblBufferA As Double
            Dim dblBufferB As Double
            Dim dblYield As Double

            ' One x-axis label per table row, from 0 to ShMinYieldCounter. A row whose time column
            ' is empty keeps no label.
            Dim StrTime(ShMinYieldCounter) As String
            Dim StrOut1 As String = ""
            Dim StrOut2 As String = "999"
            Dim StrOut3 As String = ""
            Dim StrOut5 As String = ""

            ' *** DATA AND LEGENDA VARIABLES ***
            Dim CrdPower As New PointPairList
            Dim CrdYield As New PointPairList
            Dim CrdPanelVoltage As New PointPairList
            Dim CrdTemperature As New PointPairList

            ' *** MAXIMUM FOR GRAPH SCALE ***
            MaxDailyYieldOke4 = 0
            ' These shared group maxima, together with the one on the line above, are reset on
            ' every draw because the loop below only raises them. Without the reset, an earlier
            ' day's peak would still set today's scale.
            MaxDailyYieldSoladin600 = 0
            MaxDailyYieldWindmaster500 = 0
            MaxDailyYieldChint = 0
            MaxDailyYieldTress = 0
            MaxDailyYieldMastervolt = 0
            MaxDailyYieldGroWatt = 0
            MaxDailyYieldSolarEdge = 0

            ' *** READ DAILY DATA IN ARRAY ***
#End Region

            ' When the text matches no group entry and is not TrlTotal, the view is for one
            ' inverter, and panel voltage and temperature can be chosen. FORPvSys is the highest
            ' inverter index (every inverter loop here runs 0 To FORPvSys), so a larger index
            ' falls back to inverter 0 unless it is the all-inverters code.
            If CmbInverterDay.Text <> Translate("AllOk4") And CmbInverterDay.Text <> TrlTotal And CmbInverterDay.Text <> Translate("AllSoladin600") And CmbInverterDay.Text <> Translate("AllChint") And CmbInverterDay.Text <> Translate("AllTress") And CmbInverterDay.Text <> Translate("AllWindmaster500") And CmbInverterDay.Text <> Translate("AllMastervolt") And CmbInverterDay.Text <> Translate("AllGrowatt") And CmbInverterDay.Text <> Translate("AllSolarEdge") Then
                ChkPanelVoltage.Enabled = True
                ChkTemperature.Enabled = True

                If InverterID > FORPvSys And InverterID <> FOR_ALL_INVERTER Then InverterID = 0
            ElseIf CmbInverterDay.Text = Translate("AllOk4") Then
                ' Each group entry maps to a fixed code between 990 and 997. This first group also
                ' unchecks the panel-voltage and temperature boxes, while the other groups only
                ' disable them.
                InverterID = 990
                ChkPanelVoltage.Checked = False
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Checked = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllSoladin600") Then
                InverterID = 991
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllWindmaster500") Then
                InverterID = 992
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllChint") Then
                InverterID = 993
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllTress") Then
                InverterID = 994
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllMastervolt") Then
                InverterID = 995
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllGrowatt") Then
                InverterID = 996
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = Translate("AllSolarEdge") Then
                InverterID = 997
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            ElseIf CmbInverterDay.Text = TrlTotal Then
                ' The total entry selects the all-inverters code 999, which sums every inverter in
                ' the loop further down.
                InverterID = FOR_ALL_INVERTER
                ChkPanelVoltage.Enabled = False
                ChkTemperature.Enabled = False
            End If

            ' *** INLEZEN VAN DATA ***
#Region "    DATA MANAGEMENT : min(day).js (data from IQ4 loggers), read min(day).js and load it into array"

            ' Any exception while loading the day's data lands in the Catch below. That Catch
            ' either leaves the method or carries on drawing with whatever the table already
            ' holds.
            Try

                ' *** OPEN DATA INFORMATION ***
                If LoadedDate <> CalendarDate Then

                    ' The whole load runs only when CalendarDate differs from LoadedDate.
                    ' Otherwise StrMinYieldGraph still holds this date's data and is reused, so
                    ' changing the inverter or the checkboxes on the same day needs no file or
                    ' database access. sngTrl and sngTrl1 count hours and minutes for the time
                    ' column.
                    Dim sngTrl As Integer = 0
                    Dim sngTrl1 As Integer = 0
                    Dim StrTrl As String = ""
                    Dim StrTrl2 As String = ""

                    ' The minute file for the selected date is expected in SolarLogDirectory and
                    ' named "min", then the CalendarDate text, then ".js".
                    Dim FilePathName As String = SolarLogDirectory & "min" & CalendarDate & ".js"

                    ReDim StrMinYieldGraph(ShMinYieldCounter, 5 * (FORPvSys + 1))

                    Dim sngCount As Integer = 0
                    ' FreeFile only reserves a file number. The file is opened only after the
                    ' existence check, so a missing file falls through to the database branch.
                    Dim NX1 As Integer = FreeFile()
                    If My.Computer.FileSystem.FileExists(FilePathName) Then    'Only provides info if the minute file exists

                        FileOpen(NX1, FilePathName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

                        Dim Tariefvariabele As String
                        ' When IsHoliday returns true, the Days row for this date supplies
                        ' tariff_T1; otherwise it supplies tariff_T2. Tariff is later used for the
                        ' money-saved box.
                        If IsHoliday(CalendarDate) Then Tariefvariabele = "tariff_T1" Else Tariefvariabele = "tariff_T2"
                        Tariff = StringToDouble(GetDataFromDatabase("Days", Tariefvariabele, "Dat", CalendarDate, True))

                        'Create the time columns
                        For i = 0 To ShMinYieldCounter
                            ' Row i stands for i*5 minutes after midnight, written as HHMM. For
                            ' example, row 12 gives "0100" and row 13 gives "0105", because the
                            ' minute counter wraps at 60 into the hour counter.
                            StrMinYieldGraph(i, 0) = Format(sngTrl, "00") & Format(sngTrl1, "00")
                            sngTrl1 += 5
                            If sngTrl1 = 60 Then
                                sngTrl1 = 0
                                sngTrl += 1
                            End If
                        Next

                        ' Each line of the file is one sample: a timestamp, then blocks separated
                        ' by "|", then one block per inverter whose fields are separated by ";".
                        Do Until EOF(NX1)

                            StrTrl = LineInput(NX1)
                            ' The row index comes from the hour (characters 19-20) and minute
                            ' (characters 22-23). For example, 14:35 gives 14*12 + 35/5 = 175,
                            ' which matches the time column built above. A time past the last row
                            ' makes the array write fail, and the Catch below handles that.
                            intTime = CShort(StringToDouble(Mid(StrTrl, 19, 2)) * 12 + StringToDouble(Mid(StrTrl, 22, 2)) / 5) 'don't change INT or RND!!!

                            Dim charkomma As Integer = InStr(1, StrTrl, "|", CompareMethod.Text)
                            ' This drops everything up to and including the first "|", drops the
                            ' line's final character, and appends "|" so that every block ends
                            ' with a separator. For example, "X|A|B;" (length 6, "|" at position
                            ' 2) becomes Mid(s, 3, 3) = "A|B" plus "|", giving "A|B|".
                            StrTrl = Mid(StrTrl, charkomma + 1, Len(StrTrl) - (charkomma + 1)) & "|"

                            ' When smart meters are configured, one more leading block comes
                            ' before the inverter blocks and is stripped the same way.
                            If NumberOfSmartMeters > 0 Then
                                charkomma = InStr(1, StrTrl, "|", CompareMethod.Text)
                                StrTrl = Mid(StrTrl, charkomma + 1, Len(StrTrl) - (charkomma + 1)) & "|"
                            End If

                            Dim sngCount1 As Integer = 0
                            ' sngCount1 grows by 4 on each pass, so sngCount1 + I + k always
                            ' equals 5*I + k, which is this inverter's k-th column. For example,
                            ' for I = 2, sngCount1 = 8 and k = 3, the column is 8 + 2 + 3 = 13 =
                            ' 5*2 + 3.
                            For I = 0 To FORPvSys
                                charkomma = InStr(1, StrTrl, "|", CompareMethod.Text)
                                StrTrl2 = Mid(StrTrl, 1, charkomma - 1) & ";"
                                sngCount = Len(StrTrl2) + 1

                                ' Column 13 of StrInverter selects the field layout: "1" has five
                                ' fields, "2" has seven and "3" has nine. Any other code leaves
                                ' this inverter's columns untouched, but the block is still
                                ' skipped and sngCount1 still advances.
                                Select Case StrInverter(I, 13)
                                    Case "1"
                                        Dim sngCount2 As Integer = 1
                                        Do
                                            charkomma = InStr(1, StrTrl2, ";", CompareMethod.Text)
                                            ' In layout "1", field k goes straight into column
                                            ' 5*I+k. Only the third field is divided by 1000 and
                                            ' written with three decimals, and the comma is
                                            ' replaced so the stored text always uses a dot
                                            ' whatever the locale.
                                            If sngCount2 <> 3 Then
                                                StrMinYieldGraph(intTime, sngCount1 + (I + sngCount2)) = Mid(StrTrl2, 1, charkomma - 1)
                                            Else
                                                StrMinYieldGraph(intTime, sngCount1 + (I + sngCount2)) = (StringToDouble(Mid(StrTrl2, 1, charkomma - 1)) / 1000).ToString("F3").Replace(",", ".")
                                            End If
                                            StrTrl2 = Mid(StrTrl2, charkomma + 1, Len(StrTrl2))
                                            sngCount2 += 1
                                        Loop While sngCount2 <= 5
                                    Case "2"
                                        Dim sngCount2 As Integer = 1
                                        Do
                                            charkomma = InStr(1, StrTrl2, ";", CompareMethod.Text)
                                            ' Layout "2" folds seven fields into five columns:
                                            ' field 1 goes to offset 1, fields 2 and 3 are added
                                            ' into offset 2, field 4 is divided by 1000 into
                                            ' offset 3, fields 5 and 6 are added into offset 4,
                                            ' and field 7 goes to offset 5.
                                            Select Case sngCount2
                                                Case 1
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 1)) = Mid$(StrTrl2, 1, charkomma - 1)
                                                Case 2, 3
                                                    ' Each field is added to what the cell already
                                                    ' holds, so the sum depends on the cell starting
                                                    ' fresh for this date, which the ReDim before the
                                                    ' read guarantees.
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 2)) = (StringToDouble(StrMinYieldGraph(intTime, sngCount1 + (I + 2))) + StringToDouble(Mid(StrTrl2, 1, charkomma - 1))).ToString("F3").Replace(",", ".")
                                                Case 4
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 3)) = (StringToDouble(Mid(StrTrl2, 1, charkomma - 1)) / 1000).ToString("F3").Replace(",", ".")
                                                Case 5, 6
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 4)) = (StringToDouble(StrMinYieldGraph(intTime, sngCount1 + (I + 4))) + StringToDouble(Mid(StrTrl2, 1, charkomma - 1))).ToString("F3").Replace(",", ".")
                                                Case 7
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 5)) = Mid$(StrTrl2, 1, charkomma - 1)
                                            End Select
                                            StrTrl2 = Mid$(StrTrl2, charkomma + 1, Len(StrTrl2))
                                            sngCount2 += 1
                                        Loop While sngCount2 <= 7
                                    Case "3"
                                        Dim sngCount2 As Integer = 1
                                        Do
                                            charkomma = InStr(1, StrTrl2, ";", CompareMethod.Text)
                                            ' Layout "3" works like layout "2" but sums three
                                            ' fields into each summed column: fields 2-4 into
                                            ' offset 2 and fields 6-8 into offset 4. Field 5 is
                                            ' divided by 1000 into offset 3.
                                            Select Case sngCount2
                                                Case 1
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 1)) = Mid$(StrTrl2, 1, charkomma - 1)
                                                Case 2, 3, 4
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 2)) = (StringToDouble(StrMinYieldGraph(intTime, sngCount1 + (I + 2))) + StringToDouble(Mid(StrTrl2, 1, charkomma - 1))).ToString("F3").Replace(",", ".")
                                                Case 5
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 3)) = (StringToDouble(Mid(StrTrl2, 1, charkomma - 1)) / 1000).ToString("F3").Replace(",", ".")
                                                Case 6, 7, 8
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 4)) = (StringToDouble(StrMinYieldGraph(intTime, sngCount1 + (I + 4))) + StringToDouble(Mid(StrTrl2, 1, charkomma - 1))).ToString("F3").Replace(",", ".")
                                                Case 9
                                                    StrMinYieldGraph(intTime, sngCount1 + (I + 5)) = Mid$(StrTrl2, 1, charkomma - 1)
                                            End Select
                                            StrTrl2 = Mid$(StrTrl2, charkomma + 1, Len(StrTrl2))
                                            sngCount2 += 1
                                        Loop While sngCount2 <= 9
                                End Select
                                sngCount1 += 4
                                ' Moves StrTrl past this inverter's block and its "|", so the next
                                ' pass of the loop reads the next inverter.
                                StrTrl = Mid(StrTrl, sngCount, Len(StrTrl))
                            Next
                        Loop
                        FileClose(NX1)
                        ' LoadedDate is recorded only after the whole file has been parsed. A
                        ' failure part way through leaves it unchanged, so the next draw tries
                        ' again (except for the error-5 path below).
                        LoadedDate = CalendarDate

                    Else

                        ' No minute file exists, so the same table is filled from the Minutes
                        ' database table instead.
                        If LoadedDate <> CalendarDate Then
                            ReDim StrMinYieldGraph(ShMinYieldCounter, 5 * (FORPvSys + 1))

                            Dim Tariefvariabele As String
                            If IsHoliday(CalendarDate) Then Tariefvariabele = "tariff_T1" Else Tariefvariabele = "tariff_T2"
                            Tariff = StringToDouble(GetDataFromDatabase("Days", Tariefvariabele, "Dat", CalendarDate, True))

                            ' Same HHMM time column as in the file branch, so both sources line up
                            ' row for row.
                            For I = 0 To ShMinYieldCounter
                                StrMinYieldGraph(I, 0) = Format(sngTrl, "00") & Format(sngTrl1, "00")
                                sngTrl1 += 5
                                If sngTrl1 = 60 Then
                                    sngTrl1 = 0
                                    sngTrl += 1
                                End If
                            Next

                            ' BlDatabasePending stays true from before OpenDatabase until the
                            ' reader is closed, and is cleared a few lines below.
                            BlDatabasePending = True
                            OpenDatabase()

                            Dim CommandStringDBMinutes As String = "SELECT * FROM Minutes WHERE Dat LIKE ?"
                            Dim cmdDBConfiguration As New OleDbCommand(CommandStringDBMinutes, conDatabase)
                            ' OleDb binds parameters by position to "?", so "@Dat" is only a
                            ' label. The trailing "%" makes LIKE match every Dat value that starts
                            ' with the selected date.
                            cmdDBConfiguration.Parameters.AddWithValue("@Dat", CalendarDate & "%")

                            Dim rdrSQLiteDBReader As OleDbDataReader = cmdDBConfiguration.ExecuteReader

                            Try

                                While rdrSQLiteDBReader.Read
                                    ' The Dat text carries the hour in characters 7-8 and the
                                    ' minute in 9-10, which give the row the same way as in the
                                    ' file branch. For example, hour 09 and minute 20 give 9*12 +
                                    ' 4 = 112.
                                    intTime = CShort(StringToDouble(Mid(Convert.ToString(rdrSQLiteDBReader(0)), 7, 2)) * 12 + StringToDouble(Mid(Convert.ToString(rdrSQLiteDBReader(0)), 9, 2)) / 5)

                                    ' Reader columns come in blocks of 15 per inverter, with
                                    ' sngCount starting at 1 and growing by 15. For example, for I
                                    ' = 1, sngCount = 16: offset 1 of the table comes from column
                                    ' 17, offset 3 from column 30 and offset 5 from column 29.
                                    sngCount = 1
                                    For I = 0 To FORPvSys
                                        StrMinYieldGraph(intTime, 5 * I + 1) = Convert.ToString(rdrSQLiteDBReader(sngCount + 1)) 'Aandrijfspanning
                                        StrMinYieldGraph(intTime, 5 * I + 3) = Convert.ToString(rdrSQLiteDBReader(sngCount + 14)) 'Temperatuur
                                        StrMinYieldGraph(intTime, 5 * I + 5) = Convert.ToString(rdrSQLiteDBReader(sngCount + 13)) 'Power

                                        ' For layouts "2" and "3", offsets 2 and 4 hold the sum of
                                        ' two or three reader columns spaced 3 apart, formatted
                                        ' with three decimals and a dot, the same as the file
                                        ' branch produces.
                                        Select Case StrInverter(I, 13)
                                            Case "1" '1 string
                                                StrMinYieldGraph(intTime, 5 * I + 2) = Convert.ToString(rdrSQLiteDBReader(sngCount + 5)) 'Spanning A
                                                StrMinYieldGraph(intTime, 5 * I + 4) = Convert.ToString(rdrSQLiteDBReader(sngCount + 4)) 'Stroom A
                                            Case "2" '2 strings
                                                StrMinYieldGraph(intTime, 5 * I + 2) = (Val(rdrSQLiteDBReader(sngCount + 5)) + Val(rdrSQLiteDBReader(sngCount + 8))).ToString("F3").Replace(",", ".") 'Spanning A
                                                StrMinYieldGraph(intTime, 5 * I + 4) = (Val(rdrSQLiteDBReader(sngCount + 4)) + Val(rdrSQLiteDBReader(sngCount + 7))).ToString("F3").Replace(",", ".") 'Stroom A
                                            Case "3" '3 strings
                                                StrMinYieldGraph(intTime, 5 * I + 2) = (Val(rdrSQLiteDBReader(sngCount + 5)) + Val(rdrSQLiteDBReader(sngCount + 8)) + Val(rdrSQLiteDBReader(sngCount + 11))).ToString("F3").Replace(",", ".") 'Spanning A
                                                StrMinYieldGraph(intTime, 5 * I + 4) = (Val(rdrSQLiteDBReader(sngCount + 4)) + Val(rdrSQLiteDBReader(sngCount + 7)) + Val(rdrSQLiteDBReader(sngCount + 10))).ToString("F3").Replace(",", ".") 'Stroom A
                                        End Select
                                        sngCount += 15
                                    Next
                                End While
                            Catch ex As Exception

                                ' A read error here is only logged. The rows read so far stay in
                                ' the table, and LoadedDate is still set below, so this date is
                                ' not queried again until the calendar date changes.
                                SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)

                            End Try

                            ' The command is disposed and the reader closed on both the success
                            ' and the logged-error paths, because the Try above swallows the
                            ' exception.
                            cmdDBConfiguration.Dispose()
                            rdrSQLiteDBReader.Close()
                            BlDatabasePending = False
                            LoadedDate = CalendarDate
                            ' intTime is still -1 only if the query returned no rows, and in that
                            ' case the label shows the no-data text instead of being hidden at the
                            ' end.
                            If intTime = -1 Then
                                LblCalculating.Text = Translate("NoData")
                                LblCalculating.Refresh()
                            End If

                        End If
                    End If
                End If

            Catch ex As Exception
                ' Reset closes every file opened with FileOpen, so the minute file is not left
                ' open when parsing stops part way through.
                Reset()
                ' For error number 5 the file is reported as corrupt. LoadedDate is set so the
                ' same file is not parsed again on the next draw, and all the UI and flag state is
                ' restored here because Exit Sub skips the finishing code.
                If Err.Number = 5 Then
                    LoadedDate = CalendarDate
                    MsgBox(Translate("WarningCorruptJSFile"), MsgBoxStyle.Critical, "Peltabex")
                    BlDoEventsEnabled = BackupBlDoEventsEnabled
                    DrawDailyGraphActive = False
                    LblCalculating.Visible = False
                    tbcCharts.Enabled = True

                    Exit Sub
                End If
                ' Any other load error only shows the no-data text, and drawing continues with
                ' whatever the table holds. LoadedDate is not updated, so the next call retries
                ' the load.
                LblCalculating.Text = Translate("NoData")
                LblCalculating.Refresh()
            End Try

#End Region

#Region "    DATA MANAGEMENT: For specific inverters and how to process the data "
            ' This is the first table column of the selected inverter. For example, InverterID 3
            ' gives 16, so offsets 0 to 4 address columns 16 to 20. For group codes the value is
            ' never used, because the group branch recomputes it for each inverter.
            Dim sngFirstInverterTag As Integer = 1 + 5 * InverterID

            For intCount = 0 To ShMinYieldCounter

                ' *** PREPARE THE TIME STRING ***
                If StrMinYieldGraph(intCount, 0) <> vbNullString Then
                    ' Turns "HHMM" into "HH:MM" for the x-axis label of this row.
                    StrTime(intCount) = Mid$(StrMinYieldGraph(intCount, 0), 1, 2) & ":" & Mid$(StrMinYieldGraph(intCount, 0), 3, 2)
                End If

                ' *** PREPARE THE TOTAL YIELD BY RUNNING FOR LOGGERSOL ***
                Dim StrName, standardname As String
                ' In the single-inverter view, only the maximum of the group named in
                ' StrInverter(InverterID, 2) is raised, using the value at offset 2 of this row.
                If (InverterID < 990) Then
                    StrName = StrInverter(InverterID, 2)
                    'OK4    
                    standardname = cnstGroupOK4
                    If StrName = standardname Then
                        If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldOke4 Then
                            MaxDailyYieldOke4 = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                        End If
                    Else
                        'Soladin 600
                        standardname = cnstGroupSoladin
                        If StrName = standardname Then
                            If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldSoladin600 Then
                                MaxDailyYieldSoladin600 = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                            End If
                        Else
                            'Windmaster 500
                            standardname = cnstGroupWindmaster
                            If StrName = standardname Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldWindmaster500 Then
                                    MaxDailyYieldWindmaster500 = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            Else
                                'Chint
                                standardname = cnstGroupChint
                                If StrName = standardname Then
                                    If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldChint Then
                                        MaxDailyYieldChint = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                    End If
                                Else
                                    'Tress
                                    standardname = cnstGroupTress
                                    If StrName = standardname Then
                                        If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldTress Then
                                            MaxDailyYieldTress = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                        End If
                                    Else
                                        'Mastervolt XS
                                        standardname = cnstGroupMastervoltXS
                                        ' Two group constants share one maximum, so both kinds
                                        ' scale together.
                                        If StrName = standardname Or StrName = cnstGroupMastervoltQS Then
                                            If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldMastervolt Then
                                                MaxDailyYieldMastervolt = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' *** READ DATA FOR SPECIFIED INVERTER ***
                Select Case InverterID
                    ' In the single-inverter view, offset 0 feeds the power curve, offset 2 the
                    ' yield curve, offset 3 the panel-voltage curve and offset 4 the temperature
                    ' curve.
                    Case < 990
                        dblYield = StringToDouble(StrMinYieldGraph(intCount, 0 + sngFirstInverterTag))
                        sngTemp = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                        dblBufferA = StringToDouble(StrMinYieldGraph(intCount, 4 + sngFirstInverterTag))
                        sngYield = StringToDouble(StrMinYieldGraph(intCount, 3 + sngFirstInverterTag))

                        ' Holds the yield at its highest value so far, so the curve never drops
                        ' back. For example, readings of 1.2, 0 and 1.5 are plotted as 1.2, 1.2,
                        ' 1.5.
                        If sngTemp > MaxY Then
                            MaxY = sngTemp
                        Else
                            sngTemp = MaxY
                        End If

                        ' X is the row index, so each point sits under the label built for the
                        ' same row.
                        CrdPower.Add(intCount, StringToDouble(dblYield))
                        CrdYield.Add(intCount, StringToDouble(sngTemp))
                        CrdPanelVoltage.Add(intCount, StringToDouble(sngYield))
                        CrdTemperature.Add(intCount, StringToDouble(dblBufferA))

                        ' The running maxima later set the top of each axis at 105%. The power sum
                        ' and the row count intFd feed the average-power box, and intFd counts
                        ' every row, including rows with no data.
                        If dblYield > sngMaxDailyYield Then sngMaxDailyYield = dblYield
                        If sngTemp > sngYieldMax Then sngYieldMax = sngTemp
                        If sngYield > MaxPanelVoltage Then MaxPanelVoltage = sngYield
                        If dblBufferA > MaxTemperature Then MaxTemperature = dblBufferA
                        sngDailyYield = sngDailyYield + dblYield
                        intFd += 1
                    Case Else
                        ' The group view rebuilds its sums from zero for each row by adding up the
                        ' matching inverters.
                        sngTemp = 0
                        sngYield = 0
                        dblBufferA = 0
                        dblBufferB = 0

                        For I = 0 To FORPvSys
                            sngFirstInverterTag = 1 + (I * 5)
                            ' The all-inverters code matches every inverter. Otherwise an inverter
                            ' matches when its group name in column 2 corresponds to the selected
                            ' code, and two names both map to 995.
                            If InverterID = FOR_ALL_INVERTER Then
                                NoChartShown = True
                            Else
                                If StrInverter(I, 2) = cnstGroupOK4 And InverterID = 990 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupSoladin And InverterID = 991 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupWindmaster And InverterID = 992 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupChint And InverterID = 993 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupTress And InverterID = 994 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupMastervoltXS And InverterID = 995 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupMastervoltQS And InverterID = 995 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupGroWatt And InverterID = 996 Then NoChartShown = True
                                If StrInverter(I, 2) = cnstGroupSolarEdge And InverterID = 997 Then NoChartShown = True
                            End If
                            If NoChartShown = True Then
                                ' A matching inverter adds its offset 0 (power) and offset 2
                                ' (yield) to the row's totals. The flag is then cleared so that
                                ' the next inverter is tested from scratch.
                                sngTemp = sngTemp + StringToDouble(StrMinYieldGraph(intCount, 0 + sngFirstInverterTag))
                                sngYield = sngYield + StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                NoChartShown = False
                            End If
                            ' The per-group maxima are raised for every inverter whatever the
                            ' selection, so that the group axis scales below can be computed.
                            If StrInverter(I, 2) = cnstGroupSoladin Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldSoladin600 Then
                                    MaxDailyYieldSoladin600 = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupWindmaster Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldWindmaster500 Then
                                    MaxDailyYieldWindmaster500 = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupOK4 Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldOke4 Then
                                    MaxDailyYieldOke4 = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupChint Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldChint Then
                                    MaxDailyYieldChint = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupTress Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldTress Then
                                    MaxDailyYieldTress = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupMastervoltXS Or StrInverter(I, 2) = cnstGroupMastervoltQS Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldMastervolt Then
                                    MaxDailyYieldMastervolt = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupGroWatt Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldGroWatt Then
                                    MaxDailyYieldGroWatt = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                            If StrInverter(I, 2) = cnstGroupSolarEdge Then
                                If StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag)) > MaxDailyYieldSolarEdge Then
                                    MaxDailyYieldSolarEdge = StringToDouble(StrMinYieldGraph(intCount, 2 + sngFirstInverterTag))
                                End If
                            End If
                        Next
                        ' The summed power is plotted as it is. The yield is plotted as the
                        ' running maximum of the summed yield: for example, row totals of 3.0, 2.8
                        ' and 3.4 give 3.0, 3.0, 3.4.
                        CrdPower.Add(intCount, StringToDouble(sngTemp))
                        If sngTemp > sngMaxDailyYield Then sngMaxDailyYield = sngTemp
                        If sngYield > sngYieldMax Then sngYieldMax = sngYield
                        CrdYield.Add(intCount, StringToDouble(sngYieldMax)) 'TEMP
                        If dblBufferA > MaxPanelVoltage Then MaxPanelVoltage = dblBufferA
                        If dblBufferB > MaxTemperature Then MaxTemperature = dblBufferB
                        sngDailyYield = sngDailyYield + sngTemp

                        intFd += 1
                End Select
            Next

            ' *** MAKE MAX SLIGHTLY HIGHER FOR SCALING REASONS ***
            MaxDailyYieldOke4 *= 1.05
            ' Together with the line above, every group maximum gets 5% headroom so the peak does
            ' not touch the top of the axis. For example, a peak of 800 gives a scale top of 840.
            MaxDailyYieldSoladin600 *= 1.05
            MaxDailyYieldWindmaster500 *= 1.05
            MaxDailyYieldChint *= 1.05
            MaxDailyYieldTress *= 1.05
            MaxDailyYieldMastervolt *= 1.05
            MaxDailyYieldGroWatt *= 1.05
            MaxDailyYieldSolarEdge *= 1.05

            ' *** INVERTER SELECTION ***
            Select Case InverterID
                Case < 990
                    ' kWh/kWp is the day's highest yield divided by the value in StrInverter
                    ' column 14, times 1000. For example, 12.5 against 5000 gives 2.5. Double
                    ' division by zero gives Infinity or NaN rather than an exception.
                    sngSystemYield = Val(sngYieldMax) / StringToDouble(StrInverter(InverterID, 14)) * 1000
                    If blShowPower Then
                        StrOut3 = StrInverter(InverterID, 3)

                        ' The power axis top is taken from the maximum of the group this inverter
                        ' belongs to.
                        If StrInverter(InverterID, 2) = cnstGroupOK4 Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldOke4
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupSoladin Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldSoladin600
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupWindmaster Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldWindmaster500
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupChint Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldChint
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupTress Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldTress
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupMastervoltXS Or StrInverter(InverterID, 2) = cnstGroupMastervoltQS Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldMastervolt
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupGroWatt Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldGroWatt
                        End If
                        If StrInverter(InverterID, 2) = cnstGroupSolarEdge Then
                            pnGraph.YAxis.Scale.Max = MaxDailyYieldSolarEdge
                        End If
                    End If
                ' The group's total comes from column 14 of each member. The axis top is the
                ' per-unit group peak times the number of inverters in that group, so three units
                ' peaking at 840 give 2520.
                Case = 990                        'All OK4's
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupOK4 Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "OK4 " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldOke4 * NumberOfOK4Inverters
                    End If
                Case = 991                        'All Soladins
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupSoladin Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000

                    If blShowPower Then
                        StrOut3 = "Soladin 600 " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldSoladin600 * NumberOfSoladin600Inverters
                    End If

                Case = 992                        'All Windmaster500's
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupWindmaster Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "Windmaster 500 " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldWindmaster500 * NumberOfWindmaster500Inverters
                    End If
                Case = 993                        'All Chints
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        ' For this group, and for some of those below, each member adds columns
                        ' 14, 15 and 16, while the earlier groups add column 14 only.
                        If StrInverter(I, 2) = cnstGroupChint Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14)) + StringToDouble(StrInverter(I, 15)) + StringToDouble(StrInverter(I, 16))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "Chint " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldChint * NumberOfChintInverters
                    End If
                Case = 994                        'All Tress
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupTress Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14)) + StringToDouble(StrInverter(I, 15)) + StringToDouble(StrInverter(I, 16))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "Tress " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldTress * NumberOfTressInverters
                    End If
                Case = 995                        'All Mastervolt's
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupMastervoltXS Or StrInverter(I, 2) = cnstGroupMastervoltQS Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "Mastervolt XS " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldMastervolt * NumberOfMastervoltInverters
                    End If
                Case = 996                        'All GroWatt's
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupGroWatt Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14)) + StringToDouble(StrInverter(I, 15)) + StringToDouble(StrInverter(I, 16))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "Growatt " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldGroWatt * NumberOfGroWattInverters
                    End If
                Case = 997                        'All SolarEdge's
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        If StrInverter(I, 2) = cnstGroupSolarEdge Then sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14)) + StringToDouble(StrInverter(I, 15)) + StringToDouble(StrInverter(I, 16))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        StrOut3 = "SolarEdge " & TrlTotal
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldSolarEdge * NumberOfSolarEdgeInverters
                    End If
                Case = FOR_ALL_INVERTER           'All inverters
                    Dim sngInvertors As Double = 0
                    For I = 0 To FORPvSys
                        ' All inverters add columns 14, 15 and 16 to the divisor for kWh/kWp.
                        sngInvertors = sngInvertors + StringToDouble(StrInverter(I, 14)) + StringToDouble(StrInverter(I, 15)) + StringToDouble(StrInverter(I, 16))
                    Next
                    sngSystemYield = Val(sngYieldMax) / Val(sngInvertors) * 1000
                    If blShowPower Then
                        ' The legend lists each group that has inverters, with "& " between names
                        ' thanks to the flag. For example, two groups present give "first & second
                        ' " followed by TrlTotal.
                        If NumberOfOK4Inverters > 0 Then
                            StrOut3 = "OK4E "
                            NoChartShown = True
                        End If
                        If NumberOfSoladin600Inverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "Soladin 600 "
                            NoChartShown = True
                        End If
                        If NumberOfWindmaster500Inverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "Windmaster 500 "
                            NoChartShown = True
                        End If
                        If NumberOfChintInverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "Chint "
                            NoChartShown = True
                        End If
                        If NumberOfTressInverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "Tress "
                            NoChartShown = True
                        End If
                        If NumberOfMastervoltInverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "Mastervolt XS/QS "
                            NoChartShown = True
                        End If
                        If NumberOfGroWattInverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "Growatt "
                            NoChartShown = True
                        End If
                        If NumberOfSolarEdgeInverters > 0 Then
                            If NoChartShown Then StrOut3 = StrOut3 & "& "
                            StrOut3 = StrOut3 & "SolarEdge "
                            NoChartShown = True
                        End If
                        StrOut3 = StrOut3 & TrlTotal
                        ' The all-inverters power axis top is the sum, over the groups in this
                        ' expression, of each group peak times its number of inverters.
                        pnGraph.YAxis.Scale.Max = MaxDailyYieldSoladin600 * NumberOfSoladin600Inverters + MaxDailyYieldOke4 * NumberOfOK4Inverters + MaxDailyYieldWindmaster500 * NumberOfWindmaster500Inverters + MaxDailyYieldChint * NumberOfChintInverters + MaxDailyYieldTress * NumberOfTressInverters + MaxDailyYieldMastervolt * NumberOfMastervoltInverters
                    End If
            End Select

#Region "Graph setup"
            ' The title combines the translated caption with the calendar's selected date, written
            ' as day, short month name and year.
            pnGraph.Title.Text = Translate("DayCourse") & " " & Format$(Calendar.SelectionStart, "dd MMM yyyy")
            pnGraph.XAxis.Title.Text = Translate("Time")
            ' With a text axis, StrTime supplies the labels, so an empty slot in StrTime shows no
            ' time under that row.
            pnGraph.XAxis.Scale.TextLabels = StrTime
            pnGraph.XAxis.Type = AxisType.Text
            pnGraph.Chart.Fill = New Fill(Color.FromArgb(CType(58, Integer), CType(110, Integer), CType(165, Integer)), Color.FromArgb(CType(58, Integer), CType(110, Integer), CType(165, Integer)), 0.0F)
            pnGraph.Fill = New Fill(Color.FromArgb(CType(212, Integer), CType(208, Integer), CType(200, Integer)),
                Color.FromArgb(CType(212, Integer), CType(208, Integer), CType(200, Integer)), 45.0F)
            pnGraph.Fill.Type = FillType.Solid
            pnGraph.XAxis.MajorGrid.IsVisible = True
            pnGraph.XAxis.MajorGrid.DashOff = -1
            pnGraph.YAxis.MajorGrid.IsVisible = True
            pnGraph.YAxis.MajorGrid.DashOff = -1
            pnGraph.YAxis.MajorGrid.IsZeroLine = True
            pnGraph.Y2Axis.MajorGrid.IsZeroLine = True
            grfCharts.IsShowPointValues = True

            ' The power curve is always added first, so the Curve variable exists for the fill and
            ' axis settings. When power is switched off it is removed again just below.
            Dim Curve As LineItem = pnGraph.AddCurve(StrOut3, CrdPower, Color.Yellow, SymbolType.None)
            Curve.Line.Width = 2
            If blShowPower Then    ' *** OPTIONSTRIP: YES/NO SYSTEM YIELD ***
                pnGraph.YAxis.IsVisible = True
            Else                  ' *** OPTIONSTRIP: YES/NO SYSTEM YIELD ***
                pnGraph.YAxis.IsVisible = False
                ' At this point the power curve is the only curve in the list, so clearing the
                ' list removes nothing else.
                pnGraph.CurveList.Clear()
            End If

            If blShowPower = True Then
                If blShowYield = False And blShowPanelVoltage = False And blShowTemperature = False Then
                    ' The area under the power curve is filled only when it is the only series
                    ' shown, so it cannot hide other lines.
                    Curve.Line.Fill = New Fill(Color.Yellow, Color.Yellow)
                End If
                pnGraph.YAxis.Title.Text = Translate("PowerWatt")
                pnGraph.YAxis.Scale.FontSpec.FontColor = Color.Yellow
                pnGraph.YAxis.Title.FontSpec.FontColor = Color.Yellow
                pnGraph.YAxis.MajorTic.IsOpposite = False
                pnGraph.YAxis.MinorTic.IsOpposite = False
                pnGraph.YAxis.MajorGrid.IsZeroLine = False
                pnGraph.YAxis.Scale.Align = AlignP.Inside
                ' This assignment runs after the group-based maxima chosen above, so it decides
                ' the final top of the power axis whenever power is shown. A top of 1 keeps the
                ' axis usable on a day with no power.
                If sngMaxDailyYield = 0 Then
                    pnGraph.YAxis.Scale.Max = 1
                Else
                    pnGraph.YAxis.Scale.Max = sngMaxDailyYield * 1.05
                End If
                pnGraph.YAxis.Scale.Min = 0
            End If

            ' *** OPTIONSTRIP: YES/NO LOGGERS ***
            If blShowYield = True Then
                ' Yield goes on the secondary Y axis so it keeps its own kWh scale next to the
                ' power axis.
                Curve = pnGraph.AddCurve(Translate("Yield"), CrdYield, Color.Red, SymbolType.None)
                Curve.Line.Width = 2
                Curve.IsY2Axis = True
                pnGraph.Y2Axis.Title.Text = Translate("Yield") & " (kWh.)"
                pnGraph.Y2Axis.IsVisible = True
                pnGraph.Y2Axis.Scale.FontSpec.FontColor = Color.Red
                pnGraph.Y2Axis.Title.FontSpec.FontColor = Color.Red
                pnGraph.Y2Axis.MajorTic.IsOpposite = False
                pnGraph.Y2Axis.MinorTic.IsOpposite = False
                pnGraph.Y2Axis.Scale.Align = AlignP.Inside
                pnGraph.Y2Axis.Type = AxisType.Linear
                ' A zero maximum would give an empty scale range, so 1 is used as the top instead.
                ' The same rule is applied to the other axes below.
                If sngYieldMax = 0 Then
                    pnGraph.Y2Axis.Scale.Max = 1
                Else
                    pnGraph.Y2Axis.Scale.Max = sngYieldMax * 1.05
                End If
                pnGraph.Y2Axis.Scale.Min = 0
            End If

            ' *** OPTIONSTRIP: YES/NO PANEL VOLTAGE ***
            If blShowPanelVoltage = True And InverterID < 990 Then
                ' YAxisIndex 1 refers to the extra axis added to YAxisList two lines below, after
                ' the pane's default Y axis at index 0.
                Curve = pnGraph.AddCurve(Translate("PanelVoltage"), CrdPanelVoltage, Color.Green, SymbolType.None)
                Curve.Line.Width = 2
                Curve.YAxisIndex = 1
                Dim yAxisPeltaBexPanelVoltage = New YAxis(Translate("PanelVoltage") & " (Volt)")
                pnGraph.YAxisList.Add(yAxisPeltaBexPanelVoltage)
                yAxisPeltaBexPanelVoltage.Scale.FontSpec.FontColor = Color.Green
                yAxisPeltaBexPanelVoltage.Title.FontSpec.FontColor = Color.Green
                yAxisPeltaBexPanelVoltage.Color = Color.Green
                yAxisPeltaBexPanelVoltage.MajorTic.IsInside = False
                yAxisPeltaBexPanelVoltage.MinorTic.IsInside = False
                yAxisPeltaBexPanelVoltage.MajorTic.IsOpposite = False
                yAxisPeltaBexPanelVoltage.MinorTic.IsOpposite = False
                yAxisPeltaBexPanelVoltage.Scale.Align = AlignP.Inside
                yAxisPeltaBexPanelVoltage.Type = AxisType.Linear
                If MaxPanelVoltage = 0 Then
                    yAxisPeltaBexPanelVoltage.Scale.Max = 1
                Else
                    yAxisPeltaBexPanelVoltage.Scale.Max = MaxPanelVoltage * 1.05
                End If
                yAxisPeltaBexPanelVoltage.Scale.Min = 0
            End If

            ' *** OPTIONSTRIP: YES/NO TEMPERATURE ***
            If blShowTemperature = True And InverterID < 990 Then
                Curve = pnGraph.AddCurve(Translate("Temperature"), CrdTemperature, Color.Black, SymbolType.None)
                Curve.Line.Width = 2
                ' With IsY2Axis set, YAxisIndex 1 refers to Y2AxisList, where the temperature axis
                ' added below becomes entry 1 after the default Y2 axis.
                Curve.IsY2Axis = True
                Curve.YAxisIndex = 1
                Dim yAxisPeltaBexTemperature As New Y2Axis(Translate("Temperature") & " (°C)")
                yAxisPeltaBexTemperature.IsVisible = True
                yAxisPeltaBexTemperature.Scale.FontSpec.FontColor = Color.Black
                yAxisPeltaBexTemperature.Title.FontSpec.FontColor = Color.Black
                pnGraph.Y2AxisList.Add(yAxisPeltaBexTemperature)
                yAxisPeltaBexTemperature.MajorTic.IsInside = False
                yAxisPeltaBexTemperature.MinorTic.IsInside = False
                yAxisPeltaBexTemperature.MajorTic.IsOpposite = False
                yAxisPeltaBexTemperature.MinorTic.IsOpposite = False
                yAxisPeltaBexTemperature.Scale.Align = AlignP.Inside
                yAxisPeltaBexTemperature.Type = AxisType.Linear
                If MaxTemperature = 0 Then
                    yAxisPeltaBexTemperature.Scale.Max = 1
                Else
                    yAxisPeltaBexTemperature.Scale.Max = MaxTemperature * 1.05
                End If
                yAxisPeltaBexTemperature.Scale.Min = 0
            End If
#End Region

            ' *** TEXT BOXES ***
            If intFd <> 0 Then
                ' The average is taken over every counted row, night rows included. For example, a
                ' sum of 36000 over 288 rows gives "125.00". Replacing the comma keeps a dot as
                ' the decimal separator in every text box.
                TxtAveragePower.Text = (sngDailyYield / intFd).ToString("F2").Replace(",", ".")
            Else
                TxtAveragePower.Text = "0.00"
            End If
            TxtDailyYield.Text = sngYieldMax.ToString("F2").Replace(",", ".")
            TxtDailykWhkWp.Text = sngSystemYield.ToString("F2").Replace(",", ".")
            ' Money saved is the yield times Tariff divided by 100. For example, 12.5 at a tariff
            ' of 22 gives "2.75".
            TxtMoneySaved.Text = (sngYieldMax * (Tariff / 100)).ToString("F2").Replace(",", ".")

#Region "    REFRESH and AXIS CHANGE"
            grfCharts.Invalidate()

            ' The new pane is added to the master pane that was emptied at the start. SetLayout
            ' needs a Graphics object, which is disposed straight after use.
            pnMasterPane.Add(pnGraph)
            Using g As Graphics = CreateGraphics()
                pnMasterPane.SetLayout(g, PaneLayout.SquareColPreferred)
            End Using
            ' AxisChange recalculates the axis ranges and layout after all curves and axes are in
            ' place. Without it, the new scales would not take effect.
            grfCharts.AxisChange()
#End Region
            ' *** FINISH ***
            DrawDailyGraphActive = False
            ' The label stays visible when it carries the no-data text, so the user sees why the
            ' chart is empty.
            If LblCalculating.Text <> Translate("NoData") Then LblCalculating.Visible = False
            tbcCharts.Enabled = True

#End Region

        Catch Errors As Exception

            ' The error is logged and the UI is re-enabled. The flags are restored by the two
            ' lines after End Try, which this path also reaches.
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & Errors.Message, False)
            ' *** FINISH ***
            LblCalculating.Visible = False
            tbcCharts.Enabled = True

        End Try

        ' Both the normal path and the outer Catch restore the saved DoEvents setting and release
        ' the recursion guard here.
        BlDoEventsEnabled = BackupBlDoEventsEnabled
        DrawDailyGraphActive = False
    End Sub
#End Region

End Class
