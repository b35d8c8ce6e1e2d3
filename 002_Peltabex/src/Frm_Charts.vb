' Partial designer-side definition of the charts form. It declares the controls the form works
' with, among them a ZedGraph chart, a month calendar, a recalculation timer and detail
' checkboxes. It also holds per-inverter maximum-yield fields and arrays sized from shared system
' counts. The constructor builds the controls through InitializeComponent, and Dispose releases
' the designer's component container.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Frm_Charts
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses, and they
    ''' stay attached when a field is reassigned.
    ''' </summary>
    Friend WithEvents LblInverterMonthYear As System.Windows.Forms.Label
    Friend WithEvents LblkWhkWp2 As System.Windows.Forms.Label
    Friend WithEvents TxtkWhkWp As System.Windows.Forms.Label
    Friend WithEvents CmbInverterDay As System.Windows.Forms.ComboBox
    Friend WithEvents LblInverterDay As System.Windows.Forms.Label
    Friend WithEvents ChkPower As System.Windows.Forms.CheckBox
    Friend WithEvents grpShowDetails As System.Windows.Forms.GroupBox
    Friend WithEvents ChkTemperature As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPanelVoltage As System.Windows.Forms.CheckBox
    Friend WithEvents ChkYield As System.Windows.Forms.CheckBox
    Friend WithEvents LblDailyYield As System.Windows.Forms.Label
    Friend WithEvents LblAveragePower As System.Windows.Forms.Label
    Friend WithEvents LblMoneySaved As System.Windows.Forms.Label
    Friend WithEvents LblkWh As System.Windows.Forms.Label
    Friend WithEvents LblCurrency As System.Windows.Forms.Label
    Friend WithEvents LblWatt As System.Windows.Forms.Label
    Friend WithEvents LblkWhkWp As System.Windows.Forms.Label
    Friend WithEvents TxtAveragePower As System.Windows.Forms.Label
    Friend WithEvents TxtDailykWhkWp As System.Windows.Forms.Label
    Friend WithEvents TxtDailyYield As System.Windows.Forms.Label
    Friend WithEvents TxtMoneySaved As System.Windows.Forms.Label
    Friend WithEvents grfCharts As ZedGraph.ZedGraphControl
    Friend WithEvents LblCalculating As System.Windows.Forms.Label
    Friend WithEvents Calendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents TmrRecalculate As System.Windows.Forms.Timer

    Private DrawDailyGraphActive As Boolean
    Private DrawMonthlyGraphActive As Boolean
    Private DrawYearlyGraphActive As Boolean
    ''' <summary>
    ''' Starts as today's date formatted as a six-digit year-month-day string, two digits each.
    ''' </summary>
    Private CalendarDate As String = Format(Now, "yyMMdd")
    Public SelectedMonth As Integer = 0
    Private NumberOfDifferentInverters As Integer = 0

    ''' <summary>
    ''' Daily maximum yields, one per inverter kind, start at zero.
    ''' </summary>
    Private MaxDailyYieldOke4 As Double = 0
    Private MaxDailyYieldSoladin600 As Double = 0
    Private MaxDailyYieldChint As Double = 0
    Private MaxDailyYieldWindmaster500 As Double = 0
    Private MaxDailyYieldTress As Double = 0
    Private MaxDailyYieldMastervolt As Double = 0
    Private MaxDailyYieldGroWatt As Double = 0
    Private MaxDailyYieldSolarEdge As Double = 0

    ''' <summary>
    ''' Monthly counterparts of the daily maxima, also starting at zero.
    ''' </summary>
    Private MaxMonthlyYieldOke4 As Double = 0
    Private MaxMonthlyYieldSoladin600 As Double = 0
    Private MaxMonthlyYieldChint As Double = 0
    Private MaxMonthlyYieldWindmaster500 As Double = 0
    Private MaxMonthlyYieldTress As Double = 0
    Private MaxMonthlyYieldMastervolt As Double = 0
    Private MaxMonthlyYieldGroWatt As Double = 0
    Private MaxMonthlyYieldSolarEdge As Double = 0

    ''' <summary>
    ''' VB array bounds are upper bounds, so this holds NumberOfPVSystems + 1 elements. The bound is
    ''' read when the form instance is created, so later changes to it do not resize the array.
    ''' </summary>
    Private dlbSunHours(
        NumberOfPVSystems) As Double
    Private dblYearlyYield(
        FORPvSys) As Double
    Private dlbMoneySaved(
        FORPvSys) As Double
    Private Tariff As Double
    ''' <summary>
    ''' Captures DagvanJaar once at construction; later changes to DagvanJaar are not reflected
    ''' here.
    ''' </summary>
    Private DayOfYear As Integer = DagvanJaar
    Private LoadedDate As String
    Private LoadedYear As Integer
    ''' <summary>
    ''' The second upper bound grows with FORPvSys. For example, FORPvSys = 2 gives 5*2+5 = 15,
    ''' which is 16 columns (0 to 15).
    ''' </summary>
    Private StrMinYieldGraph(
        shMinYieldCounter,
        5 * FORPvSys + 5) As String
    ''' <summary>
    ''' Starts as a 1x1 array instead of Nothing, so reading its bounds before it is replaced does
    ''' not fail.
    ''' </summary>
    Private StrYearlyData(
        ,
        ) As String = New String(0, 0) {}

    ''' <summary>
    ''' InitializeComponent must run before any of the control fields are used, because it creates
    ''' them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is true only on an explicit Dispose call; the Nothing check covers a form
        ' whose designer registered no components.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's disposal runs whether or not Disposing is true.
        MyBase.Dispose(Disposing)
    End Sub

End Class
