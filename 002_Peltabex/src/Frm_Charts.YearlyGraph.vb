' Draws the yearly bar chart and fills the yearly summary boxes on the charts form, for one
' inverter, for one brand group, or for all inverters together. The selection reaches the method
' as an InverterID: a real index below 990 for a single inverter, 990 to 997 for a brand group,
' and 999 for the total. Codes 990 and up are derived from the text in CmbInverterMonthYear. The
' daily rows of the chosen year are read from the Days table into StrYearlyData, and this happens
' again only when the year changes (tracked in LoadedYear). The monthly bars come from
' dblMonthlyData after CalculateYearlyYields, and a second pass over the daily rows gives yield,
' money, kWh per kWp, best and worst day and daily average. IsInShownGroup decides which inverters
' belong to a group, and the DrawYearlyGraphActive and BlDoEventsEnabled flags are shared with the
' rest of the form.
Imports System.Data.OleDb
Imports ZedGraph
Imports System.Drawing.Text
Imports System.Math
Imports System.Globalization
Imports System.Reflection

Partial Friend Class Frm_Charts
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InverterID is used directly only when CmbInverterMonthYear shows a single inverter. In every
    ''' other case it is overwritten below with a group code, so callers cannot force a group view
    ''' through this argument alone.
    ''' </summary>
    Public Sub DrawYearlyGraph(ByVal InverterID As Integer)
        ' Reused for each day to decide whether that day may count toward the most and least
        ' produced day.
        Dim BlFound As Boolean

        'If a variable is already running then exit
        If DrawYearlyGraphActive = True Then
            ' This return happens before the DoEvents flag is saved, so a rejected re-entrant call
            ' has nothing to restore.
            Exit Sub
        End If

        'Variable is running
        DrawYearlyGraphActive = True

        ' The previous value is kept so that both the normal end and the early return for group
        ' views put back whatever the caller had, instead of forcing it to True.
        Dim BlOldValueDoEventLoop As Boolean = BlDoEventsEnabled
        BlDoEventsEnabled = False

        ' Any exception in the drawing or calculation lands in the outer Catch, which re-enables
        ' the tab control and clears the database flag. Both the DoEvents and re-entry flags are
        ' then reset after the Try.
        Try

            'Display that the calculations are running
            LblCalculating.Text = Translate("Lblcalculating")
            ' The tab control stays disabled until the end of the method or the Catch, so the user
            ' cannot start another chart while this one is being built.
            tbcCharts.Enabled = False

            ' Refresh paints the label immediately, because the rest of the method runs on the UI
            ' thread without yielding to the message loop.
            LblCalculating.Visible = True
            LblCalculating.Refresh()

            ' Get a reference to the MasterPane instance
            Dim m_myPane As MasterPane = grfCharts.MasterPane

            ' Clear out any existing GraphPanes from the MasterPane
            m_myPane.PaneList.Clear()

            ' Create!!
            Dim myPane As New GraphPane()
            myPane.CurveList.Clear()
            myPane.GraphObjList.Clear()

            ' The twelve labels match the bar x positions 0 to 11 used for every curve, so index 0
            ' is January and index 11 is December.
            Dim Dagnamen(11) As String

            Dagnamen(0) = Translate("Jan")
            Dagnamen(1) = Translate("feb")
            Dagnamen(2) = Translate("Mar")
            Dagnamen(3) = Translate("Apr")
            Dagnamen(4) = Translate("May")
            Dagnamen(5) = Translate("Jun")
            Dagnamen(6) = Translate("Jul")
            Dagnamen(7) = Translate("Aug")
            Dagnamen(8) = Translate("Sep")
            Dagnamen(9) = Translate("Oct")
            Dagnamen(10) = Translate("Nov")
            Dagnamen(11) = Translate("Dec")


            ' The best and worst day are kept as strings and parsed back with StringToDouble at
            ' every comparison. The Double values assigned to them later are converted to text
            ' implicitly by VB.
            Dim MinMonth As String = ""
            Dim MinkWh As String = "999"
            Dim MaxMonth As String = ""
            Dim MaxkWh As String = "0"

            Dim StrThisInverterClass As String = ""
            Dim Pv As Integer

            Dim StrGroupToShowValuesOf As String = Nothing

            Dim MaxProduced As Double = 0
            Dim DummyDouble As Double
            Dim DagProductieOpgeslagen As Double = 0
            Dim GetMoneyAlreadyPayedBack As Double = 0

            Dim intMonth As Integer

            ' Pv holds the selected year only until the cache check below. After that it is reused
            ' as the inverter loop counter and finally as a day count for the average.
            Pv = CmbYear.Text

            ' Lists with the data points of the graph
            Dim InverterList As New PointPairList
            ' Only the total view (999) fills the per-brand lists and TotalsList. The
            ' single-inverter and group views put their twelve monthly values into InverterList
            ' alone.
            Dim Windmaster500List As New PointPairList
            Dim InverterProductionOK4List As New PointPairList
            Dim InverterProductionChintList As New PointPairList
            Dim InverterProductionTressList As New PointPairList
            Dim InverterProductionMastervoltList As New PointPairList
            Dim InverterProductionGroWattList As New PointPairList
            Dim SolarEdgeList As New PointPairList
            Dim TotalsList As New PointPairList

            ' When the combo shows none of the group entries, the caller's index is kept. An index
            ' above FORPvSys falls back to inverter 0, so the single-inverter code below never
            ' indexes past the arrays sized by FORPvSys.
            If CmbInverterMonthYear.Text <> Translate("AllChint") And CmbInverterMonthYear.Text <> Translate("AllOk4") And CmbInverterMonthYear.Text <> TrlTotal And CmbInverterMonthYear.Text <> Translate("AllSoladin600") And CmbInverterMonthYear.Text <> Translate("AllWindmaster500") And CmbInverterMonthYear.Text <> Translate("AllTress") And CmbInverterMonthYear.Text <> Translate("AllMastervolt") And CmbInverterMonthYear.Text <> Translate("AllGrowatt") And CmbInverterMonthYear.Text <> Translate("AllSolarEdge") Then

                If InverterID > FORPvSys Then
                    InverterID = 0
                End If

                'Check if OK4 inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllOk4") Then
                ' Group codes start at 990, so real inverter indexes must stay below 990 for the
                ' Case Is < 990 branches to treat them as single inverters.
                InverterID = 990

                'Check if Soladin600 inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllSoladin600") Then
                InverterID = 991

                'Check if Windmaster500 inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllWindmaster500") Then
                InverterID = 992

                'Check if Chint inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllChint") Then
                InverterID = 993

                'Check if Tress inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllTress") Then
                InverterID = 994

                'Check if Mastervolt inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllMastervolt") Then
                InverterID = 995

                'Check if Growatt inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllGrowatt") Then
                InverterID = 996

                'Check if SolarEdge inverters have to be displayed
            ElseIf CmbInverterMonthYear.Text = Translate("AllSolarEdge") Then
                InverterID = 997

                'Check if total has to be displayed
            ElseIf CmbInverterMonthYear.Text = TrlTotal Then
                InverterID = 999

            End If

            ' StrYearlyData acts as a cache keyed by LoadedYear. Switching only between inverters
            ' of the same year reuses the rows already read, and changing the year reloads all of
            ' them.
            If LoadedYear <> Pv Then

                'Year has to be loaded
                ReDim StrYearlyData(365, NumberOfVariablesInDaysTable)

                ' Find out how many days the year has
                Dagteller = IsLeapYear(Pv)

                Dim SmartMeterID As Integer

                If NumberOfSmartMeters > 0 Then
                    'In the day records, the first day is the first day of the smartmeter
                    SmartMeterID = 7
                End If


                ' BlDatabasePending stays True while the day rows are read. It is cleared after
                ' the loop, or in the outer Catch if reading throws outside the per-day handler.
                BlDatabasePending = True
                Database.OpenDatabase()

                Dim DayDate As String


                ' Read every day of the year
                For intMonth = 0 To Dagteller

                    ' Here intMonth counts days of the year, not months. DateSerial rolls day
                    ' numbers past January into later months, so intMonth 31 asks for day 32 of
                    ' January, which becomes 1 February and is formatted as the two-digit year
                    ' followed by 0201.
                    DayDate = Format(DateSerial(Pv, 1, intMonth + 1), "yyMMdd")

                    ' Declare a command to get the data
                    Dim cmdPvData As New OleDbCommand("SELECT * FROM Days WHERE Dat = ?", conDatabase)
                    ' OleDb binds parameters by position to the ? placeholder, so the name given
                    ' here does not matter.
                    cmdPvData.Parameters.AddWithValue("@Dat", DayDate)

                    ' Declare a reader
                    Dim readerPvData As OleDbDataReader = cmdPvData.ExecuteReader

                    Try

                        ' Columns 0 to NumberOfVariablesInDaysTable are copied as text, with a
                        ' database null becoming an empty string. If several rows share the date,
                        ' the last one read wins.
                        While readerPvData.Read()

                            For y = 0 To NumberOfVariablesInDaysTable
                                StrYearlyData(intMonth, y) = Convert.ToString(readerPvData(y))
                            Next
                        End While

                        ' A day without a row still gets its date, plus "0.00" in the loose and
                        ' per-inverter columns. Later sums and min/max checks therefore see zero
                        ' production instead of an empty string for that day.
                        If readerPvData.HasRows = False Then
                            StrYearlyData(intMonth, DatumInDaysTable) = DayDate

                            ' The upper bound covers the loose day columns plus one block of
                            ' NumberOfInverterVariablesInYearTable columns per PV system, which is
                            ' the same layout the yield loops index into.
                            For y = 1 To NumberOfLooseVariablesInDaysTables + NumberOfInverterVariablesInYearTable * NumberOfPVSystems
                                StrYearlyData(intMonth, y) = "0.00"
                            Next
                        End If
                    Catch ex As Exception
                        ' A failure while reading one day is logged and the loop moves on to the
                        ' next day, so that day's row may be only partly filled.
                        SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
                    End Try

                    ' Close previous command and DataReader
                    cmdPvData.Dispose()
                    ' The reader is closed on every pass because an OleDb connection allows one
                    ' open DataReader at a time, and the next day's ExecuteReader reuses
                    ' conDatabase.
                    readerPvData.Close()

                Next

                BlDatabasePending = False
                LoadedYear = CmbYear.Text

                ' DayOfYear is refreshed only here, when a year is loaded. For any other year it
                ' is 999, which is above every day index, so the intMonth <= DayOfYear checks
                ' later never exclude a day of a past year.
                If LoadedYear = Year(Now) Then
                    DayOfYear = DagvanJaar
                Else
                    DayOfYear = 999
                End If


            End If

            'Fill the array from the database string
            CalculateYearlyYields()

            ' CalculateYearlyYields runs before this switch on every call, so the dblMonthlyData
            ' values read below by month and inverter index reflect the year just checked or
            ' loaded.
            Select Case InverterID

                ' For one inverter, the twelve monthly values become the bars directly, and
                ' MaxProduced ends as the largest month for scaling the Y axis.
                Case Is < 990
                    'Display the monthly values of one inverter
                    For intMonth = 0 To 11
                        DummyDouble = dblMonthlyData(intMonth, InverterID)

                        InverterList.Add(intMonth, DummyDouble)

                        'Find out the maximum produced during the month
                        If DummyDouble > MaxProduced Then
                            MaxProduced = DummyDouble
                        End If

                    Next

                    'Inverter class
                    StrThisInverterClass = StrInverter(InverterID, 3)

                    'Grab the data for the label
                    'if last year is the current year then write the redemption to the screen
                    If StrJaaringelezen = Year(Now) Then
                        ' The two inverter columns feed the redemption box as column 10 minus
                        ' column 68. They are read only when StrJaaringelezen is the current year;
                        ' otherwise both stay 0 and the box is hidden further down.
                        DagProductieOpgeslagen = StringToDouble(StrInverter(InverterID, 10))
                        GetMoneyAlreadyPayedBack = StringToDouble(StrInverter(InverterID, 68))
                    End If

                ' The group cases only choose the group key and legend text here. Their bars are
                ' summed after the switch, in the block that runs when a group key is set.
                Case 990
                    'Get the data from the OK4 inverters
                    StrGroupToShowValuesOf = cnstGroupOK4
                    StrThisInverterClass = "OK4E " & TrlTotal

                Case 991
                    StrGroupToShowValuesOf = cnstGroupSoladin
                    StrThisInverterClass = "Soladin 600 " & TrlTotal

                Case 992
                    StrGroupToShowValuesOf = cnstGroupWindmaster
                    StrThisInverterClass = "Windmaster 500 " & TrlTotal

                Case 993
                    StrGroupToShowValuesOf = cnstGroupChint
                    StrThisInverterClass = "Chint " & TrlTotal

                Case 994
                    StrGroupToShowValuesOf = cnstGroupTress
                    StrThisInverterClass = "Tress " & TrlTotal

                ' The two Mastervolt group constants are concatenated into one key, and
                ' IsInShownGroup recognises exactly that concatenation as meaning both groups.
                Case 995
                    'Get data from Mastervolt inverters
                    StrGroupToShowValuesOf = cnstGroupMastervoltXS + cnstGroupMastervoltQS
                    StrThisInverterClass = "Mastervolt " & TrlTotal

                Case 996
                    'Get data from GrowWatt inverters
                    StrGroupToShowValuesOf = cnstGroupGroWatt
                    StrThisInverterClass = "Growatt " & TrlTotal

                Case 997
                    'Get data from SolarEdge inverters
                    StrGroupToShowValuesOf = cnstGroupSolarEdge
                    StrThisInverterClass = "SolarEdge " & TrlTotal

                ' The total view leaves the group key Nothing so the group summing block after the
                ' switch is skipped. Its bars are built here, one list per brand plus the overall
                ' sum.
                Case 999
                    ' Display all inverters

                    StrGroupToShowValuesOf = Nothing

                    ' The eight sums are declared inside the month loop, so each month starts
                    ' again from zero.
                    For intMonth = 0 To 11
                        Dim SumSoladin600 As Double = 0
                        Dim SumWindmaster500 As Double = 0
                        Dim SumOK4 As Double = 0
                        Dim SumChint As Double = 0
                        Dim SumTress As Double = 0
                        Dim SumMastervolt As Double = 0
                        Dim SumGroWatt As Double = 0
                        Dim SumSolarEdge As Double = 0
                        ' Pv is the inverter index from here on; the year it held earlier has
                        ' already been used.
                        For Pv = 0 To FORPvSys
                            ' Select Case compares the group field for equality, while the group
                            ' views use IsInShownGroup, which matches on Contains. An inverter
                            ' whose field only contains a group name is therefore left out of this
                            ' total but would be counted in a group view.
                            Select Case StrInverter(Pv, 2)
                                Case cnstGroupSoladin
                                    SumSoladin600 += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupWindmaster
                                    SumWindmaster500 += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupOK4
                                    SumOK4 += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupChint
                                    SumChint += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupTress
                                    SumTress += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupMastervoltXS, cnstGroupMastervoltQS
                                    SumMastervolt += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupGroWatt
                                    SumGroWatt += dblMonthlyData(intMonth, Pv)
                                Case cnstGroupSolarEdge
                                    SumSolarEdge += dblMonthlyData(intMonth, Pv)
                            End Select
                        Next Pv

                        'Create lists
                        InverterList.Add(intMonth, SumSoladin600)
                        ' Soladin 600 sums go into InverterList, which is why the Soladin bar is
                        ' drawn from InverterList in the total view.
                        Windmaster500List.Add(intMonth, SumWindmaster500)
                        InverterProductionOK4List.Add(intMonth, SumOK4)
                        InverterProductionChintList.Add(intMonth, SumChint)
                        InverterProductionTressList.Add(intMonth, SumTress)
                        InverterProductionMastervoltList.Add(intMonth, SumMastervolt)
                        InverterProductionGroWattList.Add(intMonth, SumGroWatt)
                        SolarEdgeList.Add(intMonth, SumSolarEdge)

                        'Add all types together to get the total production of all inverters
                        TotalsList.Add(intMonth, SumSoladin600 + SumWindmaster500 + SumOK4 + SumChint + SumTress + SumMastervolt + SumGroWatt + SumSolarEdge)

                        'Find out the maximum produced during the month
                        If SumSoladin600 + SumWindmaster500 + SumOK4 + SumChint + SumTress + SumMastervolt + SumGroWatt + SumSolarEdge > MaxProduced Then
                            MaxProduced = SumSoladin600 + SumWindmaster500 + SumOK4 + SumChint + SumTress + SumMastervolt + SumGroWatt + SumSolarEdge
                        End If

                    Next

                    For Pv = 0 To FORPvSys

                        'Grab the data for the label
                        If StrJaaringelezen = Year(Now) Then
                            DagProductieOpgeslagen = DagProductieOpgeslagen + StringToDouble(StrInverter(Pv, 10))
                            GetMoneyAlreadyPayedBack = GetMoneyAlreadyPayedBack + StringToDouble(StrInverter(Pv, 68))
                        End If
                    Next Pv

            End Select

            ' Set only for codes 990 to 997. Each month's bar is the sum of dblMonthlyData over
            ' every inverter whose group field matches the key.
            If StrGroupToShowValuesOf <> Nothing Then

                ' Add up the monthly production of all inverters of the group
                For intMonth = 0 To 11
                    DummyDouble = 0

                    For Pv = 0 To FORPvSys
                        ' Because IsInShownGroup uses Contains, any inverter whose group field
                        ' includes the key text is summed into the group bar.
                        If IsInShownGroup(StrInverter(Pv, 2), StrGroupToShowValuesOf) Then
                            DummyDouble = DummyDouble + dblMonthlyData(intMonth, Pv)
                        End If
                    Next

                    'find out what the maximum is to set the maximum in the graph
                    If DummyDouble > MaxProduced Then
                        MaxProduced = DummyDouble
                    End If

                    InverterList.Add(intMonth, DummyDouble)

                Next

                'if last year is the current year then write the redemption to the screen
                For Pv = 0 To FORPvSys
                    If StrJaaringelezen = Year(Now) And IsInShownGroup(StrInverter(Pv, 2), StrGroupToShowValuesOf) Then
                        DagProductieOpgeslagen = DagProductieOpgeslagen + StringToDouble(StrInverter(Pv, 10))
                        GetMoneyAlreadyPayedBack = GetMoneyAlreadyPayedBack + StringToDouble(StrInverter(Pv, 68))
                    End If
                Next Pv

            End If

            ' Set the grid
            myPane.XAxis.MajorGrid.IsVisible = False
            ' Only horizontal grid lines are drawn, which keeps the twelve month columns free of
            ' vertical lines.
            myPane.YAxis.MajorGrid.IsVisible = True
            myPane.YAxis.MajorGrid.IsZeroLine = True

            myPane.Chart.Fill = New Fill(System.Drawing.SystemColors.Window, Color.LightGray, 45)

            myPane.Fill = New Fill(System.Drawing.SystemColors.Window, Color.FromArgb(212, 208, 200), 45)
            myPane.Fill.Type = FillType.Solid

            myPane.Title.Text = Translate("AnnualRevenuePVSystem")
            myPane.XAxis.Title.Text = Translate("Month")

            ' The Y scale top is set to 1.25 times MaxProduced, so a highest month of 400 kWh
            ' gives an axis up to 500 and leaves room above the tallest bar for its value label.
            myPane.YAxis.Title.Text = "kWh."

            ' With a text axis the bars sit at x positions 0 to 11, and ZedGraph shows the month
            ' names from the label array in place of those numbers.
            myPane.XAxis.Type = ZedGraph.AxisType.Text
            myPane.XAxis.Scale.TextLabels = Dagnamen

            'Make sure the maximum y scale it at least as high as the maximum
            myPane.YAxis.Scale.Max = MaxProduced * 1.25

            ' Both single-inverter and group views (codes below 999) draw exactly one bar series
            ' from InverterList. Only the total view adds several series side by side.
            If InverterID < 999 Then
                'Show only 1 system
                myPane.BarSettings.Type = BarType.Stack

                'Adds a curve to the graph
                Dim MyCurve1 = myPane.AddBar(StrThisInverterClass, InverterList, Color.Red)
            Else
                'Show all the inverters
                myPane.BarSettings.Type = BarType.Cluster

                'Add curve for Soladin 600
                If NumberOfSoladin600Inverters > 0 Then
                    ' A brand series is added only when the form counts at least one inverter of
                    ' that brand, so brands that are not installed leave no empty bar slot in each
                    ' month.
                    Dim MyCurve2 = myPane.AddBar(Translate("Soladin600Total"), InverterList, Color.Red)
                End If

                'Add curve for Windmaster 500
                If NumberOfWindmaster500Inverters > 0 Then
                    Dim MyCurve3 = myPane.AddBar(Translate("Windmaster500Total"), Windmaster500List, Color.Blue)
                End If

                'Add curve for ok4
                If NumberOfOK4Inverters > 0 Then
                    Dim MyCurve4 = myPane.AddBar(Translate("OK4Total"), InverterProductionOK4List, Color.Green)
                End If

                'Add curve for chint
                If NumberOfChintInverters > 0 Then
                    Dim MyCurve5 = myPane.AddBar(Translate("ChintTotal"), InverterProductionChintList, Color.Cyan)
                End If

                'Add curve for vaillant/Tress
                If NumberOfTressInverters > 0 Then
                    Dim MyCurve6 = myPane.AddBar(Translate("TressTotal"), InverterProductionTressList, Color.Black)
                End If

                'Add curve for Mastervolt
                If NumberOfMastervoltInverters > 0 Then
                    Dim MyCurve7 = myPane.AddBar(Translate("MastervoltTotal"), InverterProductionMastervoltList, Color.Indigo)
                End If

                'Add curve for GroWatt
                If NumberOfGroWattInverters > 0 Then
                    Dim MyCurve8 = myPane.AddBar(Translate("GrowattTotal"), InverterProductionGroWattList, Color.Brown)
                End If

                'Add curve for SolarEdge
                If NumberOfSolarEdgeInverters > 0 Then
                    ' After the optional brand series, the gold total series is always added, even
                    ' when only one brand is installed.
                    Dim MyCurve9 = myPane.AddBar(Translate("SolarEdgeTotal"), SolarEdgeList, Color.Magenta)
                End If

                'Add total curve
                Dim MyCurve10 = myPane.AddBar(Translate("AllInvertersTotal"), TotalsList, Color.Gold)

            End If

            ' Make sure the Y axis starts at zero
            myPane.YAxis.Scale.Min = 0

            'Add labels on top op bars
            BarItem.CreateBarLabels(myPane, False, "F2")

            ' Invalidate only queues a repaint. The actual paint runs after this method returns,
            ' by which time the pane has been added, laid out and had its axes recalculated.
            grfCharts.IsShowPointValues = True

            ' Call Invalidate() to cause a repaint of the ZedGraphControl
            grfCharts.Invalidate()

            ' Add the GraphPane to the MasterPane
            m_myPane.Add(myPane)

            ' Layout the GraphPanes using a default Pane Layout
            Using grfLayout As System.Drawing.Graphics = Me.CreateGraphics()
                m_myPane.SetLayout(grfLayout, PaneLayout.SquareColPreferred)
            End Using

            ' Tell ZedGraph to calculate the axis ranges
            grfCharts.AxisChange()

            'Fill the labels
            TxtRedemption.Text = (DagProductieOpgeslagen - GetMoneyAlreadyPayedBack).ToString("F2").Replace(",", ".")

            ' The month selection is cleared because this view shows a whole year.
            CmbMonth.Text = ""

            'Activate the labels most and least produced
            LblMostProducedAt.Visible = True
            TxtMostProducedAt.Visible = True
            LblLeastProducedAt.Visible = True
            TxtLeastProducedAt.Visible = True

            ' The redemption value was computed whatever the year, but it is shown only when the
            ' last year read is the current one, matching the condition under which its inputs
            ' were filled.
            If StrJaaringelezen = Year(Now) Then
                LblRedemption.Visible = True
                TxtRedemption.Visible = True
                LblCurrency2.Visible = True
            Else
                LblRedemption.Visible = False
                TxtRedemption.Visible = False
                LblCurrency2.Visible = False
            End If

            ' The three arrays are recreated on every call, which zeroes them before the +=
            ' accumulation below. Their size of FORPvSys + 1 is why InverterID was clamped to
            ' FORPvSys earlier.
            ReDim dlbSunHours(FORPvSys)
            ReDim dblYearlyYield(FORPvSys)
            ReDim dlbMoneySaved(FORPvSys)


            'Calculate the yearly yields
            Dim TotaalOp As Double = 0
            Dim TotaalUren As Double = 0
            Dim PaybackPeriodInDays As Double = 0
            Dim MoneyAlreadyPayedBack As Double = 0
            Dim TotalkWp As Double = 0
            ' The group key is reset because this second switch chooses it again. Here the total
            ' view uses the key "All" instead of Nothing, so it also runs the aggregate label
            ' block below.
            StrGroupToShowValuesOf = Nothing


            ' Only the single-inverter branch fills the boxes directly. Every other code just sets
            ' a key that sends it into the aggregate block after the switch.
            Select Case InverterID

                Case Is < 990
                    'Show the day labels
                    LblstartDateSystem.Visible = True
                    TxtStartDateInverter.Visible = True
                    LblNumberOfDaysInOperation.Visible = True
                    TxtNumberOfDaysInOperation.Visible = True
                    LblOperatingHours.Visible = True
                    TxtOperatingHours.Visible = True
                    LblHours.Visible = True

                    ' The loop runs over the day rows 0 up to the value IsLeapYear returns, the
                    ' same bound used when the rows were loaded. If
                    ' FirstVariableInverterInDaysTable were 5 and
                    ' NumberOfInverterVariablesInYearTable were 4, inverter 2 would read columns
                    ' 13 and 14 as energy and column 15 as hours.
                    For intMonth = 0 To IsLeapYear(CmbYear.Text)

                        'Yield
                        dblYearlyYield(InverterID) += StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + InverterID * NumberOfInverterVariablesInYearTable))
                        dblYearlyYield(InverterID) += StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 1 + InverterID * NumberOfInverterVariablesInYearTable))

                        'find all the sunhours
                        dlbSunHours(InverterID) += StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 2 + InverterID * NumberOfInverterVariablesInYearTable))

                        ' In the current year, days whose stored date is after today are kept out
                        ' of the min/max search. The yyMMdd strings have fixed width, so comparing
                        ' them as text follows the calendar order within the year.
                        If StrJaaringelezen = Year(Now) Then
                            If Format(Now, "yyMMdd") >= StrYearlyData(intMonth, DatumInDaysTable) Then
                                BlFound = True
                            Else
                                BlFound = False
                            End If
                        Else
                            BlFound = True
                        End If

                        ' Energy, hours and money are summed for every day regardless of BlFound;
                        ' only the best and worst day search depends on it.
                        If BlFound = True Then
                            'If selected day is after todays date then do not count this day
                            If intMonth <= DayOfYear Then

                                'Find the maximum value
                                DummyDouble = StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + InverterID * NumberOfInverterVariablesInYearTable))
                                DummyDouble += StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 1 + InverterID * NumberOfInverterVariablesInYearTable))

                                ' Strict comparisons keep the earliest of equal days. MaxkWh
                                ' starts at "0", so an all-zero year leaves MaxMonth empty. MinkWh
                                ' starts at "999", so only days under 999 kWh can become the
                                ' least; today's unfinished day never does.
                                If DummyDouble > StringToDouble(MaxkWh) Then
                                    ' Characters 5–6 of the yyMMdd date are the day and characters
                                    ' 3–4 are the month, so the label reads day-month.
                                    MaxMonth = Mid(StrYearlyData(intMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(intMonth, DatumInDaysTable), 3, 2)
                                    MaxkWh = DummyDouble
                                End If

                                If DummyDouble < StringToDouble(MinkWh) And StrYearlyData(intMonth, DatumInDaysTable) <> Format(Now, "yyMMdd") Then
                                    MinMonth = Mid(StrYearlyData(intMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(intMonth, DatumInDaysTable), 3, 2)
                                    MinkWh = DummyDouble
                                End If
                            End If
                        End If

                        'Money saved
                        dlbMoneySaved(InverterID) += StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + NumberOfInverterVariablesInYearTable * InverterID)) * StringToDouble(StrYearlyData(intMonth, kWhTariffT1InDaysTable)) * 0.01
                        ' Each energy column is paired with its own tariff column and scaled by
                        ' 0.01. For example, 10 kWh at a tariff value of 22 adds 10 × 22 × 0.01 =
                        ' 2.20.
                        dlbMoneySaved(InverterID) += StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 1 + NumberOfInverterVariablesInYearTable * InverterID)) * StringToDouble(StrYearlyData(intMonth, kWhTariffT2InDaysTable)) * 0.01
                    Next

                    TotaalOp = dblYearlyYield(InverterID)
                    ' ToString("F2") follows the current culture, so the replace makes the decimal
                    ' separator a dot either way, turning 12,50 into 12.50.
                    TxtCO2Saved.Text = (TotaalOp * dblCO2kWh).ToString("F2").Replace(",", ".")
                    TxtOperatingHours.Text = dlbSunHours(InverterID).ToString("F2").Replace(",", ".")
                    TxtYield.Text = TotaalOp.ToString("F2").Replace(",", ".")
                    TxtMoneySaved2.Text = dlbMoneySaved(InverterID).ToString("F2").Replace(",", ".")
                    ' The yearly yield is divided by inverter column 14 and multiplied by 1000.
                    ' For example, 3500 kWh with a column value of 3000 shows 1166.67.
                    TxtkWhkWp.Text = (TotaalOp / StringToDouble(StrInverter(InverterID, 14)) * 1000.0).ToString("F2").Replace(",", ".")
                    ShowMinMaxProduced(MinMonth, MinkWh, MaxMonth, MaxkWh)

                Case 990
                    'OK4 inverter shows only OK4 Chint inverters
                    StrGroupToShowValuesOf = cnstGroupOK4

                Case 991

                    StrGroupToShowValuesOf = cnstGroupSoladin

                Case 992

                    StrGroupToShowValuesOf = cnstGroupWindmaster


                Case 993

                    StrGroupToShowValuesOf = cnstGroupChint


                Case 994

                    StrGroupToShowValuesOf = cnstGroupTress


                Case 995

                    'Mastervolt 
                    StrGroupToShowValuesOf = cnstGroupMastervoltXS + cnstGroupMastervoltQS

                Case 996

                    StrGroupToShowValuesOf = cnstGroupGroWatt


                Case 997

                    StrGroupToShowValuesOf = cnstGroupSolarEdge


                Case 999

                    'Display All inverters
                    StrGroupToShowValuesOf = "All"


            End Select

            ' Runs for every group code and for "All". It sums the same day columns as the
            ' single-inverter branch, but over every matching inverter, and it hides the boxes
            ' that only make sense for one inverter.
            If StrGroupToShowValuesOf <> Nothing Then
                'don't show day labels
                LblstartDateSystem.Visible = False
                TxtStartDateInverter.Visible = False
                LblNumberOfDaysInOperation.Visible = False
                TxtNumberOfDaysInOperation.Visible = False
                LblOperatingHours.Visible = False
                TxtOperatingHours.Visible = False
                LblHours.Visible = False

                For intMonth = 0 To IsLeapYear(CmbYear.Text)

                    For Pv = 0 To FORPvSys
                        ' With the key "All" the Or makes every inverter count, whatever its group
                        ' field holds.
                        If IsInShownGroup(StrInverter(Pv, 2), StrGroupToShowValuesOf) Or StrGroupToShowValuesOf = "All" Then

                            ' Grab the data for the label

                            'Yield
                            TotaalOp = TotaalOp + StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + Pv * NumberOfInverterVariablesInYearTable))
                            ' TotaalOp collects both energy columns of every matching inverter
                            ' over all days. It is the basis for the yield, CO2, kWh per kWp and
                            ' average boxes.
                            TotaalOp = TotaalOp + StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 1 + Pv * NumberOfInverterVariablesInYearTable))

                            'find all the sunhours
                            TotaalUren = StringToDouble((TotaalUren + StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 2 + Pv * NumberOfInverterVariablesInYearTable))).ToString("F2").Replace(",", "."))

                            'Money saved
                            MoneyAlreadyPayedBack = MoneyAlreadyPayedBack + StringToDouble((StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + Pv * NumberOfInverterVariablesInYearTable)) * StringToDouble(StrYearlyData(intMonth, kWhTariffT1InDaysTable)) * 0.01).ToString().Replace(",", "."))

                            ' The money saved follows the same tariff pairing as the
                            ' single-inverter branch, but summed over all matching inverters.
                            MoneyAlreadyPayedBack = MoneyAlreadyPayedBack + StringToDouble((StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 1 + Pv * NumberOfInverterVariablesInYearTable)) * StringToDouble(StrYearlyData(intMonth, kWhTariffT2InDaysTable)) * 0.01).ToString().Replace(",", "."))

                        End If
                    Next Pv

                    If StrJaaringelezen = Year(Now) Then
                        If Format(Now, "yyMMdd") >= StrYearlyData(intMonth, DatumInDaysTable) Then
                            BlFound = True
                        Else
                            BlFound = False
                        End If
                    Else
                        BlFound = True
                    End If

                    ' Each day's value for the best and worst day search is the group's combined
                    ' production that day, rebuilt from both energy columns of every matching
                    ' inverter.
                    If BlFound = True Then
                        'If selected day is after todays date then do not count this day
                        If intMonth <= DayOfYear Then

                            'Find the maximum value
                            DummyDouble = 0
                            For Pv = 0 To FORPvSys
                                If IsInShownGroup(StrInverter(Pv, 2), StrGroupToShowValuesOf) Or StrGroupToShowValuesOf = "All" Then
                                    DummyDouble = DummyDouble + StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + Pv * NumberOfInverterVariablesInYearTable))
                                    DummyDouble = DummyDouble + StringToDouble(StrYearlyData(intMonth, FirstVariableInverterInDaysTable + 1 + Pv * NumberOfInverterVariablesInYearTable))
                                End If
                            Next Pv

                            If DummyDouble > StringToDouble(MaxkWh) Then
                                MaxMonth = Mid(StrYearlyData(intMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(intMonth, DatumInDaysTable), 3, 2)
                                MaxkWh = DummyDouble
                            End If

                            If DummyDouble < StringToDouble(MinkWh) And StrYearlyData(intMonth, DatumInDaysTable) <> Format(Now, "yyMMdd") Then
                                MinMonth = Mid(StrYearlyData(intMonth, DatumInDaysTable), 5, 2) & "-" & Mid(StrYearlyData(intMonth, DatumInDaysTable), 3, 2)
                                MinkWh = DummyDouble
                            End If
                        End If
                    End If
                Next
                ' The divisor for kWh per kWp is the sum of column 14 over the same inverters
                ' whose yield was summed.
                For Pv = 0 To FORPvSys
                    If IsInShownGroup(StrInverter(Pv, 2), StrGroupToShowValuesOf) Or StrGroupToShowValuesOf = "All" Then
                        'Find the total kWp
                        TotalkWp = TotalkWp + StringToDouble(StrInverter(Pv, 14))
                    End If
                Next Pv

                TxtCO2Saved.Text = (TotaalOp * dblCO2kWh).ToString("F2").Replace(",", ".")

                TxtYield.Text = TotaalOp.ToString("F2").Replace(",", ".")
                TxtMoneySaved2.Text = MoneyAlreadyPayedBack.ToString("F2").Replace(",", ".")
                TxtkWhkWp.Text = (TotaalOp / TotalkWp * 1000.0).ToString("F2").Replace(",", ".")
                ShowMinMaxProduced(MinMonth, MinkWh, MaxMonth, MaxkWh)
            End If

            ' Pv is reused as the number of days for the average. A past year uses the loaded day
            ' range plus one, and the current year uses DayOfYear plus one.
            If CmbYear.Text <> Trim(CStr(Year(Now))) Then
                ' For example, a last day index of 364 gives 365 days, so a yield of 3650 kWh
                ' averages 10.00 per day.
                Pv = IsLeapYear(CmbYear.Text) + 1
            Else
                ' DayOfYear is the value stored when the year was loaded, so a long-open form
                ' keeps the day count from that moment.
                Pv = DayOfYear + 1
            End If

            Dim avg As Double

            ' With no yield the average is set to 0 directly.
            If TotaalOp > 0 Then
                avg = (TotaalOp / Pv)
            Else
                avg = 0
            End If

            TxtAverage.Text = avg.ToString("F2").Replace(",", ".")

            m_myPane = Nothing

            'Hide that the calculations are running
            LblCalculating.Visible = False
            tbcCharts.Enabled = True

            ' The re-entry flag is cleared here as well as at the end, because the group and total
            ' views return early just below.
            DrawYearlyGraphActive = False

            ' Group and total codes are above FORPvSys, and the start-date part that follows
            ' indexes StrInverter by InverterID, so those views stop here after putting back the
            ' DoEvents flag.
            If InverterID > FORPvSys Then
                BlDoEventsEnabled = BlOldValueDoEventLoop
                DrawYearlyGraphActive = False
                Exit Sub
            End If

            ' The start date field is read as two day characters, two month characters and four
            ' year characters. That rebuilt dd-MM-yyyy text is then parsed back with the invariant
            ' culture to count the days since that date.
            If StrInverter(InverterID, 9) <> "" Then

                ' Show start date
                TxtStartDateInverter.Text = Mid(StrInverter(InverterID, 9), 1, 2) & "-" & Mid(StrInverter(InverterID, 9), 3, 2) & "-" & Mid(StrInverter(InverterID, 9), 5, 4)

                ' DateDiff with a day interval counts whole days from the start date to today; the
                ' week arguments do not affect a day count.
                TxtNumberOfDaysInOperation.Text = DateDiff(DateInterval.Day, DateTime.ParseExact(TxtStartDateInverter.Text, "dd-MM-yyyy", CultureInfo.InvariantCulture), Today, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

            End If

        Catch ex As Exception
            ' On any failure the calculating label is hidden and the tab control and database flag
            ' are reset. The chart may stay partly drawn, and the flags are restored after the
            ' Try.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
            LblCalculating.Visible = False
            tbcCharts.Enabled = True
            BlDatabasePending = False
        End Try

        ' Both the normal path and the Catch path end here, restoring the caller's DoEvents
        ' setting and allowing the next call to draw.
        BlDoEventsEnabled = BlOldValueDoEventLoop
        DrawYearlyGraphActive = False
    End Sub

    ''' <summary>
    ''' Tells whether an inverter group field belongs to the shown group. The Mastervolt group
    ''' covers both the XS and the QS group names.
    ''' </summary>
    Private Function IsInShownGroup(ByVal StrGroupField As String, ByVal StrGroup As String) As Boolean
        ' Only the exact concatenation of the two Mastervolt constants triggers this branch, so a
        ' field containing either name alone counts as Mastervolt.
        If StrGroup = cnstGroupMastervoltXS + cnstGroupMastervoltQS Then
            Return StrGroupField.Contains(cnstGroupMastervoltXS) Or StrGroupField.Contains(cnstGroupMastervoltQS)
        End If
        ' Contains is a substring test, so a group field that merely includes the key text
        ' anywhere also counts as a member.
        Return StrGroupField.Contains(StrGroup)
    End Function


End Class
