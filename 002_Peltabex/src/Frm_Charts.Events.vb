' Event handlers for the charts form send each user action to one of three drawers:
' DrawYearlyGraph, DrawMonthlyGraph or DrawDailyGraph, each given the selected inverter index.
' Daily redraws go through RecalculateDailyGraph, which forces a valid inverter selection and
' turns BlDoEventsEnabled off while drawing. The calendar only records the picked date in
' CalendarDate. The recalculation timer redraws the daily graph when that date differs from
' LoadedDate and the first tab is shown. Closing clears the shared yearly arrays before handing
' control back to the main form.
Imports ADODB
Imports ADOX
Imports System.Data.OleDb
Imports ZedGraph

Partial Friend Class Frm_Charts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaves a 10 px margin top and left and a 200 px strip on the right, e.g. a 1000x700 client
    ''' area gives an 800x680 graph at (10,10).
    ''' </summary>
    Private Sub SetSize()
        grfCharts.Location = New System.Drawing.Point(10, 10)
        grfCharts.Size = New System.Drawing.Size(ClientRectangle.Width - 200, ClientRectangle.Height - 20)
    End Sub

    Public Sub ShowYearlyGraph()
        DrawYearlyGraph(CmbInverterMonthYear.SelectedIndex)
    End Sub

    Private Sub Frm_Statistieken_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Visible = True
        GetExistingDays()
        TranslateChartsForm()
        Initialize()
        ' The timer is enabled only after Initialize, and it is the last step of loading.
        TmrRecalculate.Enabled = True
    End Sub

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click

        ' Both shared arrays are replaced by 1x1 arrays, so the previous yearly data is released
        ' before the main form is shown again.
        StrYearlyData = New String(0, 0) {}
        StrMinYieldGraph = New String(0, 0) {}
        Hide()

        Frm_Main.WindowState = FormWindowState.Normal

        Frm_Main.ShowMain()
        Close()
    End Sub

    Private Sub CmbInverterMonthYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbInverterMonthYear.SelectedIndexChanged

        ' Setting SelectedIndex to 0 raises this handler again, so the nested call also draws the
        ' graph.
        If CmbInverterMonthYear.SelectedIndex < 0 Then
            CmbInverterMonthYear.SelectedIndex = 0
        End If

        ' Indexes below NumberOfPVSystems are inverters, whose display text comes from column 3 of
        ' StrInverter; higher indexes keep their own text.
        If CmbInverterMonthYear.SelectedIndex < NumberOfPVSystems Then
            CmbInverterMonthYear.Text = StrInverter(CmbInverterMonthYear.SelectedIndex, 3)
        End If

        ShowYearlyGraph()
    End Sub

    Private Sub CmbYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbYear.SelectedIndexChanged
        ' The month list is refilled first so that it matches the newly chosen year before
        ' drawing.
        FillMonthCombobox()

        If CmbInverterMonthYear.SelectedIndex < 0 Then
            CmbInverterMonthYear.SelectedIndex = 0
        End If

        DrawYearlyGraph(CmbInverterMonthYear.SelectedIndex)
    End Sub

    Private Sub CmbMonth_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbMonth.SelectedIndexChanged
        ' SelectedMonth is 1-based, so index 0 gives month 1.
        SelectedMonth = CmbMonth.SelectedIndex + 1
        ' The entry whose text is the translated AnnualYield label selects the yearly graph
        ' instead of a month.
        If CmbMonth.Text = Translate("AnnualYield") Then
            DrawYearlyGraph(CmbInverterMonthYear.SelectedIndex)
        Else
            DrawMonthlyGraph(CmbInverterMonthYear.SelectedIndex)
        End If
    End Sub

    Private Sub Tab_Control_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcCharts.SelectedIndexChanged
        Initialize()
    End Sub

    ''' <summary>
    ''' Redraws the daily graph through the same path as the checkboxes.
    ''' </summary>
    Private Sub DateTimePicker_ValueChanged(sender As Object, e As EventArgs)
        RecalculateDailyGraph()
    End Sub

    Sub RecalculateDailyGraph()
        ' The previous flag value is saved and restored rather than set to True, so nested calls
        ' keep the outer caller's setting.
        Dim blOldValue As Boolean = BlDoEventsEnabled
        BlDoEventsEnabled = False

        If CmbInverterDay.SelectedIndex < 0 Then
            CmbInverterDay.SelectedIndex = 0
        End If

        If CmbInverterDay.SelectedIndex < NumberOfPVSystems Then
            CmbInverterDay.Text = StrInverter(CmbInverterDay.SelectedIndex, 3)
        End If

        DrawDailyGraph(CmbInverterDay.SelectedIndex)

        BlDoEventsEnabled = blOldValue
    End Sub

    Private Sub ChkVermogen_Click(sender As Object, e As EventArgs) Handles ChkPower.Click
        ' With no inverter selected, inverter 0 is drawn directly without changing the combo box.
        If CmbInverterDay.SelectedIndex <> -1 Then
            RecalculateDailyGraph()
        Else
            DrawDailyGraph(0)
        End If
    End Sub

    Private Sub ChkOpbrengst_Click(sender As Object, e As EventArgs) Handles ChkYield.Click
        RecalculateDailyGraph()
    End Sub

    Private Sub ChkPaneelSpanning_Click(sender As Object, e As EventArgs) Handles ChkPanelVoltage.Click
        RecalculateDailyGraph()
    End Sub

    Private Sub ChkTemperatuur_Click(sender As Object, e As EventArgs) Handles ChkTemperature.Click
        RecalculateDailyGraph()
    End Sub

    Private Sub CmbInverterDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbInverterDay.SelectedIndexChanged
        RecalculateDailyGraph()
    End Sub

    Private Sub Calendar_DateChanged(sender As Object, e As DateRangeEventArgs) Handles Calendar.DateChanged
        ' Only stores the date as yyMMdd (15 March 2024 becomes "240315"); the timer performs the
        ' redraw.
        CalendarDate = Format(Calendar.SelectionStart, "yyMMdd")
    End Sub

    Private Sub TmrRecalculate_Tick(sender As Object, e As EventArgs) Handles TmrRecalculate.Tick
        If (tbcCharts.SelectedIndex = 0) Then
            If (CalendarDate <> LoadedDate) Then
                RecalculateDailyGraph()
            End If
        Else
            ' Once another tab is selected the timer switches itself off, and in this file only
            ' Load turns it back on.
            TmrRecalculate.Enabled = False
        End If
    End Sub

    Private Sub ShowMinMaxProduced(MinimumDate As String, MinimumYield As String, MaximumDate As String, MaximumYield As String)
        ' Both dates must be non-empty; otherwise both fields are cleared. Yields show two
        ' decimals with a dot, e.g. 12.5 as "12.50".
        If MaximumDate <> "" And MinimumDate <> "" Then
            TxtMostProducedAt.Text = MaximumDate & " (" & StringToDouble(MaximumYield).ToString("F2").Replace(",", ".") & ") kWh."
            TxtLeastProducedAt.Text = MinimumDate & " (" & StringToDouble(MinimumYield).ToString("F2").Replace(",", ".") & ") kWh."
        Else
            TxtMostProducedAt.Text = ""
            TxtLeastProducedAt.Text = ""
        End If
    End Sub
End Class
