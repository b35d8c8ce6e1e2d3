Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.MnuMain = New System.Windows.Forms.MenuStrip()
        Me.MnuCharts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDailyCharts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMonthlyYearlyCharts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddChintInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddGroWattInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddMastervoltInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddOK4Inverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddSoladinInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddTressInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddWindmasterInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddSolarEdgeInverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddDSSBoiler = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddSmartMeter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRemoveDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMergeMultipleSystems = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMiscellaneous = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuStatusMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuInverterMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSolarLogFtpMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSolarboilerMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAllMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFrancais = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDeutsch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCatalunya = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNederlands = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuInstallSoftwareUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDebugMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCompactDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuStartSWSInCommandScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuImportExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.TooLStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExportSolarLogData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRebuildSolarLogData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDataFromOldDatabaseTooLStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditDatabaseTooLStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.stbStatusBar = New System.Windows.Forms.StatusStrip()
        Me.stbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbData = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbSunRise = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbSunSet = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbLedDataOut = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabMain = New System.Windows.Forms.TabControl()
        Me.grpTop = New System.Windows.Forms.GroupBox()
        Me.LblHigestPeak = New System.Windows.Forms.Label()
        Me.TxtDailyYieldMoney = New System.Windows.Forms.Label()
        Me.LblDailyYieldMoney = New System.Windows.Forms.Label()
        Me.TxtTotalCO2SavedUpperScreen = New System.Windows.Forms.Label()
        Me.LblTotalCO2SavedUpperScreen = New System.Windows.Forms.Label()
        Me.TxtHigestPeak = New System.Windows.Forms.Label()
        Me.TxtDailyYieldUpperScreen = New System.Windows.Forms.Label()
        Me.TxtTotPowerUpperScreen = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerUpperScreen = New System.Windows.Forms.Label()
        Me.LblCurrentPowerUpperScreen = New System.Windows.Forms.Label()
        Me.LblDailyYieldUpperScreen = New System.Windows.Forms.Label()
        Me.LblTotPowerUpperScreen = New System.Windows.Forms.Label()
        Me.grpBottom = New System.Windows.Forms.GroupBox()
        Me.prbCurrentPower = New VerticalProgressBar()
        Me.LblOperatingHoursLowerScreen = New System.Windows.Forms.Label()
        Me.TxtEfficiencyLowerScreen = New System.Windows.Forms.Label()
        Me.LblEfficiencyLowerScreen = New System.Windows.Forms.Label()
        Me.pnlMultipleStrings = New System.Windows.Forms.Panel()
        Me.Txtstring3Power = New System.Windows.Forms.Label()
        Me.Txtstring3Current = New System.Windows.Forms.Label()
        Me.Txtstring3Voltage = New System.Windows.Forms.Label()
        Me.Txtstring3 = New System.Windows.Forms.Label()
        Me.Txtstring2Power = New System.Windows.Forms.Label()
        Me.Txtstring2Current = New System.Windows.Forms.Label()
        Me.Txtstring2Voltage = New System.Windows.Forms.Label()
        Me.Txtstring2 = New System.Windows.Forms.Label()
        Me.Txtstring1Power = New System.Windows.Forms.Label()
        Me.Txtstring1Current = New System.Windows.Forms.Label()
        Me.Txtstring1Voltage = New System.Windows.Forms.Label()
        Me.Txtstring1 = New System.Windows.Forms.Label()
        Me.LblstringNumber = New System.Windows.Forms.Label()
        Me.LblPanelPowerMiddleScreen = New System.Windows.Forms.Label()
        Me.LblPanelCurrentMiddleScreen = New System.Windows.Forms.Label()
        Me.LblPanelVoltageMiddleScreen = New System.Windows.Forms.Label()
        Me.PicStarting = New System.Windows.Forms.PictureBox()
        Me.PicHardWareFailure = New System.Windows.Forms.PictureBox()
        Me.PicImax = New System.Windows.Forms.PictureBox()
        Me.PicPMax = New System.Windows.Forms.PictureBox()
        Me.PicFacToLow = New System.Windows.Forms.PictureBox()
        Me.PicFacToBig = New System.Windows.Forms.PictureBox()
        Me.PicUacToLow = New System.Windows.Forms.PictureBox()
        Me.PicUacToBig = New System.Windows.Forms.PictureBox()
        Me.PicTemperatureToBig = New System.Windows.Forms.PictureBox()
        Me.PicNoGrid = New System.Windows.Forms.PictureBox()
        Me.PicUSolToLow = New System.Windows.Forms.PictureBox()
        Me.PicUSolToGreat = New System.Windows.Forms.PictureBox()
        Me.BtnResetPeakPowerLowerScreen = New System.Windows.Forms.Button()
        Me.TxtInverterErrorsLowerScreen = New System.Windows.Forms.Label()
        Me.LblInverterErrorsLowerScreen = New System.Windows.Forms.Label()
        Me.TxtCurrentPercent = New System.Windows.Forms.Label()
        Me.TxtFirmwareDateLowerScreen = New System.Windows.Forms.Label()
        Me.TxtFirmwareRevisionLowerScreen = New System.Windows.Forms.Label()
        Me.TxtFirmwareVersionLowerScreen = New System.Windows.Forms.Label()
        Me.LblFirmwareDateLowerScreen = New System.Windows.Forms.Label()
        Me.LblFirmwareRevisionLowerScreen = New System.Windows.Forms.Label()
        Me.LblFirmwareVersionLowerScreen = New System.Windows.Forms.Label()
        Me.LblActualData = New System.Windows.Forms.Label()
        Me.LblstartingInverter = New System.Windows.Forms.Label()
        Me.LblHardWareFailure = New System.Windows.Forms.Label()
        Me.LblImax = New System.Windows.Forms.Label()
        Me.LblPMax = New System.Windows.Forms.Label()
        Me.LblFacToLow = New System.Windows.Forms.Label()
        Me.LblFacToBig = New System.Windows.Forms.Label()
        Me.LblUacToLow = New System.Windows.Forms.Label()
        Me.LblUacToBig = New System.Windows.Forms.Label()
        Me.LblTemperatureToBig = New System.Windows.Forms.Label()
        Me.LblNoGrid = New System.Windows.Forms.Label()
        Me.LblUSolToLow = New System.Windows.Forms.Label()
        Me.LblUSolToGreat = New System.Windows.Forms.Label()
        Me.TxtDailyPeakPowerLowerScreen = New System.Windows.Forms.Label()
        Me.TxtOperatingHoursLowerScreen = New System.Windows.Forms.Label()
        Me.LblInverterTempLowerScreen = New System.Windows.Forms.Label()
        Me.TxtInverterTempLowerScreen = New System.Windows.Forms.Label()
        Me.TxtCurrentyPowerLowerScreen = New System.Windows.Forms.Label()
        Me.TxtPanelCurrentLowerScreen = New System.Windows.Forms.Label()
        Me.TxtPanelVoltageLowerScreen = New System.Windows.Forms.Label()
        Me.TxtMainsFrequencyLowerScreen = New System.Windows.Forms.Label()
        Me.TxtMainsLowerScreen = New System.Windows.Forms.Label()
        Me.TxtTotPowerInverterLowerScreen = New System.Windows.Forms.Label()
        Me.LblTotPowerInverterLowerScreen = New System.Windows.Forms.Label()
        Me.LblPeakPowerLowerScreen = New System.Windows.Forms.Label()
        Me.LblCurrentyPowerLowerScreen = New System.Windows.Forms.Label()
        Me.LblPanelCurrentLowerScreen = New System.Windows.Forms.Label()
        Me.LblPanelVoltageLowerScreen = New System.Windows.Forms.Label()
        Me.LblMainsFrequencyLowerScreen = New System.Windows.Forms.Label()
        Me.LblMainsLowerScreen = New System.Windows.Forms.Label()
        Me.imgInverter = New System.Windows.Forms.PictureBox()
        Me.pnlInverters = New System.Windows.Forms.Panel()
        Me.pnlSolarboiler = New System.Windows.Forms.Panel()
        Me.TxtPumpSpeed = New System.Windows.Forms.Label()
        Me.TxtBoilerTemperature = New System.Windows.Forms.Label()
        Me.TxtCollectorTemperature = New System.Windows.Forms.Label()
        Me.TxtOperatingHours = New System.Windows.Forms.Label()
        Me.Txtbrand = New System.Windows.Forms.Label()
        Me.LblBrand = New System.Windows.Forms.Label()
        Me.TxtLatestStop = New System.Windows.Forms.Label()
        Me.LblLatestStop = New System.Windows.Forms.Label()
        Me.TxtLatestStart = New System.Windows.Forms.Label()
        Me.LblLatestStart = New System.Windows.Forms.Label()
        Me.PicSolarBoilerOff = New System.Windows.Forms.PictureBox()
        Me.PicSolarBoilerOn = New System.Windows.Forms.PictureBox()
        Me.LblBoilerOperatingHours = New System.Windows.Forms.Label()
        Me.TxtDeltaT = New System.Windows.Forms.Label()
        Me.LblDeltaT = New System.Windows.Forms.Label()
        Me.TxtSolarBoilerType = New System.Windows.Forms.Label()
        Me.LblBoilerType = New System.Windows.Forms.Label()
        Me.PicSolarBoiler = New System.Windows.Forms.PictureBox()
        Me.NtiTaskbaricon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.pnlTotal = New System.Windows.Forms.Panel()
        Me.TxtEmergencyMessage = New System.Windows.Forms.TextBox()
        Me.TxtTotaalHuidigVermogen2 = New System.Windows.Forms.Label()
        Me.TxtStatusMessages = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtTotalDailyYieldMoney = New System.Windows.Forms.Label()
        Me.TxtTotaalMaximaalVermogen = New System.Windows.Forms.Label()
        Me.TxtTotalPercent = New System.Windows.Forms.Label()
        Me.prbTotaalPercent = New System.Windows.Forms.ProgressBar()
        Me.LblTotalDailyYieldMoney = New System.Windows.Forms.Label()
        Me.TxtTotalCO2Saved = New System.Windows.Forms.Label()
        Me.LblTotalCO2Saved = New System.Windows.Forms.Label()
        Me.LblTotalMaximumPower = New System.Windows.Forms.Label()
        Me.TxtTotaalDagopbrengst = New System.Windows.Forms.Label()
        Me.TxtTotaalVermogen = New System.Windows.Forms.Label()
        Me.LblTotalDailyYield = New System.Windows.Forms.Label()
        Me.LblTotalEnergy = New System.Windows.Forms.Label()
        Me.LblstatusMessages = New System.Windows.Forms.Label()
        Me.ChkDailyChart = New System.Windows.Forms.CheckBox()
        Me.PicDailyGraph = New System.Windows.Forms.PictureBox()
        Me.TmrLCD = New System.Windows.Forms.Timer(Me.components)
        Me.TmrSecond = New System.Windows.Forms.Timer(Me.components)
        Me.TmrOK4 = New System.Windows.Forms.Timer(Me.components)
        Me.TmrSolarboiler = New System.Windows.Forms.Timer(Me.components)
        Me.TmrPing = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAddOK4E = New System.Windows.Forms.Button()
        Me.BtnAddWindmaster500 = New System.Windows.Forms.Button()
        Me.BtnAddChint = New System.Windows.Forms.Button()
        Me.TmrWindmaster500 = New System.Windows.Forms.Timer(Me.components)
        Me.TmrChint = New System.Windows.Forms.Timer(Me.components)
        Me.TmrTransferPeltabex = New System.Windows.Forms.Timer(Me.components)
        Me.TmrTress = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAddTress = New System.Windows.Forms.Button()
        Me.TmrMastervolt = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAddMastervolt = New System.Windows.Forms.Button()
        Me.TmrSoladin600 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSmartMeter = New System.Windows.Forms.Panel()
        Me.grpLastTelegram = New System.Windows.Forms.GroupBox()
        Me.LblLastTelegram = New System.Windows.Forms.Label()
        Me.grpFeedIn = New System.Windows.Forms.GroupBox()
        Me.LblHigestFeedInPeakSmartMeter = New System.Windows.Forms.Label()
        Me.TxtDailyFeedInMoneySmartMeter = New System.Windows.Forms.Label()
        Me.LblDailyFeedInMoneySmartMeter = New System.Windows.Forms.Label()
        Me.TxtTotalCO2SavedSmartMeter = New System.Windows.Forms.Label()
        Me.LblTotalCO2SavedSmartMeter = New System.Windows.Forms.Label()
        Me.TxtDailyFeedInSmartMeter = New System.Windows.Forms.Label()
        Me.TxtTotalFeedInSmartMeter = New System.Windows.Forms.Label()
        Me.LblDailyFeedInSmartMeter = New System.Windows.Forms.Label()
        Me.LblTotalFeedInSmartMeter = New System.Windows.Forms.Label()
        Me.grpConsumption = New System.Windows.Forms.GroupBox()
        Me.TxtTotalConsumptionM2 = New System.Windows.Forms.Label()
        Me.LblTotalConsumptionM2 = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionM2 = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionMoneyM2 = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionMoneySmartMeter = New System.Windows.Forms.Label()
        Me.TxtTotalCO2EmittedSmartMeter = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionSmartMeter = New System.Windows.Forms.Label()
        Me.TxtTotalConsumptionSmartMeter = New System.Windows.Forms.Label()
        Me.LblDailyConsumptionM2 = New System.Windows.Forms.Label()
        Me.LblDailyConsumptionMoneyM2 = New System.Windows.Forms.Label()
        Me.LblHigestConsumptionPeakSmartMeter = New System.Windows.Forms.Label()
        Me.LblDailyConsumptionMoneySmartMeter = New System.Windows.Forms.Label()
        Me.LblTotalCO2EmittedSmartMeter = New System.Windows.Forms.Label()
        Me.LblDailyConsumptionSmartMeter = New System.Windows.Forms.Label()
        Me.LblTotalConsumptionSmartMeter = New System.Windows.Forms.Label()
        Me.grpActualData = New System.Windows.Forms.GroupBox()
        Me.LblMainsPowerSmartMeter = New System.Windows.Forms.Label()
        Me.LblCurrentPowerInverters = New System.Windows.Forms.Label()
        Me.LblCurrentPowerFeedInSmartMeter = New System.Windows.Forms.Label()
        Me.LblCurrentPowerConsumptionSmartMeter = New System.Windows.Forms.Label()
        Me.grptariff = New System.Windows.Forms.GroupBox()
        Me.TxtDailyConsumptionT1 = New System.Windows.Forms.Label()
        Me.TxtMainsPowerSmartMeterT2 = New System.Windows.Forms.Label()
        Me.LblConsumptionT1 = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionT2 = New System.Windows.Forms.Label()
        Me.TxtHigestFeedInPeakT2 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerInvertersT2 = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionMoneyT1 = New System.Windows.Forms.Label()
        Me.LblConsumptionT2 = New System.Windows.Forms.Label()
        Me.TxtMainsPowerSmartMeterT1 = New System.Windows.Forms.Label()
        Me.TxtDailyConsumptionMoneyT2 = New System.Windows.Forms.Label()
        Me.TxtHigestFeedInPeakT1 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerInvertersT1 = New System.Windows.Forms.Label()
        Me.TxtTotalConsumptionT1 = New System.Windows.Forms.Label()
        Me.TxtTotalCO2SavedT2 = New System.Windows.Forms.Label()
        Me.TxtHigestConsumptionPeakT2 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerFeedInT1 = New System.Windows.Forms.Label()
        Me.TxtTotalCO2SavedT1 = New System.Windows.Forms.Label()
        Me.TxtTotalConsumptionT2 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerFeedInT2 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerConsumptionT2 = New System.Windows.Forms.Label()
        Me.TxtHigestConsumptionPeakT1 = New System.Windows.Forms.Label()
        Me.TxtTotalFeedInT2 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerConsumptionT1 = New System.Windows.Forms.Label()
        Me.TxtTotalCO2EmittedT1 = New System.Windows.Forms.Label()
        Me.TxtTotalFeedInT1 = New System.Windows.Forms.Label()
        Me.TxtDailyFeedInMoneyT2 = New System.Windows.Forms.Label()
        Me.TxtTotalCO2EmittedT2 = New System.Windows.Forms.Label()
        Me.TxtDailyFeedInMoneyT1 = New System.Windows.Forms.Label()
        Me.TxtDailyFeedInT2 = New System.Windows.Forms.Label()
        Me.TxtDailyFeedInT1 = New System.Windows.Forms.Label()
        Me.TmrSmartMeter = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAddGroWatt = New System.Windows.Forms.Button()
        Me.TmrGroWatt = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.BtnNextPreviousPage = New System.Windows.Forms.Button()
        Me.BtnAddSoladin600 = New System.Windows.Forms.Button()
        Me.BtnAddSmartMeter = New System.Windows.Forms.Button()
        Me.BtnAddSolarEdge = New System.Windows.Forms.Button()
        Me.TmrSolarEdge = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAddSolarboiler = New System.Windows.Forms.Button()
        Me.PicaddSolarboiler = New System.Windows.Forms.PictureBox()
        Me.PicAddSolarEdge = New System.Windows.Forms.PictureBox()
        Me.PicAddChint = New System.Windows.Forms.PictureBox()
        Me.PicAddOK4 = New System.Windows.Forms.PictureBox()
        Me.PicAddTress = New System.Windows.Forms.PictureBox()
        Me.PicAddGroWatt = New System.Windows.Forms.PictureBox()
        Me.PicAddMastervolt = New System.Windows.Forms.PictureBox()
        Me.PicAddSmartMeter = New System.Windows.Forms.PictureBox()
        Me.PicAddWindmaster = New System.Windows.Forms.PictureBox()
        Me.PicAddSoladin = New System.Windows.Forms.PictureBox()
        Me.MnuMain.SuspendLayout()
        Me.stbStatusBar.SuspendLayout()
        Me.grpTop.SuspendLayout()
        Me.grpBottom.SuspendLayout()
        Me.pnlMultipleStrings.SuspendLayout()
        CType(Me.PicStarting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicHardWareFailure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicImax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFacToLow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFacToBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUacToLow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUacToBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTemperatureToBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicNoGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUSolToLow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUSolToGreat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInverter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInverters.SuspendLayout()
        Me.pnlSolarboiler.SuspendLayout()
        CType(Me.PicSolarBoilerOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSolarBoilerOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSolarBoiler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTotal.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicDailyGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSmartMeter.SuspendLayout()
        Me.grpLastTelegram.SuspendLayout()
        Me.grpFeedIn.SuspendLayout()
        Me.grpConsumption.SuspendLayout()
        Me.grpActualData.SuspendLayout()
        Me.grptariff.SuspendLayout()
        CType(Me.PicaddSolarboiler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddSolarEdge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddChint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddOK4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddTress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddGroWatt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddMastervolt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddSmartMeter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddWindmaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAddSoladin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MnuMain
        '
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCharts, Me.MnuAddRemove, Me.MnuMiscellaneous, Me.MnuImportExport, Me.MnuAbout})
        resources.ApplyResources(Me.MnuMain, "MnuMain")
        Me.MnuMain.Name = "MnuMain"
        Me.MnuMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'MnuCharts
        '
        Me.MnuCharts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDailyCharts, Me.MnuMonthlyYearlyCharts})
        Me.MnuCharts.Name = "MnuCharts"
        resources.ApplyResources(Me.MnuCharts, "MnuCharts")
        '
        'MnuDailyCharts
        '
        Me.MnuDailyCharts.Name = "MnuDailyCharts"
        resources.ApplyResources(Me.MnuDailyCharts, "MnuDailyCharts")
        '
        'MnuMonthlyYearlyCharts
        '
        Me.MnuMonthlyYearlyCharts.Name = "MnuMonthlyYearlyCharts"
        resources.ApplyResources(Me.MnuMonthlyYearlyCharts, "MnuMonthlyYearlyCharts")
        '
        'MnuAddRemove
        '
        Me.MnuAddRemove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAddChintInverter, Me.MnuAddGroWattInverter, Me.MnuAddMastervoltInverter, Me.MnuAddOK4Inverter, Me.MnuAddSoladinInverter, Me.MnuAddTressInverter, Me.MnuAddWindmasterInverter, Me.MnuAddSolarEdgeInverter, Me.MnuAddDSSBoiler, Me.MnuAddSmartMeter, Me.MnuRemoveDevice, Me.MnuMergeMultipleSystems})
        Me.MnuAddRemove.Name = "MnuAddRemove"
        resources.ApplyResources(Me.MnuAddRemove, "MnuAddRemove")
        '
        'MnuAddChintInverter
        '
        Me.MnuAddChintInverter.Name = "MnuAddChintInverter"
        resources.ApplyResources(Me.MnuAddChintInverter, "MnuAddChintInverter")
        '
        'MnuAddGroWattInverter
        '
        Me.MnuAddGroWattInverter.Name = "MnuAddGroWattInverter"
        resources.ApplyResources(Me.MnuAddGroWattInverter, "MnuAddGroWattInverter")
        '
        'MnuAddMastervoltInverter
        '
        Me.MnuAddMastervoltInverter.Name = "MnuAddMastervoltInverter"
        resources.ApplyResources(Me.MnuAddMastervoltInverter, "MnuAddMastervoltInverter")
        '
        'MnuAddOK4Inverter
        '
        Me.MnuAddOK4Inverter.Name = "MnuAddOK4Inverter"
        resources.ApplyResources(Me.MnuAddOK4Inverter, "MnuAddOK4Inverter")
        '
        'MnuAddSoladinInverter
        '
        Me.MnuAddSoladinInverter.Name = "MnuAddSoladinInverter"
        resources.ApplyResources(Me.MnuAddSoladinInverter, "MnuAddSoladinInverter")
        '
        'MnuAddTressInverter
        '
        Me.MnuAddTressInverter.Name = "MnuAddTressInverter"
        resources.ApplyResources(Me.MnuAddTressInverter, "MnuAddTressInverter")
        '
        'MnuAddWindmasterInverter
        '
        Me.MnuAddWindmasterInverter.Name = "MnuAddWindmasterInverter"
        resources.ApplyResources(Me.MnuAddWindmasterInverter, "MnuAddWindmasterInverter")
        '
        'MnuAddSolarEdgeInverter
        '
        Me.MnuAddSolarEdgeInverter.Name = "MnuAddSolarEdgeInverter"
        resources.ApplyResources(Me.MnuAddSolarEdgeInverter, "MnuAddSolarEdgeInverter")
        '
        'MnuAddDSSBoiler
        '
        Me.MnuAddDSSBoiler.Name = "MnuAddDSSBoiler"
        resources.ApplyResources(Me.MnuAddDSSBoiler, "MnuAddDSSBoiler")
        '
        'MnuAddSmartMeter
        '
        Me.MnuAddSmartMeter.Name = "MnuAddSmartMeter"
        resources.ApplyResources(Me.MnuAddSmartMeter, "MnuAddSmartMeter")
        '
        'MnuRemoveDevice
        '
        Me.MnuRemoveDevice.Name = "MnuRemoveDevice"
        resources.ApplyResources(Me.MnuRemoveDevice, "MnuRemoveDevice")
        '
        'MnuMergeMultipleSystems
        '
        Me.MnuMergeMultipleSystems.Name = "MnuMergeMultipleSystems"
        resources.ApplyResources(Me.MnuMergeMultipleSystems, "MnuMergeMultipleSystems")
        '
        'MnuMiscellaneous
        '
        Me.MnuMiscellaneous.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSettings, Me.MnuStatusMessages, Me.MnuLanguage, Me.MnuInstallSoftwareUpdate, Me.MnuDebugMode, Me.MnuCompactDatabase, Me.MnuStartSWSInCommandScreen})
        Me.MnuMiscellaneous.Name = "MnuMiscellaneous"
        resources.ApplyResources(Me.MnuMiscellaneous, "MnuMiscellaneous")
        '
        'MnuSettings
        '
        Me.MnuSettings.Name = "MnuSettings"
        resources.ApplyResources(Me.MnuSettings, "MnuSettings")
        '
        'MnuStatusMessages
        '
        Me.MnuStatusMessages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuInverterMessages, Me.MnuSolarLogFtpMessages, Me.MnuSolarboilerMessages, Me.MnuAllMessages})
        Me.MnuStatusMessages.Name = "MnuStatusMessages"
        resources.ApplyResources(Me.MnuStatusMessages, "MnuStatusMessages")
        '
        'MnuInverterMessages
        '
        Me.MnuInverterMessages.CheckOnClick = True
        Me.MnuInverterMessages.Name = "MnuInverterMessages"
        resources.ApplyResources(Me.MnuInverterMessages, "MnuInverterMessages")
        '
        'MnuSolarLogFtpMessages
        '
        Me.MnuSolarLogFtpMessages.CheckOnClick = True
        Me.MnuSolarLogFtpMessages.Name = "MnuSolarLogFtpMessages"
        resources.ApplyResources(Me.MnuSolarLogFtpMessages, "MnuSolarLogFtpMessages")
        '
        'MnuSolarboilerMessages
        '
        Me.MnuSolarboilerMessages.CheckOnClick = True
        Me.MnuSolarboilerMessages.Name = "MnuSolarboilerMessages"
        resources.ApplyResources(Me.MnuSolarboilerMessages, "MnuSolarboilerMessages")
        '
        'MnuAllMessages
        '
        Me.MnuAllMessages.Name = "MnuAllMessages"
        resources.ApplyResources(Me.MnuAllMessages, "MnuAllMessages")
        '
        'MnuLanguage
        '
        Me.MnuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuEnglish, Me.MnuFrancais, Me.MnuDeutsch, Me.MnuCatalunya, Me.MnuNederlands})
        Me.MnuLanguage.Name = "MnuLanguage"
        resources.ApplyResources(Me.MnuLanguage, "MnuLanguage")
        '
        'MnuEnglish
        '
        Me.MnuEnglish.Name = "MnuEnglish"
        resources.ApplyResources(Me.MnuEnglish, "MnuEnglish")
        '
        'MnuFrancais
        '
        Me.MnuFrancais.Name = "MnuFrancais"
        resources.ApplyResources(Me.MnuFrancais, "MnuFrancais")
        '
        'MnuDeutsch
        '
        Me.MnuDeutsch.Name = "MnuDeutsch"
        resources.ApplyResources(Me.MnuDeutsch, "MnuDeutsch")
        '
        'MnuCatalunya
        '
        Me.MnuCatalunya.Name = "MnuCatalunya"
        resources.ApplyResources(Me.MnuCatalunya, "MnuCatalunya")
        '
        'MnuNederlands
        '
        Me.MnuNederlands.Name = "MnuNederlands"
        resources.ApplyResources(Me.MnuNederlands, "MnuNederlands")
        '
        'MnuInstallSoftwareUpdate
        '
        Me.MnuInstallSoftwareUpdate.Name = "MnuInstallSoftwareUpdate"
        resources.ApplyResources(Me.MnuInstallSoftwareUpdate, "MnuInstallSoftwareUpdate")
        '
        'MnuDebugMode
        '
        Me.MnuDebugMode.CheckOnClick = True
        Me.MnuDebugMode.Name = "MnuDebugMode"
        resources.ApplyResources(Me.MnuDebugMode, "MnuDebugMode")
        '
        'MnuCompactDatabase
        '
        Me.MnuCompactDatabase.Name = "MnuCompactDatabase"
        resources.ApplyResources(Me.MnuCompactDatabase, "MnuCompactDatabase")
        '
        'MnuStartSWSInCommandScreen
        '
        Me.MnuStartSWSInCommandScreen.Name = "MnuStartSWSInCommandScreen"
        resources.ApplyResources(Me.MnuStartSWSInCommandScreen, "MnuStartSWSInCommandScreen")
        '
        'MnuImportExport
        '
        Me.MnuImportExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TooLStripSeparator1, Me.MnuExport, Me.MnuImport, Me.EditDatabaseTooLStripMenuItem})
        Me.MnuImportExport.Name = "MnuImportExport"
        resources.ApplyResources(Me.MnuImportExport, "MnuImportExport")
        '
        'TooLStripSeparator1
        '
        Me.TooLStripSeparator1.Name = "TooLStripSeparator1"
        resources.ApplyResources(Me.TooLStripSeparator1, "TooLStripSeparator1")
        '
        'MnuExport
        '
        Me.MnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuExportSolarLogData})
        Me.MnuExport.Name = "MnuExport"
        resources.ApplyResources(Me.MnuExport, "MnuExport")
        '
        'MnuExportSolarLogData
        '
        Me.MnuExportSolarLogData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRebuildSolarLogData})
        Me.MnuExportSolarLogData.Name = "MnuExportSolarLogData"
        resources.ApplyResources(Me.MnuExportSolarLogData, "MnuExportSolarLogData")
        '
        'MnuRebuildSolarLogData
        '
        Me.MnuRebuildSolarLogData.Name = "MnuRebuildSolarLogData"
        resources.ApplyResources(Me.MnuRebuildSolarLogData, "MnuRebuildSolarLogData")
        '
        'MnuImport
        '
        Me.MnuImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDataFromOldDatabaseTooLStripMenuItem})
        Me.MnuImport.Name = "MnuImport"
        resources.ApplyResources(Me.MnuImport, "MnuImport")
        '
        'MnuDataFromOldDatabaseTooLStripMenuItem
        '
        Me.MnuDataFromOldDatabaseTooLStripMenuItem.Name = "MnuDataFromOldDatabaseTooLStripMenuItem"
        resources.ApplyResources(Me.MnuDataFromOldDatabaseTooLStripMenuItem, "MnuDataFromOldDatabaseTooLStripMenuItem")
        '
        'EditDatabaseTooLStripMenuItem
        '
        Me.EditDatabaseTooLStripMenuItem.Name = "EditDatabaseTooLStripMenuItem"
        resources.ApplyResources(Me.EditDatabaseTooLStripMenuItem, "EditDatabaseTooLStripMenuItem")
        '
        'MnuAbout
        '
        Me.MnuAbout.Name = "MnuAbout"
        resources.ApplyResources(Me.MnuAbout, "MnuAbout")
        '
        'stbStatusBar
        '
        resources.ApplyResources(Me.stbStatusBar, "stbStatusBar")
        Me.stbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stbStatus, Me.stbData, Me.stbSunRise, Me.stbSunSet, Me.stbLedDataOut})
        Me.stbStatusBar.Name = "stbStatusBar"
        Me.stbStatusBar.SizingGrip = False
        '
        'stbStatus
        '
        resources.ApplyResources(Me.stbStatus, "stbStatus")
        Me.stbStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stbStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stbStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.stbStatus.Name = "stbStatus"
        '
        'stbData
        '
        resources.ApplyResources(Me.stbData, "stbData")
        Me.stbData.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stbData.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stbData.Margin = New System.Windows.Forms.Padding(0)
        Me.stbData.Name = "stbData"
        '
        'stbSunRise
        '
        resources.ApplyResources(Me.stbSunRise, "stbSunRise")
        Me.stbSunRise.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stbSunRise.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stbSunRise.Margin = New System.Windows.Forms.Padding(0)
        Me.stbSunRise.Name = "stbSunRise"
        '
        'stbSunSet
        '
        resources.ApplyResources(Me.stbSunSet, "stbSunSet")
        Me.stbSunSet.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stbSunSet.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stbSunSet.Margin = New System.Windows.Forms.Padding(0)
        Me.stbSunSet.Name = "stbSunSet"
        '
        'stbLedDataOut
        '
        resources.ApplyResources(Me.stbLedDataOut, "stbLedDataOut")
        Me.stbLedDataOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.stbLedDataOut.Image = My.Resources.Resources.Led_On
        Me.stbLedDataOut.Name = "stbLedDataOut"
        '
        'TabMain
        '
        resources.ApplyResources(Me.TabMain, "TabMain")
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        '
        'grpTop
        '
        Me.grpTop.BackColor = System.Drawing.SystemColors.Control
        Me.grpTop.Controls.Add(Me.LblHigestPeak)
        Me.grpTop.Controls.Add(Me.TxtDailyYieldMoney)
        Me.grpTop.Controls.Add(Me.LblDailyYieldMoney)
        Me.grpTop.Controls.Add(Me.TxtTotalCO2SavedUpperScreen)
        Me.grpTop.Controls.Add(Me.LblTotalCO2SavedUpperScreen)
        Me.grpTop.Controls.Add(Me.TxtHigestPeak)
        Me.grpTop.Controls.Add(Me.TxtDailyYieldUpperScreen)
        Me.grpTop.Controls.Add(Me.TxtTotPowerUpperScreen)
        Me.grpTop.Controls.Add(Me.TxtCurrentPowerUpperScreen)
        Me.grpTop.Controls.Add(Me.LblCurrentPowerUpperScreen)
        Me.grpTop.Controls.Add(Me.LblDailyYieldUpperScreen)
        Me.grpTop.Controls.Add(Me.LblTotPowerUpperScreen)
        Me.grpTop.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.grpTop, "grpTop")
        Me.grpTop.Name = "grpTop"
        Me.grpTop.TabStop = False
        '
        'LblHigestPeak
        '
        Me.LblHigestPeak.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblHigestPeak, "LblHigestPeak")
        Me.LblHigestPeak.Name = "LblHigestPeak"
        '
        'TxtDailyYieldMoney
        '
        resources.ApplyResources(Me.TxtDailyYieldMoney, "TxtDailyYieldMoney")
        Me.TxtDailyYieldMoney.Name = "TxtDailyYieldMoney"
        '
        'LblDailyYieldMoney
        '
        resources.ApplyResources(Me.LblDailyYieldMoney, "LblDailyYieldMoney")
        Me.LblDailyYieldMoney.Name = "LblDailyYieldMoney"
        '
        'TxtTotalCO2SavedUpperScreen
        '
        Me.TxtTotalCO2SavedUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalCO2SavedUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalCO2SavedUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalCO2SavedUpperScreen, "TxtTotalCO2SavedUpperScreen")
        Me.TxtTotalCO2SavedUpperScreen.Name = "TxtTotalCO2SavedUpperScreen"
        '
        'LblTotalCO2SavedUpperScreen
        '
        Me.LblTotalCO2SavedUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalCO2SavedUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalCO2SavedUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalCO2SavedUpperScreen, "LblTotalCO2SavedUpperScreen")
        Me.LblTotalCO2SavedUpperScreen.Name = "LblTotalCO2SavedUpperScreen"
        '
        'TxtHigestPeak
        '
        Me.TxtHigestPeak.BackColor = System.Drawing.SystemColors.Control
        Me.TxtHigestPeak.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtHigestPeak.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtHigestPeak, "TxtHigestPeak")
        Me.TxtHigestPeak.Name = "TxtHigestPeak"
        '
        'TxtDailyYieldUpperScreen
        '
        Me.TxtDailyYieldUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtDailyYieldUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtDailyYieldUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtDailyYieldUpperScreen, "TxtDailyYieldUpperScreen")
        Me.TxtDailyYieldUpperScreen.Name = "TxtDailyYieldUpperScreen"
        '
        'TxtTotPowerUpperScreen
        '
        Me.TxtTotPowerUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotPowerUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotPowerUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotPowerUpperScreen, "TxtTotPowerUpperScreen")
        Me.TxtTotPowerUpperScreen.Name = "TxtTotPowerUpperScreen"
        '
        'TxtCurrentPowerUpperScreen
        '
        Me.TxtCurrentPowerUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtCurrentPowerUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtCurrentPowerUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtCurrentPowerUpperScreen, "TxtCurrentPowerUpperScreen")
        Me.TxtCurrentPowerUpperScreen.Name = "TxtCurrentPowerUpperScreen"
        '
        'LblCurrentPowerUpperScreen
        '
        Me.LblCurrentPowerUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurrentPowerUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrentPowerUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrentPowerUpperScreen, "LblCurrentPowerUpperScreen")
        Me.LblCurrentPowerUpperScreen.Name = "LblCurrentPowerUpperScreen"
        '
        'LblDailyYieldUpperScreen
        '
        Me.LblDailyYieldUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblDailyYieldUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDailyYieldUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblDailyYieldUpperScreen, "LblDailyYieldUpperScreen")
        Me.LblDailyYieldUpperScreen.Name = "LblDailyYieldUpperScreen"
        '
        'LblTotPowerUpperScreen
        '
        Me.LblTotPowerUpperScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotPowerUpperScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotPowerUpperScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotPowerUpperScreen, "LblTotPowerUpperScreen")
        Me.LblTotPowerUpperScreen.Name = "LblTotPowerUpperScreen"
        '
        'grpBottom
        '
        Me.grpBottom.BackColor = System.Drawing.SystemColors.Control
        Me.grpBottom.Controls.Add(Me.prbCurrentPower)
        Me.grpBottom.Controls.Add(Me.LblOperatingHoursLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtEfficiencyLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblEfficiencyLowerScreen)
        Me.grpBottom.Controls.Add(Me.pnlMultipleStrings)
        Me.grpBottom.Controls.Add(Me.PicStarting)
        Me.grpBottom.Controls.Add(Me.PicHardWareFailure)
        Me.grpBottom.Controls.Add(Me.PicImax)
        Me.grpBottom.Controls.Add(Me.PicPMax)
        Me.grpBottom.Controls.Add(Me.PicFacToLow)
        Me.grpBottom.Controls.Add(Me.PicFacToBig)
        Me.grpBottom.Controls.Add(Me.PicUacToLow)
        Me.grpBottom.Controls.Add(Me.PicUacToBig)
        Me.grpBottom.Controls.Add(Me.PicTemperatureToBig)
        Me.grpBottom.Controls.Add(Me.PicNoGrid)
        Me.grpBottom.Controls.Add(Me.PicUSolToLow)
        Me.grpBottom.Controls.Add(Me.PicUSolToGreat)
        Me.grpBottom.Controls.Add(Me.BtnResetPeakPowerLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtInverterErrorsLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblInverterErrorsLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtCurrentPercent)
        Me.grpBottom.Controls.Add(Me.TxtFirmwareDateLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtFirmwareRevisionLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtFirmwareVersionLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblFirmwareDateLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblFirmwareRevisionLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblFirmwareVersionLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblActualData)
        Me.grpBottom.Controls.Add(Me.LblstartingInverter)
        Me.grpBottom.Controls.Add(Me.LblHardWareFailure)
        Me.grpBottom.Controls.Add(Me.LblImax)
        Me.grpBottom.Controls.Add(Me.LblPMax)
        Me.grpBottom.Controls.Add(Me.LblFacToLow)
        Me.grpBottom.Controls.Add(Me.LblFacToBig)
        Me.grpBottom.Controls.Add(Me.LblUacToLow)
        Me.grpBottom.Controls.Add(Me.LblUacToBig)
        Me.grpBottom.Controls.Add(Me.LblTemperatureToBig)
        Me.grpBottom.Controls.Add(Me.LblNoGrid)
        Me.grpBottom.Controls.Add(Me.LblUSolToLow)
        Me.grpBottom.Controls.Add(Me.LblUSolToGreat)
        Me.grpBottom.Controls.Add(Me.TxtDailyPeakPowerLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtOperatingHoursLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblInverterTempLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtInverterTempLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtCurrentyPowerLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtPanelCurrentLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtPanelVoltageLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtMainsFrequencyLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtMainsLowerScreen)
        Me.grpBottom.Controls.Add(Me.TxtTotPowerInverterLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblTotPowerInverterLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblPeakPowerLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblCurrentyPowerLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblPanelCurrentLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblPanelVoltageLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblMainsFrequencyLowerScreen)
        Me.grpBottom.Controls.Add(Me.LblMainsLowerScreen)
        Me.grpBottom.Controls.Add(Me.imgInverter)
        Me.grpBottom.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.grpBottom, "grpBottom")
        Me.grpBottom.Name = "grpBottom"
        Me.grpBottom.TabStop = False
        '
        'prbCurrentPower
        '
        resources.ApplyResources(Me.prbCurrentPower, "prbCurrentPower")
        Me.prbCurrentPower.Name = "prbCurrentPower"
        Me.prbCurrentPower.Step = 1
        Me.prbCurrentPower.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'LblOperatingHoursLowerScreen
        '
        Me.LblOperatingHoursLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblOperatingHoursLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOperatingHoursLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblOperatingHoursLowerScreen, "LblOperatingHoursLowerScreen")
        Me.LblOperatingHoursLowerScreen.Name = "LblOperatingHoursLowerScreen"
        '
        'TxtEfficiencyLowerScreen
        '
        Me.TxtEfficiencyLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtEfficiencyLowerScreen, "TxtEfficiencyLowerScreen")
        Me.TxtEfficiencyLowerScreen.Name = "TxtEfficiencyLowerScreen"
        '
        'LblEfficiencyLowerScreen
        '
        resources.ApplyResources(Me.LblEfficiencyLowerScreen, "LblEfficiencyLowerScreen")
        Me.LblEfficiencyLowerScreen.Name = "LblEfficiencyLowerScreen"
        '
        'pnlMultipleStrings
        '
        Me.pnlMultipleStrings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring3Power)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring3Current)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring3Voltage)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring3)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring2Power)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring2Current)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring2Voltage)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring2)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring1Power)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring1Current)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring1Voltage)
        Me.pnlMultipleStrings.Controls.Add(Me.Txtstring1)
        Me.pnlMultipleStrings.Controls.Add(Me.LblstringNumber)
        Me.pnlMultipleStrings.Controls.Add(Me.LblPanelPowerMiddleScreen)
        Me.pnlMultipleStrings.Controls.Add(Me.LblPanelCurrentMiddleScreen)
        Me.pnlMultipleStrings.Controls.Add(Me.LblPanelVoltageMiddleScreen)
        resources.ApplyResources(Me.pnlMultipleStrings, "pnlMultipleStrings")
        Me.pnlMultipleStrings.Name = "pnlMultipleStrings"
        '
        'Txtstring3Power
        '
        resources.ApplyResources(Me.Txtstring3Power, "Txtstring3Power")
        Me.Txtstring3Power.Name = "Txtstring3Power"
        '
        'Txtstring3Current
        '
        resources.ApplyResources(Me.Txtstring3Current, "Txtstring3Current")
        Me.Txtstring3Current.Name = "Txtstring3Current"
        '
        'Txtstring3Voltage
        '
        resources.ApplyResources(Me.Txtstring3Voltage, "Txtstring3Voltage")
        Me.Txtstring3Voltage.Name = "Txtstring3Voltage"
        '
        'Txtstring3
        '
        resources.ApplyResources(Me.Txtstring3, "Txtstring3")
        Me.Txtstring3.Name = "Txtstring3"
        '
        'Txtstring2Power
        '
        resources.ApplyResources(Me.Txtstring2Power, "Txtstring2Power")
        Me.Txtstring2Power.Name = "Txtstring2Power"
        '
        'Txtstring2Current
        '
        resources.ApplyResources(Me.Txtstring2Current, "Txtstring2Current")
        Me.Txtstring2Current.Name = "Txtstring2Current"
        '
        'Txtstring2Voltage
        '
        resources.ApplyResources(Me.Txtstring2Voltage, "Txtstring2Voltage")
        Me.Txtstring2Voltage.Name = "Txtstring2Voltage"
        '
        'Txtstring2
        '
        resources.ApplyResources(Me.Txtstring2, "Txtstring2")
        Me.Txtstring2.Name = "Txtstring2"
        '
        'Txtstring1Power
        '
        resources.ApplyResources(Me.Txtstring1Power, "Txtstring1Power")
        Me.Txtstring1Power.Name = "Txtstring1Power"
        '
        'Txtstring1Current
        '
        resources.ApplyResources(Me.Txtstring1Current, "Txtstring1Current")
        Me.Txtstring1Current.Name = "Txtstring1Current"
        '
        'Txtstring1Voltage
        '
        resources.ApplyResources(Me.Txtstring1Voltage, "Txtstring1Voltage")
        Me.Txtstring1Voltage.Name = "Txtstring1Voltage"
        '
        'Txtstring1
        '
        resources.ApplyResources(Me.Txtstring1, "Txtstring1")
        Me.Txtstring1.Name = "Txtstring1"
        '
        'LblstringNumber
        '
        resources.ApplyResources(Me.LblstringNumber, "LblstringNumber")
        Me.LblstringNumber.Name = "LblstringNumber"
        '
        'LblPanelPowerMiddleScreen
        '
        resources.ApplyResources(Me.LblPanelPowerMiddleScreen, "LblPanelPowerMiddleScreen")
        Me.LblPanelPowerMiddleScreen.Name = "LblPanelPowerMiddleScreen"
        '
        'LblPanelCurrentMiddleScreen
        '
        resources.ApplyResources(Me.LblPanelCurrentMiddleScreen, "LblPanelCurrentMiddleScreen")
        Me.LblPanelCurrentMiddleScreen.Name = "LblPanelCurrentMiddleScreen"
        '
        'LblPanelVoltageMiddleScreen
        '
        resources.ApplyResources(Me.LblPanelVoltageMiddleScreen, "LblPanelVoltageMiddleScreen")
        Me.LblPanelVoltageMiddleScreen.Name = "LblPanelVoltageMiddleScreen"
        '
        'PicStarting
        '
        Me.PicStarting.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicStarting.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicStarting.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicStarting, "PicStarting")
        Me.PicStarting.Name = "PicStarting"
        Me.PicStarting.TabStop = False
        '
        'PicHardWareFailure
        '
        Me.PicHardWareFailure.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicHardWareFailure.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicHardWareFailure.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicHardWareFailure.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicHardWareFailure, "PicHardWareFailure")
        Me.PicHardWareFailure.Name = "PicHardWareFailure"
        Me.PicHardWareFailure.TabStop = False
        '
        'PicImax
        '
        Me.PicImax.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicImax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicImax.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicImax.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicImax, "PicImax")
        Me.PicImax.Name = "PicImax"
        Me.PicImax.TabStop = False
        '
        'PicPMax
        '
        Me.PicPMax.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicPMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicPMax.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicPMax.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicPMax, "PicPMax")
        Me.PicPMax.Name = "PicPMax"
        Me.PicPMax.TabStop = False
        '
        'PicFacToLow
        '
        Me.PicFacToLow.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicFacToLow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicFacToLow.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicFacToLow.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicFacToLow, "PicFacToLow")
        Me.PicFacToLow.Name = "PicFacToLow"
        Me.PicFacToLow.TabStop = False
        '
        'PicFacToBig
        '
        Me.PicFacToBig.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicFacToBig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicFacToBig.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicFacToBig.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicFacToBig, "PicFacToBig")
        Me.PicFacToBig.Name = "PicFacToBig"
        Me.PicFacToBig.TabStop = False
        '
        'PicUacToLow
        '
        Me.PicUacToLow.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicUacToLow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicUacToLow.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicUacToLow.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicUacToLow, "PicUacToLow")
        Me.PicUacToLow.Name = "PicUacToLow"
        Me.PicUacToLow.TabStop = False
        '
        'PicUacToBig
        '
        Me.PicUacToBig.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicUacToBig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicUacToBig.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicUacToBig.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicUacToBig, "PicUacToBig")
        Me.PicUacToBig.Name = "PicUacToBig"
        Me.PicUacToBig.TabStop = False
        '
        'PicTemperatureToBig
        '
        Me.PicTemperatureToBig.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicTemperatureToBig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicTemperatureToBig.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicTemperatureToBig.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicTemperatureToBig, "PicTemperatureToBig")
        Me.PicTemperatureToBig.Name = "PicTemperatureToBig"
        Me.PicTemperatureToBig.TabStop = False
        '
        'PicNoGrid
        '
        Me.PicNoGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicNoGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicNoGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicNoGrid.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicNoGrid, "PicNoGrid")
        Me.PicNoGrid.Name = "PicNoGrid"
        Me.PicNoGrid.TabStop = False
        '
        'PicUSolToLow
        '
        Me.PicUSolToLow.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicUSolToLow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicUSolToLow.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicUSolToLow.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicUSolToLow, "PicUSolToLow")
        Me.PicUSolToLow.Name = "PicUSolToLow"
        Me.PicUSolToLow.TabStop = False
        '
        'PicUSolToGreat
        '
        Me.PicUSolToGreat.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicUSolToGreat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicUSolToGreat.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicUSolToGreat.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PicUSolToGreat, "PicUSolToGreat")
        Me.PicUSolToGreat.Name = "PicUSolToGreat"
        Me.PicUSolToGreat.TabStop = False
        '
        'BtnResetPeakPowerLowerScreen
        '
        resources.ApplyResources(Me.BtnResetPeakPowerLowerScreen, "BtnResetPeakPowerLowerScreen")
        Me.BtnResetPeakPowerLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.BtnResetPeakPowerLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnResetPeakPowerLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnResetPeakPowerLowerScreen.Name = "BtnResetPeakPowerLowerScreen"
        Me.BtnResetPeakPowerLowerScreen.UseVisualStyleBackColor = False
        '
        'TxtInverterErrorsLowerScreen
        '
        Me.TxtInverterErrorsLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtInverterErrorsLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtInverterErrorsLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtInverterErrorsLowerScreen, "TxtInverterErrorsLowerScreen")
        Me.TxtInverterErrorsLowerScreen.Name = "TxtInverterErrorsLowerScreen"
        '
        'LblInverterErrorsLowerScreen
        '
        Me.LblInverterErrorsLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblInverterErrorsLowerScreen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblInverterErrorsLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblInverterErrorsLowerScreen, "LblInverterErrorsLowerScreen")
        Me.LblInverterErrorsLowerScreen.Name = "LblInverterErrorsLowerScreen"
        '
        'TxtCurrentPercent
        '
        Me.TxtCurrentPercent.BackColor = System.Drawing.SystemColors.Control
        Me.TxtCurrentPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtCurrentPercent.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtCurrentPercent, "TxtCurrentPercent")
        Me.TxtCurrentPercent.Name = "TxtCurrentPercent"
        '
        'TxtFirmwareDateLowerScreen
        '
        Me.TxtFirmwareDateLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtFirmwareDateLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtFirmwareDateLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtFirmwareDateLowerScreen, "TxtFirmwareDateLowerScreen")
        Me.TxtFirmwareDateLowerScreen.Name = "TxtFirmwareDateLowerScreen"
        '
        'TxtFirmwareRevisionLowerScreen
        '
        Me.TxtFirmwareRevisionLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtFirmwareRevisionLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtFirmwareRevisionLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtFirmwareRevisionLowerScreen, "TxtFirmwareRevisionLowerScreen")
        Me.TxtFirmwareRevisionLowerScreen.Name = "TxtFirmwareRevisionLowerScreen"
        '
        'TxtFirmwareVersionLowerScreen
        '
        Me.TxtFirmwareVersionLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtFirmwareVersionLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtFirmwareVersionLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtFirmwareVersionLowerScreen, "TxtFirmwareVersionLowerScreen")
        Me.TxtFirmwareVersionLowerScreen.Name = "TxtFirmwareVersionLowerScreen"
        '
        'LblFirmwareDateLowerScreen
        '
        Me.LblFirmwareDateLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblFirmwareDateLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFirmwareDateLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblFirmwareDateLowerScreen, "LblFirmwareDateLowerScreen")
        Me.LblFirmwareDateLowerScreen.Name = "LblFirmwareDateLowerScreen"
        '
        'LblFirmwareRevisionLowerScreen
        '
        Me.LblFirmwareRevisionLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblFirmwareRevisionLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFirmwareRevisionLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblFirmwareRevisionLowerScreen, "LblFirmwareRevisionLowerScreen")
        Me.LblFirmwareRevisionLowerScreen.Name = "LblFirmwareRevisionLowerScreen"
        '
        'LblFirmwareVersionLowerScreen
        '
        Me.LblFirmwareVersionLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblFirmwareVersionLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFirmwareVersionLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblFirmwareVersionLowerScreen, "LblFirmwareVersionLowerScreen")
        Me.LblFirmwareVersionLowerScreen.Name = "LblFirmwareVersionLowerScreen"
        '
        'LblActualData
        '
        resources.ApplyResources(Me.LblActualData, "LblActualData")
        Me.LblActualData.BackColor = System.Drawing.SystemColors.Control
        Me.LblActualData.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblActualData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblActualData.Name = "LblActualData"
        '
        'LblstartingInverter
        '
        Me.LblstartingInverter.BackColor = System.Drawing.SystemColors.Control
        Me.LblstartingInverter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblstartingInverter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblstartingInverter, "LblstartingInverter")
        Me.LblstartingInverter.Name = "LblstartingInverter"
        '
        'LblHardWareFailure
        '
        Me.LblHardWareFailure.BackColor = System.Drawing.SystemColors.Control
        Me.LblHardWareFailure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblHardWareFailure.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblHardWareFailure, "LblHardWareFailure")
        Me.LblHardWareFailure.Name = "LblHardWareFailure"
        '
        'LblImax
        '
        Me.LblImax.BackColor = System.Drawing.SystemColors.Control
        Me.LblImax.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblImax.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblImax, "LblImax")
        Me.LblImax.Name = "LblImax"
        '
        'LblPMax
        '
        Me.LblPMax.BackColor = System.Drawing.SystemColors.Control
        Me.LblPMax.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPMax.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblPMax, "LblPMax")
        Me.LblPMax.Name = "LblPMax"
        '
        'LblFacToLow
        '
        Me.LblFacToLow.BackColor = System.Drawing.SystemColors.Control
        Me.LblFacToLow.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFacToLow.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblFacToLow, "LblFacToLow")
        Me.LblFacToLow.Name = "LblFacToLow"
        '
        'LblFacToBig
        '
        Me.LblFacToBig.BackColor = System.Drawing.SystemColors.Control
        Me.LblFacToBig.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFacToBig.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblFacToBig, "LblFacToBig")
        Me.LblFacToBig.Name = "LblFacToBig"
        '
        'LblUacToLow
        '
        Me.LblUacToLow.BackColor = System.Drawing.SystemColors.Control
        Me.LblUacToLow.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUacToLow.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblUacToLow, "LblUacToLow")
        Me.LblUacToLow.Name = "LblUacToLow"
        '
        'LblUacToBig
        '
        Me.LblUacToBig.BackColor = System.Drawing.SystemColors.Control
        Me.LblUacToBig.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUacToBig.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblUacToBig, "LblUacToBig")
        Me.LblUacToBig.Name = "LblUacToBig"
        '
        'LblTemperatureToBig
        '
        Me.LblTemperatureToBig.BackColor = System.Drawing.SystemColors.Control
        Me.LblTemperatureToBig.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTemperatureToBig.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTemperatureToBig, "LblTemperatureToBig")
        Me.LblTemperatureToBig.Name = "LblTemperatureToBig"
        '
        'LblNoGrid
        '
        Me.LblNoGrid.BackColor = System.Drawing.SystemColors.Control
        Me.LblNoGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNoGrid.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblNoGrid, "LblNoGrid")
        Me.LblNoGrid.Name = "LblNoGrid"
        '
        'LblUSolToLow
        '
        Me.LblUSolToLow.BackColor = System.Drawing.SystemColors.Control
        Me.LblUSolToLow.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUSolToLow.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblUSolToLow, "LblUSolToLow")
        Me.LblUSolToLow.Name = "LblUSolToLow"
        '
        'LblUSolToGreat
        '
        Me.LblUSolToGreat.BackColor = System.Drawing.SystemColors.Control
        Me.LblUSolToGreat.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUSolToGreat.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblUSolToGreat, "LblUSolToGreat")
        Me.LblUSolToGreat.Name = "LblUSolToGreat"
        '
        'TxtDailyPeakPowerLowerScreen
        '
        Me.TxtDailyPeakPowerLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtDailyPeakPowerLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtDailyPeakPowerLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtDailyPeakPowerLowerScreen, "TxtDailyPeakPowerLowerScreen")
        Me.TxtDailyPeakPowerLowerScreen.Name = "TxtDailyPeakPowerLowerScreen"
        '
        'TxtOperatingHoursLowerScreen
        '
        Me.TxtOperatingHoursLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtOperatingHoursLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtOperatingHoursLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtOperatingHoursLowerScreen, "TxtOperatingHoursLowerScreen")
        Me.TxtOperatingHoursLowerScreen.Name = "TxtOperatingHoursLowerScreen"
        '
        'LblInverterTempLowerScreen
        '
        Me.LblInverterTempLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblInverterTempLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInverterTempLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblInverterTempLowerScreen, "LblInverterTempLowerScreen")
        Me.LblInverterTempLowerScreen.Name = "LblInverterTempLowerScreen"
        '
        'TxtInverterTempLowerScreen
        '
        Me.TxtInverterTempLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtInverterTempLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtInverterTempLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtInverterTempLowerScreen, "TxtInverterTempLowerScreen")
        Me.TxtInverterTempLowerScreen.Name = "TxtInverterTempLowerScreen"
        '
        'TxtCurrentyPowerLowerScreen
        '
        Me.TxtCurrentyPowerLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtCurrentyPowerLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtCurrentyPowerLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtCurrentyPowerLowerScreen, "TxtCurrentyPowerLowerScreen")
        Me.TxtCurrentyPowerLowerScreen.Name = "TxtCurrentyPowerLowerScreen"
        '
        'TxtPanelCurrentLowerScreen
        '
        Me.TxtPanelCurrentLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtPanelCurrentLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtPanelCurrentLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtPanelCurrentLowerScreen, "TxtPanelCurrentLowerScreen")
        Me.TxtPanelCurrentLowerScreen.Name = "TxtPanelCurrentLowerScreen"
        '
        'TxtPanelVoltageLowerScreen
        '
        Me.TxtPanelVoltageLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtPanelVoltageLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtPanelVoltageLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtPanelVoltageLowerScreen, "TxtPanelVoltageLowerScreen")
        Me.TxtPanelVoltageLowerScreen.Name = "TxtPanelVoltageLowerScreen"
        '
        'TxtMainsFrequencyLowerScreen
        '
        Me.TxtMainsFrequencyLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtMainsFrequencyLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtMainsFrequencyLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtMainsFrequencyLowerScreen, "TxtMainsFrequencyLowerScreen")
        Me.TxtMainsFrequencyLowerScreen.Name = "TxtMainsFrequencyLowerScreen"
        '
        'TxtMainsLowerScreen
        '
        Me.TxtMainsLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtMainsLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtMainsLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtMainsLowerScreen, "TxtMainsLowerScreen")
        Me.TxtMainsLowerScreen.Name = "TxtMainsLowerScreen"
        '
        'TxtTotPowerInverterLowerScreen
        '
        Me.TxtTotPowerInverterLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotPowerInverterLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotPowerInverterLowerScreen.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtTotPowerInverterLowerScreen, "TxtTotPowerInverterLowerScreen")
        Me.TxtTotPowerInverterLowerScreen.Name = "TxtTotPowerInverterLowerScreen"
        '
        'LblTotPowerInverterLowerScreen
        '
        Me.LblTotPowerInverterLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotPowerInverterLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotPowerInverterLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotPowerInverterLowerScreen, "LblTotPowerInverterLowerScreen")
        Me.LblTotPowerInverterLowerScreen.Name = "LblTotPowerInverterLowerScreen"
        '
        'LblPeakPowerLowerScreen
        '
        Me.LblPeakPowerLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblPeakPowerLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPeakPowerLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblPeakPowerLowerScreen, "LblPeakPowerLowerScreen")
        Me.LblPeakPowerLowerScreen.Name = "LblPeakPowerLowerScreen"
        '
        'LblCurrentyPowerLowerScreen
        '
        Me.LblCurrentyPowerLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurrentyPowerLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrentyPowerLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrentyPowerLowerScreen, "LblCurrentyPowerLowerScreen")
        Me.LblCurrentyPowerLowerScreen.Name = "LblCurrentyPowerLowerScreen"
        '
        'LblPanelCurrentLowerScreen
        '
        Me.LblPanelCurrentLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblPanelCurrentLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPanelCurrentLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblPanelCurrentLowerScreen, "LblPanelCurrentLowerScreen")
        Me.LblPanelCurrentLowerScreen.Name = "LblPanelCurrentLowerScreen"
        '
        'LblPanelVoltageLowerScreen
        '
        Me.LblPanelVoltageLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblPanelVoltageLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPanelVoltageLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblPanelVoltageLowerScreen, "LblPanelVoltageLowerScreen")
        Me.LblPanelVoltageLowerScreen.Name = "LblPanelVoltageLowerScreen"
        '
        'LblMainsFrequencyLowerScreen
        '
        Me.LblMainsFrequencyLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblMainsFrequencyLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMainsFrequencyLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblMainsFrequencyLowerScreen, "LblMainsFrequencyLowerScreen")
        Me.LblMainsFrequencyLowerScreen.Name = "LblMainsFrequencyLowerScreen"
        '
        'LblMainsLowerScreen
        '
        Me.LblMainsLowerScreen.BackColor = System.Drawing.SystemColors.Control
        Me.LblMainsLowerScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMainsLowerScreen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblMainsLowerScreen, "LblMainsLowerScreen")
        Me.LblMainsLowerScreen.Name = "LblMainsLowerScreen"
        '
        'imgInverter
        '
        Me.imgInverter.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgInverter.Image = My.Resources.Resources.Soladin_On
        resources.ApplyResources(Me.imgInverter, "imgInverter")
        Me.imgInverter.Name = "imgInverter"
        Me.imgInverter.TabStop = False
        '
        'pnlInverters
        '
        Me.pnlInverters.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInverters.Controls.Add(Me.grpTop)
        Me.pnlInverters.Controls.Add(Me.grpBottom)
        resources.ApplyResources(Me.pnlInverters, "pnlInverters")
        Me.pnlInverters.Name = "pnlInverters"
        '
        'pnlSolarboiler
        '
        Me.pnlSolarboiler.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSolarboiler.Controls.Add(Me.TxtPumpSpeed)
        Me.pnlSolarboiler.Controls.Add(Me.TxtBoilerTemperature)
        Me.pnlSolarboiler.Controls.Add(Me.TxtCollectorTemperature)
        Me.pnlSolarboiler.Controls.Add(Me.TxtOperatingHours)
        Me.pnlSolarboiler.Controls.Add(Me.Txtbrand)
        Me.pnlSolarboiler.Controls.Add(Me.LblBrand)
        Me.pnlSolarboiler.Controls.Add(Me.TxtLatestStop)
        Me.pnlSolarboiler.Controls.Add(Me.LblLatestStop)
        Me.pnlSolarboiler.Controls.Add(Me.TxtLatestStart)
        Me.pnlSolarboiler.Controls.Add(Me.LblLatestStart)
        Me.pnlSolarboiler.Controls.Add(Me.PicSolarBoilerOff)
        Me.pnlSolarboiler.Controls.Add(Me.PicSolarBoilerOn)
        Me.pnlSolarboiler.Controls.Add(Me.LblBoilerOperatingHours)
        Me.pnlSolarboiler.Controls.Add(Me.TxtDeltaT)
        Me.pnlSolarboiler.Controls.Add(Me.LblDeltaT)
        Me.pnlSolarboiler.Controls.Add(Me.TxtSolarBoilerType)
        Me.pnlSolarboiler.Controls.Add(Me.LblBoilerType)
        Me.pnlSolarboiler.Controls.Add(Me.PicSolarBoiler)
        resources.ApplyResources(Me.pnlSolarboiler, "pnlSolarboiler")
        Me.pnlSolarboiler.Name = "pnlSolarboiler"
        '
        'TxtPumpSpeed
        '
        Me.TxtPumpSpeed.BackColor = System.Drawing.SystemColors.Info
        Me.TxtPumpSpeed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtPumpSpeed, "TxtPumpSpeed")
        Me.TxtPumpSpeed.Name = "TxtPumpSpeed"
        '
        'TxtBoilerTemperature
        '
        Me.TxtBoilerTemperature.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBoilerTemperature.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtBoilerTemperature, "TxtBoilerTemperature")
        Me.TxtBoilerTemperature.Name = "TxtBoilerTemperature"
        '
        'TxtCollectorTemperature
        '
        Me.TxtCollectorTemperature.BackColor = System.Drawing.SystemColors.Info
        Me.TxtCollectorTemperature.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtCollectorTemperature, "TxtCollectorTemperature")
        Me.TxtCollectorTemperature.Name = "TxtCollectorTemperature"
        '
        'TxtOperatingHours
        '
        resources.ApplyResources(Me.TxtOperatingHours, "TxtOperatingHours")
        Me.TxtOperatingHours.Name = "TxtOperatingHours"
        '
        'Txtbrand
        '
        resources.ApplyResources(Me.Txtbrand, "Txtbrand")
        Me.Txtbrand.Name = "Txtbrand"
        '
        'LblBrand
        '
        resources.ApplyResources(Me.LblBrand, "LblBrand")
        Me.LblBrand.Name = "LblBrand"
        '
        'TxtLatestStop
        '
        resources.ApplyResources(Me.TxtLatestStop, "TxtLatestStop")
        Me.TxtLatestStop.Name = "TxtLatestStop"
        '
        'LblLatestStop
        '
        resources.ApplyResources(Me.LblLatestStop, "LblLatestStop")
        Me.LblLatestStop.Name = "LblLatestStop"
        '
        'TxtLatestStart
        '
        resources.ApplyResources(Me.TxtLatestStart, "TxtLatestStart")
        Me.TxtLatestStart.Name = "TxtLatestStart"
        '
        'LblLatestStart
        '
        resources.ApplyResources(Me.LblLatestStart, "LblLatestStart")
        Me.LblLatestStart.Name = "LblLatestStart"
        '
        'PicSolarBoilerOff
        '
        resources.ApplyResources(Me.PicSolarBoilerOff, "PicSolarBoilerOff")
        Me.PicSolarBoilerOff.Name = "PicSolarBoilerOff"
        Me.PicSolarBoilerOff.TabStop = False
        '
        'PicSolarBoilerOn
        '
        resources.ApplyResources(Me.PicSolarBoilerOn, "PicSolarBoilerOn")
        Me.PicSolarBoilerOn.Name = "PicSolarBoilerOn"
        Me.PicSolarBoilerOn.TabStop = False
        '
        'LblBoilerOperatingHours
        '
        resources.ApplyResources(Me.LblBoilerOperatingHours, "LblBoilerOperatingHours")
        Me.LblBoilerOperatingHours.Name = "LblBoilerOperatingHours"
        '
        'TxtDeltaT
        '
        resources.ApplyResources(Me.TxtDeltaT, "TxtDeltaT")
        Me.TxtDeltaT.Name = "TxtDeltaT"
        '
        'LblDeltaT
        '
        resources.ApplyResources(Me.LblDeltaT, "LblDeltaT")
        Me.LblDeltaT.Name = "LblDeltaT"
        '
        'TxtSolarBoilerType
        '
        resources.ApplyResources(Me.TxtSolarBoilerType, "TxtSolarBoilerType")
        Me.TxtSolarBoilerType.Name = "TxtSolarBoilerType"
        '
        'LblBoilerType
        '
        resources.ApplyResources(Me.LblBoilerType, "LblBoilerType")
        Me.LblBoilerType.Name = "LblBoilerType"
        '
        'PicSolarBoiler
        '
        Me.PicSolarBoiler.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PicSolarBoiler, "PicSolarBoiler")
        Me.PicSolarBoiler.Name = "PicSolarBoiler"
        Me.PicSolarBoiler.TabStop = False
        '
        'NtiTaskbaricon
        '
        Me.NtiTaskbaricon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        resources.ApplyResources(Me.NtiTaskbaricon, "NtiTaskbaricon")
        '
        'pnlTotal
        '
        Me.pnlTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTotal.Controls.Add(Me.TxtEmergencyMessage)
        Me.pnlTotal.Controls.Add(Me.TxtTotaalHuidigVermogen2)
        Me.pnlTotal.Controls.Add(Me.TxtStatusMessages)
        Me.pnlTotal.Controls.Add(Me.GroupBox2)
        Me.pnlTotal.Controls.Add(Me.LblstatusMessages)
        Me.pnlTotal.Controls.Add(Me.ChkDailyChart)
        Me.pnlTotal.Controls.Add(Me.PicDailyGraph)
        resources.ApplyResources(Me.pnlTotal, "pnlTotal")
        Me.pnlTotal.Name = "pnlTotal"
        '
        'TxtEmergencyMessage
        '
        Me.TxtEmergencyMessage.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TxtEmergencyMessage, "TxtEmergencyMessage")
        Me.TxtEmergencyMessage.ForeColor = System.Drawing.Color.Red
        Me.TxtEmergencyMessage.Name = "TxtEmergencyMessage"
        '
        'TxtTotaalHuidigVermogen2
        '
        resources.ApplyResources(Me.TxtTotaalHuidigVermogen2, "TxtTotaalHuidigVermogen2")
        Me.TxtTotaalHuidigVermogen2.ForeColor = System.Drawing.Color.Red
        Me.TxtTotaalHuidigVermogen2.Name = "TxtTotaalHuidigVermogen2"
        '
        'TxtStatusMessages
        '
        resources.ApplyResources(Me.TxtStatusMessages, "TxtStatusMessages")
        Me.TxtStatusMessages.Name = "TxtStatusMessages"
        Me.TxtStatusMessages.ReadOnly = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.TxtTotalDailyYieldMoney)
        Me.GroupBox2.Controls.Add(Me.TxtTotaalMaximaalVermogen)
        Me.GroupBox2.Controls.Add(Me.TxtTotalPercent)
        Me.GroupBox2.Controls.Add(Me.prbTotaalPercent)
        Me.GroupBox2.Controls.Add(Me.LblTotalDailyYieldMoney)
        Me.GroupBox2.Controls.Add(Me.TxtTotalCO2Saved)
        Me.GroupBox2.Controls.Add(Me.LblTotalCO2Saved)
        Me.GroupBox2.Controls.Add(Me.LblTotalMaximumPower)
        Me.GroupBox2.Controls.Add(Me.TxtTotaalDagopbrengst)
        Me.GroupBox2.Controls.Add(Me.TxtTotaalVermogen)
        Me.GroupBox2.Controls.Add(Me.LblTotalDailyYield)
        Me.GroupBox2.Controls.Add(Me.LblTotalEnergy)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'TxtTotalDailyYieldMoney
        '
        resources.ApplyResources(Me.TxtTotalDailyYieldMoney, "TxtTotalDailyYieldMoney")
        Me.TxtTotalDailyYieldMoney.Name = "TxtTotalDailyYieldMoney"
        '
        'TxtTotaalMaximaalVermogen
        '
        resources.ApplyResources(Me.TxtTotaalMaximaalVermogen, "TxtTotaalMaximaalVermogen")
        Me.TxtTotaalMaximaalVermogen.Name = "TxtTotaalMaximaalVermogen"
        '
        'TxtTotalPercent
        '
        resources.ApplyResources(Me.TxtTotalPercent, "TxtTotalPercent")
        Me.TxtTotalPercent.Name = "TxtTotalPercent"
        '
        'prbTotaalPercent
        '
        resources.ApplyResources(Me.prbTotaalPercent, "prbTotaalPercent")
        Me.prbTotaalPercent.Name = "prbTotaalPercent"
        Me.prbTotaalPercent.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'LblTotalDailyYieldMoney
        '
        resources.ApplyResources(Me.LblTotalDailyYieldMoney, "LblTotalDailyYieldMoney")
        Me.LblTotalDailyYieldMoney.Name = "LblTotalDailyYieldMoney"
        '
        'TxtTotalCO2Saved
        '
        Me.TxtTotalCO2Saved.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalCO2Saved.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalCO2Saved.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalCO2Saved, "TxtTotalCO2Saved")
        Me.TxtTotalCO2Saved.Name = "TxtTotalCO2Saved"
        '
        'LblTotalCO2Saved
        '
        Me.LblTotalCO2Saved.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalCO2Saved.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalCO2Saved.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalCO2Saved, "LblTotalCO2Saved")
        Me.LblTotalCO2Saved.Name = "LblTotalCO2Saved"
        '
        'LblTotalMaximumPower
        '
        Me.LblTotalMaximumPower.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalMaximumPower.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalMaximumPower.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalMaximumPower, "LblTotalMaximumPower")
        Me.LblTotalMaximumPower.Name = "LblTotalMaximumPower"
        '
        'TxtTotaalDagopbrengst
        '
        Me.TxtTotaalDagopbrengst.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotaalDagopbrengst.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotaalDagopbrengst.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotaalDagopbrengst, "TxtTotaalDagopbrengst")
        Me.TxtTotaalDagopbrengst.Name = "TxtTotaalDagopbrengst"
        '
        'TxtTotaalVermogen
        '
        Me.TxtTotaalVermogen.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotaalVermogen.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotaalVermogen.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotaalVermogen, "TxtTotaalVermogen")
        Me.TxtTotaalVermogen.Name = "TxtTotaalVermogen"
        '
        'LblTotalDailyYield
        '
        Me.LblTotalDailyYield.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalDailyYield.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalDailyYield.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalDailyYield, "LblTotalDailyYield")
        Me.LblTotalDailyYield.Name = "LblTotalDailyYield"
        '
        'LblTotalEnergy
        '
        Me.LblTotalEnergy.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalEnergy.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalEnergy.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalEnergy, "LblTotalEnergy")
        Me.LblTotalEnergy.Name = "LblTotalEnergy"
        '
        'LblstatusMessages
        '
        resources.ApplyResources(Me.LblstatusMessages, "LblstatusMessages")
        Me.LblstatusMessages.Name = "LblstatusMessages"
        '
        'ChkDailyChart
        '
        resources.ApplyResources(Me.ChkDailyChart, "ChkDailyChart")
        Me.ChkDailyChart.Name = "ChkDailyChart"
        Me.ChkDailyChart.UseVisualStyleBackColor = True
        '
        'PicDailyGraph
        '
        Me.PicDailyGraph.BackColor = System.Drawing.SystemColors.Control
        Me.PicDailyGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PicDailyGraph, "PicDailyGraph")
        Me.PicDailyGraph.Name = "PicDailyGraph"
        Me.PicDailyGraph.TabStop = False
        '
        'TmrLCD
        '
        Me.TmrLCD.Interval = 5000
        '
        'TmrSolarboiler
        '
        Me.TmrSolarboiler.Interval = 10000
        '
        'TmrPing
        '
        Me.TmrPing.Interval = 1000
        '
        'BtnAddOK4E
        '
        resources.ApplyResources(Me.BtnAddOK4E, "BtnAddOK4E")
        Me.BtnAddOK4E.Name = "BtnAddOK4E"
        Me.BtnAddOK4E.UseVisualStyleBackColor = True
        '
        'BtnAddWindmaster500
        '
        resources.ApplyResources(Me.BtnAddWindmaster500, "BtnAddWindmaster500")
        Me.BtnAddWindmaster500.Name = "BtnAddWindmaster500"
        Me.BtnAddWindmaster500.UseVisualStyleBackColor = True
        '
        'BtnAddChint
        '
        resources.ApplyResources(Me.BtnAddChint, "BtnAddChint")
        Me.BtnAddChint.Name = "BtnAddChint"
        Me.BtnAddChint.UseVisualStyleBackColor = True
        '
        'TmrTransferPeltabex
        '
        Me.TmrTransferPeltabex.Interval = 60000
        '
        'BtnAddTress
        '
        resources.ApplyResources(Me.BtnAddTress, "BtnAddTress")
        Me.BtnAddTress.Name = "BtnAddTress"
        Me.BtnAddTress.UseVisualStyleBackColor = True
        '
        'BtnAddMastervolt
        '
        resources.ApplyResources(Me.BtnAddMastervolt, "BtnAddMastervolt")
        Me.BtnAddMastervolt.Name = "BtnAddMastervolt"
        Me.BtnAddMastervolt.UseVisualStyleBackColor = True
        '
        'pnlSmartMeter
        '
        Me.pnlSmartMeter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSmartMeter.Controls.Add(Me.grpLastTelegram)
        Me.pnlSmartMeter.Controls.Add(Me.grpFeedIn)
        Me.pnlSmartMeter.Controls.Add(Me.grpConsumption)
        Me.pnlSmartMeter.Controls.Add(Me.grpActualData)
        Me.pnlSmartMeter.Controls.Add(Me.grptariff)
        resources.ApplyResources(Me.pnlSmartMeter, "pnlSmartMeter")
        Me.pnlSmartMeter.Name = "pnlSmartMeter"
        '
        'grpLastTelegram
        '
        Me.grpLastTelegram.Controls.Add(Me.LblLastTelegram)
        resources.ApplyResources(Me.grpLastTelegram, "grpLastTelegram")
        Me.grpLastTelegram.Name = "grpLastTelegram"
        Me.grpLastTelegram.TabStop = False
        '
        'LblLastTelegram
        '
        resources.ApplyResources(Me.LblLastTelegram, "LblLastTelegram")
        Me.LblLastTelegram.Name = "LblLastTelegram"
        '
        'grpFeedIn
        '
        Me.grpFeedIn.Controls.Add(Me.LblHigestFeedInPeakSmartMeter)
        Me.grpFeedIn.Controls.Add(Me.TxtDailyFeedInMoneySmartMeter)
        Me.grpFeedIn.Controls.Add(Me.LblDailyFeedInMoneySmartMeter)
        Me.grpFeedIn.Controls.Add(Me.TxtTotalCO2SavedSmartMeter)
        Me.grpFeedIn.Controls.Add(Me.LblTotalCO2SavedSmartMeter)
        Me.grpFeedIn.Controls.Add(Me.TxtDailyFeedInSmartMeter)
        Me.grpFeedIn.Controls.Add(Me.TxtTotalFeedInSmartMeter)
        Me.grpFeedIn.Controls.Add(Me.LblDailyFeedInSmartMeter)
        Me.grpFeedIn.Controls.Add(Me.LblTotalFeedInSmartMeter)
        resources.ApplyResources(Me.grpFeedIn, "grpFeedIn")
        Me.grpFeedIn.Name = "grpFeedIn"
        Me.grpFeedIn.TabStop = False
        '
        'LblHigestFeedInPeakSmartMeter
        '
        Me.LblHigestFeedInPeakSmartMeter.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblHigestFeedInPeakSmartMeter, "LblHigestFeedInPeakSmartMeter")
        Me.LblHigestFeedInPeakSmartMeter.Name = "LblHigestFeedInPeakSmartMeter"
        '
        'TxtDailyFeedInMoneySmartMeter
        '
        resources.ApplyResources(Me.TxtDailyFeedInMoneySmartMeter, "TxtDailyFeedInMoneySmartMeter")
        Me.TxtDailyFeedInMoneySmartMeter.Name = "TxtDailyFeedInMoneySmartMeter"
        '
        'LblDailyFeedInMoneySmartMeter
        '
        resources.ApplyResources(Me.LblDailyFeedInMoneySmartMeter, "LblDailyFeedInMoneySmartMeter")
        Me.LblDailyFeedInMoneySmartMeter.Name = "LblDailyFeedInMoneySmartMeter"
        '
        'TxtTotalCO2SavedSmartMeter
        '
        Me.TxtTotalCO2SavedSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalCO2SavedSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalCO2SavedSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalCO2SavedSmartMeter, "TxtTotalCO2SavedSmartMeter")
        Me.TxtTotalCO2SavedSmartMeter.Name = "TxtTotalCO2SavedSmartMeter"
        '
        'LblTotalCO2SavedSmartMeter
        '
        Me.LblTotalCO2SavedSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalCO2SavedSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalCO2SavedSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalCO2SavedSmartMeter, "LblTotalCO2SavedSmartMeter")
        Me.LblTotalCO2SavedSmartMeter.Name = "LblTotalCO2SavedSmartMeter"
        '
        'TxtDailyFeedInSmartMeter
        '
        Me.TxtDailyFeedInSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtDailyFeedInSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtDailyFeedInSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtDailyFeedInSmartMeter, "TxtDailyFeedInSmartMeter")
        Me.TxtDailyFeedInSmartMeter.Name = "TxtDailyFeedInSmartMeter"
        '
        'TxtTotalFeedInSmartMeter
        '
        Me.TxtTotalFeedInSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalFeedInSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalFeedInSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalFeedInSmartMeter, "TxtTotalFeedInSmartMeter")
        Me.TxtTotalFeedInSmartMeter.Name = "TxtTotalFeedInSmartMeter"
        '
        'LblDailyFeedInSmartMeter
        '
        Me.LblDailyFeedInSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblDailyFeedInSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDailyFeedInSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblDailyFeedInSmartMeter, "LblDailyFeedInSmartMeter")
        Me.LblDailyFeedInSmartMeter.Name = "LblDailyFeedInSmartMeter"
        '
        'LblTotalFeedInSmartMeter
        '
        Me.LblTotalFeedInSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalFeedInSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalFeedInSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalFeedInSmartMeter, "LblTotalFeedInSmartMeter")
        Me.LblTotalFeedInSmartMeter.Name = "LblTotalFeedInSmartMeter"
        '
        'grpConsumption
        '
        Me.grpConsumption.Controls.Add(Me.TxtTotalConsumptionM2)
        Me.grpConsumption.Controls.Add(Me.LblTotalConsumptionM2)
        Me.grpConsumption.Controls.Add(Me.TxtDailyConsumptionM2)
        Me.grpConsumption.Controls.Add(Me.TxtDailyConsumptionMoneyM2)
        Me.grpConsumption.Controls.Add(Me.TxtDailyConsumptionMoneySmartMeter)
        Me.grpConsumption.Controls.Add(Me.TxtTotalCO2EmittedSmartMeter)
        Me.grpConsumption.Controls.Add(Me.TxtDailyConsumptionSmartMeter)
        Me.grpConsumption.Controls.Add(Me.TxtTotalConsumptionSmartMeter)
        Me.grpConsumption.Controls.Add(Me.LblDailyConsumptionM2)
        Me.grpConsumption.Controls.Add(Me.LblDailyConsumptionMoneyM2)
        Me.grpConsumption.Controls.Add(Me.LblHigestConsumptionPeakSmartMeter)
        Me.grpConsumption.Controls.Add(Me.LblDailyConsumptionMoneySmartMeter)
        Me.grpConsumption.Controls.Add(Me.LblTotalCO2EmittedSmartMeter)
        Me.grpConsumption.Controls.Add(Me.LblDailyConsumptionSmartMeter)
        Me.grpConsumption.Controls.Add(Me.LblTotalConsumptionSmartMeter)
        resources.ApplyResources(Me.grpConsumption, "grpConsumption")
        Me.grpConsumption.Name = "grpConsumption"
        Me.grpConsumption.TabStop = False
        '
        'TxtTotalConsumptionM2
        '
        Me.TxtTotalConsumptionM2.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalConsumptionM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalConsumptionM2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalConsumptionM2, "TxtTotalConsumptionM2")
        Me.TxtTotalConsumptionM2.Name = "TxtTotalConsumptionM2"
        '
        'LblTotalConsumptionM2
        '
        Me.LblTotalConsumptionM2.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalConsumptionM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalConsumptionM2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalConsumptionM2, "LblTotalConsumptionM2")
        Me.LblTotalConsumptionM2.Name = "LblTotalConsumptionM2"
        '
        'TxtDailyConsumptionM2
        '
        Me.TxtDailyConsumptionM2.BackColor = System.Drawing.SystemColors.Control
        Me.TxtDailyConsumptionM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtDailyConsumptionM2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtDailyConsumptionM2, "TxtDailyConsumptionM2")
        Me.TxtDailyConsumptionM2.Name = "TxtDailyConsumptionM2"
        '
        'TxtDailyConsumptionMoneyM2
        '
        Me.TxtDailyConsumptionMoneyM2.BackColor = System.Drawing.SystemColors.Control
        Me.TxtDailyConsumptionMoneyM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtDailyConsumptionMoneyM2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtDailyConsumptionMoneyM2, "TxtDailyConsumptionMoneyM2")
        Me.TxtDailyConsumptionMoneyM2.Name = "TxtDailyConsumptionMoneyM2"
        '
        'TxtDailyConsumptionMoneySmartMeter
        '
        resources.ApplyResources(Me.TxtDailyConsumptionMoneySmartMeter, "TxtDailyConsumptionMoneySmartMeter")
        Me.TxtDailyConsumptionMoneySmartMeter.Name = "TxtDailyConsumptionMoneySmartMeter"
        '
        'TxtTotalCO2EmittedSmartMeter
        '
        Me.TxtTotalCO2EmittedSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalCO2EmittedSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalCO2EmittedSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalCO2EmittedSmartMeter, "TxtTotalCO2EmittedSmartMeter")
        Me.TxtTotalCO2EmittedSmartMeter.Name = "TxtTotalCO2EmittedSmartMeter"
        '
        'TxtDailyConsumptionSmartMeter
        '
        Me.TxtDailyConsumptionSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtDailyConsumptionSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtDailyConsumptionSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtDailyConsumptionSmartMeter, "TxtDailyConsumptionSmartMeter")
        Me.TxtDailyConsumptionSmartMeter.Name = "TxtDailyConsumptionSmartMeter"
        '
        'TxtTotalConsumptionSmartMeter
        '
        Me.TxtTotalConsumptionSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTotalConsumptionSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtTotalConsumptionSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtTotalConsumptionSmartMeter, "TxtTotalConsumptionSmartMeter")
        Me.TxtTotalConsumptionSmartMeter.Name = "TxtTotalConsumptionSmartMeter"
        '
        'LblDailyConsumptionM2
        '
        Me.LblDailyConsumptionM2.BackColor = System.Drawing.SystemColors.Control
        Me.LblDailyConsumptionM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDailyConsumptionM2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblDailyConsumptionM2, "LblDailyConsumptionM2")
        Me.LblDailyConsumptionM2.Name = "LblDailyConsumptionM2"
        '
        'LblDailyConsumptionMoneyM2
        '
        Me.LblDailyConsumptionMoneyM2.BackColor = System.Drawing.SystemColors.Control
        Me.LblDailyConsumptionMoneyM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDailyConsumptionMoneyM2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblDailyConsumptionMoneyM2, "LblDailyConsumptionMoneyM2")
        Me.LblDailyConsumptionMoneyM2.Name = "LblDailyConsumptionMoneyM2"
        '
        'LblHigestConsumptionPeakSmartMeter
        '
        Me.LblHigestConsumptionPeakSmartMeter.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblHigestConsumptionPeakSmartMeter, "LblHigestConsumptionPeakSmartMeter")
        Me.LblHigestConsumptionPeakSmartMeter.Name = "LblHigestConsumptionPeakSmartMeter"
        '
        'LblDailyConsumptionMoneySmartMeter
        '
        resources.ApplyResources(Me.LblDailyConsumptionMoneySmartMeter, "LblDailyConsumptionMoneySmartMeter")
        Me.LblDailyConsumptionMoneySmartMeter.Name = "LblDailyConsumptionMoneySmartMeter"
        '
        'LblTotalCO2EmittedSmartMeter
        '
        Me.LblTotalCO2EmittedSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalCO2EmittedSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalCO2EmittedSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalCO2EmittedSmartMeter, "LblTotalCO2EmittedSmartMeter")
        Me.LblTotalCO2EmittedSmartMeter.Name = "LblTotalCO2EmittedSmartMeter"
        '
        'LblDailyConsumptionSmartMeter
        '
        Me.LblDailyConsumptionSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblDailyConsumptionSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDailyConsumptionSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblDailyConsumptionSmartMeter, "LblDailyConsumptionSmartMeter")
        Me.LblDailyConsumptionSmartMeter.Name = "LblDailyConsumptionSmartMeter"
        '
        'LblTotalConsumptionSmartMeter
        '
        Me.LblTotalConsumptionSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblTotalConsumptionSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTotalConsumptionSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTotalConsumptionSmartMeter, "LblTotalConsumptionSmartMeter")
        Me.LblTotalConsumptionSmartMeter.Name = "LblTotalConsumptionSmartMeter"
        '
        'grpActualData
        '
        Me.grpActualData.Controls.Add(Me.LblMainsPowerSmartMeter)
        Me.grpActualData.Controls.Add(Me.LblCurrentPowerInverters)
        Me.grpActualData.Controls.Add(Me.LblCurrentPowerFeedInSmartMeter)
        Me.grpActualData.Controls.Add(Me.LblCurrentPowerConsumptionSmartMeter)
        resources.ApplyResources(Me.grpActualData, "grpActualData")
        Me.grpActualData.Name = "grpActualData"
        Me.grpActualData.TabStop = False
        '
        'LblMainsPowerSmartMeter
        '
        Me.LblMainsPowerSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblMainsPowerSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMainsPowerSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblMainsPowerSmartMeter, "LblMainsPowerSmartMeter")
        Me.LblMainsPowerSmartMeter.Name = "LblMainsPowerSmartMeter"
        '
        'LblCurrentPowerInverters
        '
        resources.ApplyResources(Me.LblCurrentPowerInverters, "LblCurrentPowerInverters")
        Me.LblCurrentPowerInverters.Name = "LblCurrentPowerInverters"
        '
        'LblCurrentPowerFeedInSmartMeter
        '
        Me.LblCurrentPowerFeedInSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurrentPowerFeedInSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrentPowerFeedInSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrentPowerFeedInSmartMeter, "LblCurrentPowerFeedInSmartMeter")
        Me.LblCurrentPowerFeedInSmartMeter.Name = "LblCurrentPowerFeedInSmartMeter"
        '
        'LblCurrentPowerConsumptionSmartMeter
        '
        Me.LblCurrentPowerConsumptionSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurrentPowerConsumptionSmartMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrentPowerConsumptionSmartMeter.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrentPowerConsumptionSmartMeter, "LblCurrentPowerConsumptionSmartMeter")
        Me.LblCurrentPowerConsumptionSmartMeter.Name = "LblCurrentPowerConsumptionSmartMeter"
        '
        'grptariff
        '
        Me.grptariff.Controls.Add(Me.TxtDailyConsumptionT1)
        Me.grptariff.Controls.Add(Me.TxtMainsPowerSmartMeterT2)
        Me.grptariff.Controls.Add(Me.LblConsumptionT1)
        Me.grptariff.Controls.Add(Me.TxtDailyConsumptionT2)
        Me.grptariff.Controls.Add(Me.TxtHigestFeedInPeakT2)
        Me.grptariff.Controls.Add(Me.TxtCurrentPowerInvertersT2)
        Me.grptariff.Controls.Add(Me.TxtDailyConsumptionMoneyT1)
        Me.grptariff.Controls.Add(Me.LblConsumptionT2)
        Me.grptariff.Controls.Add(Me.TxtMainsPowerSmartMeterT1)
        Me.grptariff.Controls.Add(Me.TxtDailyConsumptionMoneyT2)
        Me.grptariff.Controls.Add(Me.TxtHigestFeedInPeakT1)
        Me.grptariff.Controls.Add(Me.TxtCurrentPowerInvertersT1)
        Me.grptariff.Controls.Add(Me.TxtTotalConsumptionT1)
        Me.grptariff.Controls.Add(Me.TxtTotalCO2SavedT2)
        Me.grptariff.Controls.Add(Me.TxtHigestConsumptionPeakT2)
        Me.grptariff.Controls.Add(Me.TxtCurrentPowerFeedInT1)
        Me.grptariff.Controls.Add(Me.TxtTotalCO2SavedT1)
        Me.grptariff.Controls.Add(Me.TxtTotalConsumptionT2)
        Me.grptariff.Controls.Add(Me.TxtCurrentPowerFeedInT2)
        Me.grptariff.Controls.Add(Me.TxtCurrentPowerConsumptionT2)
        Me.grptariff.Controls.Add(Me.TxtHigestConsumptionPeakT1)
        Me.grptariff.Controls.Add(Me.TxtTotalFeedInT2)
        Me.grptariff.Controls.Add(Me.TxtCurrentPowerConsumptionT1)
        Me.grptariff.Controls.Add(Me.TxtTotalCO2EmittedT1)
        Me.grptariff.Controls.Add(Me.TxtTotalFeedInT1)
        Me.grptariff.Controls.Add(Me.TxtDailyFeedInMoneyT2)
        Me.grptariff.Controls.Add(Me.TxtTotalCO2EmittedT2)
        Me.grptariff.Controls.Add(Me.TxtDailyFeedInMoneyT1)
        Me.grptariff.Controls.Add(Me.TxtDailyFeedInT2)
        Me.grptariff.Controls.Add(Me.TxtDailyFeedInT1)
        resources.ApplyResources(Me.grptariff, "grptariff")
        Me.grptariff.Name = "grptariff"
        Me.grptariff.TabStop = False
        '
        'TxtDailyConsumptionT1
        '
        resources.ApplyResources(Me.TxtDailyConsumptionT1, "TxtDailyConsumptionT1")
        Me.TxtDailyConsumptionT1.Name = "TxtDailyConsumptionT1"
        '
        'TxtMainsPowerSmartMeterT2
        '
        Me.TxtMainsPowerSmartMeterT2.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtMainsPowerSmartMeterT2, "TxtMainsPowerSmartMeterT2")
        Me.TxtMainsPowerSmartMeterT2.Name = "TxtMainsPowerSmartMeterT2"
        '
        'LblConsumptionT1
        '
        resources.ApplyResources(Me.LblConsumptionT1, "LblConsumptionT1")
        Me.LblConsumptionT1.Name = "LblConsumptionT1"
        '
        'TxtDailyConsumptionT2
        '
        resources.ApplyResources(Me.TxtDailyConsumptionT2, "TxtDailyConsumptionT2")
        Me.TxtDailyConsumptionT2.Name = "TxtDailyConsumptionT2"
        '
        'TxtHigestFeedInPeakT2
        '
        resources.ApplyResources(Me.TxtHigestFeedInPeakT2, "TxtHigestFeedInPeakT2")
        Me.TxtHigestFeedInPeakT2.Name = "TxtHigestFeedInPeakT2"
        '
        'TxtCurrentPowerInvertersT2
        '
        Me.TxtCurrentPowerInvertersT2.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.TxtCurrentPowerInvertersT2, "TxtCurrentPowerInvertersT2")
        Me.TxtCurrentPowerInvertersT2.Name = "TxtCurrentPowerInvertersT2"
        '
        'TxtDailyConsumptionMoneyT1
        '
        resources.ApplyResources(Me.TxtDailyConsumptionMoneyT1, "TxtDailyConsumptionMoneyT1")
        Me.TxtDailyConsumptionMoneyT1.Name = "TxtDailyConsumptionMoneyT1"
        '
        'LblConsumptionT2
        '
        resources.ApplyResources(Me.LblConsumptionT2, "LblConsumptionT2")
        Me.LblConsumptionT2.Name = "LblConsumptionT2"
        '
        'TxtMainsPowerSmartMeterT1
        '
        Me.TxtMainsPowerSmartMeterT1.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.TxtMainsPowerSmartMeterT1, "TxtMainsPowerSmartMeterT1")
        Me.TxtMainsPowerSmartMeterT1.Name = "TxtMainsPowerSmartMeterT1"
        '
        'TxtDailyConsumptionMoneyT2
        '
        resources.ApplyResources(Me.TxtDailyConsumptionMoneyT2, "TxtDailyConsumptionMoneyT2")
        Me.TxtDailyConsumptionMoneyT2.Name = "TxtDailyConsumptionMoneyT2"
        '
        'TxtHigestFeedInPeakT1
        '
        resources.ApplyResources(Me.TxtHigestFeedInPeakT1, "TxtHigestFeedInPeakT1")
        Me.TxtHigestFeedInPeakT1.Name = "TxtHigestFeedInPeakT1"
        '
        'TxtCurrentPowerInvertersT1
        '
        Me.TxtCurrentPowerInvertersT1.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.TxtCurrentPowerInvertersT1, "TxtCurrentPowerInvertersT1")
        Me.TxtCurrentPowerInvertersT1.Name = "TxtCurrentPowerInvertersT1"
        '
        'TxtTotalConsumptionT1
        '
        resources.ApplyResources(Me.TxtTotalConsumptionT1, "TxtTotalConsumptionT1")
        Me.TxtTotalConsumptionT1.Name = "TxtTotalConsumptionT1"
        '
        'TxtTotalCO2SavedT2
        '
        resources.ApplyResources(Me.TxtTotalCO2SavedT2, "TxtTotalCO2SavedT2")
        Me.TxtTotalCO2SavedT2.Name = "TxtTotalCO2SavedT2"
        '
        'TxtHigestConsumptionPeakT2
        '
        resources.ApplyResources(Me.TxtHigestConsumptionPeakT2, "TxtHigestConsumptionPeakT2")
        Me.TxtHigestConsumptionPeakT2.Name = "TxtHigestConsumptionPeakT2"
        '
        'TxtCurrentPowerFeedInT1
        '
        Me.TxtCurrentPowerFeedInT1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.TxtCurrentPowerFeedInT1, "TxtCurrentPowerFeedInT1")
        Me.TxtCurrentPowerFeedInT1.Name = "TxtCurrentPowerFeedInT1"
        '
        'TxtTotalCO2SavedT1
        '
        resources.ApplyResources(Me.TxtTotalCO2SavedT1, "TxtTotalCO2SavedT1")
        Me.TxtTotalCO2SavedT1.Name = "TxtTotalCO2SavedT1"
        '
        'TxtTotalConsumptionT2
        '
        resources.ApplyResources(Me.TxtTotalConsumptionT2, "TxtTotalConsumptionT2")
        Me.TxtTotalConsumptionT2.Name = "TxtTotalConsumptionT2"
        '
        'TxtCurrentPowerFeedInT2
        '
        Me.TxtCurrentPowerFeedInT2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.TxtCurrentPowerFeedInT2, "TxtCurrentPowerFeedInT2")
        Me.TxtCurrentPowerFeedInT2.Name = "TxtCurrentPowerFeedInT2"
        '
        'TxtCurrentPowerConsumptionT2
        '
        Me.TxtCurrentPowerConsumptionT2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.TxtCurrentPowerConsumptionT2, "TxtCurrentPowerConsumptionT2")
        Me.TxtCurrentPowerConsumptionT2.Name = "TxtCurrentPowerConsumptionT2"
        '
        'TxtHigestConsumptionPeakT1
        '
        resources.ApplyResources(Me.TxtHigestConsumptionPeakT1, "TxtHigestConsumptionPeakT1")
        Me.TxtHigestConsumptionPeakT1.Name = "TxtHigestConsumptionPeakT1"
        '
        'TxtTotalFeedInT2
        '
        resources.ApplyResources(Me.TxtTotalFeedInT2, "TxtTotalFeedInT2")
        Me.TxtTotalFeedInT2.Name = "TxtTotalFeedInT2"
        '
        'TxtCurrentPowerConsumptionT1
        '
        Me.TxtCurrentPowerConsumptionT1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.TxtCurrentPowerConsumptionT1, "TxtCurrentPowerConsumptionT1")
        Me.TxtCurrentPowerConsumptionT1.Name = "TxtCurrentPowerConsumptionT1"
        '
        'TxtTotalCO2EmittedT1
        '
        resources.ApplyResources(Me.TxtTotalCO2EmittedT1, "TxtTotalCO2EmittedT1")
        Me.TxtTotalCO2EmittedT1.Name = "TxtTotalCO2EmittedT1"
        '
        'TxtTotalFeedInT1
        '
        resources.ApplyResources(Me.TxtTotalFeedInT1, "TxtTotalFeedInT1")
        Me.TxtTotalFeedInT1.Name = "TxtTotalFeedInT1"
        '
        'TxtDailyFeedInMoneyT2
        '
        resources.ApplyResources(Me.TxtDailyFeedInMoneyT2, "TxtDailyFeedInMoneyT2")
        Me.TxtDailyFeedInMoneyT2.Name = "TxtDailyFeedInMoneyT2"
        '
        'TxtTotalCO2EmittedT2
        '
        resources.ApplyResources(Me.TxtTotalCO2EmittedT2, "TxtTotalCO2EmittedT2")
        Me.TxtTotalCO2EmittedT2.Name = "TxtTotalCO2EmittedT2"
        '
        'TxtDailyFeedInMoneyT1
        '
        resources.ApplyResources(Me.TxtDailyFeedInMoneyT1, "TxtDailyFeedInMoneyT1")
        Me.TxtDailyFeedInMoneyT1.Name = "TxtDailyFeedInMoneyT1"
        '
        'TxtDailyFeedInT2
        '
        resources.ApplyResources(Me.TxtDailyFeedInT2, "TxtDailyFeedInT2")
        Me.TxtDailyFeedInT2.Name = "TxtDailyFeedInT2"
        '
        'TxtDailyFeedInT1
        '
        resources.ApplyResources(Me.TxtDailyFeedInT1, "TxtDailyFeedInT1")
        Me.TxtDailyFeedInT1.Name = "TxtDailyFeedInT1"
        '
        'TmrSmartMeter
        '
        Me.TmrSmartMeter.Interval = 10000
        '
        'BtnAddGroWatt
        '
        resources.ApplyResources(Me.BtnAddGroWatt, "BtnAddGroWatt")
        Me.BtnAddGroWatt.Name = "BtnAddGroWatt"
        Me.BtnAddGroWatt.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog, "OpenFileDialog")
        '
        'BtnNextPreviousPage
        '
        resources.ApplyResources(Me.BtnNextPreviousPage, "BtnNextPreviousPage")
        Me.BtnNextPreviousPage.Name = "BtnNextPreviousPage"
        Me.BtnNextPreviousPage.UseVisualStyleBackColor = True
        '
        'BtnAddSoladin600
        '
        resources.ApplyResources(Me.BtnAddSoladin600, "BtnAddSoladin600")
        Me.BtnAddSoladin600.Name = "BtnAddSoladin600"
        Me.BtnAddSoladin600.UseVisualStyleBackColor = True
        '
        'BtnAddSmartMeter
        '
        resources.ApplyResources(Me.BtnAddSmartMeter, "BtnAddSmartMeter")
        Me.BtnAddSmartMeter.Name = "BtnAddSmartMeter"
        Me.BtnAddSmartMeter.UseVisualStyleBackColor = True
        '
        'BtnAddSolarEdge
        '
        resources.ApplyResources(Me.BtnAddSolarEdge, "BtnAddSolarEdge")
        Me.BtnAddSolarEdge.Name = "BtnAddSolarEdge"
        Me.BtnAddSolarEdge.UseVisualStyleBackColor = True
        '
        'BtnAddSolarboiler
        '
        resources.ApplyResources(Me.BtnAddSolarboiler, "BtnAddSolarboiler")
        Me.BtnAddSolarboiler.Name = "BtnAddSolarboiler"
        Me.BtnAddSolarboiler.UseVisualStyleBackColor = True
        '
        'PicaddSolarboiler
        '
        Me.PicaddSolarboiler.Image = My.Resources.Resources.Solarboiler
        resources.ApplyResources(Me.PicaddSolarboiler, "PicaddSolarboiler")
        Me.PicaddSolarboiler.Name = "PicaddSolarboiler"
        Me.PicaddSolarboiler.TabStop = False
        '
        'PicAddSolarEdge
        '
        Me.PicAddSolarEdge.Image = My.Resources.Resources.SolarEdge
        resources.ApplyResources(Me.PicAddSolarEdge, "PicAddSolarEdge")
        Me.PicAddSolarEdge.Name = "PicAddSolarEdge"
        Me.PicAddSolarEdge.TabStop = False
        '
        'PicAddChint
        '
        Me.PicAddChint.Image = My.Resources.Resources.Chint
        resources.ApplyResources(Me.PicAddChint, "PicAddChint")
        Me.PicAddChint.Name = "PicAddChint"
        Me.PicAddChint.TabStop = False
        '
        'PicAddOK4
        '
        resources.ApplyResources(Me.PicAddOK4, "PicAddOK4")
        Me.PicAddOK4.Name = "PicAddOK4"
        Me.PicAddOK4.TabStop = False
        '
        'PicAddTress
        '
        Me.PicAddTress.Image = My.Resources.Resources.Tress
        resources.ApplyResources(Me.PicAddTress, "PicAddTress")
        Me.PicAddTress.Name = "PicAddTress"
        Me.PicAddTress.TabStop = False
        '
        'PicAddGroWatt
        '
        Me.PicAddGroWatt.Image = My.Resources.Resources.GroWatt
        resources.ApplyResources(Me.PicAddGroWatt, "PicAddGroWatt")
        Me.PicAddGroWatt.Name = "PicAddGroWatt"
        Me.PicAddGroWatt.TabStop = False
        '
        'PicAddMastervolt
        '
        Me.PicAddMastervolt.Image = My.Resources.Resources.MastervoltXS
        resources.ApplyResources(Me.PicAddMastervolt, "PicAddMastervolt")
        Me.PicAddMastervolt.Name = "PicAddMastervolt"
        Me.PicAddMastervolt.TabStop = False
        '
        'PicAddSmartMeter
        '
        Me.PicAddSmartMeter.Image = My.Resources.Resources.SmartMeter
        resources.ApplyResources(Me.PicAddSmartMeter, "PicAddSmartMeter")
        Me.PicAddSmartMeter.Name = "PicAddSmartMeter"
        Me.PicAddSmartMeter.TabStop = False
        '
        'PicAddWindmaster
        '
        resources.ApplyResources(Me.PicAddWindmaster, "PicAddWindmaster")
        Me.PicAddWindmaster.Name = "PicAddWindmaster"
        Me.PicAddWindmaster.TabStop = False
        '
        'PicAddSoladin
        '
        resources.ApplyResources(Me.PicAddSoladin, "PicAddSoladin")
        Me.PicAddSoladin.Name = "PicAddSoladin"
        Me.PicAddSoladin.TabStop = False
        '
        'Frm_Main
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.stbStatusBar)
        Me.Controls.Add(Me.MnuMain)
        Me.Controls.Add(Me.pnlTotal)
        Me.Controls.Add(Me.pnlSolarboiler)
        Me.Controls.Add(Me.pnlSmartMeter)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.PicAddSolarEdge)
        Me.Controls.Add(Me.BtnNextPreviousPage)
        Me.Controls.Add(Me.BtnAddGroWatt)
        Me.Controls.Add(Me.PicAddChint)
        Me.Controls.Add(Me.BtnAddChint)
        Me.Controls.Add(Me.PicAddTress)
        Me.Controls.Add(Me.BtnAddMastervolt)
        Me.Controls.Add(Me.BtnAddTress)
        Me.Controls.Add(Me.PicAddGroWatt)
        Me.Controls.Add(Me.PicAddMastervolt)
        Me.Controls.Add(Me.BtnAddSolarEdge)
        Me.Controls.Add(Me.PicAddSmartMeter)
        Me.Controls.Add(Me.BtnAddSmartMeter)
        Me.Controls.Add(Me.PicAddOK4)
        Me.Controls.Add(Me.BtnAddOK4E)
        Me.Controls.Add(Me.BtnAddSoladin600)
        Me.Controls.Add(Me.PicAddWindmaster)
        Me.Controls.Add(Me.BtnAddWindmaster500)
        Me.Controls.Add(Me.PicAddSoladin)
        Me.Controls.Add(Me.BtnAddSolarboiler)
        Me.Controls.Add(Me.PicaddSolarboiler)
        Me.Controls.Add(Me.pnlInverters)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Frm_Main"
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.stbStatusBar.ResumeLayout(False)
        Me.stbStatusBar.PerformLayout()
        Me.grpTop.ResumeLayout(False)
        Me.grpBottom.ResumeLayout(False)
        Me.grpBottom.PerformLayout()
        Me.pnlMultipleStrings.ResumeLayout(False)
        CType(Me.PicStarting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicHardWareFailure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicImax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFacToLow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFacToBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUacToLow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUacToBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTemperatureToBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicNoGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUSolToLow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUSolToGreat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInverter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInverters.ResumeLayout(False)
        Me.pnlSolarboiler.ResumeLayout(False)
        CType(Me.PicSolarBoilerOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSolarBoilerOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSolarBoiler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTotal.ResumeLayout(False)
        Me.pnlTotal.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PicDailyGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSmartMeter.ResumeLayout(False)
        Me.grpLastTelegram.ResumeLayout(False)
        Me.grpFeedIn.ResumeLayout(False)
        Me.grpConsumption.ResumeLayout(False)
        Me.grpActualData.ResumeLayout(False)
        Me.grptariff.ResumeLayout(False)
        CType(Me.PicaddSolarboiler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddSolarEdge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddChint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddOK4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddTress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddGroWatt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddMastervolt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddSmartMeter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddWindmaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAddSoladin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
