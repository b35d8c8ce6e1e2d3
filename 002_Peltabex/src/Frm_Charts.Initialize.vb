' Builds the chart window's selector lists and computes per-inverter yearly statistics from shared
' module data. Initialize fills the inverter, year and month combo boxes for the selected chart
' tab, relying on FillMonthCombobox only after CmbYear has been set. It then either draws the
' daily graph or loads the current year's data. CalculateYearlyYields walks the rows already held
' in StrYearlyData to total yield, money saved and sun hours per inverter. It also fills twelve
' monthly buckets and sets padded per-type daily and monthly maxima. Closing the form turns the
' recalculation timer back on and asks the main form to redraw its figures.
Partial Friend Class Frm_Charts
    Inherits System.Windows.Forms.Form

    Public Sub Initialize()
        ' The tab control stays disabled while the lists are rebuilt, so the user cannot switch
        ' tabs mid-fill; Refresh forces the label to paint before the blocking work starts.
        tbcCharts.Enabled = False
        LblCalculating.Visible = True : LblCalculating.Refresh()
        DrawDailyGraphActive = False

        ' Counts inverter types that have at least one unit; two units of one type plus one of
        ' another gives 2, which later decides whether a Total entry is offered.
        NumberOfDifferentInverters = 0
        If NumberOfSoladin600Inverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfWindmaster500Inverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfOK4Inverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfChintInverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfTressInverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfMastervoltInverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfGroWattInverters > 0 Then NumberOfDifferentInverters += 1
        If NumberOfSolarEdgeInverters > 0 Then NumberOfDifferentInverters += 1

        ' Only tab 0 and tab 1 are handled; any other index just hides the label and re-enables
        ' the tabs.
        Select Case tbcCharts.SelectedIndex
            Case 0
                CmbInverterDay.Items.Clear()
                ' Entries 0 to FORPvSys mirror the inverter indices, so a combo index equals an
                ' inverter index; group and Total entries are appended after them.
                For cnt = 0 To FORPvSys
                    CmbInverterDay.Items.Add(StrInverter(cnt, 3))
                Next
                ' A combined entry for a type is added only when that type has two or more units,
                ' since a single unit is already listed on its own.
                If NumberOfOK4Inverters > 1 Then CmbInverterDay.Items.Add(Translate("AllOk4")) 'SO actually a grouped inverter!!
                If NumberOfSoladin600Inverters > 1 Then CmbInverterDay.Items.Add(Translate("AllSoladin600")) 'SO actually a grouped inverter!!
                If NumberOfWindmaster500Inverters > 1 Then CmbInverterDay.Items.Add(Translate("AllWindmaster500")) 'SO actually a grouped inverter!!
                If NumberOfChintInverters > 1 Then CmbInverterDay.Items.Add(Translate("AllChint")) 'SO actually a grouped inverter!!
                If NumberOfTressInverters > 1 Then CmbInverterDay.Items.Add(Translate("AllTress")) 'SO actually a grouped inverter!!
                If NumberOfMastervoltInverters > 1 Then CmbInverterDay.Items.Add(Translate("AllMastervolt")) 'SO actually a grouped inverter!!
                If NumberOfGroWattInverters > 1 Then CmbInverterDay.Items.Add(Translate("AllGrowatt")) 'SO actually a grouped inverter!!
                If NumberOfSolarEdgeInverters > 1 Then CmbInverterDay.Items.Add(Translate("AllSolarEdge")) 'SO actually a grouped inverter!!

                ' Total needs at least two distinct types; with one type the group entry already
                ' covers every unit.
                If NumberOfDifferentInverters > 1 Then CmbInverterDay.Items.Add(TrlTotal)

                ' From the overview tab the last entry is picked, which is Total, a group entry or
                ' the last inverter depending on what was added. Otherwise the current main tab's
                ' inverter is chosen, falling back to 0 when the tab number lies beyond the
                ' inverter range.
                If Frm_Main.TabMain.SelectedTab.Text = TrlOverview Then
                    CmbInverterDay.SelectedIndex = CmbInverterDay.Items.Count - 1
                Else
                    If CurrentTabNumber > FORPvSys Then
                        CmbInverterDay.SelectedIndex = 0
                    Else
                        CmbInverterDay.SelectedIndex = CurrentTabNumber
                    End If
                End If
                ' The daily graph is drawn once now and the timer is enabled so recalculation
                ' repeats; the other branch turns the timer off.
                RecalculateDailyGraph() : TmrRecalculate.Enabled = True
            Case 1
                ' All three lists are cleared first so repeated calls do not duplicate entries.
                CmbYear.Items.Clear() : CmbMonth.Items.Clear() : CmbInverterMonthYear.Items.Clear()
                For cnt = 0 To FORPvSys
                    CmbInverterMonthYear.Items.Add(StrInverter(cnt, 3))
                Next
                ' Read available years from database
                ReadAvailableYears()
                For cnt = 0 To AvailableYears - 1
                    CmbYear.Items.Add(NumberOfYearsAvailable(cnt))
                Next
                ' CmbYear must be set before FillMonthCombobox, which reads its text to decide how
                ' many months to list.
                CmbYear.Text = CStr(Year(Now))

                FillMonthCombobox()

                ' Data for the current year is loaded regardless of which years are listed; the
                ' same group and Total rules as the daily tab follow.
                GetYearDataFromDatabase(Year(Now), True)

                If NumberOfOK4Inverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllOk4")) 'SO actually a grouped inverter!!
                If NumberOfSoladin600Inverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllSoladin600")) 'SO actually a grouped inverter!!
                If NumberOfWindmaster500Inverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllWindmaster500")) 'SO actually a grouped inverter!!
                If NumberOfChintInverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllChint")) 'SO actually a grouped inverter!!
                If NumberOfTressInverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllTress")) 'SO actually a grouped inverter!!
                If NumberOfMastervoltInverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllMastervolt")) 'SO actually a grouped inverter!!
                If NumberOfGroWattInverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllGrowatt")) 'SO actually a grouped inverter!!
                If NumberOfSolarEdgeInverters > 1 Then CmbInverterMonthYear.Items.Add(Translate("AllSolarEdge")) 'SO actually a grouped inverter!!

                If NumberOfDifferentInverters > 1 Then CmbInverterMonthYear.Items.Add(TrlTotal)

                ' Unlike the daily tab there is no overview case here, so an out-of-range tab
                ' number falls back to the first inverter.
                If CurrentTabNumber > FORPvSys Then
                    CmbInverterMonthYear.SelectedIndex = 0
                Else
                    CmbInverterMonthYear.SelectedIndex = CurrentTabNumber
                End If
                TmrRecalculate.Enabled = False
        End Select
        LblCalculating.Visible = False

        tbcCharts.Enabled = True
    End Sub

    ''' <summary>
    ''' List positions 0 to 11 follow calendar order; for the current year only months up to now are
    ''' offered, so in April Month(Now) is 4 and the list holds January to April.
    ''' </summary>
    Public Sub FillMonthCombobox()
        CmbMonth.Items.Clear()
        CmbMonth.Items.Add(Translate("January"))
        If CmbYear.Text = CStr(Year(Now)) Then
            If Month(Now) > 1 Then CmbMonth.Items.Add(Translate("february"))
            If Month(Now) > 2 Then CmbMonth.Items.Add(Translate("March"))
            If Month(Now) > 3 Then CmbMonth.Items.Add(Translate("April"))
            If Month(Now) > 4 Then CmbMonth.Items.Add(Translate("Mayl"))
            If Month(Now) > 5 Then CmbMonth.Items.Add(Translate("June"))
            If Month(Now) > 6 Then CmbMonth.Items.Add(Translate("July"))
            If Month(Now) > 7 Then CmbMonth.Items.Add(Translate("August"))
            If Month(Now) > 8 Then CmbMonth.Items.Add(Translate("September"))
            If Month(Now) > 9 Then CmbMonth.Items.Add(Translate("October"))
            If Month(Now) > 10 Then CmbMonth.Items.Add(Translate("November"))
            If Month(Now) > 11 Then CmbMonth.Items.Add(Translate("December"))
        Else
            CmbMonth.Items.Add(Translate("february"))
            CmbMonth.Items.Add(Translate("March"))
            CmbMonth.Items.Add(Translate("April"))
            CmbMonth.Items.Add(Translate("Mayl"))
            CmbMonth.Items.Add(Translate("June"))
            CmbMonth.Items.Add(Translate("July"))
            CmbMonth.Items.Add(Translate("August"))
            CmbMonth.Items.Add(Translate("September"))
            CmbMonth.Items.Add(Translate("October"))
            CmbMonth.Items.Add(Translate("November"))
            CmbMonth.Items.Add(Translate("December"))
        End If
        ' The annual yield entry is always last, so its index depends on the month count: 4 in
        ' April of the current year, 12 for other years.
        CmbMonth.Items.Add(Translate("AnnualYield"))
    End Sub

    ''' <summary>
    ''' Aggregates rows 0 to Dagteller of StrYearlyData, which must already be loaded. Each
    ''' inverter's fields start at FirstVariableInverterInDaysTable + InverterCounter ×
    ''' NumberOfInverterVariablesInYearTable; offsets 0 and 1 are summed as yield and offset 2 is
    ''' taken as sun hours.
    ''' </summary>
    Public Sub CalculateYearlyYields()
        Dim DoEventsWasEnabled As Boolean
        ' The DoEvents flag is saved and switched off for the loop, then restored to its earlier
        ' value at the end rather than forced on.
        DoEventsWasEnabled = BlDoEventsEnabled : BlDoEventsEnabled = False

        Dim TempValue As String
        Dim kWhMonth As Integer
        Dim StrMaxDailyYieldDate() As String
        Dim StrMinDailyYieldDate() As String
        Dim StrMinDailyYield() As String
        Dim StrMaxDailyYield() As String

        ReDim StrMaxDailyYieldDate(FORPvSys)
        ReDim StrMinDailyYieldDate(FORPvSys)
        ReDim StrMinDailyYield(FORPvSys) : ReDim StrMaxDailyYield(FORPvSys)


        If CmbYear.Text = "" Then CmbYear.Text = CStr(Year(Now))
        ' ReDim zeroes these totals, so each call starts fresh; the monthly array has 12 rows
        ' indexed by month minus one.
        ReDim dlbSunHours(FORPvSys) : ReDim dblYearlyYield(FORPvSys) : ReDim dlbMoneySaved(FORPvSys)
        ReDim dblMonthlyData(11, FORPvSys)


        For cnt = 0 To FORPvSys
            ' Minimum starts at 999 and maximum at 0 as sentinels, so the first positive day
            ' replaces both.
            StrMinDailyYield(cnt) = "999"
            StrMaxDailyYield(cnt) = "0"
        Next

        For DataCounter = 0 To Dagteller
            For InverterCounter = 0 To FORPvSys
                ' Daily yield is the sum of the first two fields, rounded to three decimals by F3;
                ' fields 2.5 and 0.25 give "2.750".
                TempValue = CStr(StringToDouble(StrYearlyData(DataCounter, FirstVariableInverterInDaysTable + InverterCounter * NumberOfInverterVariablesInYearTable)))
                TempValue = (CDbl(TempValue) +
                             StringToDouble(StrYearlyData(DataCounter, FirstVariableInverterInDaysTable + InverterCounter * NumberOfInverterVariablesInYearTable + 1))).ToString("F3")
                dblYearlyYield(InverterCounter) += StringToDouble(TempValue)

                ' Dates are yyMMdd, so characters 3 and 4 are the month; "240517" gives 05, which
                ' lands in bucket 4.
                kWhMonth = CShort(StringToDouble(Mid(StrYearlyData(DataCounter, DatumInDaysTable), 3, 2)) - 1)
                dblMonthlyData(kWhMonth, InverterCounter) += StringToDouble(TempValue)

                ' Money saved adds yield times the day's T1 tariff divided by 100; 3 kWh at a
                ' tariff of 22 adds 0.66.
                dlbMoneySaved(InverterCounter) += StringToDouble(TempValue) * StringToDouble(StrYearlyData(DataCounter, kWhTariffT1InDaysTable)) / 100
                If StringToDouble(TempValue) > StringToDouble(StrMaxDailyYield(InverterCounter)) And StringToDouble(TempValue) > 0 Then
                    ' Dates are stored as dd-MM, so "240517" becomes "17-05"; the strict
                    ' comparison means a tie keeps the earlier day.
                    StrMaxDailyYieldDate(InverterCounter) = Mid(StrYearlyData(DataCounter, DatumInDaysTable), 5, 2) & "-" &
                                                            Mid(StrYearlyData(DataCounter, DatumInDaysTable), 3, 2)
                    StrMaxDailyYield(InverterCounter) = TempValue
                End If
                'For days with zero yield the min. yield should not be detected
                If StringToDouble(TempValue) < StringToDouble(StrMinDailyYield(InverterCounter)) And StringToDouble(TempValue) > 0 And StrYearlyData(DataCounter, DatumInDaysTable) <> Format(Now, "yyMMdd") Then
                    StrMinDailyYieldDate(InverterCounter) = Mid(StrYearlyData(DataCounter, DatumInDaysTable), 5, 2) & "-" &
                                                            Mid(StrYearlyData(DataCounter, DatumInDaysTable), 3, 2)
                    StrMinDailyYield(InverterCounter) = TempValue
                End If

                TempValue = CStr(StringToDouble(StrYearlyData(DataCounter, FirstVariableInverterInDaysTable + 2 + InverterCounter * NumberOfInverterVariablesInYearTable)))
                dlbSunHours(InverterCounter) += StringToDouble(TempValue)
            Next InverterCounter
        Next DataCounter

        ' Per-type maxima are reset, then each inverter's best day is matched to its type through
        ' column 2 of StrInverter; the XS and QS group constants share one value.
        MaxDailyYieldOke4 = 0 : MaxDailyYieldSoladin600 = 0 : MaxDailyYieldWindmaster500 = 0 : MaxDailyYieldChint = 0 : MaxDailyYieldTress = 0 : MaxDailyYieldMastervolt = 0 : MaxDailyYieldGroWatt = 0 : MaxDailyYieldSolarEdge = 0
        MaxMonthlyYieldOke4 = 0 : MaxMonthlyYieldSoladin600 = 0 : MaxMonthlyYieldWindmaster500 = 0 : MaxMonthlyYieldChint = 0 : MaxMonthlyYieldTress = 0 : MaxMonthlyYieldMastervolt = 0 : MaxMonthlyYieldGroWatt = 0 : MaxMonthlyYieldSolarEdge = 0
        For cnt = 0 To FORPvSys
            ' Stored maxima carry 0.1 of headroom, and later inverters are compared against that
            ' padded value; a best day of 5.0 stores 5.1, so a same-type 5.05 leaves it unchanged.
            If StrInverter(cnt, 2) = cnstGroupSoladin And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldSoladin600 Then MaxDailyYieldSoladin600 = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If StrInverter(cnt, 2) = cnstGroupWindmaster And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldWindmaster500 Then MaxDailyYieldWindmaster500 = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If StrInverter(cnt, 2) = cnstGroupOK4 And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldOke4 Then MaxDailyYieldOke4 = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If StrInverter(cnt, 2) = cnstGroupChint And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldChint Then MaxDailyYieldChint = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If StrInverter(cnt, 2) = cnstGroupTress And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldTress Then MaxDailyYieldTress = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If (StrInverter(cnt, 2) = cnstGroupMastervoltXS Or StrInverter(cnt, 2) = cnstGroupMastervoltQS) And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldMastervolt Then MaxDailyYieldMastervolt = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If StrInverter(cnt, 2) = cnstGroupGroWatt And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldGroWatt Then MaxDailyYieldGroWatt = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
            If StrInverter(cnt, 2) = cnstGroupSolarEdge And StringToDouble(StrMaxDailyYield(cnt)) > MaxDailyYieldSolarEdge Then MaxDailyYieldSolarEdge = StringToDouble(StrMaxDailyYield(cnt)) + 0.1
        Next

        ' Monthly maxima follow the same pattern over all twelve buckets, with 13 of headroom for
        ' the first two types and 10 for the rest; a monthly total of 120 stores 133 or 130.
        For InverterCounter = 0 To FORPvSys
            For DataCounter = 0 To 11
                If StrInverter(InverterCounter, 2) = cnstGroupSoladin And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldSoladin600 Then MaxMonthlyYieldSoladin600 = dblMonthlyData(DataCounter, InverterCounter) + 13
                If StrInverter(InverterCounter, 2) = cnstGroupWindmaster And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldWindmaster500 Then MaxMonthlyYieldWindmaster500 = dblMonthlyData(DataCounter, InverterCounter) + 13

                If StrInverter(InverterCounter, 2) = cnstGroupOK4 And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldOke4 Then MaxMonthlyYieldOke4 = dblMonthlyData(DataCounter, InverterCounter) + 10
                If StrInverter(InverterCounter, 2) = cnstGroupChint And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldChint Then MaxMonthlyYieldChint = dblMonthlyData(DataCounter, InverterCounter) + 10
                If StrInverter(InverterCounter, 2) = cnstGroupTress And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldTress Then MaxMonthlyYieldTress = dblMonthlyData(DataCounter, InverterCounter) + 10
                If (StrInverter(InverterCounter, 2) = cnstGroupMastervoltXS Or StrInverter(InverterCounter, 2) = cnstGroupMastervoltQS) And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldMastervolt Then MaxMonthlyYieldMastervolt = dblMonthlyData(DataCounter, InverterCounter) + 10
                If StrInverter(InverterCounter, 2) = cnstGroupGroWatt And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldGroWatt Then MaxMonthlyYieldGroWatt = dblMonthlyData(DataCounter, InverterCounter) + 10
                If StrInverter(InverterCounter, 2) = cnstGroupSolarEdge And dblMonthlyData(DataCounter, InverterCounter) > MaxMonthlyYieldSolarEdge Then MaxMonthlyYieldSolarEdge = dblMonthlyData(DataCounter, InverterCounter) + 10
            Next
        Next

        BlDoEventsEnabled = DoEventsWasEnabled
    End Sub

    ''' <summary>
    ''' The recalculation timer is re-enabled, since the month/year branch of Initialize turns it
    ''' off; the main form then refreshes its current and total figures, and ShowMain is called
    ''' last.
    ''' </summary>
    Private Sub Frm_Statistieken_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TmrRecalculate.Enabled = True
        Frm_Main.ShowCollectedDataOnScreen(False)
        Frm_Main.ShowTotalCollectedDataOnScreen()
        Frm_Main.ShowMain()
    End Sub
End Class
