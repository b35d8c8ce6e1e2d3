' Builds a ZedGraph bar chart of daily energy for one month and fills the summary text boxes
' beside it. DrawMonthlyGraph first maps the inverter combo selection to either a single inverter
' index or a group code from 990 to 999. It then loads a whole year of Days table rows into the
' shared StrYearlyData array, but only when the chosen year differs from LoadedYear. Next it finds
' the month's first day in that array and, for each day, sums the two per-tariff energy columns of
' the chosen inverter or group to make the bars. A second pass over the same days totals yield,
' money, CO2, kWh per kWp, the average and the best and worst day. StrYearlyData, LoadedYear,
' Dagteller, DayOfYear and the per-inverter total arrays are shared with the rest of the form, and
' a guard flag turns away a call that arrives while a draw is still running.
Imports ZedGraph
Imports System.Data.OleDb

Partial Friend Class Frm_Charts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws the monthly chart for the inverter index passed in, unless the combo text names a
    ''' whole family or the total; then the text wins and InverterID is replaced by a code from 990
    ''' to 999. The year comes from CmbYear and the month from SelectedMonth, so both must be set
    ''' before calling.
    ''' </summary>
    Public Sub DrawMonthlyGraph(ByVal InverterID As Integer)

        ' Re-entry guard: a second call that arrives while a draw is still running returns at
        ' once. The flag is cleared at the end of the method, after the Try block, so it is reset
        ' even when the body throws.
        If DrawMonthlyGraphActive Then Exit Sub
        DrawMonthlyGraphActive = True

        ' The caller's BlDoEventsEnabled value is kept locally and the flag is forced to False for
        ' the whole draw. It is put back after the Try block on every path that gets past the
        ' guard.
        Dim BlLocalDoEventsEnabled As Boolean = BlDoEventsEnabled : BlDoEventsEnabled = False
        Try

            ' The tab control is disabled and the calculating label is made to paint now. The
            ' loading and summing below run on the UI thread, so the form would not repaint before
            ' they finish.
            LblCalculating.Text = Translate("Lblcalculating")
            Me.tbcCharts.Enabled = False
            LblCalculating.Visible = True
            LblCalculating.Refresh()

            ' The previous panes are removed from the shared MasterPane, so only the pane built
            ' here is shown when it is added back further down.
            Dim myPaneMonth As MasterPane = grfCharts.MasterPane
            myPaneMonth.PaneList.Clear()

            Dim myPane As New GraphPane

            ' Seeds for the best and worst day search. The best value starts at 0, so only a day
            ' with positive output can become the best. The worst value starts at 999, so the
            ' first eligible day below 999 becomes the worst. StrMostProducedMonth ends up holding
            ' the date of the worst day.
            Dim StrMostProducedDay As String = ""
            Dim StrleastProducedDay As String = "999"
            Dim StrMostProducedMonth As String = ""
            Dim StrMostProducedAt As String = "0"
            Dim mydate As String = Nothing
            Dim mylist As String()
            Dim DblTotalMoneySaved As Double = 0
            Dim StrInverterGroup As String = ""
            ' CInt throws on a non-numeric year text; the outer Catch then logs it and re-enables
            ' the tabs.
            Dim YearY As Integer = CInt(CmbYear.Text)
            Dim MonthM As Integer
            Dim DayD As Integer
            Dim PointCounter As Integer = 0
            Dim DblEnergie As Double
            Dim dblMaxEnergy As Double = 0
            Dim DblTotalsOpbrengst As Double = 0
            Dim listPoint As New PointPairList()

            ' A text that matches none of the family or total entries means a single inverter. An
            ' index above FORPvSys is clamped to 0, so the array lookups below stay in range. And
            ' is used rather than AndAlso, so every Translate call runs each time.
            If CmbInverterMonthYear.Text <> Translate("AllChint") _
              And CmbInverterMonthYear.Text <> Translate("AllOk4") _
              And CmbInverterMonthYear.Text <> TrlTotal _
              And CmbInverterMonthYear.Text <> Translate("AllSoladin600") _
              And CmbInverterMonthYear.Text <> Translate("AllWindmaster500") _
              And CmbInverterMonthYear.Text <> Translate("AllTress") _
              And CmbInverterMonthYear.Text <> Translate("AllMastervolt") _
              And CmbInverterMonthYear.Text <> Translate("AllGrowatt") _
              And CmbInverterMonthYear.Text <> Translate("AllSolarEdge") Then
                If InverterID > FORPvSys Then InverterID = 0
            Else
                ' Family selections become fixed codes: 990 to 997 for one inverter family each
                ' and 999 for the total of all inverters. The Select Case blocks below branch on
                ' these codes and treat anything under 990 as a single inverter index.
                If CmbInverterMonthYear.Text = Translate("AllOk4") Then
                    InverterID = 990
                ElseIf CmbInverterMonthYear.Text = Translate("AllSoladin600") Then
                    InverterID = 991
                ElseIf CmbInverterMonthYear.Text = Translate("AllWindmaster500") Then
                    InverterID = 992
                ElseIf CmbInverterMonthYear.Text = Translate("AllChint") Then
                    InverterID = 993
                ElseIf CmbInverterMonthYear.Text = Translate("AllTress") Then
                    InverterID = 994
                ElseIf CmbInverterMonthYear.Text = Translate("AllMastervolt") Then
                    InverterID = 995
                ElseIf CmbInverterMonthYear.Text = Translate("AllGrowatt") Then
                    InverterID = 996
                ElseIf CmbInverterMonthYear.Text = Translate("AllSolarEdge") Then
                    InverterID = 997
                ElseIf CmbInverterMonthYear.Text = TrlTotal Then
                    InverterID = 999
                End If
            End If

            ' The year of Days rows is cached in StrYearlyData and reloaded only when the chosen
            ' year differs from LoadedYear. Switching between months of the same year therefore
            ' reuses the cache.
            If LoadedYear <> YearY Then
                ' Rows 0 to 365 hold one day each, indexed by zero-based day of year.
                ReDim StrYearlyData(365, NumberOfVariablesInDaysTable)
                ' Dagteller takes the return value of IsLeapYear and serves as the last day index
                ' of the year. The February check below treats a return of 365 as a leap year,
                ' which gives 366 rows from 0 to 365.
                Dagteller = IsLeapYear(YearY)
                BlDatabasePending = True
                Database.OpenDatabase()
                For DayY As Integer = 0 To Dagteller
                    ' Each day is looked up by its yyMMdd key. DateSerial rolls a day count past
                    ' the month's end over into later months, so day index 31 becomes
                    ' DateSerial(year, 1, 32), the first of February.
                    Dim Datum As String = Format(DateSerial(YearY, 1, DayY + 1), "yyMMdd")
                    ' The date goes in as an OleDb parameter. OleDb binds ? placeholders by
                    ' position, so the @Dat name only serves as a label.
                    Dim sql As String = "SELECT * FROM Days WHERE Dat = ?"
                    Dim cmd As New OleDbCommand(sql, conDatabase)
                    cmd.Parameters.AddWithValue("@Dat", Datum)
                    Dim reader As OleDbDataReader = cmd.ExecuteReader()
                    Try
                        While reader.Read
                            ' Every column from 0 up to the loose-variable count plus the
                            ' per-inverter block times the number of systems is copied as a
                            ' string. If more than one row shares a date, the last row read wins.
                            For VarY As Integer = 0 To (NumberOfLooseVariablesInDaysTables + NumberOfInverterVariablesInYearTable * NumberOfPVSystems)
                                StrYearlyData(DayY, VarY) = Convert.ToString(reader(VarY))
                            Next
                        End While
                        ' A day with no row still gets its date key and the value 0.00 in every
                        ' copied column from 1 upward, so the month search and the summing loops
                        ' find numbers for that day.
                        If reader.HasRows = False Then
                            StrYearlyData(DayY, DatumInDaysTable) = Datum
                            For Var As Integer = 1 To (NumberOfLooseVariablesInDaysTables + NumberOfInverterVariablesInYearTable * NumberOfPVSystems)
                                StrYearlyData(DayY, Var) = "0.00"
                            Next
                        End If
                    Catch ex As Exception
                        ' A read or conversion error is logged and the loop moves on to the next
                        ' day; that row may then be only partly filled.
                        SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.Message, False)
                    End Try
                    ' The command is disposed and the reader closed for every day, whether or not
                    ' the Try body failed. An exception from ExecuteReader itself falls outside
                    ' this Try and ends the whole draw through the outer Catch. LoadedYear is then
                    ' left unchanged, so the next call tries the load again.
                    cmd.Dispose()
                    reader.Close()
                Next DayY
                BlDatabasePending = False
                ' LoadedYear is set only after all days have been read.
                LoadedYear = CInt(CmbYear.Text)
                ' DayOfYear caps which days count as already produced. The value 999 for any other
                ' year lets every day count. The current year uses DagvanJaar, so later days are
                ' left out of the day count and the best and worst search.
                If LoadedYear <> Year(Now) Then
                    DayOfYear = 999
                Else
                    DayOfYear = DagvanJaar
                End If
            End If

            ' MonthM becomes the row of the first day of the selected month, found by the MM part
            ' of the yyMMdd key (characters 3 and 4). In a non-leap year, March follows 31 January
            ' rows and 28 February rows, so MonthM is 59. If no row matches, MonthM stays 0 and
            ' the rows from the start of January are used.
            For DayY As Integer = 0 To Dagteller
                If StringToDouble(Mid(StrYearlyData(DayY, DatumInDaysTable), 3, 2)) = SelectedMonth Then
                    MonthM = DayY
                    Exit For
                End If
            Next DayY

            ' One slot per inverter, 0 to FORPvSys, zeroed before the bar loop adds to them.
            ReDim dlbSunHours(FORPvSys)
            ReDim dblYearlyYield(FORPvSys)
            ReDim dlbMoneySaved(FORPvSys)

            ' Number of days in the selected month; February depends on whether IsLeapYear
            ' returned 365 for the cached year.
            Select Case SelectedMonth
                Case 1, 3, 5, 7, 8, 10, 12
                    DayD = 31
                Case 2
                    If IsLeapYear(LoadedYear) = 365 Then
                        DayD = 29
                    Else
                        DayD = 28
                    End If
                Case Else
                    DayD = 30
            End Select

            ' ReDim creates DayD + 1 labels, indexes 0 to DayD, but only 0 to DayD - 1 are filled,
            ' with the texts 1 to DayD. Str puts a leading space before positive numbers, which
            ' Trim removes.
            ReDim mylist(DayD)
            For teller As Integer = 0 To DayD - 1
                mylist(teller) = Trim(Str(teller + 1))
                ' Row in the year cache for this day: MonthM plus the zero-based day within the
                ' month.
                Dim DayY As Integer = MonthM + teller
                Dim dblEnergy As Double = 0
                ' Every branch adds one point per day at x = teller, so the bars line up with the
                ' text labels. For a single inverter the two energy columns of its block are
                ' added. In the family branches the same two columns are added for every inverter
                ' whose type code in StrInverter column 2 matches the family.
                Select Case InverterID
                    Case Is < 990
                        ' Each inverter owns a block of NumberOfInverterVariablesInYearTable
                        ' columns starting at FirstVariableInverterInDaysTable. With a block of 3
                        ' and index 2, the block starts 6 columns after the first one. The first
                        ' two columns of a block are the energy priced later at tariffs T1 and T2,
                        ' and the third is added to the sun hours.
                        StrInverterGroup = StrInverter(InverterID, 3)
                        dblEnergy = StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * InverterID))
                        dblEnergy = dblEnergy + StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * InverterID))
                        ' These per-inverter sums are zeroed again before the summary below, which
                        ' recomputes them over the same days.
                        dblYearlyYield(InverterID) += dblEnergy
                        dlbSunHours(InverterID) += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 2 + NumberOfInverterVariablesInYearTable * InverterID))
                        listPoint.Add(teller, dblEnergy)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 990 'OK4's
                        StrInverterGroup = Translate("OK4Total")
                        ' In each family branch the bar value and dblEnergy get exactly the same
                        ' sums; dblEnergy only feeds dblMaxEnergy for the axis scale.
                        Dim DblOK4TotaalVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupOK4 Then
                                DblOK4TotaalVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                DblOK4TotaalVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, DblOK4TotaalVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 991 'Soladin600
                        StrInverterGroup = Translate("Soladin600Total")
                        Dim dblSoladin600Vermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupSoladin Then
                                dblSoladin600Vermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblSoladin600Vermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, dblSoladin600Vermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 992 'Windmaster500
                        StrInverterGroup = Translate("Windmaster500Total")
                        Dim dblWindmaster500Vermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupWindmaster Then
                                dblWindmaster500Vermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblWindmaster500Vermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, dblWindmaster500Vermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 993 'Chint
                        StrInverterGroup = Translate("ChintTotal")
                        Dim dblChintVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupChint Then
                                dblChintVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblChintVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, dblChintVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 994 'Tress
                        StrInverterGroup = Translate("TressTotal")
                        Dim DblTressVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupTress Then
                                DblTressVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                DblTressVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, DblTressVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 995 'Mastervolt
                        StrInverterGroup = Translate("MastervoltTotal")
                        Dim DblMastervoltVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            ' This family accepts both Mastervolt type codes.
                            If StrInverter(Invnumber, 2) = cnstGroupMastervoltXS Or _
                              StrInverter(Invnumber, 2) = cnstGroupMastervoltQS Then
                                DblMastervoltVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                DblMastervoltVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, DblMastervoltVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 996 'GroWatt
                        StrInverterGroup = Translate("GrowattTotal")
                        Dim DblGroWattVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupGroWatt Then
                                DblGroWattVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                DblGroWattVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, DblGroWattVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    Case 997 'SunEdge
                        StrInverterGroup = Translate("SolarEdgeTotal")
                        Dim DblSunEdgeVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            If StrInverter(Invnumber, 2) = cnstGroupSolarEdge Then
                                DblSunEdgeVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                DblSunEdgeVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End If
                        Next Invnumber
                        listPoint.Add(teller, DblSunEdgeVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                    ' The series label lists each family whose inverter count is above zero,
                    ' joined by ampersands and followed by the translated total text. With only
                    ' Soladin and Tress inverters present, it reads "Soladin 600 & Tress " plus
                    ' the total text.
                    Case 999 'All
                        StrInverterGroup = ""
                        If NumberOfOK4Inverters > 0 Then StrInverterGroup &= "OK4E "
                        If NumberOfSoladin600Inverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "Soladin 600 "
                        End If
                        If NumberOfWindmaster500Inverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "Windmaster 500 "
                        End If
                        If NumberOfChintInverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "Chint "
                        End If
                        If NumberOfTressInverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "Tress "
                        End If
                        If NumberOfMastervoltInverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "Mastervolt XS "
                        End If
                        If NumberOfGroWattInverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "Growatt "
                        End If
                        If NumberOfSolarEdgeInverters > 0 Then
                            If Len(StrInverterGroup) > 0 Then StrInverterGroup &= "& "
                            StrInverterGroup &= "SolarEdge "
                        End If
                        If Len(StrInverterGroup) > 0 Then StrInverterGroup &= TrlTotal
                        ' Per-family sums for the all-inverters bar.
                        Dim dblSoladinVermogen As Double = 0
                        Dim dblWindmasterVermogen As Double = 0
                        Dim dblOK4Vermogen As Double = 0
                        Dim dblChintVermogen As Double = 0
                        Dim DblTressVermogen As Double = 0
                        Dim DblMastervoltVermogen As Double = 0
                        Dim DblGroWattVermogen As Double = 0
                        Dim DblSunEdgeVermogen As Double = 0
                        For Invnumber As Integer = 0 To FORPvSys
                            ' An inverter whose type code matches none of these cases adds nothing
                            ' to the bar value. dblEnergy just below adds every inverter, so such
                            ' an inverter still raises the axis maximum.
                            Select Case StrInverter(Invnumber, 2)
                                Case cnstGroupSoladin
                                    dblSoladinVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    dblSoladinVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupWindmaster
                                    dblWindmasterVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    dblWindmasterVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupOK4
                                    dblOK4Vermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    dblOK4Vermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupChint
                                    dblChintVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    dblChintVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupTress
                                    DblTressVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    DblTressVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupMastervoltXS, cnstGroupMastervoltQS
                                    DblMastervoltVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    DblMastervoltVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupGroWatt
                                    DblGroWattVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    DblGroWattVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                                Case cnstGroupSolarEdge
                                    DblSunEdgeVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                                    DblSunEdgeVermogen += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                            End Select
                            dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * Invnumber))
                            dblEnergy += StringToDouble(StrYearlyData(DayY, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * Invnumber))
                        Next Invnumber
                        ' The bar value for the day is the sum of all family totals.
                        listPoint.Add(teller, dblSoladinVermogen + dblWindmasterVermogen + dblOK4Vermogen + dblChintVermogen + DblTressVermogen + DblMastervoltVermogen + DblGroWattVermogen + DblSunEdgeVermogen)
                        If dblEnergy > dblMaxEnergy Then dblMaxEnergy = dblEnergy
                End Select
                ' PointCounter counts the days of the month that fall on or before DayOfYear, and
                ' it is the divisor for the daily average. With DayOfYear at 999, every day is
                ' counted.
                If DayOfYear >= DayY Then PointCounter += 1
            Next teller

            ' Only horizontal grid lines are shown, with a line drawn at zero.
            myPane.XAxis.MajorGrid.IsVisible = False
            myPane.YAxis.MajorGrid.IsVisible = True
            myPane.YAxis.MajorGrid.IsZeroLine = True
            ' The plot area and the pane both get a gradient fill at 45 degrees. The pane's fill
            ' is then switched to Solid, which in ZedGraph paints only its first colour.
            myPane.Chart.Fill = New Fill(System.Drawing.SystemColors.Window, System.Drawing.Color.LightGray, 45.0F)

            myPane.Fill = New Fill(System.Drawing.SystemColors.Window, System.Drawing.Color.FromArgb(212, 208, 200), 45.0F)
            myPane.Fill.Type = FillType.Solid

            myPane.Title.Text = Translate("DayCourse")

            ' The x axis title repeats the month name shown in CmbMonth, and the y values are in
            ' kWh.
            myPane.XAxis.Title.Text = CmbMonth.Text
            myPane.YAxis.Title.Text = "kWh."
            ' On a text axis ZedGraph places the bars at ordinal positions and shows the labels
            ' from mylist in place of the x values.
            myPane.XAxis.Type = AxisType.Text
            myPane.XAxis.Scale.TextLabels = mylist
            ' This leaves 26 percent headroom above the largest day for the value labels: a best
            ' day of 10 kWh gives an axis maximum of 12.6. If every day is zero, the maximum is 0,
            ' the same as the minimum. Setting Max and Min by hand turns off ZedGraph's automatic
            ' scaling for them, so AxisChange below keeps these values.
            myPane.YAxis.Scale.Max = dblMaxEnergy * 1.26
            Select Case InverterID
                Case Is < 999
                    myPane.BarSettings.Type = BarType.Stack
                Case 999
                    myPane.BarSettings.Type = BarType.Cluster
            End Select
            ' One red series holds all days, and its legend text is the inverter, family or total
            ' label built above.
            Dim myBar As BarItem = myPane.AddBar(StrInverterGroup, listPoint, System.Drawing.Color.Red)
            myPane.YAxis.Scale.Min = 0
            ' Labels are created from the points already in the pane, so this call must follow
            ' AddBar. False places each label above its bar rather than at its centre, and F2
            ' prints two decimals.
            BarItem.CreateBarLabels(myPane, False, "F2")
            grfCharts.IsShowPointValues = True
            grfCharts.Invalidate()

            ' The pane is added to the cleared MasterPane and laid out with a temporary Graphics
            ' from the form, which Using disposes. AxisChange then recomputes the axes before the
            ' next paint.
            myPaneMonth.Add(myPane)
            Using g As System.Drawing.Graphics = Me.CreateGraphics()
                myPaneMonth.SetLayout(g, PaneLayout.SquareColPreferred)
            End Using
            Me.grfCharts.AxisChange()

            ' The best and worst boxes are cleared before the summary runs, so a failure later in
            ' the method leaves them empty.
            TxtMostProducedAt.Text = "" : TxtLeastProducedAt.Text = ""

            LblYear.Visible = True : CmbYear.Visible = True
            LblMonth.Visible = True : CmbMonth.Visible = True
            LblMostProducedAt.Visible = True : TxtMostProducedAt.Visible = True : LblLeastProducedAt.Visible = True : TxtLeastProducedAt.Visible = True
            ' The redemption fields are shown only when StrJaaringelezen equals the current
            ' calendar year.
            If StrJaaringelezen = Year(Now) Then
                LblRedemption.Visible = True : TxtRedemption.Visible = True : LblCurrency2.Visible = True
            Else
                LblRedemption.Visible = False : TxtRedemption.Visible = False : LblCurrency2.Visible = False
            End If

            ' Per-inverter totals are zeroed again, so the summary sums below start from nothing
            ' rather than from what the bar loop added.
            ReDim dlbSunHours(FORPvSys)
            ReDim dblYearlyYield(FORPvSys)
            ReDim dlbMoneySaved(FORPvSys)
            ' DayMonth walks the month's rows from MonthM up to MonthM + DayD - 1. Both summary
            ' loops use it, but only one of them runs: the second needs mydate, which the
            ' single-inverter branch leaves unset.
            Dim DayMonth As Integer = MonthM
            Select Case InverterID
                Case Is < 990
                    LblstartDateSystem.Visible = True : TxtStartDateInverter.Visible = True : LblNumberOfDaysInOperation.Visible = True : TxtNumberOfDaysInOperation.Visible = True
                    LblOperatingHours.Visible = True : TxtOperatingHours.Visible = True : LblHours.Visible = True
                    ' The loop stops at the first row after the month. With MonthM 59 and DayD 31,
                    ' it covers rows 59 to 89.
                    Do Until DayMonth = MonthM + DayD
                        dblYearlyYield(InverterID) += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + (InverterID * NumberOfInverterVariablesInYearTable)))
                        dblYearlyYield(InverterID) += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 1 + (InverterID * NumberOfInverterVariablesInYearTable)))
                        dlbSunHours(InverterID) += Val(StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 2 + (InverterID * NumberOfInverterVariablesInYearTable))))
                        ' Money is energy times the day's tariff column times 0.01, taken
                        ' separately for the T1 and T2 energy columns. For example, 5 kWh at a
                        ' tariff of 22 gives 1.10.
                        dlbMoneySaved(InverterID) += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + (NumberOfInverterVariablesInYearTable * InverterID))) * StringToDouble(StrYearlyData(DayMonth, kWhTariffT1InDaysTable)) * 0.01
                        dlbMoneySaved(InverterID) += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 1 + (NumberOfInverterVariablesInYearTable * InverterID))) * StringToDouble(StrYearlyData(DayMonth, kWhTariffT2InDaysTable)) * 0.01
                        Dim InstallationYear As Boolean
                        ' A day counts when the cached year is not the current one, or when its
                        ' yyMMdd key is not later than today's. Digit strings of equal width
                        ' within the same year compare in date order.
                        If StrJaaringelezen = Year(Now) Then
                            If Format(Now, "yyMMdd") >= StrYearlyData(DayMonth, DatumInDaysTable) Then
                                InstallationYear = True
                            Else
                                InstallationYear = False
                            End If
                        Else
                            InstallationYear = True
                        End If
                        If InstallationYear Then
                            ' The date test and the DayOfYear test must both pass before the day
                            ' enters the best and worst search.
                            If DayMonth <= DayOfYear Then
                                DblEnergie = StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + (InverterID * NumberOfInverterVariablesInYearTable)))
                                DblEnergie += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 1 + (InverterID * NumberOfInverterVariablesInYearTable)))
                                ' The dd-MM label is cut from the yyMMdd key: characters 5 and 6
                                ' give the day and 3 and 4 the month, so a key ending in 0314
                                ' gives 14-03. The value is stored back as a string and parsed
                                ' again at the next comparison.
                                If DblEnergie > StringToDouble(StrMostProducedAt) Then StrMostProducedDay = Mid(StrYearlyData(DayMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(DayMonth, DatumInDaysTable), 3, 2) : StrMostProducedAt = DblEnergie
                                ' Strict comparisons keep the earliest day when values tie.
                                If DblEnergie < StringToDouble(StrleastProducedDay) Then StrMostProducedMonth = Mid(StrYearlyData(DayMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(DayMonth, DatumInDaysTable), 3, 2) : StrleastProducedDay = DblEnergie
                            End If
                        End If
                        DayMonth += 1
                    Loop
                    ' The daily average at the end divides this total.
                    DblTotalsOpbrengst = dblYearlyYield(InverterID)
                    ' Replace turns a decimal comma into a point, so the text uses a point
                    ' whatever the culture.
                    TxtCO2Saved.Text = (dblYearlyYield(InverterID) * dblCO2kWh).ToString("F2").Replace(",", ".")
                    TxtOperatingHours.Text = dlbSunHours(InverterID).ToString("F2").Replace(",", ".")
                    TxtYield.Text = dblYearlyYield(InverterID).ToString("F2").Replace(",", ".")
                    TxtMoneySaved2.Text = dlbMoneySaved(InverterID).ToString("F2").Replace(",", ".")
                    ' The month's yield is divided by StrInverter column 14 and scaled by 1000:
                    ' 300 kWh against 3000 in that column gives 100.00. A zero in that column
                    ' gives Infinity or NaN from double division rather than an exception.
                    TxtkWhkWp.Text = (dblYearlyYield(InverterID) / StringToDouble(StrInverter(InverterID, 14)) * 1000).ToString("F2").Replace(",", ".")
                    ' The arguments go in the order worst-day date, worst value, best-day date,
                    ' best value.
                    ShowMinMaxProduced(StrMostProducedMonth, StrleastProducedDay, StrMostProducedDay, StrMostProducedAt)
                Case 990
                    ' For families and the total, mydate carries the key that IsInShownGroup tests
                    ' each inverter's type code against. The Mastervolt entry joins both
                    ' Mastervolt codes into one string. The total uses the literal All, which the
                    ' Or tests below accept for every inverter.
                    mydate = cnstGroupOK4
                Case 991
                    mydate = cnstGroupSoladin
                Case 992
                    mydate = cnstGroupWindmaster
                Case 993
                    mydate = cnstGroupChint
                Case 994
                    mydate = cnstGroupTress
                Case 995
                    mydate = cnstGroupMastervoltXS & cnstGroupMastervoltQS
                Case 996
                    mydate = cnstGroupGroWatt
                Case 997
                    mydate = cnstGroupSolarEdge
                Case 999
                    mydate = "All"
            End Select

            If mydate <> Nothing Then

                Dim DblValue As Double = 0
                Dim DblTotalYearlyYield As Double = 0
                Dim DblTotalInstalledPower As Double = 0

                ' The start-date, days-in-operation and operating-hours fields are hidden when a
                ' family or the total is shown.
                LblstartDateSystem.Visible = False : TxtStartDateInverter.Visible = False : LblNumberOfDaysInOperation.Visible = False : TxtNumberOfDaysInOperation.Visible = False
                LblOperatingHours.Visible = False : TxtOperatingHours.Visible = False : LblHours.Visible = False

                ' This is the same walk over the month as the single-inverter loop, but each day
                ' sums every member of the family. Or is used rather than OrElse, so
                ' IsInShownGroup is still called when mydate is All.
                Do Until DayMonth = MonthM + DayD

                    For Invnumber As Integer = 0 To FORPvSys
                        If IsInShownGroup(StrInverter(Invnumber, 2), mydate) _
                          Or mydate = "All" Then
                            DblTotalYearlyYield += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + (Invnumber * NumberOfInverterVariablesInYearTable)))
                            DblTotalYearlyYield += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 1 + (Invnumber * NumberOfInverterVariablesInYearTable)))
                            ' Each day's money is formatted as a string with any comma replaced by
                            ' a point, then parsed back through StringToDouble before it is added.
                            DblTotalMoneySaved += StringToDouble((StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + (Invnumber * NumberOfInverterVariablesInYearTable))) * _
                              StringToDouble(StrYearlyData(DayMonth, kWhTariffT1InDaysTable)) * 0.01).ToString().Replace(",", "."))
                            DblTotalMoneySaved += StringToDouble((StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 1 + (Invnumber * NumberOfInverterVariablesInYearTable))) * _
                                                        StringToDouble(StrYearlyData(DayMonth, kWhTariffT2InDaysTable)) * 0.01).ToString().Replace(",", "."))
                        End If
                    Next Invnumber

                    Dim InstallationYear As Boolean
                    If StrJaaringelezen = Year(Now) Then
                        ' Here the day's key is read from column 0 of the cached row.
                        If Format(Now, "yyMMdd") >= StrYearlyData(DayMonth, 0) Then
                            InstallationYear = True
                        Else
                            InstallationYear = False
                        End If
                    Else
                        InstallationYear = True
                    End If

                    If InstallationYear Then
                        If DayMonth <= DayOfYear Then
                            ' DblValue is rebuilt from the raw columns for the best and worst
                            ' search, over the same family members as the totals above.
                            DblValue = 0
                            For Invnumber As Integer = 0 To FORPvSys
                                If IsInShownGroup(StrInverter(Invnumber, 2), mydate) _
                                  Or mydate = "All" Then
                                    DblValue += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + (Invnumber * NumberOfInverterVariablesInYearTable)))
                                    DblValue += StringToDouble(StrYearlyData(DayMonth, FirstVariableInverterInDaysTable + 1 + (Invnumber * NumberOfInverterVariablesInYearTable)))
                                End If
                            Next
                            If DblValue > StringToDouble(StrMostProducedAt) Then StrMostProducedDay = Mid(StrYearlyData(DayMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(DayMonth, DatumInDaysTable), 3, 2) : StrMostProducedAt = DblValue
                            If DblValue < StringToDouble(StrleastProducedDay) Then StrMostProducedMonth = Mid(StrYearlyData(DayMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(DayMonth, DatumInDaysTable), 3, 2) : StrleastProducedDay = DblValue
                        End If
                    End If
                    DayMonth += 1
                Loop

                DblTotalsOpbrengst = DblTotalYearlyYield
                ' Installed power for kWh per kWp is the sum of column 14 over every member of the
                ' family, taken once, outside the day loop.
                For Invnumber As Integer = 0 To FORPvSys
                    If IsInShownGroup(StrInverter(Invnumber, 2), mydate) _
                      Or mydate = "All" Then
                        DblTotalInstalledPower += StringToDouble(StrInverter(Invnumber, 14))
                    End If
                Next Invnumber

                TxtCO2Saved.Text = (DblTotalYearlyYield * dblCO2kWh).ToString("F2").Replace(",", ".")
                TxtYield.Text = DblTotalYearlyYield.ToString("F2").Replace(",", ".")
                TxtMoneySaved2.Text = DblTotalMoneySaved.ToString("F2").Replace(",", ".")
                ' If column 14 sums to zero over the family, this prints Infinity or NaN.
                TxtkWhkWp.Text = (DblTotalYearlyYield / DblTotalInstalledPower * 1000).ToString("F2").Replace(",", ".")
                ShowMinMaxProduced(StrMostProducedMonth, StrleastProducedDay, StrMostProducedDay, StrMostProducedAt)
            End If

            ' For any year but the current one, every day of the month is counted, replacing the
            ' count from the bar loop.
            If DayOfYear = 999 Then PointCounter = DayD

            Dim DblAverage As Double
            ' The average is per counted day: 93 kWh over 31 days gives 3.00. A total of zero or
            ' less shows 0 without dividing.
            If DblTotalsOpbrengst > 0 Then DblAverage = DblTotalsOpbrengst / PointCounter Else DblAverage = 0
            TxtAverage.Text = DblAverage.ToString("F2").Replace(",", ".")

            ' On a normal exit the tab control is restored and the label hidden; the Catch below
            ' does the same on failure.
            LblCalculating.Visible = False
            Me.tbcCharts.Enabled = True

        Catch ex As Exception
            ' Any failure in the draw is logged through SaveDebugText and the UI is released. The
            ' chart and boxes keep whatever had been set before the failure.
            SaveDebugText("Error in" & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.Message, False)
            LblCalculating.Visible = False
            Me.tbcCharts.Enabled = True
        End Try
        ' This runs after both the normal path and the Catch path, restoring the caller's flag and
        ' reopening the re-entry guard.
        BlDoEventsEnabled = BlLocalDoEventsEnabled
        DrawMonthlyGraphActive = False
    End Sub

End Class
