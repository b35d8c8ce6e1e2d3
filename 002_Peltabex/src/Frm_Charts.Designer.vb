Partial Class Frm_Charts
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Charts))
        Me.tbcCharts = New System.Windows.Forms.TabControl()
        Me.TabDailyCharts = New System.Windows.Forms.TabPage()
        Me.Calendar = New System.Windows.Forms.MonthCalendar()
        Me.TxtMoneySaved = New System.Windows.Forms.Label()
        Me.TxtDailykWhkWp = New System.Windows.Forms.Label()
        Me.TxtDailyYield = New System.Windows.Forms.Label()
        Me.TxtAveragePower = New System.Windows.Forms.Label()
        Me.LblkWhkWp = New System.Windows.Forms.Label()
        Me.LblkWh = New System.Windows.Forms.Label()
        Me.LblCurrency = New System.Windows.Forms.Label()
        Me.LblWatt = New System.Windows.Forms.Label()
        Me.LblMoneySaved = New System.Windows.Forms.Label()
        Me.LblDailyYield = New System.Windows.Forms.Label()
        Me.LblAveragePower = New System.Windows.Forms.Label()
        Me.grpShowDetails = New System.Windows.Forms.GroupBox()
        Me.ChkTemperature = New System.Windows.Forms.CheckBox()
        Me.ChkPanelVoltage = New System.Windows.Forms.CheckBox()
        Me.ChkYield = New System.Windows.Forms.CheckBox()
        Me.ChkPower = New System.Windows.Forms.CheckBox()
        Me.CmbInverterDay = New System.Windows.Forms.ComboBox()
        Me.LblInverterDay = New System.Windows.Forms.Label()
        Me.TabMonthlyYearlyCharts = New System.Windows.Forms.TabPage()
        Me.CmbInverterMonthYear = New System.Windows.Forms.ComboBox()
        Me.LblInverterMonthYear = New System.Windows.Forms.Label()
        Me.LblkWhkWp2 = New System.Windows.Forms.Label()
        Me.TxtkWhkWp = New System.Windows.Forms.Label()
        Me.CmbMonth = New System.Windows.Forms.ComboBox()
        Me.CmbYear = New System.Windows.Forms.ComboBox()
        Me.LblkWhPerDay = New System.Windows.Forms.Label()
        Me.TxtAverage = New System.Windows.Forms.Label()
        Me.LblAverage = New System.Windows.Forms.Label()
        Me.TxtCO2Saved = New System.Windows.Forms.Label()
        Me.LblKg = New System.Windows.Forms.Label()
        Me.LblCO2Saved = New System.Windows.Forms.Label()
        Me.LblMonth = New System.Windows.Forms.Label()
        Me.LblCurrency2 = New System.Windows.Forms.Label()
        Me.TxtRedemption = New System.Windows.Forms.Label()
        Me.LblRedemption = New System.Windows.Forms.Label()
        Me.TxtLeastProducedAt = New System.Windows.Forms.Label()
        Me.TxtMostProducedAt = New System.Windows.Forms.Label()
        Me.LblLeastProducedAt = New System.Windows.Forms.Label()
        Me.LblMostProducedAt = New System.Windows.Forms.Label()
        Me.LblCurrency3 = New System.Windows.Forms.Label()
        Me.TxtMoneySaved2 = New System.Windows.Forms.Label()
        Me.LblMoneySaved2 = New System.Windows.Forms.Label()
        Me.TxtStartDateInverter = New System.Windows.Forms.Label()
        Me.LblstartDateSystem = New System.Windows.Forms.Label()
        Me.LblNumberOfDaysInOperation = New System.Windows.Forms.Label()
        Me.TxtNumberOfDaysInOperation = New System.Windows.Forms.Label()
        Me.LblkWh2 = New System.Windows.Forms.Label()
        Me.TxtYield = New System.Windows.Forms.Label()
        Me.LblYield = New System.Windows.Forms.Label()
        Me.LblHours = New System.Windows.Forms.Label()
        Me.TxtOperatingHours = New System.Windows.Forms.Label()
        Me.LblOperatingHours = New System.Windows.Forms.Label()
        Me.LblYear = New System.Windows.Forms.Label()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.grfCharts = New ZedGraph.ZedGraphControl()
        Me.LblCalculating = New System.Windows.Forms.Label()
        Me.TmrRecalculate = New System.Windows.Forms.Timer(Me.components)
        Me.tbcCharts.SuspendLayout()
        Me.TabDailyCharts.SuspendLayout()
        Me.grpShowDetails.SuspendLayout()
        Me.TabMonthlyYearlyCharts.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcCharts
        '
        Me.tbcCharts.Controls.Add(Me.TabDailyCharts)
        Me.tbcCharts.Controls.Add(Me.TabMonthlyYearlyCharts)
        resources.ApplyResources(Me.tbcCharts, "tbcCharts")
        Me.tbcCharts.Name = "tbcCharts"
        Me.tbcCharts.SelectedIndex = 0
        '
        'TabDailyCharts
        '
        Me.TabDailyCharts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabDailyCharts.Controls.Add(Me.Calendar)
        Me.TabDailyCharts.Controls.Add(Me.TxtMoneySaved)
        Me.TabDailyCharts.Controls.Add(Me.TxtDailykWhkWp)
        Me.TabDailyCharts.Controls.Add(Me.TxtDailyYield)
        Me.TabDailyCharts.Controls.Add(Me.TxtAveragePower)
        Me.TabDailyCharts.Controls.Add(Me.LblkWhkWp)
        Me.TabDailyCharts.Controls.Add(Me.LblkWh)
        Me.TabDailyCharts.Controls.Add(Me.LblCurrency)
        Me.TabDailyCharts.Controls.Add(Me.LblWatt)
        Me.TabDailyCharts.Controls.Add(Me.LblMoneySaved)
        Me.TabDailyCharts.Controls.Add(Me.LblDailyYield)
        Me.TabDailyCharts.Controls.Add(Me.LblAveragePower)
        Me.TabDailyCharts.Controls.Add(Me.grpShowDetails)
        Me.TabDailyCharts.Controls.Add(Me.CmbInverterDay)
        Me.TabDailyCharts.Controls.Add(Me.LblInverterDay)
        resources.ApplyResources(Me.TabDailyCharts, "TabDailyCharts")
        Me.TabDailyCharts.Name = "TabDailyCharts"
        Me.TabDailyCharts.UseVisualStyleBackColor = True
        '
        'Calendar
        '
        Me.Calendar.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.Calendar, "Calendar")
        Me.Calendar.MaxSelectionCount = 1
        Me.Calendar.Name = "Calendar"
        '
        'TxtMoneySaved
        '
        resources.ApplyResources(Me.TxtMoneySaved, "TxtMoneySaved")
        Me.TxtMoneySaved.Name = "TxtMoneySaved"
        '
        'TxtDailykWhkWp
        '
        resources.ApplyResources(Me.TxtDailykWhkWp, "TxtDailykWhkWp")
        Me.TxtDailykWhkWp.Name = "TxtDailykWhkWp"
        '
        'TxtDailyYield
        '
        resources.ApplyResources(Me.TxtDailyYield, "TxtDailyYield")
        Me.TxtDailyYield.Name = "TxtDailyYield"
        '
        'TxtAveragePower
        '
        resources.ApplyResources(Me.TxtAveragePower, "TxtAveragePower")
        Me.TxtAveragePower.Name = "TxtAveragePower"
        '
        'LblkWhkWp
        '
        resources.ApplyResources(Me.LblkWhkWp, "LblkWhkWp")
        Me.LblkWhkWp.Name = "LblkWhkWp"
        '
        'LblkWh
        '
        resources.ApplyResources(Me.LblkWh, "LblkWh")
        Me.LblkWh.Name = "LblkWh"
        '
        'LblCurrency
        '
        resources.ApplyResources(Me.LblCurrency, "LblCurrency")
        Me.LblCurrency.Name = "LblCurrency"
        '
        'LblWatt
        '
        resources.ApplyResources(Me.LblWatt, "LblWatt")
        Me.LblWatt.Name = "LblWatt"
        '
        'LblMoneySaved
        '
        resources.ApplyResources(Me.LblMoneySaved, "LblMoneySaved")
        Me.LblMoneySaved.Name = "LblMoneySaved"
        '
        'LblDailyYield
        '
        resources.ApplyResources(Me.LblDailyYield, "LblDailyYield")
        Me.LblDailyYield.Name = "LblDailyYield"
        '
        'LblAveragePower
        '
        resources.ApplyResources(Me.LblAveragePower, "LblAveragePower")
        Me.LblAveragePower.Name = "LblAveragePower"
        '
        'grpShowDetails
        '
        Me.grpShowDetails.Controls.Add(Me.ChkTemperature)
        Me.grpShowDetails.Controls.Add(Me.ChkPanelVoltage)
        Me.grpShowDetails.Controls.Add(Me.ChkYield)
        Me.grpShowDetails.Controls.Add(Me.ChkPower)
        resources.ApplyResources(Me.grpShowDetails, "grpShowDetails")
        Me.grpShowDetails.Name = "grpShowDetails"
        Me.grpShowDetails.TabStop = False
        '
        'ChkTemperature
        '
        resources.ApplyResources(Me.ChkTemperature, "ChkTemperature")
        Me.ChkTemperature.Name = "ChkTemperature"
        Me.ChkTemperature.UseVisualStyleBackColor = True
        '
        'ChkPanelVoltage
        '
        resources.ApplyResources(Me.ChkPanelVoltage, "ChkPanelVoltage")
        Me.ChkPanelVoltage.Name = "ChkPanelVoltage"
        Me.ChkPanelVoltage.UseVisualStyleBackColor = True
        '
        'ChkYield
        '
        resources.ApplyResources(Me.ChkYield, "ChkYield")
        Me.ChkYield.Name = "ChkYield"
        Me.ChkYield.UseVisualStyleBackColor = True
        '
        'ChkPower
        '
        resources.ApplyResources(Me.ChkPower, "ChkPower")
        Me.ChkPower.Checked = True
        Me.ChkPower.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPower.Name = "ChkPower"
        Me.ChkPower.UseVisualStyleBackColor = True
        '
        'CmbInverterDay
        '
        Me.CmbInverterDay.FormattingEnabled = True
        resources.ApplyResources(Me.CmbInverterDay, "CmbInverterDay")
        Me.CmbInverterDay.Name = "CmbInverterDay"
        '
        'LblInverterDay
        '
        resources.ApplyResources(Me.LblInverterDay, "LblInverterDay")
        Me.LblInverterDay.Name = "LblInverterDay"
        '
        'TabMonthlyYearlyCharts
        '
        Me.TabMonthlyYearlyCharts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.CmbInverterMonthYear)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblInverterMonthYear)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblkWhkWp2)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtkWhkWp)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.CmbMonth)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.CmbYear)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblkWhPerDay)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtAverage)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblAverage)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtCO2Saved)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblKg)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblCO2Saved)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblMonth)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblCurrency2)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtRedemption)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblRedemption)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtLeastProducedAt)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtMostProducedAt)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblLeastProducedAt)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblMostProducedAt)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblCurrency3)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtMoneySaved2)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblMoneySaved2)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtStartDateInverter)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblstartDateSystem)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblNumberOfDaysInOperation)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtNumberOfDaysInOperation)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblkWh2)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtYield)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblYield)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblHours)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.TxtOperatingHours)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblOperatingHours)
        Me.TabMonthlyYearlyCharts.Controls.Add(Me.LblYear)
        resources.ApplyResources(Me.TabMonthlyYearlyCharts, "TabMonthlyYearlyCharts")
        Me.TabMonthlyYearlyCharts.Name = "TabMonthlyYearlyCharts"
        Me.TabMonthlyYearlyCharts.UseVisualStyleBackColor = True
        '
        'CmbInverterMonthYear
        '
        Me.CmbInverterMonthYear.FormattingEnabled = True
        resources.ApplyResources(Me.CmbInverterMonthYear, "CmbInverterMonthYear")
        Me.CmbInverterMonthYear.Name = "CmbInverterMonthYear"
        '
        'LblInverterMonthYear
        '
        Me.LblInverterMonthYear.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LblInverterMonthYear, "LblInverterMonthYear")
        Me.LblInverterMonthYear.Name = "LblInverterMonthYear"
        '
        'LblkWhkWp2
        '
        Me.LblkWhkWp2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LblkWhkWp2, "LblkWhkWp2")
        Me.LblkWhkWp2.Name = "LblkWhkWp2"
        '
        'TxtkWhkWp
        '
        Me.TxtkWhkWp.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.TxtkWhkWp, "TxtkWhkWp")
        Me.TxtkWhkWp.Name = "TxtkWhkWp"
        '
        'CmbMonth
        '
        Me.CmbMonth.BackColor = System.Drawing.SystemColors.Window
        Me.CmbMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbMonth.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.CmbMonth, "CmbMonth")
        Me.CmbMonth.Name = "CmbMonth"
        '
        'CmbYear
        '
        Me.CmbYear.BackColor = System.Drawing.SystemColors.Window
        Me.CmbYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbYear.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.CmbYear, "CmbYear")
        Me.CmbYear.Name = "CmbYear"
        Me.CmbYear.Sorted = True
        '
        'LblkWhPerDay
        '
        Me.LblkWhPerDay.BackColor = System.Drawing.Color.Transparent
        Me.LblkWhPerDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblkWhPerDay.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblkWhPerDay, "LblkWhPerDay")
        Me.LblkWhPerDay.Name = "LblkWhPerDay"
        '
        'TxtAverage
        '
        Me.TxtAverage.BackColor = System.Drawing.Color.Transparent
        Me.TxtAverage.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtAverage.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtAverage, "TxtAverage")
        Me.TxtAverage.Name = "TxtAverage"
        '
        'LblAverage
        '
        Me.LblAverage.BackColor = System.Drawing.Color.Transparent
        Me.LblAverage.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAverage.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblAverage, "LblAverage")
        Me.LblAverage.Name = "LblAverage"
        '
        'TxtCO2Saved
        '
        Me.TxtCO2Saved.BackColor = System.Drawing.Color.Transparent
        Me.TxtCO2Saved.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtCO2Saved.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtCO2Saved, "TxtCO2Saved")
        Me.TxtCO2Saved.Name = "TxtCO2Saved"
        '
        'LblKg
        '
        Me.LblKg.BackColor = System.Drawing.Color.Transparent
        Me.LblKg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblKg.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblKg, "LblKg")
        Me.LblKg.Name = "LblKg"
        '
        'LblCO2Saved
        '
        Me.LblCO2Saved.BackColor = System.Drawing.Color.Transparent
        Me.LblCO2Saved.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCO2Saved.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCO2Saved, "LblCO2Saved")
        Me.LblCO2Saved.Name = "LblCO2Saved"
        '
        'LblMonth
        '
        Me.LblMonth.BackColor = System.Drawing.Color.Transparent
        Me.LblMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMonth.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblMonth, "LblMonth")
        Me.LblMonth.Name = "LblMonth"
        '
        'LblCurrency2
        '
        Me.LblCurrency2.BackColor = System.Drawing.Color.Transparent
        Me.LblCurrency2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrency2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrency2, "LblCurrency2")
        Me.LblCurrency2.Name = "LblCurrency2"
        '
        'TxtRedemption
        '
        Me.TxtRedemption.BackColor = System.Drawing.Color.Transparent
        Me.TxtRedemption.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtRedemption.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtRedemption, "TxtRedemption")
        Me.TxtRedemption.Name = "TxtRedemption"
        '
        'LblRedemption
        '
        Me.LblRedemption.BackColor = System.Drawing.Color.Transparent
        Me.LblRedemption.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRedemption.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblRedemption, "LblRedemption")
        Me.LblRedemption.Name = "LblRedemption"
        '
        'TxtLeastProducedAt
        '
        Me.TxtLeastProducedAt.BackColor = System.Drawing.Color.Transparent
        Me.TxtLeastProducedAt.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtLeastProducedAt.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtLeastProducedAt, "TxtLeastProducedAt")
        Me.TxtLeastProducedAt.Name = "TxtLeastProducedAt"
        '
        'TxtMostProducedAt
        '
        Me.TxtMostProducedAt.BackColor = System.Drawing.Color.Transparent
        Me.TxtMostProducedAt.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtMostProducedAt.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtMostProducedAt, "TxtMostProducedAt")
        Me.TxtMostProducedAt.Name = "TxtMostProducedAt"
        '
        'LblLeastProducedAt
        '
        Me.LblLeastProducedAt.BackColor = System.Drawing.Color.Transparent
        Me.LblLeastProducedAt.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLeastProducedAt.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblLeastProducedAt, "LblLeastProducedAt")
        Me.LblLeastProducedAt.Name = "LblLeastProducedAt"
        '
        'LblMostProducedAt
        '
        Me.LblMostProducedAt.BackColor = System.Drawing.Color.Transparent
        Me.LblMostProducedAt.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMostProducedAt.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblMostProducedAt, "LblMostProducedAt")
        Me.LblMostProducedAt.Name = "LblMostProducedAt"
        '
        'LblCurrency3
        '
        Me.LblCurrency3.BackColor = System.Drawing.Color.Transparent
        Me.LblCurrency3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrency3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrency3, "LblCurrency3")
        Me.LblCurrency3.Name = "LblCurrency3"
        '
        'TxtMoneySaved2
        '
        Me.TxtMoneySaved2.BackColor = System.Drawing.Color.Transparent
        Me.TxtMoneySaved2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtMoneySaved2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtMoneySaved2, "TxtMoneySaved2")
        Me.TxtMoneySaved2.Name = "TxtMoneySaved2"
        '
        'LblMoneySaved2
        '
        Me.LblMoneySaved2.BackColor = System.Drawing.Color.Transparent
        Me.LblMoneySaved2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMoneySaved2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblMoneySaved2, "LblMoneySaved2")
        Me.LblMoneySaved2.Name = "LblMoneySaved2"
        '
        'TxtStartDateInverter
        '
        Me.TxtStartDateInverter.BackColor = System.Drawing.Color.Transparent
        Me.TxtStartDateInverter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtStartDateInverter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtStartDateInverter, "TxtStartDateInverter")
        Me.TxtStartDateInverter.Name = "TxtStartDateInverter"
        '
        'LblstartDateSystem
        '
        Me.LblstartDateSystem.BackColor = System.Drawing.Color.Transparent
        Me.LblstartDateSystem.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblstartDateSystem.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblstartDateSystem, "LblstartDateSystem")
        Me.LblstartDateSystem.Name = "LblstartDateSystem"
        '
        'LblNumberOfDaysInOperation
        '
        Me.LblNumberOfDaysInOperation.BackColor = System.Drawing.Color.Transparent
        Me.LblNumberOfDaysInOperation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNumberOfDaysInOperation.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblNumberOfDaysInOperation, "LblNumberOfDaysInOperation")
        Me.LblNumberOfDaysInOperation.Name = "LblNumberOfDaysInOperation"
        '
        'TxtNumberOfDaysInOperation
        '
        Me.TxtNumberOfDaysInOperation.BackColor = System.Drawing.Color.Transparent
        Me.TxtNumberOfDaysInOperation.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtNumberOfDaysInOperation.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtNumberOfDaysInOperation, "TxtNumberOfDaysInOperation")
        Me.TxtNumberOfDaysInOperation.Name = "TxtNumberOfDaysInOperation"
        '
        'LblkWh2
        '
        Me.LblkWh2.BackColor = System.Drawing.Color.Transparent
        Me.LblkWh2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblkWh2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblkWh2, "LblkWh2")
        Me.LblkWh2.Name = "LblkWh2"
        '
        'TxtYield
        '
        Me.TxtYield.BackColor = System.Drawing.Color.Transparent
        Me.TxtYield.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtYield.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtYield, "TxtYield")
        Me.TxtYield.Name = "TxtYield"
        '
        'LblYield
        '
        Me.LblYield.BackColor = System.Drawing.Color.Transparent
        Me.LblYield.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblYield.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblYield, "LblYield")
        Me.LblYield.Name = "LblYield"
        '
        'LblHours
        '
        Me.LblHours.BackColor = System.Drawing.Color.Transparent
        Me.LblHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblHours.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblHours, "LblHours")
        Me.LblHours.Name = "LblHours"
        '
        'TxtOperatingHours
        '
        Me.TxtOperatingHours.BackColor = System.Drawing.Color.Transparent
        Me.TxtOperatingHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtOperatingHours.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtOperatingHours, "TxtOperatingHours")
        Me.TxtOperatingHours.Name = "TxtOperatingHours"
        '
        'LblOperatingHours
        '
        Me.LblOperatingHours.BackColor = System.Drawing.Color.Transparent
        Me.LblOperatingHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOperatingHours.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblOperatingHours, "LblOperatingHours")
        Me.LblOperatingHours.Name = "LblOperatingHours"
        '
        'LblYear
        '
        Me.LblYear.BackColor = System.Drawing.Color.Transparent
        Me.LblYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblYear.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblYear, "LblYear")
        Me.LblYear.Name = "LblYear"
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCloseForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCloseForm.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.BtnCloseForm, "BtnCloseForm")
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.UseVisualStyleBackColor = False
        '
        'grfCharts
        '
        Me.grfCharts.BackColor = System.Drawing.SystemColors.Control
        Me.grfCharts.EditButtons = System.Windows.Forms.MouseButtons.Left
        Me.grfCharts.IsShowPointValues = True
        resources.ApplyResources(Me.grfCharts, "grfCharts")
        Me.grfCharts.Name = "grfCharts"
        Me.grfCharts.PanModifierKeys = System.Windows.Forms.Keys.Shift
        Me.grfCharts.ScrollGrace = 0R
        Me.grfCharts.ScrollMaxX = 0R
        Me.grfCharts.ScrollMaxY = 0R
        Me.grfCharts.ScrollMaxY2 = 0R
        Me.grfCharts.ScrollMinX = 0R
        Me.grfCharts.ScrollMinY = 0R
        Me.grfCharts.ScrollMinY2 = 0R
        '
        'LblCalculating
        '
        Me.LblCalculating.BackColor = System.Drawing.SystemColors.Desktop
        resources.ApplyResources(Me.LblCalculating, "LblCalculating")
        Me.LblCalculating.ForeColor = System.Drawing.Color.Gold
        Me.LblCalculating.Name = "LblCalculating"
        '
        'Frm_Charts
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BtnCloseForm
        Me.Controls.Add(Me.LblCalculating)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.tbcCharts)
        Me.Controls.Add(Me.grfCharts)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Charts"
        Me.tbcCharts.ResumeLayout(False)
        Me.TabDailyCharts.ResumeLayout(False)
        Me.grpShowDetails.ResumeLayout(False)
        Me.grpShowDetails.PerformLayout()
        Me.TabMonthlyYearlyCharts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcCharts As System.Windows.Forms.TabControl
    Friend WithEvents TabDailyCharts As System.Windows.Forms.TabPage
    Public WithEvents BtnCloseForm As System.Windows.Forms.Button
    Friend WithEvents TabMonthlyYearlyCharts As System.Windows.Forms.TabPage
    Friend WithEvents CmbInverterMonthYear As System.Windows.Forms.ComboBox
End Class
