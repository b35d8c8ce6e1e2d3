Partial Class Frm_parameters
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_parameters))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TxtTariffT1 = New System.Windows.Forms.TextBox()
        Me.TxtTariffT2 = New System.Windows.Forms.TextBox()
        Me.TxtLongitude = New System.Windows.Forms.TextBox()
        Me.TxtLatitude = New System.Windows.Forms.TextBox()
        Me.TxtPurcahsePrice = New System.Windows.Forms.TextBox()
        Me.TxtConnectedWpstring1 = New System.Windows.Forms.TextBox()
        Me.TxtPowerDeliveredBeforeStartDate = New System.Windows.Forms.TextBox()
        Me.TxtInverterReadInterval = New System.Windows.Forms.TextBox()
        Me.CmbInverterComPort = New System.Windows.Forms.ComboBox()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.Lblms2 = New System.Windows.Forms.Label()
        Me.LblInverterReadInterval = New System.Windows.Forms.Label()
        Me.LblSystemStartDate = New System.Windows.Forms.Label()
        Me.LblNumberOfDaysInOperation = New System.Windows.Forms.Label()
        Me.TxtNumberOfDaysInOperation = New System.Windows.Forms.Label()
        Me.LblPurcahsePrice = New System.Windows.Forms.Label()
        Me.LblMaxMeasuredPowerInverter = New System.Windows.Forms.Label()
        Me.LblInverterPortNumber = New System.Windows.Forms.Label()
        Me.LblCurrency = New System.Windows.Forms.Label()
        Me.LblWatt = New System.Windows.Forms.Label()
        Me.TabParameters = New System.Windows.Forms.TabControl()
        Me.TxtSerialNumber = New System.Windows.Forms.TextBox()
        Me.LblSerialNumber = New System.Windows.Forms.Label()
        Me.LblWp2 = New System.Windows.Forms.Label()
        Me.LblConnectedWpstring1 = New System.Windows.Forms.Label()
        Me.TxtSystemName = New System.Windows.Forms.TextBox()
        Me.LblSystemName = New System.Windows.Forms.Label()
        Me.LblInverterType = New System.Windows.Forms.Label()
        Me.pnlInverters = New System.Windows.Forms.Panel()
        Me.grpPVOutput = New System.Windows.Forms.GroupBox()
        Me.LblPvOutputAPIKey = New System.Windows.Forms.Label()
        Me.LblPvOutputSystemID = New System.Windows.Forms.Label()
        Me.TxtPvOutputSystemID = New System.Windows.Forms.TextBox()
        Me.TxtPvOutputAPIKey = New System.Windows.Forms.TextBox()
        Me.ChkUsePvOutput = New System.Windows.Forms.CheckBox()
        Me.LblInverterAddress = New System.Windows.Forms.Label()
        Me.CmbInverterType = New System.Windows.Forms.ComboBox()
        Me.RdbInverterIpAddress = New System.Windows.Forms.RadioButton()
        Me.RdbInverterComPort = New System.Windows.Forms.RadioButton()
        Me.TxtInverterPortNumber = New System.Windows.Forms.TextBox()
        Me.TxtInverterIpAddress = New System.Windows.Forms.TextBox()
        Me.TxtInverterID = New System.Windows.Forms.TextBox()
        Me.grpSystemData = New System.Windows.Forms.GroupBox()
        Me.TxtDomoticzIdx = New System.Windows.Forms.TextBox()
        Me.LblDomoticzIdx = New System.Windows.Forms.Label()
        Me.LblPowerDeliveredBeforeStartDate = New System.Windows.Forms.Label()
        Me.TxtPeakstring3 = New System.Windows.Forms.Label()
        Me.TxtPeakstring2 = New System.Windows.Forms.Label()
        Me.TxtPeakstring1 = New System.Windows.Forms.Label()
        Me.LblHighestPeakstring = New System.Windows.Forms.Label()
        Me.LblYear = New System.Windows.Forms.Label()
        Me.LblWp4 = New System.Windows.Forms.Label()
        Me.LblMonth = New System.Windows.Forms.Label()
        Me.LblDay = New System.Windows.Forms.Label()
        Me.LblWp3 = New System.Windows.Forms.Label()
        Me.TxtConnectedWpstring3 = New System.Windows.Forms.TextBox()
        Me.LblConnectedWpstring3 = New System.Windows.Forms.Label()
        Me.TxtConnectedWpstring2 = New System.Windows.Forms.TextBox()
        Me.LblConnectedWpstring2 = New System.Windows.Forms.Label()
        Me.BtnReset = New System.Windows.Forms.Button()
        Me.LblMaximumPowerReached = New System.Windows.Forms.Label()
        Me.CmbYear = New System.Windows.Forms.ComboBox()
        Me.CmbMonth = New System.Windows.Forms.ComboBox()
        Me.CmbDay = New System.Windows.Forms.ComboBox()
        Me.LblTopDate = New System.Windows.Forms.Label()
        Me.TxtMaxMeasuredPowerInverter = New System.Windows.Forms.Label()
        Me.LblkWh = New System.Windows.Forms.Label()
        Me.pnlLCDSolarBoiler = New System.Windows.Forms.Panel()
        Me.grpBrand = New System.Windows.Forms.GroupBox()
        Me.TbrBrightness = New System.Windows.Forms.TrackBar()
        Me.LblBrightness = New System.Windows.Forms.Label()
        Me.LblContrast = New System.Windows.Forms.Label()
        Me.TbrContrast = New System.Windows.Forms.TrackBar()
        Me.LblType = New System.Windows.Forms.Label()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.LblBrand = New System.Windows.Forms.Label()
        Me.CmbBrand = New System.Windows.Forms.ComboBox()
        Me.BtnConnectLCD = New System.Windows.Forms.Button()
        Me.RdbLCDIPaddress = New System.Windows.Forms.RadioButton()
        Me.TxtLCDPort = New System.Windows.Forms.TextBox()
        Me.TxtLCDIpAddress = New System.Windows.Forms.TextBox()
        Me.LblLCDPort = New System.Windows.Forms.Label()
        Me.RdbLCDComport = New System.Windows.Forms.RadioButton()
        Me.ChkAutoRotate = New System.Windows.Forms.CheckBox()
        Me.TxtIntervalZBLCD = New System.Windows.Forms.TextBox()
        Me.CmbLCDStopbits = New System.Windows.Forms.ComboBox()
        Me.CmbLCDParity = New System.Windows.Forms.ComboBox()
        Me.CmbLCDDaTabits = New System.Windows.Forms.ComboBox()
        Me.CmbLCDBaudrate = New System.Windows.Forms.ComboBox()
        Me.CmbLCDComPort = New System.Windows.Forms.ComboBox()
        Me.Lblms1 = New System.Windows.Forms.Label()
        Me.LblReadInterval2 = New System.Windows.Forms.Label()
        Me.LblConnection = New System.Windows.Forms.Label()
        Me.Lblstatus = New System.Windows.Forms.Label()
        Me.LblLCDStopbits = New System.Windows.Forms.Label()
        Me.LblLCDParity = New System.Windows.Forms.Label()
        Me.LblLCDDaTabits = New System.Windows.Forms.Label()
        Me.LblLCDBaudrate = New System.Windows.Forms.Label()
        Me.TxtRow0 = New System.Windows.Forms.TextBox()
        Me.TxtRow1 = New System.Windows.Forms.TextBox()
        Me.TxtRow2 = New System.Windows.Forms.TextBox()
        Me.TxtRow3 = New System.Windows.Forms.TextBox()
        Me.grpLCD = New System.Windows.Forms.GroupBox()
        Me.LblIdxSolarboilerB = New System.Windows.Forms.Label()
        Me.TxtIdxSolarboilerC = New System.Windows.Forms.TextBox()
        Me.LblIdxSolarboilerC = New System.Windows.Forms.Label()
        Me.TxtIdxSolarboilerP = New System.Windows.Forms.TextBox()
        Me.TxtIdxSolarboilerB = New System.Windows.Forms.TextBox()
        Me.LblIdxSolarboilerP = New System.Windows.Forms.Label()
        Me.pnlGeneral = New System.Windows.Forms.Panel()
        Me.grpTariff = New System.Windows.Forms.GroupBox()
        Me.LblTariffM2 = New System.Windows.Forms.Label()
        Me.TxtTariffM2 = New System.Windows.Forms.TextBox()
        Me.LblTariffT2 = New System.Windows.Forms.Label()
        Me.LblTariffT1 = New System.Windows.Forms.Label()
        Me.grpDateSettings = New System.Windows.Forms.GroupBox()
        Me.MonthView1 = New System.Windows.Forms.MonthCalendar()
        Me.TxtStartDate = New System.Windows.Forms.Label()
        Me.LblstartDate = New System.Windows.Forms.Label()
        Me.grpComputerAndSoftwareSettings = New System.Windows.Forms.GroupBox()
        Me.ChkShutDownAtSunset = New System.Windows.Forms.CheckBox()
        Me.ChkStartWithWindows = New System.Windows.Forms.CheckBox()
        Me.Btn2MinutesTest = New System.Windows.Forms.Button()
        Me.ChkRebootComputerAtSunDawn = New System.Windows.Forms.CheckBox()
        Me.ChkEnableAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.TxtTimeOutTime = New System.Windows.Forms.TextBox()
        Me.LblTimeOutTime = New System.Windows.Forms.Label()
        Me.ChkSuspendModus = New System.Windows.Forms.CheckBox()
        Me.Lblms3 = New System.Windows.Forms.Label()
        Me.ChkComputerAsLogger = New System.Windows.Forms.CheckBox()
        Me.ChkHibernateModus = New System.Windows.Forms.CheckBox()
        Me.grpGeographicalPosition = New System.Windows.Forms.GroupBox()
        Me.LblLatitude = New System.Windows.Forms.Label()
        Me.LblDegrees1 = New System.Windows.Forms.Label()
        Me.LblLongitude = New System.Windows.Forms.Label()
        Me.LblDegrees2 = New System.Windows.Forms.Label()
        Me.BtnSaveParameters = New System.Windows.Forms.Button()
        Me.LblParametersRequired = New System.Windows.Forms.Label()
        Me.Lbl_Noodzakelijk = New System.Windows.Forms.Label()
        Me.pnlSolarLog = New System.Windows.Forms.Panel()
        Me.TabSolarlog = New System.Windows.Forms.TabControl()
        Me.TabInfo = New System.Windows.Forms.TabPage()
        Me.TxtHPAusricht = New System.Windows.Forms.TextBox()
        Me.LblHPAusricht = New System.Windows.Forms.Label()
        Me.TxtHPInbetrieb = New System.Windows.Forms.TextBox()
        Me.LblHPInbetrieb = New System.Windows.Forms.Label()
        Me.TxtHPLeistung = New System.Windows.Forms.TextBox()
        Me.LblHPLeistung = New System.Windows.Forms.Label()
        Me.TxtHPWR = New System.Windows.Forms.TextBox()
        Me.LblHPWR = New System.Windows.Forms.Label()
        Me.TxtHPModul = New System.Windows.Forms.TextBox()
        Me.LblHPModul = New System.Windows.Forms.Label()
        Me.TxtHPStandort = New System.Windows.Forms.TextBox()
        Me.LblHPStandort = New System.Windows.Forms.Label()
        Me.TxtHPEmail = New System.Windows.Forms.TextBox()
        Me.LblHPEmail = New System.Windows.Forms.Label()
        Me.TxtHPBetreiber = New System.Windows.Forms.TextBox()
        Me.LblHPBetreiber = New System.Windows.Forms.Label()
        Me.TxtHPTitel = New System.Windows.Forms.TextBox()
        Me.LblHPTitel = New System.Windows.Forms.Label()
        Me.TabBanner = New System.Windows.Forms.TabPage()
        Me.LblBannerLocation = New System.Windows.Forms.Label()
        Me.TxtBannerLink = New System.Windows.Forms.TextBox()
        Me.LblBannerLink = New System.Windows.Forms.Label()
        Me.TxtBannerZeile3 = New System.Windows.Forms.TextBox()
        Me.LblBannerZeile3 = New System.Windows.Forms.Label()
        Me.TxtBannerZeile2 = New System.Windows.Forms.TextBox()
        Me.LblBannerZeile2 = New System.Windows.Forms.Label()
        Me.TxtBannerZeile1 = New System.Windows.Forms.TextBox()
        Me.LblBannerZeile1 = New System.Windows.Forms.Label()
        Me.TabHours = New System.Windows.Forms.TabPage()
        Me.grpPrecentage = New System.Windows.Forms.GroupBox()
        Me.TxtSolarLogYear = New System.Windows.Forms.Label()
        Me.LblSolarLogYear = New System.Windows.Forms.Label()
        Me.LblPercentageDec = New System.Windows.Forms.Label()
        Me.BtnCalculate = New System.Windows.Forms.Button()
        Me.TxtPercentageDec = New System.Windows.Forms.TextBox()
        Me.LblPercentageNov = New System.Windows.Forms.Label()
        Me.TxtPercentageNov = New System.Windows.Forms.TextBox()
        Me.LblPercentageOct = New System.Windows.Forms.Label()
        Me.TxtPercentageOct = New System.Windows.Forms.TextBox()
        Me.LblPercentageSep = New System.Windows.Forms.Label()
        Me.TxtPercentageSep = New System.Windows.Forms.TextBox()
        Me.LblPercentageAug = New System.Windows.Forms.Label()
        Me.TxtPercentageAug = New System.Windows.Forms.TextBox()
        Me.LblPercentageJul = New System.Windows.Forms.Label()
        Me.TxtPercentageJul = New System.Windows.Forms.TextBox()
        Me.LblPercentageJun = New System.Windows.Forms.Label()
        Me.TxtPercentageJun = New System.Windows.Forms.TextBox()
        Me.LblPercentageMay = New System.Windows.Forms.Label()
        Me.TxtPercentageMay = New System.Windows.Forms.TextBox()
        Me.LblPercentageApr = New System.Windows.Forms.Label()
        Me.TxtPercentageApr = New System.Windows.Forms.TextBox()
        Me.LblPercentageMar = New System.Windows.Forms.Label()
        Me.TxtPercentageMar = New System.Windows.Forms.TextBox()
        Me.LblPercentageFeb = New System.Windows.Forms.Label()
        Me.TxtPercentageFeb = New System.Windows.Forms.TextBox()
        Me.LblPercentageJan = New System.Windows.Forms.Label()
        Me.TxtPercentageJan = New System.Windows.Forms.TextBox()
        Me.grpSolarlogChartEndTime = New System.Windows.Forms.GroupBox()
        Me.LblEndDec = New System.Windows.Forms.Label()
        Me.TxtEndDec = New System.Windows.Forms.TextBox()
        Me.LblEndNov = New System.Windows.Forms.Label()
        Me.TxtEndNov = New System.Windows.Forms.TextBox()
        Me.LblEndOct = New System.Windows.Forms.Label()
        Me.TxtEndOct = New System.Windows.Forms.TextBox()
        Me.LblEndSep = New System.Windows.Forms.Label()
        Me.TxtEndSep = New System.Windows.Forms.TextBox()
        Me.LblEndAug = New System.Windows.Forms.Label()
        Me.TxtEndAug = New System.Windows.Forms.TextBox()
        Me.LblEndJul = New System.Windows.Forms.Label()
        Me.TxtEndJul = New System.Windows.Forms.TextBox()
        Me.LblEndJun = New System.Windows.Forms.Label()
        Me.TxtEndJun = New System.Windows.Forms.TextBox()
        Me.LblEndMay = New System.Windows.Forms.Label()
        Me.TxtEndMay = New System.Windows.Forms.TextBox()
        Me.LblEndApr = New System.Windows.Forms.Label()
        Me.TxtEndApr = New System.Windows.Forms.TextBox()
        Me.LblEndMar = New System.Windows.Forms.Label()
        Me.TxtEndMar = New System.Windows.Forms.TextBox()
        Me.LblEndFeb = New System.Windows.Forms.Label()
        Me.TxtEndFeb = New System.Windows.Forms.TextBox()
        Me.LblEndJan = New System.Windows.Forms.Label()
        Me.TxtEndJan = New System.Windows.Forms.TextBox()
        Me.grpSolarlogChartStartTime = New System.Windows.Forms.GroupBox()
        Me.LblstartDec = New System.Windows.Forms.Label()
        Me.TxtStartDec = New System.Windows.Forms.TextBox()
        Me.LblstartNov = New System.Windows.Forms.Label()
        Me.TxtStartNov = New System.Windows.Forms.TextBox()
        Me.LblstartOct = New System.Windows.Forms.Label()
        Me.TxtStartOct = New System.Windows.Forms.TextBox()
        Me.LblstartSep = New System.Windows.Forms.Label()
        Me.TxtStartSep = New System.Windows.Forms.TextBox()
        Me.LblstartAug = New System.Windows.Forms.Label()
        Me.TxtStartAug = New System.Windows.Forms.TextBox()
        Me.LblstartJul = New System.Windows.Forms.Label()
        Me.TxtStartJul = New System.Windows.Forms.TextBox()
        Me.LblstartJun = New System.Windows.Forms.Label()
        Me.TxtStartJun = New System.Windows.Forms.TextBox()
        Me.LblstartMay = New System.Windows.Forms.Label()
        Me.TxtStartMay = New System.Windows.Forms.TextBox()
        Me.LblstartApr = New System.Windows.Forms.Label()
        Me.TxtStartApr = New System.Windows.Forms.TextBox()
        Me.LblstartMar = New System.Windows.Forms.Label()
        Me.TxtStartMar = New System.Windows.Forms.TextBox()
        Me.LblstartFeb = New System.Windows.Forms.Label()
        Me.TxtStartFeb = New System.Windows.Forms.TextBox()
        Me.LblstartJan = New System.Windows.Forms.Label()
        Me.TxtStartJan = New System.Windows.Forms.TextBox()
        Me.pnlFTP = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabWebserver = New System.Windows.Forms.TabPage()
        Me.grpTransferPeltabexData = New System.Windows.Forms.GroupBox()
        Me.LblExampleIPAddressP1Client = New System.Windows.Forms.Label()
        Me.TxtPeltabexWebserverPort = New System.Windows.Forms.TextBox()
        Me.LblPeltabexWebserverPort = New System.Windows.Forms.Label()
        Me.TxtPeltabexP1Port = New System.Windows.Forms.TextBox()
        Me.LblPeltabexP1Port = New System.Windows.Forms.Label()
        Me.TxtAddressP1Client = New System.Windows.Forms.TextBox()
        Me.LblIPAddressP1Client = New System.Windows.Forms.Label()
        Me.TabDomoticz = New System.Windows.Forms.TabPage()
        Me.grpbDomoticz = New System.Windows.Forms.GroupBox()
        Me.LblIdxSmartMeter = New System.Windows.Forms.Label()
        Me.TxtIdxSmartMeter = New System.Windows.Forms.TextBox()
        Me.TxtIdxCurrentConsumptionPower = New System.Windows.Forms.TextBox()
        Me.LblCurrentConsumptionPower = New System.Windows.Forms.Label()
        Me.TxtIdxTotalPowerInverters = New System.Windows.Forms.TextBox()
        Me.LblIdxTotalPowerInverters = New System.Windows.Forms.Label()
        Me.LblExampleAddress = New System.Windows.Forms.Label()
        Me.TxtDomoticzHttpAddress = New System.Windows.Forms.TextBox()
        Me.LblAddressDomoticz = New System.Windows.Forms.Label()
        Me.TabFTP = New System.Windows.Forms.TabPage()
        Me.grpFTPSettings = New System.Windows.Forms.GroupBox()
        Me.LblNumberOfFilesInQueue = New System.Windows.Forms.Label()
        Me.TxtSonnenertragProfileaddress = New System.Windows.Forms.TextBox()
        Me.LnkSonnenErtragProfileaddress = New System.Windows.Forms.LinkLabel()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.TxtUsername = New System.Windows.Forms.TextBox()
        Me.LblLogonName = New System.Windows.Forms.Label()
        Me.TxtFTPaddress = New System.Windows.Forms.TextBox()
        Me.BtnFTPTest = New System.Windows.Forms.Button()
        Me.LblFTPaddress = New System.Windows.Forms.Label()
        Me.grpFTPParameters = New System.Windows.Forms.GroupBox()
        Me.ChkFTPTransferPeltabexPHP = New System.Windows.Forms.CheckBox()
        Me.ChkFTPTransferPeltabexJS = New System.Windows.Forms.CheckBox()
        Me.ChkDoNotUploadBaseVarsJs = New System.Windows.Forms.CheckBox()
        Me.LblTransferSeconds = New System.Windows.Forms.Label()
        Me.TxtFTPTransferSeconds = New System.Windows.Forms.TextBox()
        Me.LblXXSeconds = New System.Windows.Forms.Label()
        Me.ChkDeleteFilesBeforeUploading = New System.Windows.Forms.CheckBox()
        Me.LblFTPMs = New System.Windows.Forms.Label()
        Me.TxtFTPTimeOut = New System.Windows.Forms.TextBox()
        Me.LblFTPTimeOut = New System.Windows.Forms.Label()
        Me.ChkFTPKeepConnectionAlive = New System.Windows.Forms.CheckBox()
        Me.ChkFTPPassiveMode = New System.Windows.Forms.CheckBox()
        Me.ChkFTPBinaryMode = New System.Windows.Forms.CheckBox()
        Me.pnlSmartMeter = New System.Windows.Forms.Panel()
        Me.TabSmartMeter = New System.Windows.Forms.TabControl()
        Me.TabElectricityMeter = New System.Windows.Forms.TabPage()
        Me.RdbSmartMeterIpAddress = New System.Windows.Forms.RadioButton()
        Me.TxtSmartMeterPortNumber = New System.Windows.Forms.TextBox()
        Me.TxtSmartMeterIpAddress = New System.Windows.Forms.TextBox()
        Me.LblSmartMeterPortNumber = New System.Windows.Forms.Label()
        Me.RdbSmartMeterComPort = New System.Windows.Forms.RadioButton()
        Me.CmbSmartMeterComPort = New System.Windows.Forms.ComboBox()
        Me.LblTelegram = New System.Windows.Forms.Label()
        Me.TxtTelegram = New System.Windows.Forms.TextBox()
        Me.TxtCurrenttariff = New System.Windows.Forms.TextBox()
        Me.LblCurrenttariff = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerConsumption = New System.Windows.Forms.TextBox()
        Me.LblCurrentPowerConsumption = New System.Windows.Forms.Label()
        Me.TxtConsumedPowerT1 = New System.Windows.Forms.TextBox()
        Me.LblConsumedPowerT1 = New System.Windows.Forms.Label()
        Me.TxtDeliveredPowerT2 = New System.Windows.Forms.TextBox()
        Me.LblDeliveredPowerT2 = New System.Windows.Forms.Label()
        Me.TxtDeliveredPowerT1 = New System.Windows.Forms.TextBox()
        Me.LblDeliveredPowerT1 = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerFeedIn = New System.Windows.Forms.TextBox()
        Me.LblCurrentPowerFeedIn = New System.Windows.Forms.Label()
        Me.TxtConsumedPowerT2 = New System.Windows.Forms.TextBox()
        Me.LblConsumedPowerT2 = New System.Windows.Forms.Label()
        Me.TxtElecMeterSerailNumber = New System.Windows.Forms.TextBox()
        Me.LblElecMeterSerialNumber = New System.Windows.Forms.Label()
        Me.TxtElecMeterManufacturer = New System.Windows.Forms.TextBox()
        Me.LblElecMetertype = New System.Windows.Forms.Label()
        Me.TxtElecMetertype = New System.Windows.Forms.TextBox()
        Me.LblElecMeterManufacturer = New System.Windows.Forms.Label()
        Me.TabOtherMeter = New System.Windows.Forms.TabPage()
        Me.TxtOtherMeterSerailNumber = New System.Windows.Forms.TextBox()
        Me.LblOtherMeterSerailNumber = New System.Windows.Forms.Label()
        Me.TxtLastUpdateReceivedat = New System.Windows.Forms.TextBox()
        Me.LblLastUpdateReceivedat = New System.Windows.Forms.Label()
        Me.TxtConsumedUnitsM2 = New System.Windows.Forms.TextBox()
        Me.LblConsumedUnitsM2 = New System.Windows.Forms.Label()
        Me.pnlInverters.SuspendLayout()
        Me.grpPVOutput.SuspendLayout()
        Me.grpSystemData.SuspendLayout()
        Me.pnlLCDSolarBoiler.SuspendLayout()
        Me.grpBrand.SuspendLayout()
        CType(Me.TbrBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbrContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLCD.SuspendLayout()
        Me.pnlGeneral.SuspendLayout()
        Me.grpTariff.SuspendLayout()
        Me.grpDateSettings.SuspendLayout()
        Me.grpComputerAndSoftwareSettings.SuspendLayout()
        Me.grpGeographicalPosition.SuspendLayout()
        Me.pnlSolarLog.SuspendLayout()
        Me.TabSolarlog.SuspendLayout()
        Me.TabInfo.SuspendLayout()
        Me.TabBanner.SuspendLayout()
        Me.TabHours.SuspendLayout()
        Me.grpPrecentage.SuspendLayout()
        Me.grpSolarlogChartEndTime.SuspendLayout()
        Me.grpSolarlogChartStartTime.SuspendLayout()
        Me.pnlFTP.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabWebserver.SuspendLayout()
        Me.grpTransferPeltabexData.SuspendLayout()
        Me.TabDomoticz.SuspendLayout()
        Me.grpbDomoticz.SuspendLayout()
        Me.TabFTP.SuspendLayout()
        Me.grpFTPSettings.SuspendLayout()
        Me.grpFTPParameters.SuspendLayout()
        Me.pnlSmartMeter.SuspendLayout()
        Me.TabSmartMeter.SuspendLayout()
        Me.TabElectricityMeter.SuspendLayout()
        Me.TabOtherMeter.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.TabStop = False
        Me.WebBrowser1.Url = New System.Uri("", System.UriKind.Relative)
        Me.WebBrowser1.WebBrowserShortcutsEnabled = False
        '
        'TxtTariffT1
        '
        Me.TxtTariffT1.AcceptsReturn = True
        Me.TxtTariffT1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTariffT1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTariffT1.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtTariffT1, "TxtTariffT1")
        Me.TxtTariffT1.Name = "TxtTariffT1"
        '
        'TxtTariffT2
        '
        Me.TxtTariffT2.AcceptsReturn = True
        Me.TxtTariffT2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTariffT2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTariffT2.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtTariffT2, "TxtTariffT2")
        Me.TxtTariffT2.Name = "TxtTariffT2"
        '
        'TxtLongitude
        '
        resources.ApplyResources(Me.TxtLongitude, "TxtLongitude")
        Me.TxtLongitude.Name = "TxtLongitude"
        '
        'TxtLatitude
        '
        resources.ApplyResources(Me.TxtLatitude, "TxtLatitude")
        Me.TxtLatitude.Name = "TxtLatitude"
        '
        'TxtPurcahsePrice
        '
        Me.TxtPurcahsePrice.AcceptsReturn = True
        Me.TxtPurcahsePrice.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPurcahsePrice.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPurcahsePrice.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtPurcahsePrice, "TxtPurcahsePrice")
        Me.TxtPurcahsePrice.Name = "TxtPurcahsePrice"
        '
        'TxtConnectedWpstring1
        '
        resources.ApplyResources(Me.TxtConnectedWpstring1, "TxtConnectedWpstring1")
        Me.TxtConnectedWpstring1.Name = "TxtConnectedWpstring1"
        '
        'TxtPowerDeliveredBeforeStartDate
        '
        resources.ApplyResources(Me.TxtPowerDeliveredBeforeStartDate, "TxtPowerDeliveredBeforeStartDate")
        Me.TxtPowerDeliveredBeforeStartDate.Name = "TxtPowerDeliveredBeforeStartDate"
        '
        'TxtInverterReadInterval
        '
        Me.TxtInverterReadInterval.AcceptsReturn = True
        Me.TxtInverterReadInterval.BackColor = System.Drawing.SystemColors.Window
        Me.TxtInverterReadInterval.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtInverterReadInterval.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtInverterReadInterval, "TxtInverterReadInterval")
        Me.TxtInverterReadInterval.Name = "TxtInverterReadInterval"
        '
        'CmbInverterComPort
        '
        Me.CmbInverterComPort.BackColor = System.Drawing.SystemColors.Window
        Me.CmbInverterComPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbInverterComPort.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.CmbInverterComPort, "CmbInverterComPort")
        Me.CmbInverterComPort.Name = "CmbInverterComPort"
        Me.CmbInverterComPort.Sorted = True
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCloseForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnCloseForm.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.BtnCloseForm, "BtnCloseForm")
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.UseVisualStyleBackColor = False
        '
        'Lblms2
        '
        Me.Lblms2.BackColor = System.Drawing.SystemColors.Control
        Me.Lblms2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lblms2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Lblms2, "Lblms2")
        Me.Lblms2.Name = "Lblms2"
        '
        'LblInverterReadInterval
        '
        Me.LblInverterReadInterval.BackColor = System.Drawing.SystemColors.Control
        Me.LblInverterReadInterval.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInverterReadInterval.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblInverterReadInterval, "LblInverterReadInterval")
        Me.LblInverterReadInterval.Name = "LblInverterReadInterval"
        '
        'LblSystemStartDate
        '
        Me.LblSystemStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.LblSystemStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSystemStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblSystemStartDate, "LblSystemStartDate")
        Me.LblSystemStartDate.Name = "LblSystemStartDate"
        '
        'LblNumberOfDaysInOperation
        '
        Me.LblNumberOfDaysInOperation.BackColor = System.Drawing.SystemColors.Control
        Me.LblNumberOfDaysInOperation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNumberOfDaysInOperation.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblNumberOfDaysInOperation, "LblNumberOfDaysInOperation")
        Me.LblNumberOfDaysInOperation.Name = "LblNumberOfDaysInOperation"
        '
        'TxtNumberOfDaysInOperation
        '
        Me.TxtNumberOfDaysInOperation.BackColor = System.Drawing.SystemColors.Control
        Me.TxtNumberOfDaysInOperation.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtNumberOfDaysInOperation.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TxtNumberOfDaysInOperation, "TxtNumberOfDaysInOperation")
        Me.TxtNumberOfDaysInOperation.Name = "TxtNumberOfDaysInOperation"
        '
        'LblPurcahsePrice
        '
        Me.LblPurcahsePrice.BackColor = System.Drawing.SystemColors.Control
        Me.LblPurcahsePrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPurcahsePrice.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblPurcahsePrice, "LblPurcahsePrice")
        Me.LblPurcahsePrice.Name = "LblPurcahsePrice"
        '
        'LblMaxMeasuredPowerInverter
        '
        resources.ApplyResources(Me.LblMaxMeasuredPowerInverter, "LblMaxMeasuredPowerInverter")
        Me.LblMaxMeasuredPowerInverter.BackColor = System.Drawing.SystemColors.Control
        Me.LblMaxMeasuredPowerInverter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMaxMeasuredPowerInverter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMaxMeasuredPowerInverter.Name = "LblMaxMeasuredPowerInverter"
        '
        'LblInverterPortNumber
        '
        Me.LblInverterPortNumber.BackColor = System.Drawing.SystemColors.Control
        Me.LblInverterPortNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInverterPortNumber.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblInverterPortNumber, "LblInverterPortNumber")
        Me.LblInverterPortNumber.Name = "LblInverterPortNumber"
        '
        'LblCurrency
        '
        Me.LblCurrency.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrency.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblCurrency, "LblCurrency")
        Me.LblCurrency.Name = "LblCurrency"
        '
        'LblWatt
        '
        Me.LblWatt.BackColor = System.Drawing.SystemColors.Control
        Me.LblWatt.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblWatt.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblWatt, "LblWatt")
        Me.LblWatt.Name = "LblWatt"
        '
        'TabParameters
        '
        resources.ApplyResources(Me.TabParameters, "TabParameters")
        Me.TabParameters.Name = "TabParameters"
        Me.TabParameters.SelectedIndex = 0
        '
        'TxtSerialNumber
        '
        resources.ApplyResources(Me.TxtSerialNumber, "TxtSerialNumber")
        Me.TxtSerialNumber.Name = "TxtSerialNumber"
        '
        'LblSerialNumber
        '
        Me.LblSerialNumber.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblSerialNumber, "LblSerialNumber")
        Me.LblSerialNumber.Name = "LblSerialNumber"
        '
        'LblWp2
        '
        Me.LblWp2.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblWp2, "LblWp2")
        Me.LblWp2.Name = "LblWp2"
        '
        'LblConnectedWpstring1
        '
        Me.LblConnectedWpstring1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblConnectedWpstring1, "LblConnectedWpstring1")
        Me.LblConnectedWpstring1.Name = "LblConnectedWpstring1"
        '
        'TxtSystemName
        '
        resources.ApplyResources(Me.TxtSystemName, "TxtSystemName")
        Me.TxtSystemName.Name = "TxtSystemName"
        '
        'LblSystemName
        '
        Me.LblSystemName.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblSystemName, "LblSystemName")
        Me.LblSystemName.Name = "LblSystemName"
        '
        'LblInverterType
        '
        Me.LblInverterType.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblInverterType, "LblInverterType")
        Me.LblInverterType.Name = "LblInverterType"
        '
        'pnlInverters
        '
        Me.pnlInverters.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInverters.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInverters.Controls.Add(Me.grpPVOutput)
        Me.pnlInverters.Controls.Add(Me.LblInverterAddress)
        Me.pnlInverters.Controls.Add(Me.CmbInverterType)
        Me.pnlInverters.Controls.Add(Me.RdbInverterIpAddress)
        Me.pnlInverters.Controls.Add(Me.RdbInverterComPort)
        Me.pnlInverters.Controls.Add(Me.TxtInverterPortNumber)
        Me.pnlInverters.Controls.Add(Me.TxtInverterIpAddress)
        Me.pnlInverters.Controls.Add(Me.TxtInverterID)
        Me.pnlInverters.Controls.Add(Me.TxtSerialNumber)
        Me.pnlInverters.Controls.Add(Me.LblSerialNumber)
        Me.pnlInverters.Controls.Add(Me.LblInverterPortNumber)
        Me.pnlInverters.Controls.Add(Me.TxtSystemName)
        Me.pnlInverters.Controls.Add(Me.LblSystemName)
        Me.pnlInverters.Controls.Add(Me.LblInverterType)
        Me.pnlInverters.Controls.Add(Me.CmbInverterComPort)
        Me.pnlInverters.Controls.Add(Me.grpSystemData)
        resources.ApplyResources(Me.pnlInverters, "pnlInverters")
        Me.pnlInverters.Name = "pnlInverters"
        '
        'grpPVOutput
        '
        Me.grpPVOutput.Controls.Add(Me.LblPvOutputAPIKey)
        Me.grpPVOutput.Controls.Add(Me.LblPvOutputSystemID)
        Me.grpPVOutput.Controls.Add(Me.TxtPvOutputSystemID)
        Me.grpPVOutput.Controls.Add(Me.TxtPvOutputAPIKey)
        Me.grpPVOutput.Controls.Add(Me.ChkUsePvOutput)
        resources.ApplyResources(Me.grpPVOutput, "grpPVOutput")
        Me.grpPVOutput.Name = "grpPVOutput"
        Me.grpPVOutput.TabStop = False
        '
        'LblPvOutputAPIKey
        '
        Me.LblPvOutputAPIKey.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPvOutputAPIKey, "LblPvOutputAPIKey")
        Me.LblPvOutputAPIKey.Name = "LblPvOutputAPIKey"
        '
        'LblPvOutputSystemID
        '
        Me.LblPvOutputSystemID.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPvOutputSystemID, "LblPvOutputSystemID")
        Me.LblPvOutputSystemID.Name = "LblPvOutputSystemID"
        '
        'TxtPvOutputSystemID
        '
        resources.ApplyResources(Me.TxtPvOutputSystemID, "TxtPvOutputSystemID")
        Me.TxtPvOutputSystemID.Name = "TxtPvOutputSystemID"
        '
        'TxtPvOutputAPIKey
        '
        resources.ApplyResources(Me.TxtPvOutputAPIKey, "TxtPvOutputAPIKey")
        Me.TxtPvOutputAPIKey.Name = "TxtPvOutputAPIKey"
        '
        'ChkUsePvOutput
        '
        Me.ChkUsePvOutput.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkUsePvOutput, "ChkUsePvOutput")
        Me.ChkUsePvOutput.Name = "ChkUsePvOutput"
        Me.ChkUsePvOutput.UseVisualStyleBackColor = False
        '
        'LblInverterAddress
        '
        Me.LblInverterAddress.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblInverterAddress, "LblInverterAddress")
        Me.LblInverterAddress.Name = "LblInverterAddress"
        '
        'CmbInverterType
        '
        Me.CmbInverterType.FormattingEnabled = True
        resources.ApplyResources(Me.CmbInverterType, "CmbInverterType")
        Me.CmbInverterType.Name = "CmbInverterType"
        '
        'RdbInverterIpAddress
        '
        Me.RdbInverterIpAddress.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.RdbInverterIpAddress, "RdbInverterIpAddress")
        Me.RdbInverterIpAddress.Name = "RdbInverterIpAddress"
        Me.RdbInverterIpAddress.UseVisualStyleBackColor = False
        '
        'RdbInverterComPort
        '
        Me.RdbInverterComPort.BackColor = System.Drawing.SystemColors.Control
        Me.RdbInverterComPort.Checked = True
        resources.ApplyResources(Me.RdbInverterComPort, "RdbInverterComPort")
        Me.RdbInverterComPort.Name = "RdbInverterComPort"
        Me.RdbInverterComPort.TabStop = True
        Me.RdbInverterComPort.UseVisualStyleBackColor = False
        '
        'TxtInverterPortNumber
        '
        resources.ApplyResources(Me.TxtInverterPortNumber, "TxtInverterPortNumber")
        Me.TxtInverterPortNumber.Name = "TxtInverterPortNumber"
        '
        'TxtInverterIpAddress
        '
        resources.ApplyResources(Me.TxtInverterIpAddress, "TxtInverterIpAddress")
        Me.TxtInverterIpAddress.Name = "TxtInverterIpAddress"
        '
        'TxtInverterID
        '
        resources.ApplyResources(Me.TxtInverterID, "TxtInverterID")
        Me.TxtInverterID.Name = "TxtInverterID"
        Me.TxtInverterID.ReadOnly = True
        '
        'grpSystemData
        '
        Me.grpSystemData.Controls.Add(Me.TxtDomoticzIdx)
        Me.grpSystemData.Controls.Add(Me.LblDomoticzIdx)
        Me.grpSystemData.Controls.Add(Me.LblPowerDeliveredBeforeStartDate)
        Me.grpSystemData.Controls.Add(Me.TxtPeakstring3)
        Me.grpSystemData.Controls.Add(Me.TxtPeakstring2)
        Me.grpSystemData.Controls.Add(Me.TxtPeakstring1)
        Me.grpSystemData.Controls.Add(Me.LblHighestPeakstring)
        Me.grpSystemData.Controls.Add(Me.LblYear)
        Me.grpSystemData.Controls.Add(Me.LblWp4)
        Me.grpSystemData.Controls.Add(Me.LblMonth)
        Me.grpSystemData.Controls.Add(Me.LblDay)
        Me.grpSystemData.Controls.Add(Me.LblWp3)
        Me.grpSystemData.Controls.Add(Me.TxtConnectedWpstring3)
        Me.grpSystemData.Controls.Add(Me.LblConnectedWpstring3)
        Me.grpSystemData.Controls.Add(Me.TxtConnectedWpstring2)
        Me.grpSystemData.Controls.Add(Me.LblConnectedWpstring2)
        Me.grpSystemData.Controls.Add(Me.BtnReset)
        Me.grpSystemData.Controls.Add(Me.LblMaximumPowerReached)
        Me.grpSystemData.Controls.Add(Me.CmbYear)
        Me.grpSystemData.Controls.Add(Me.CmbMonth)
        Me.grpSystemData.Controls.Add(Me.CmbDay)
        Me.grpSystemData.Controls.Add(Me.LblTopDate)
        Me.grpSystemData.Controls.Add(Me.TxtMaxMeasuredPowerInverter)
        Me.grpSystemData.Controls.Add(Me.LblkWh)
        Me.grpSystemData.Controls.Add(Me.TxtPowerDeliveredBeforeStartDate)
        Me.grpSystemData.Controls.Add(Me.LblWp2)
        Me.grpSystemData.Controls.Add(Me.TxtConnectedWpstring1)
        Me.grpSystemData.Controls.Add(Me.LblConnectedWpstring1)
        Me.grpSystemData.Controls.Add(Me.LblMaxMeasuredPowerInverter)
        Me.grpSystemData.Controls.Add(Me.LblPurcahsePrice)
        Me.grpSystemData.Controls.Add(Me.TxtNumberOfDaysInOperation)
        Me.grpSystemData.Controls.Add(Me.LblSystemStartDate)
        Me.grpSystemData.Controls.Add(Me.LblCurrency)
        Me.grpSystemData.Controls.Add(Me.LblWatt)
        Me.grpSystemData.Controls.Add(Me.Lblms2)
        Me.grpSystemData.Controls.Add(Me.LblInverterReadInterval)
        Me.grpSystemData.Controls.Add(Me.LblNumberOfDaysInOperation)
        Me.grpSystemData.Controls.Add(Me.TxtPurcahsePrice)
        Me.grpSystemData.Controls.Add(Me.TxtInverterReadInterval)
        resources.ApplyResources(Me.grpSystemData, "grpSystemData")
        Me.grpSystemData.Name = "grpSystemData"
        Me.grpSystemData.TabStop = False
        '
        'TxtDomoticzIdx
        '
        resources.ApplyResources(Me.TxtDomoticzIdx, "TxtDomoticzIdx")
        Me.TxtDomoticzIdx.Name = "TxtDomoticzIdx"
        '
        'LblDomoticzIdx
        '
        resources.ApplyResources(Me.LblDomoticzIdx, "LblDomoticzIdx")
        Me.LblDomoticzIdx.Name = "LblDomoticzIdx"
        '
        'LblPowerDeliveredBeforeStartDate
        '
        Me.LblPowerDeliveredBeforeStartDate.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPowerDeliveredBeforeStartDate, "LblPowerDeliveredBeforeStartDate")
        Me.LblPowerDeliveredBeforeStartDate.Name = "LblPowerDeliveredBeforeStartDate"
        '
        'TxtPeakstring3
        '
        Me.TxtPeakstring3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtPeakstring3, "TxtPeakstring3")
        Me.TxtPeakstring3.Name = "TxtPeakstring3"
        '
        'TxtPeakstring2
        '
        Me.TxtPeakstring2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtPeakstring2, "TxtPeakstring2")
        Me.TxtPeakstring2.Name = "TxtPeakstring2"
        '
        'TxtPeakstring1
        '
        Me.TxtPeakstring1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtPeakstring1, "TxtPeakstring1")
        Me.TxtPeakstring1.Name = "TxtPeakstring1"
        '
        'LblHighestPeakstring
        '
        Me.LblHighestPeakstring.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblHighestPeakstring, "LblHighestPeakstring")
        Me.LblHighestPeakstring.Name = "LblHighestPeakstring"
        '
        'LblYear
        '
        Me.LblYear.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblYear, "LblYear")
        Me.LblYear.Name = "LblYear"
        '
        'LblWp4
        '
        Me.LblWp4.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblWp4, "LblWp4")
        Me.LblWp4.Name = "LblWp4"
        '
        'LblMonth
        '
        Me.LblMonth.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblMonth, "LblMonth")
        Me.LblMonth.Name = "LblMonth"
        '
        'LblDay
        '
        Me.LblDay.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblDay, "LblDay")
        Me.LblDay.Name = "LblDay"
        '
        'LblWp3
        '
        Me.LblWp3.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblWp3, "LblWp3")
        Me.LblWp3.Name = "LblWp3"
        '
        'TxtConnectedWpstring3
        '
        resources.ApplyResources(Me.TxtConnectedWpstring3, "TxtConnectedWpstring3")
        Me.TxtConnectedWpstring3.Name = "TxtConnectedWpstring3"
        '
        'LblConnectedWpstring3
        '
        Me.LblConnectedWpstring3.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblConnectedWpstring3, "LblConnectedWpstring3")
        Me.LblConnectedWpstring3.Name = "LblConnectedWpstring3"
        '
        'TxtConnectedWpstring2
        '
        resources.ApplyResources(Me.TxtConnectedWpstring2, "TxtConnectedWpstring2")
        Me.TxtConnectedWpstring2.Name = "TxtConnectedWpstring2"
        '
        'LblConnectedWpstring2
        '
        Me.LblConnectedWpstring2.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblConnectedWpstring2, "LblConnectedWpstring2")
        Me.LblConnectedWpstring2.Name = "LblConnectedWpstring2"
        '
        'BtnReset
        '
        Me.BtnReset.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.BtnReset, "BtnReset")
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.UseVisualStyleBackColor = False
        '
        'LblMaximumPowerReached
        '
        Me.LblMaximumPowerReached.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblMaximumPowerReached, "LblMaximumPowerReached")
        Me.LblMaximumPowerReached.Name = "LblMaximumPowerReached"
        '
        'CmbYear
        '
        Me.CmbYear.FormattingEnabled = True
        resources.ApplyResources(Me.CmbYear, "CmbYear")
        Me.CmbYear.Name = "CmbYear"
        '
        'CmbMonth
        '
        Me.CmbMonth.FormattingEnabled = True
        resources.ApplyResources(Me.CmbMonth, "CmbMonth")
        Me.CmbMonth.Name = "CmbMonth"
        '
        'CmbDay
        '
        Me.CmbDay.FormattingEnabled = True
        resources.ApplyResources(Me.CmbDay, "CmbDay")
        Me.CmbDay.Name = "CmbDay"
        '
        'LblTopDate
        '
        Me.LblTopDate.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblTopDate, "LblTopDate")
        Me.LblTopDate.Name = "LblTopDate"
        '
        'TxtMaxMeasuredPowerInverter
        '
        Me.TxtMaxMeasuredPowerInverter.BackColor = System.Drawing.SystemColors.Control
        Me.TxtMaxMeasuredPowerInverter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtMaxMeasuredPowerInverter, "TxtMaxMeasuredPowerInverter")
        Me.TxtMaxMeasuredPowerInverter.Name = "TxtMaxMeasuredPowerInverter"
        Me.TxtMaxMeasuredPowerInverter.Tag = "Deze waarde word in de loop van de tijd door het systeem ingevuld."
        '
        'LblkWh
        '
        Me.LblkWh.BackColor = System.Drawing.SystemColors.Control
        Me.LblkWh.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblkWh.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblkWh, "LblkWh")
        Me.LblkWh.Name = "LblkWh"
        '
        'pnlLCDSolarBoiler
        '
        Me.pnlLCDSolarBoiler.BackColor = System.Drawing.SystemColors.Control
        Me.pnlLCDSolarBoiler.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLCDSolarBoiler.Controls.Add(Me.grpBrand)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.BtnConnectLCD)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.RdbLCDIPaddress)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtLCDPort)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtLCDIpAddress)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblLCDPort)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.RdbLCDComport)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.ChkAutoRotate)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtIntervalZBLCD)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.CmbLCDStopbits)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.CmbLCDParity)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.CmbLCDDaTabits)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.CmbLCDBaudrate)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.CmbLCDComPort)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.Lblms1)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblReadInterval2)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblConnection)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.Lblstatus)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblLCDStopbits)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblLCDParity)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblLCDDaTabits)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.LblLCDBaudrate)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtRow0)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtRow1)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtRow2)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.TxtRow3)
        Me.pnlLCDSolarBoiler.Controls.Add(Me.grpLCD)
        resources.ApplyResources(Me.pnlLCDSolarBoiler, "pnlLCDSolarBoiler")
        Me.pnlLCDSolarBoiler.Name = "pnlLCDSolarBoiler"
        '
        'grpBrand
        '
        Me.grpBrand.Controls.Add(Me.TbrBrightness)
        Me.grpBrand.Controls.Add(Me.LblBrightness)
        Me.grpBrand.Controls.Add(Me.LblContrast)
        Me.grpBrand.Controls.Add(Me.TbrContrast)
        Me.grpBrand.Controls.Add(Me.LblType)
        Me.grpBrand.Controls.Add(Me.CmbType)
        Me.grpBrand.Controls.Add(Me.LblBrand)
        Me.grpBrand.Controls.Add(Me.CmbBrand)
        resources.ApplyResources(Me.grpBrand, "grpBrand")
        Me.grpBrand.Name = "grpBrand"
        Me.grpBrand.TabStop = False
        '
        'TbrBrightness
        '
        resources.ApplyResources(Me.TbrBrightness, "TbrBrightness")
        Me.TbrBrightness.Maximum = 255
        Me.TbrBrightness.Name = "TbrBrightness"
        Me.TbrBrightness.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TbrBrightness.Value = 128
        '
        'LblBrightness
        '
        resources.ApplyResources(Me.LblBrightness, "LblBrightness")
        Me.LblBrightness.Name = "LblBrightness"
        '
        'LblContrast
        '
        Me.LblContrast.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblContrast, "LblContrast")
        Me.LblContrast.Name = "LblContrast"
        '
        'TbrContrast
        '
        resources.ApplyResources(Me.TbrContrast, "TbrContrast")
        Me.TbrContrast.BackColor = System.Drawing.SystemColors.Control
        Me.TbrContrast.Maximum = 255
        Me.TbrContrast.Name = "TbrContrast"
        Me.TbrContrast.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TbrContrast.Value = 128
        '
        'LblType
        '
        Me.LblType.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblType, "LblType")
        Me.LblType.Name = "LblType"
        '
        'CmbType
        '
        Me.CmbType.FormattingEnabled = True
        resources.ApplyResources(Me.CmbType, "CmbType")
        Me.CmbType.Name = "CmbType"
        '
        'LblBrand
        '
        Me.LblBrand.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblBrand, "LblBrand")
        Me.LblBrand.Name = "LblBrand"
        '
        'CmbBrand
        '
        Me.CmbBrand.FormattingEnabled = True
        resources.ApplyResources(Me.CmbBrand, "CmbBrand")
        Me.CmbBrand.Name = "CmbBrand"
        '
        'BtnConnectLCD
        '
        Me.BtnConnectLCD.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.BtnConnectLCD, "BtnConnectLCD")
        Me.BtnConnectLCD.Name = "BtnConnectLCD"
        Me.BtnConnectLCD.UseVisualStyleBackColor = False
        '
        'RdbLCDIPaddress
        '
        Me.RdbLCDIPaddress.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.RdbLCDIPaddress, "RdbLCDIPaddress")
        Me.RdbLCDIPaddress.Name = "RdbLCDIPaddress"
        Me.RdbLCDIPaddress.UseVisualStyleBackColor = False
        '
        'TxtLCDPort
        '
        resources.ApplyResources(Me.TxtLCDPort, "TxtLCDPort")
        Me.TxtLCDPort.Name = "TxtLCDPort"
        '
        'TxtLCDIpAddress
        '
        resources.ApplyResources(Me.TxtLCDIpAddress, "TxtLCDIpAddress")
        Me.TxtLCDIpAddress.Name = "TxtLCDIpAddress"
        '
        'LblLCDPort
        '
        Me.LblLCDPort.BackColor = System.Drawing.SystemColors.Control
        Me.LblLCDPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLCDPort.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblLCDPort, "LblLCDPort")
        Me.LblLCDPort.Name = "LblLCDPort"
        '
        'RdbLCDComport
        '
        Me.RdbLCDComport.BackColor = System.Drawing.SystemColors.Control
        Me.RdbLCDComport.Checked = True
        resources.ApplyResources(Me.RdbLCDComport, "RdbLCDComport")
        Me.RdbLCDComport.Name = "RdbLCDComport"
        Me.RdbLCDComport.TabStop = True
        Me.RdbLCDComport.UseVisualStyleBackColor = False
        '
        'ChkAutoRotate
        '
        Me.ChkAutoRotate.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkAutoRotate, "ChkAutoRotate")
        Me.ChkAutoRotate.Name = "ChkAutoRotate"
        Me.ChkAutoRotate.UseVisualStyleBackColor = False
        '
        'TxtIntervalZBLCD
        '
        Me.TxtIntervalZBLCD.BackColor = System.Drawing.SystemColors.Window
        Me.TxtIntervalZBLCD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtIntervalZBLCD.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtIntervalZBLCD, "TxtIntervalZBLCD")
        Me.TxtIntervalZBLCD.Name = "TxtIntervalZBLCD"
        '
        'CmbLCDStopbits
        '
        Me.CmbLCDStopbits.FormattingEnabled = True
        resources.ApplyResources(Me.CmbLCDStopbits, "CmbLCDStopbits")
        Me.CmbLCDStopbits.Name = "CmbLCDStopbits"
        '
        'CmbLCDParity
        '
        Me.CmbLCDParity.FormattingEnabled = True
        resources.ApplyResources(Me.CmbLCDParity, "CmbLCDParity")
        Me.CmbLCDParity.Name = "CmbLCDParity"
        '
        'CmbLCDDaTabits
        '
        Me.CmbLCDDaTabits.FormattingEnabled = True
        resources.ApplyResources(Me.CmbLCDDaTabits, "CmbLCDDaTabits")
        Me.CmbLCDDaTabits.Name = "CmbLCDDaTabits"
        '
        'CmbLCDBaudrate
        '
        resources.ApplyResources(Me.CmbLCDBaudrate, "CmbLCDBaudrate")
        Me.CmbLCDBaudrate.Name = "CmbLCDBaudrate"
        '
        'CmbLCDComPort
        '
        Me.CmbLCDComPort.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLCDComPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLCDComPort.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.CmbLCDComPort, "CmbLCDComPort")
        Me.CmbLCDComPort.Name = "CmbLCDComPort"
        '
        'Lblms1
        '
        Me.Lblms1.BackColor = System.Drawing.SystemColors.Control
        Me.Lblms1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lblms1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Lblms1, "Lblms1")
        Me.Lblms1.Name = "Lblms1"
        '
        'LblReadInterval2
        '
        Me.LblReadInterval2.BackColor = System.Drawing.SystemColors.Control
        Me.LblReadInterval2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReadInterval2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblReadInterval2, "LblReadInterval2")
        Me.LblReadInterval2.Name = "LblReadInterval2"
        '
        'LblConnection
        '
        Me.LblConnection.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblConnection, "LblConnection")
        Me.LblConnection.Name = "LblConnection"
        '
        'Lblstatus
        '
        resources.ApplyResources(Me.Lblstatus, "Lblstatus")
        Me.Lblstatus.BackColor = System.Drawing.SystemColors.Control
        Me.Lblstatus.Name = "Lblstatus"
        '
        'LblLCDStopbits
        '
        Me.LblLCDStopbits.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblLCDStopbits, "LblLCDStopbits")
        Me.LblLCDStopbits.Name = "LblLCDStopbits"
        '
        'LblLCDParity
        '
        resources.ApplyResources(Me.LblLCDParity, "LblLCDParity")
        Me.LblLCDParity.BackColor = System.Drawing.SystemColors.Control
        Me.LblLCDParity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLCDParity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLCDParity.Name = "LblLCDParity"
        '
        'LblLCDDaTabits
        '
        resources.ApplyResources(Me.LblLCDDaTabits, "LblLCDDaTabits")
        Me.LblLCDDaTabits.BackColor = System.Drawing.SystemColors.Control
        Me.LblLCDDaTabits.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLCDDaTabits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLCDDaTabits.Name = "LblLCDDaTabits"
        '
        'LblLCDBaudrate
        '
        resources.ApplyResources(Me.LblLCDBaudrate, "LblLCDBaudrate")
        Me.LblLCDBaudrate.BackColor = System.Drawing.SystemColors.Control
        Me.LblLCDBaudrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLCDBaudrate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLCDBaudrate.Name = "LblLCDBaudrate"
        '
        'TxtRow0
        '
        Me.TxtRow0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtRow0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtRow0, "TxtRow0")
        Me.TxtRow0.Name = "TxtRow0"
        Me.TxtRow0.ReadOnly = True
        '
        'TxtRow1
        '
        Me.TxtRow1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtRow1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtRow1, "TxtRow1")
        Me.TxtRow1.Name = "TxtRow1"
        Me.TxtRow1.ReadOnly = True
        '
        'TxtRow2
        '
        Me.TxtRow2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtRow2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtRow2, "TxtRow2")
        Me.TxtRow2.Name = "TxtRow2"
        Me.TxtRow2.ReadOnly = True
        '
        'TxtRow3
        '
        Me.TxtRow3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtRow3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtRow3, "TxtRow3")
        Me.TxtRow3.Name = "TxtRow3"
        Me.TxtRow3.ReadOnly = True
        '
        'grpLCD
        '
        Me.grpLCD.Controls.Add(Me.LblIdxSolarboilerB)
        Me.grpLCD.Controls.Add(Me.TxtIdxSolarboilerC)
        Me.grpLCD.Controls.Add(Me.LblIdxSolarboilerC)
        Me.grpLCD.Controls.Add(Me.TxtIdxSolarboilerP)
        Me.grpLCD.Controls.Add(Me.TxtIdxSolarboilerB)
        Me.grpLCD.Controls.Add(Me.LblIdxSolarboilerP)
        resources.ApplyResources(Me.grpLCD, "grpLCD")
        Me.grpLCD.Name = "grpLCD"
        Me.grpLCD.TabStop = False
        '
        'LblIdxSolarboilerB
        '
        resources.ApplyResources(Me.LblIdxSolarboilerB, "LblIdxSolarboilerB")
        Me.LblIdxSolarboilerB.Name = "LblIdxSolarboilerB"
        '
        'TxtIdxSolarboilerC
        '
        resources.ApplyResources(Me.TxtIdxSolarboilerC, "TxtIdxSolarboilerC")
        Me.TxtIdxSolarboilerC.Name = "TxtIdxSolarboilerC"
        '
        'LblIdxSolarboilerC
        '
        resources.ApplyResources(Me.LblIdxSolarboilerC, "LblIdxSolarboilerC")
        Me.LblIdxSolarboilerC.Name = "LblIdxSolarboilerC"
        '
        'TxtIdxSolarboilerP
        '
        resources.ApplyResources(Me.TxtIdxSolarboilerP, "TxtIdxSolarboilerP")
        Me.TxtIdxSolarboilerP.Name = "TxtIdxSolarboilerP"
        '
        'TxtIdxSolarboilerB
        '
        resources.ApplyResources(Me.TxtIdxSolarboilerB, "TxtIdxSolarboilerB")
        Me.TxtIdxSolarboilerB.Name = "TxtIdxSolarboilerB"
        '
        'LblIdxSolarboilerP
        '
        Me.LblIdxSolarboilerP.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblIdxSolarboilerP, "LblIdxSolarboilerP")
        Me.LblIdxSolarboilerP.Name = "LblIdxSolarboilerP"
        '
        'pnlGeneral
        '
        Me.pnlGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.pnlGeneral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGeneral.Controls.Add(Me.grpTariff)
        Me.pnlGeneral.Controls.Add(Me.grpDateSettings)
        Me.pnlGeneral.Controls.Add(Me.grpComputerAndSoftwareSettings)
        Me.pnlGeneral.Controls.Add(Me.grpGeographicalPosition)
        resources.ApplyResources(Me.pnlGeneral, "pnlGeneral")
        Me.pnlGeneral.Name = "pnlGeneral"
        '
        'grpTariff
        '
        Me.grpTariff.Controls.Add(Me.LblTariffM2)
        Me.grpTariff.Controls.Add(Me.TxtTariffM2)
        Me.grpTariff.Controls.Add(Me.TxtTariffT1)
        Me.grpTariff.Controls.Add(Me.LblTariffT2)
        Me.grpTariff.Controls.Add(Me.LblTariffT1)
        Me.grpTariff.Controls.Add(Me.TxtTariffT2)
        resources.ApplyResources(Me.grpTariff, "grpTariff")
        Me.grpTariff.Name = "grpTariff"
        Me.grpTariff.TabStop = False
        '
        'LblTariffM2
        '
        resources.ApplyResources(Me.LblTariffM2, "LblTariffM2")
        Me.LblTariffM2.Name = "LblTariffM2"
        '
        'TxtTariffM2
        '
        Me.TxtTariffM2.AcceptsReturn = True
        Me.TxtTariffM2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTariffM2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTariffM2.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtTariffM2, "TxtTariffM2")
        Me.TxtTariffM2.Name = "TxtTariffM2"
        '
        'LblTariffT2
        '
        Me.LblTariffT2.BackColor = System.Drawing.SystemColors.Control
        Me.LblTariffT2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTariffT2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTariffT2, "LblTariffT2")
        Me.LblTariffT2.Name = "LblTariffT2"
        '
        'LblTariffT1
        '
        Me.LblTariffT1.BackColor = System.Drawing.SystemColors.Control
        Me.LblTariffT1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTariffT1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTariffT1, "LblTariffT1")
        Me.LblTariffT1.Name = "LblTariffT1"
        '
        'grpDateSettings
        '
        Me.grpDateSettings.BackColor = System.Drawing.SystemColors.Control
        Me.grpDateSettings.Controls.Add(Me.MonthView1)
        Me.grpDateSettings.Controls.Add(Me.TxtStartDate)
        Me.grpDateSettings.Controls.Add(Me.LblstartDate)
        resources.ApplyResources(Me.grpDateSettings, "grpDateSettings")
        Me.grpDateSettings.Name = "grpDateSettings"
        Me.grpDateSettings.TabStop = False
        '
        'MonthView1
        '
        resources.ApplyResources(Me.MonthView1, "MonthView1")
        Me.MonthView1.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.MonthView1.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.MonthView1.Name = "MonthView1"
        '
        'TxtStartDate
        '
        Me.TxtStartDate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.TxtStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtStartDate.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.TxtStartDate, "TxtStartDate")
        Me.TxtStartDate.Name = "TxtStartDate"
        '
        'LblstartDate
        '
        Me.LblstartDate.BackColor = System.Drawing.SystemColors.Control
        Me.LblstartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblstartDate.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.LblstartDate, "LblstartDate")
        Me.LblstartDate.Name = "LblstartDate"
        '
        'grpComputerAndSoftwareSettings
        '
        Me.grpComputerAndSoftwareSettings.BackColor = System.Drawing.SystemColors.Control
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkShutDownAtSunset)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkStartWithWindows)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.Btn2MinutesTest)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkRebootComputerAtSunDawn)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkEnableAutoUpdate)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.TxtTimeOutTime)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.LblTimeOutTime)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkSuspendModus)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.Lblms3)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkComputerAsLogger)
        Me.grpComputerAndSoftwareSettings.Controls.Add(Me.ChkHibernateModus)
        resources.ApplyResources(Me.grpComputerAndSoftwareSettings, "grpComputerAndSoftwareSettings")
        Me.grpComputerAndSoftwareSettings.Name = "grpComputerAndSoftwareSettings"
        Me.grpComputerAndSoftwareSettings.TabStop = False
        '
        'ChkShutDownAtSunset
        '
        resources.ApplyResources(Me.ChkShutDownAtSunset, "ChkShutDownAtSunset")
        Me.ChkShutDownAtSunset.Name = "ChkShutDownAtSunset"
        Me.ChkShutDownAtSunset.UseVisualStyleBackColor = True
        '
        'ChkStartWithWindows
        '
        Me.ChkStartWithWindows.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkStartWithWindows, "ChkStartWithWindows")
        Me.ChkStartWithWindows.Name = "ChkStartWithWindows"
        Me.ChkStartWithWindows.UseVisualStyleBackColor = False
        '
        'Btn2MinutesTest
        '
        Me.Btn2MinutesTest.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Btn2MinutesTest, "Btn2MinutesTest")
        Me.Btn2MinutesTest.Name = "Btn2MinutesTest"
        Me.Btn2MinutesTest.UseVisualStyleBackColor = False
        '
        'ChkRebootComputerAtSunDawn
        '
        Me.ChkRebootComputerAtSunDawn.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkRebootComputerAtSunDawn, "ChkRebootComputerAtSunDawn")
        Me.ChkRebootComputerAtSunDawn.Name = "ChkRebootComputerAtSunDawn"
        Me.ChkRebootComputerAtSunDawn.UseVisualStyleBackColor = False
        '
        'ChkEnableAutoUpdate
        '
        Me.ChkEnableAutoUpdate.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkEnableAutoUpdate, "ChkEnableAutoUpdate")
        Me.ChkEnableAutoUpdate.Name = "ChkEnableAutoUpdate"
        Me.ChkEnableAutoUpdate.UseVisualStyleBackColor = False
        '
        'TxtTimeOutTime
        '
        Me.TxtTimeOutTime.AcceptsReturn = True
        Me.TxtTimeOutTime.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTimeOutTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTimeOutTime.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TxtTimeOutTime, "TxtTimeOutTime")
        Me.TxtTimeOutTime.Name = "TxtTimeOutTime"
        '
        'LblTimeOutTime
        '
        Me.LblTimeOutTime.BackColor = System.Drawing.SystemColors.Control
        Me.LblTimeOutTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTimeOutTime.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblTimeOutTime, "LblTimeOutTime")
        Me.LblTimeOutTime.Name = "LblTimeOutTime"
        '
        'ChkSuspendModus
        '
        Me.ChkSuspendModus.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkSuspendModus, "ChkSuspendModus")
        Me.ChkSuspendModus.Name = "ChkSuspendModus"
        Me.ChkSuspendModus.UseVisualStyleBackColor = False
        '
        'Lblms3
        '
        Me.Lblms3.BackColor = System.Drawing.SystemColors.Control
        Me.Lblms3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lblms3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Lblms3, "Lblms3")
        Me.Lblms3.Name = "Lblms3"
        '
        'ChkComputerAsLogger
        '
        Me.ChkComputerAsLogger.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkComputerAsLogger, "ChkComputerAsLogger")
        Me.ChkComputerAsLogger.Name = "ChkComputerAsLogger"
        Me.ChkComputerAsLogger.UseVisualStyleBackColor = False
        '
        'ChkHibernateModus
        '
        Me.ChkHibernateModus.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkHibernateModus, "ChkHibernateModus")
        Me.ChkHibernateModus.Name = "ChkHibernateModus"
        Me.ChkHibernateModus.UseVisualStyleBackColor = False
        '
        'grpGeographicalPosition
        '
        Me.grpGeographicalPosition.BackColor = System.Drawing.SystemColors.Control
        Me.grpGeographicalPosition.Controls.Add(Me.TxtLatitude)
        Me.grpGeographicalPosition.Controls.Add(Me.LblLatitude)
        Me.grpGeographicalPosition.Controls.Add(Me.LblDegrees1)
        Me.grpGeographicalPosition.Controls.Add(Me.TxtLongitude)
        Me.grpGeographicalPosition.Controls.Add(Me.LblLongitude)
        Me.grpGeographicalPosition.Controls.Add(Me.LblDegrees2)
        resources.ApplyResources(Me.grpGeographicalPosition, "grpGeographicalPosition")
        Me.grpGeographicalPosition.Name = "grpGeographicalPosition"
        Me.grpGeographicalPosition.TabStop = False
        '
        'LblLatitude
        '
        Me.LblLatitude.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblLatitude, "LblLatitude")
        Me.LblLatitude.Name = "LblLatitude"
        '
        'LblDegrees1
        '
        resources.ApplyResources(Me.LblDegrees1, "LblDegrees1")
        Me.LblDegrees1.BackColor = System.Drawing.SystemColors.Control
        Me.LblDegrees1.Name = "LblDegrees1"
        '
        'LblLongitude
        '
        Me.LblLongitude.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblLongitude, "LblLongitude")
        Me.LblLongitude.Name = "LblLongitude"
        '
        'LblDegrees2
        '
        resources.ApplyResources(Me.LblDegrees2, "LblDegrees2")
        Me.LblDegrees2.BackColor = System.Drawing.SystemColors.Control
        Me.LblDegrees2.Name = "LblDegrees2"
        '
        'BtnSaveParameters
        '
        Me.BtnSaveParameters.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSaveParameters.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.BtnSaveParameters, "BtnSaveParameters")
        Me.BtnSaveParameters.Name = "BtnSaveParameters"
        Me.BtnSaveParameters.UseVisualStyleBackColor = False
        '
        'LblParametersRequired
        '
        resources.ApplyResources(Me.LblParametersRequired, "LblParametersRequired")
        Me.LblParametersRequired.BackColor = System.Drawing.SystemColors.Control
        Me.LblParametersRequired.Name = "LblParametersRequired"
        '
        'Lbl_Noodzakelijk
        '
        Me.Lbl_Noodzakelijk.BackColor = System.Drawing.Color.LightGreen
        Me.Lbl_Noodzakelijk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Lbl_Noodzakelijk, "Lbl_Noodzakelijk")
        Me.Lbl_Noodzakelijk.Name = "Lbl_Noodzakelijk"
        '
        'pnlSolarLog
        '
        Me.pnlSolarLog.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSolarLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSolarLog.Controls.Add(Me.TabSolarlog)
        resources.ApplyResources(Me.pnlSolarLog, "pnlSolarLog")
        Me.pnlSolarLog.Name = "pnlSolarLog"
        '
        'TabSolarlog
        '
        Me.TabSolarlog.Controls.Add(Me.TabInfo)
        Me.TabSolarlog.Controls.Add(Me.TabBanner)
        Me.TabSolarlog.Controls.Add(Me.TabHours)
        resources.ApplyResources(Me.TabSolarlog, "TabSolarlog")
        Me.TabSolarlog.Name = "TabSolarlog"
        Me.TabSolarlog.SelectedIndex = 0
        '
        'TabInfo
        '
        Me.TabInfo.BackColor = System.Drawing.SystemColors.Control
        Me.TabInfo.Controls.Add(Me.TxtHPAusricht)
        Me.TabInfo.Controls.Add(Me.LblHPAusricht)
        Me.TabInfo.Controls.Add(Me.TxtHPInbetrieb)
        Me.TabInfo.Controls.Add(Me.LblHPInbetrieb)
        Me.TabInfo.Controls.Add(Me.TxtHPLeistung)
        Me.TabInfo.Controls.Add(Me.LblHPLeistung)
        Me.TabInfo.Controls.Add(Me.TxtHPWR)
        Me.TabInfo.Controls.Add(Me.LblHPWR)
        Me.TabInfo.Controls.Add(Me.TxtHPModul)
        Me.TabInfo.Controls.Add(Me.LblHPModul)
        Me.TabInfo.Controls.Add(Me.TxtHPStandort)
        Me.TabInfo.Controls.Add(Me.LblHPStandort)
        Me.TabInfo.Controls.Add(Me.TxtHPEmail)
        Me.TabInfo.Controls.Add(Me.LblHPEmail)
        Me.TabInfo.Controls.Add(Me.TxtHPBetreiber)
        Me.TabInfo.Controls.Add(Me.LblHPBetreiber)
        Me.TabInfo.Controls.Add(Me.TxtHPTitel)
        Me.TabInfo.Controls.Add(Me.LblHPTitel)
        resources.ApplyResources(Me.TabInfo, "TabInfo")
        Me.TabInfo.Name = "TabInfo"
        '
        'TxtHPAusricht
        '
        resources.ApplyResources(Me.TxtHPAusricht, "TxtHPAusricht")
        Me.TxtHPAusricht.Name = "TxtHPAusricht"
        '
        'LblHPAusricht
        '
        resources.ApplyResources(Me.LblHPAusricht, "LblHPAusricht")
        Me.LblHPAusricht.Name = "LblHPAusricht"
        '
        'TxtHPInbetrieb
        '
        resources.ApplyResources(Me.TxtHPInbetrieb, "TxtHPInbetrieb")
        Me.TxtHPInbetrieb.Name = "TxtHPInbetrieb"
        '
        'LblHPInbetrieb
        '
        resources.ApplyResources(Me.LblHPInbetrieb, "LblHPInbetrieb")
        Me.LblHPInbetrieb.Name = "LblHPInbetrieb"
        '
        'TxtHPLeistung
        '
        resources.ApplyResources(Me.TxtHPLeistung, "TxtHPLeistung")
        Me.TxtHPLeistung.Name = "TxtHPLeistung"
        '
        'LblHPLeistung
        '
        resources.ApplyResources(Me.LblHPLeistung, "LblHPLeistung")
        Me.LblHPLeistung.Name = "LblHPLeistung"
        '
        'TxtHPWR
        '
        resources.ApplyResources(Me.TxtHPWR, "TxtHPWR")
        Me.TxtHPWR.Name = "TxtHPWR"
        '
        'LblHPWR
        '
        resources.ApplyResources(Me.LblHPWR, "LblHPWR")
        Me.LblHPWR.Name = "LblHPWR"
        '
        'TxtHPModul
        '
        resources.ApplyResources(Me.TxtHPModul, "TxtHPModul")
        Me.TxtHPModul.Name = "TxtHPModul"
        '
        'LblHPModul
        '
        resources.ApplyResources(Me.LblHPModul, "LblHPModul")
        Me.LblHPModul.Name = "LblHPModul"
        '
        'TxtHPStandort
        '
        resources.ApplyResources(Me.TxtHPStandort, "TxtHPStandort")
        Me.TxtHPStandort.Name = "TxtHPStandort"
        '
        'LblHPStandort
        '
        resources.ApplyResources(Me.LblHPStandort, "LblHPStandort")
        Me.LblHPStandort.Name = "LblHPStandort"
        '
        'TxtHPEmail
        '
        resources.ApplyResources(Me.TxtHPEmail, "TxtHPEmail")
        Me.TxtHPEmail.Name = "TxtHPEmail"
        '
        'LblHPEmail
        '
        resources.ApplyResources(Me.LblHPEmail, "LblHPEmail")
        Me.LblHPEmail.Name = "LblHPEmail"
        '
        'TxtHPBetreiber
        '
        resources.ApplyResources(Me.TxtHPBetreiber, "TxtHPBetreiber")
        Me.TxtHPBetreiber.Name = "TxtHPBetreiber"
        '
        'LblHPBetreiber
        '
        resources.ApplyResources(Me.LblHPBetreiber, "LblHPBetreiber")
        Me.LblHPBetreiber.Name = "LblHPBetreiber"
        '
        'TxtHPTitel
        '
        resources.ApplyResources(Me.TxtHPTitel, "TxtHPTitel")
        Me.TxtHPTitel.Name = "TxtHPTitel"
        '
        'LblHPTitel
        '
        resources.ApplyResources(Me.LblHPTitel, "LblHPTitel")
        Me.LblHPTitel.Name = "LblHPTitel"
        '
        'TabBanner
        '
        Me.TabBanner.BackColor = System.Drawing.SystemColors.Control
        Me.TabBanner.Controls.Add(Me.LblBannerLocation)
        Me.TabBanner.Controls.Add(Me.WebBrowser1)
        Me.TabBanner.Controls.Add(Me.TxtBannerLink)
        Me.TabBanner.Controls.Add(Me.LblBannerLink)
        Me.TabBanner.Controls.Add(Me.TxtBannerZeile3)
        Me.TabBanner.Controls.Add(Me.LblBannerZeile3)
        Me.TabBanner.Controls.Add(Me.TxtBannerZeile2)
        Me.TabBanner.Controls.Add(Me.LblBannerZeile2)
        Me.TabBanner.Controls.Add(Me.TxtBannerZeile1)
        Me.TabBanner.Controls.Add(Me.LblBannerZeile1)
        resources.ApplyResources(Me.TabBanner, "TabBanner")
        Me.TabBanner.Name = "TabBanner"
        '
        'LblBannerLocation
        '
        resources.ApplyResources(Me.LblBannerLocation, "LblBannerLocation")
        Me.LblBannerLocation.Name = "LblBannerLocation"
        '
        'TxtBannerLink
        '
        resources.ApplyResources(Me.TxtBannerLink, "TxtBannerLink")
        Me.TxtBannerLink.Name = "TxtBannerLink"
        '
        'LblBannerLink
        '
        resources.ApplyResources(Me.LblBannerLink, "LblBannerLink")
        Me.LblBannerLink.Name = "LblBannerLink"
        '
        'TxtBannerZeile3
        '
        resources.ApplyResources(Me.TxtBannerZeile3, "TxtBannerZeile3")
        Me.TxtBannerZeile3.Name = "TxtBannerZeile3"
        '
        'LblBannerZeile3
        '
        resources.ApplyResources(Me.LblBannerZeile3, "LblBannerZeile3")
        Me.LblBannerZeile3.Name = "LblBannerZeile3"
        '
        'TxtBannerZeile2
        '
        resources.ApplyResources(Me.TxtBannerZeile2, "TxtBannerZeile2")
        Me.TxtBannerZeile2.Name = "TxtBannerZeile2"
        '
        'LblBannerZeile2
        '
        resources.ApplyResources(Me.LblBannerZeile2, "LblBannerZeile2")
        Me.LblBannerZeile2.Name = "LblBannerZeile2"
        '
        'TxtBannerZeile1
        '
        resources.ApplyResources(Me.TxtBannerZeile1, "TxtBannerZeile1")
        Me.TxtBannerZeile1.Name = "TxtBannerZeile1"
        '
        'LblBannerZeile1
        '
        resources.ApplyResources(Me.LblBannerZeile1, "LblBannerZeile1")
        Me.LblBannerZeile1.Name = "LblBannerZeile1"
        '
        'TabHours
        '
        Me.TabHours.BackColor = System.Drawing.SystemColors.Control
        Me.TabHours.Controls.Add(Me.grpPrecentage)
        Me.TabHours.Controls.Add(Me.grpSolarlogChartEndTime)
        Me.TabHours.Controls.Add(Me.grpSolarlogChartStartTime)
        resources.ApplyResources(Me.TabHours, "TabHours")
        Me.TabHours.Name = "TabHours"
        '
        'grpPrecentage
        '
        Me.grpPrecentage.Controls.Add(Me.TxtSolarLogYear)
        Me.grpPrecentage.Controls.Add(Me.LblSolarLogYear)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageDec)
        Me.grpPrecentage.Controls.Add(Me.BtnCalculate)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageDec)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageNov)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageNov)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageOct)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageOct)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageSep)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageSep)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageAug)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageAug)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageJul)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageJul)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageJun)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageJun)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageMay)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageMay)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageApr)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageApr)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageMar)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageMar)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageFeb)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageFeb)
        Me.grpPrecentage.Controls.Add(Me.LblPercentageJan)
        Me.grpPrecentage.Controls.Add(Me.TxtPercentageJan)
        resources.ApplyResources(Me.grpPrecentage, "grpPrecentage")
        Me.grpPrecentage.Name = "grpPrecentage"
        Me.grpPrecentage.TabStop = False
        '
        'TxtSolarLogYear
        '
        resources.ApplyResources(Me.TxtSolarLogYear, "TxtSolarLogYear")
        Me.TxtSolarLogYear.Name = "TxtSolarLogYear"
        '
        'LblSolarLogYear
        '
        resources.ApplyResources(Me.LblSolarLogYear, "LblSolarLogYear")
        Me.LblSolarLogYear.Name = "LblSolarLogYear"
        '
        'LblPercentageDec
        '
        resources.ApplyResources(Me.LblPercentageDec, "LblPercentageDec")
        Me.LblPercentageDec.Name = "LblPercentageDec"
        '
        'BtnCalculate
        '
        resources.ApplyResources(Me.BtnCalculate, "BtnCalculate")
        Me.BtnCalculate.Name = "BtnCalculate"
        Me.BtnCalculate.UseVisualStyleBackColor = True
        '
        'TxtPercentageDec
        '
        resources.ApplyResources(Me.TxtPercentageDec, "TxtPercentageDec")
        Me.TxtPercentageDec.Name = "TxtPercentageDec"
        '
        'LblPercentageNov
        '
        resources.ApplyResources(Me.LblPercentageNov, "LblPercentageNov")
        Me.LblPercentageNov.Name = "LblPercentageNov"
        '
        'TxtPercentageNov
        '
        resources.ApplyResources(Me.TxtPercentageNov, "TxtPercentageNov")
        Me.TxtPercentageNov.Name = "TxtPercentageNov"
        '
        'LblPercentageOct
        '
        resources.ApplyResources(Me.LblPercentageOct, "LblPercentageOct")
        Me.LblPercentageOct.Name = "LblPercentageOct"
        '
        'TxtPercentageOct
        '
        resources.ApplyResources(Me.TxtPercentageOct, "TxtPercentageOct")
        Me.TxtPercentageOct.Name = "TxtPercentageOct"
        '
        'LblPercentageSep
        '
        resources.ApplyResources(Me.LblPercentageSep, "LblPercentageSep")
        Me.LblPercentageSep.Name = "LblPercentageSep"
        '
        'TxtPercentageSep
        '
        resources.ApplyResources(Me.TxtPercentageSep, "TxtPercentageSep")
        Me.TxtPercentageSep.Name = "TxtPercentageSep"
        '
        'LblPercentageAug
        '
        resources.ApplyResources(Me.LblPercentageAug, "LblPercentageAug")
        Me.LblPercentageAug.Name = "LblPercentageAug"
        '
        'TxtPercentageAug
        '
        resources.ApplyResources(Me.TxtPercentageAug, "TxtPercentageAug")
        Me.TxtPercentageAug.Name = "TxtPercentageAug"
        '
        'LblPercentageJul
        '
        resources.ApplyResources(Me.LblPercentageJul, "LblPercentageJul")
        Me.LblPercentageJul.Name = "LblPercentageJul"
        '
        'TxtPercentageJul
        '
        resources.ApplyResources(Me.TxtPercentageJul, "TxtPercentageJul")
        Me.TxtPercentageJul.Name = "TxtPercentageJul"
        '
        'LblPercentageJun
        '
        resources.ApplyResources(Me.LblPercentageJun, "LblPercentageJun")
        Me.LblPercentageJun.Name = "LblPercentageJun"
        '
        'TxtPercentageJun
        '
        resources.ApplyResources(Me.TxtPercentageJun, "TxtPercentageJun")
        Me.TxtPercentageJun.Name = "TxtPercentageJun"
        '
        'LblPercentageMay
        '
        resources.ApplyResources(Me.LblPercentageMay, "LblPercentageMay")
        Me.LblPercentageMay.Name = "LblPercentageMay"
        '
        'TxtPercentageMay
        '
        resources.ApplyResources(Me.TxtPercentageMay, "TxtPercentageMay")
        Me.TxtPercentageMay.Name = "TxtPercentageMay"
        '
        'LblPercentageApr
        '
        resources.ApplyResources(Me.LblPercentageApr, "LblPercentageApr")
        Me.LblPercentageApr.Name = "LblPercentageApr"
        '
        'TxtPercentageApr
        '
        resources.ApplyResources(Me.TxtPercentageApr, "TxtPercentageApr")
        Me.TxtPercentageApr.Name = "TxtPercentageApr"
        '
        'LblPercentageMar
        '
        resources.ApplyResources(Me.LblPercentageMar, "LblPercentageMar")
        Me.LblPercentageMar.Name = "LblPercentageMar"
        '
        'TxtPercentageMar
        '
        resources.ApplyResources(Me.TxtPercentageMar, "TxtPercentageMar")
        Me.TxtPercentageMar.Name = "TxtPercentageMar"
        '
        'LblPercentageFeb
        '
        resources.ApplyResources(Me.LblPercentageFeb, "LblPercentageFeb")
        Me.LblPercentageFeb.Name = "LblPercentageFeb"
        '
        'TxtPercentageFeb
        '
        resources.ApplyResources(Me.TxtPercentageFeb, "TxtPercentageFeb")
        Me.TxtPercentageFeb.Name = "TxtPercentageFeb"
        '
        'LblPercentageJan
        '
        resources.ApplyResources(Me.LblPercentageJan, "LblPercentageJan")
        Me.LblPercentageJan.Name = "LblPercentageJan"
        '
        'TxtPercentageJan
        '
        resources.ApplyResources(Me.TxtPercentageJan, "TxtPercentageJan")
        Me.TxtPercentageJan.Name = "TxtPercentageJan"
        '
        'grpSolarlogChartEndTime
        '
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndDec)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndDec)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndNov)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndNov)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndOct)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndOct)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndSep)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndSep)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndAug)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndAug)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndJul)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndJul)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndJun)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndJun)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndMay)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndMay)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndApr)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndApr)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndMar)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndMar)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndFeb)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndFeb)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.LblEndJan)
        Me.grpSolarlogChartEndTime.Controls.Add(Me.TxtEndJan)
        resources.ApplyResources(Me.grpSolarlogChartEndTime, "grpSolarlogChartEndTime")
        Me.grpSolarlogChartEndTime.Name = "grpSolarlogChartEndTime"
        Me.grpSolarlogChartEndTime.TabStop = False
        '
        'LblEndDec
        '
        resources.ApplyResources(Me.LblEndDec, "LblEndDec")
        Me.LblEndDec.Name = "LblEndDec"
        '
        'TxtEndDec
        '
        resources.ApplyResources(Me.TxtEndDec, "TxtEndDec")
        Me.TxtEndDec.Name = "TxtEndDec"
        '
        'LblEndNov
        '
        resources.ApplyResources(Me.LblEndNov, "LblEndNov")
        Me.LblEndNov.Name = "LblEndNov"
        '
        'TxtEndNov
        '
        resources.ApplyResources(Me.TxtEndNov, "TxtEndNov")
        Me.TxtEndNov.Name = "TxtEndNov"
        '
        'LblEndOct
        '
        resources.ApplyResources(Me.LblEndOct, "LblEndOct")
        Me.LblEndOct.Name = "LblEndOct"
        '
        'TxtEndOct
        '
        resources.ApplyResources(Me.TxtEndOct, "TxtEndOct")
        Me.TxtEndOct.Name = "TxtEndOct"
        '
        'LblEndSep
        '
        resources.ApplyResources(Me.LblEndSep, "LblEndSep")
        Me.LblEndSep.Name = "LblEndSep"
        '
        'TxtEndSep
        '
        resources.ApplyResources(Me.TxtEndSep, "TxtEndSep")
        Me.TxtEndSep.Name = "TxtEndSep"
        '
        'LblEndAug
        '
        resources.ApplyResources(Me.LblEndAug, "LblEndAug")
        Me.LblEndAug.Name = "LblEndAug"
        '
        'TxtEndAug
        '
        resources.ApplyResources(Me.TxtEndAug, "TxtEndAug")
        Me.TxtEndAug.Name = "TxtEndAug"
        '
        'LblEndJul
        '
        resources.ApplyResources(Me.LblEndJul, "LblEndJul")
        Me.LblEndJul.Name = "LblEndJul"
        '
        'TxtEndJul
        '
        resources.ApplyResources(Me.TxtEndJul, "TxtEndJul")
        Me.TxtEndJul.Name = "TxtEndJul"
        '
        'LblEndJun
        '
        resources.ApplyResources(Me.LblEndJun, "LblEndJun")
        Me.LblEndJun.Name = "LblEndJun"
        '
        'TxtEndJun
        '
        resources.ApplyResources(Me.TxtEndJun, "TxtEndJun")
        Me.TxtEndJun.Name = "TxtEndJun"
        '
        'LblEndMay
        '
        resources.ApplyResources(Me.LblEndMay, "LblEndMay")
        Me.LblEndMay.Name = "LblEndMay"
        '
        'TxtEndMay
        '
        resources.ApplyResources(Me.TxtEndMay, "TxtEndMay")
        Me.TxtEndMay.Name = "TxtEndMay"
        '
        'LblEndApr
        '
        resources.ApplyResources(Me.LblEndApr, "LblEndApr")
        Me.LblEndApr.Name = "LblEndApr"
        '
        'TxtEndApr
        '
        resources.ApplyResources(Me.TxtEndApr, "TxtEndApr")
        Me.TxtEndApr.Name = "TxtEndApr"
        '
        'LblEndMar
        '
        resources.ApplyResources(Me.LblEndMar, "LblEndMar")
        Me.LblEndMar.Name = "LblEndMar"
        '
        'TxtEndMar
        '
        resources.ApplyResources(Me.TxtEndMar, "TxtEndMar")
        Me.TxtEndMar.Name = "TxtEndMar"
        '
        'LblEndFeb
        '
        resources.ApplyResources(Me.LblEndFeb, "LblEndFeb")
        Me.LblEndFeb.Name = "LblEndFeb"
        '
        'TxtEndFeb
        '
        resources.ApplyResources(Me.TxtEndFeb, "TxtEndFeb")
        Me.TxtEndFeb.Name = "TxtEndFeb"
        '
        'LblEndJan
        '
        resources.ApplyResources(Me.LblEndJan, "LblEndJan")
        Me.LblEndJan.Name = "LblEndJan"
        '
        'TxtEndJan
        '
        resources.ApplyResources(Me.TxtEndJan, "TxtEndJan")
        Me.TxtEndJan.Name = "TxtEndJan"
        '
        'grpSolarlogChartStartTime
        '
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartDec)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartDec)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartNov)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartNov)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartOct)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartOct)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartSep)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartSep)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartAug)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartAug)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartJul)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartJul)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartJun)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartJun)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartMay)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartMay)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartApr)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartApr)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartMar)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartMar)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartFeb)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartFeb)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.LblstartJan)
        Me.grpSolarlogChartStartTime.Controls.Add(Me.TxtStartJan)
        resources.ApplyResources(Me.grpSolarlogChartStartTime, "grpSolarlogChartStartTime")
        Me.grpSolarlogChartStartTime.Name = "grpSolarlogChartStartTime"
        Me.grpSolarlogChartStartTime.TabStop = False
        '
        'LblstartDec
        '
        resources.ApplyResources(Me.LblstartDec, "LblstartDec")
        Me.LblstartDec.Name = "LblstartDec"
        '
        'TxtStartDec
        '
        resources.ApplyResources(Me.TxtStartDec, "TxtStartDec")
        Me.TxtStartDec.Name = "TxtStartDec"
        '
        'LblstartNov
        '
        resources.ApplyResources(Me.LblstartNov, "LblstartNov")
        Me.LblstartNov.Name = "LblstartNov"
        '
        'TxtStartNov
        '
        resources.ApplyResources(Me.TxtStartNov, "TxtStartNov")
        Me.TxtStartNov.Name = "TxtStartNov"
        '
        'LblstartOct
        '
        resources.ApplyResources(Me.LblstartOct, "LblstartOct")
        Me.LblstartOct.Name = "LblstartOct"
        '
        'TxtStartOct
        '
        resources.ApplyResources(Me.TxtStartOct, "TxtStartOct")
        Me.TxtStartOct.Name = "TxtStartOct"
        '
        'LblstartSep
        '
        resources.ApplyResources(Me.LblstartSep, "LblstartSep")
        Me.LblstartSep.Name = "LblstartSep"
        '
        'TxtStartSep
        '
        resources.ApplyResources(Me.TxtStartSep, "TxtStartSep")
        Me.TxtStartSep.Name = "TxtStartSep"
        '
        'LblstartAug
        '
        resources.ApplyResources(Me.LblstartAug, "LblstartAug")
        Me.LblstartAug.Name = "LblstartAug"
        '
        'TxtStartAug
        '
        resources.ApplyResources(Me.TxtStartAug, "TxtStartAug")
        Me.TxtStartAug.Name = "TxtStartAug"
        '
        'LblstartJul
        '
        resources.ApplyResources(Me.LblstartJul, "LblstartJul")
        Me.LblstartJul.Name = "LblstartJul"
        '
        'TxtStartJul
        '
        resources.ApplyResources(Me.TxtStartJul, "TxtStartJul")
        Me.TxtStartJul.Name = "TxtStartJul"
        '
        'LblstartJun
        '
        resources.ApplyResources(Me.LblstartJun, "LblstartJun")
        Me.LblstartJun.Name = "LblstartJun"
        '
        'TxtStartJun
        '
        resources.ApplyResources(Me.TxtStartJun, "TxtStartJun")
        Me.TxtStartJun.Name = "TxtStartJun"
        '
        'LblstartMay
        '
        resources.ApplyResources(Me.LblstartMay, "LblstartMay")
        Me.LblstartMay.Name = "LblstartMay"
        '
        'TxtStartMay
        '
        resources.ApplyResources(Me.TxtStartMay, "TxtStartMay")
        Me.TxtStartMay.Name = "TxtStartMay"
        '
        'LblstartApr
        '
        resources.ApplyResources(Me.LblstartApr, "LblstartApr")
        Me.LblstartApr.Name = "LblstartApr"
        '
        'TxtStartApr
        '
        resources.ApplyResources(Me.TxtStartApr, "TxtStartApr")
        Me.TxtStartApr.Name = "TxtStartApr"
        '
        'LblstartMar
        '
        resources.ApplyResources(Me.LblstartMar, "LblstartMar")
        Me.LblstartMar.Name = "LblstartMar"
        '
        'TxtStartMar
        '
        resources.ApplyResources(Me.TxtStartMar, "TxtStartMar")
        Me.TxtStartMar.Name = "TxtStartMar"
        '
        'LblstartFeb
        '
        resources.ApplyResources(Me.LblstartFeb, "LblstartFeb")
        Me.LblstartFeb.Name = "LblstartFeb"
        '
        'TxtStartFeb
        '
        resources.ApplyResources(Me.TxtStartFeb, "TxtStartFeb")
        Me.TxtStartFeb.Name = "TxtStartFeb"
        '
        'LblstartJan
        '
        resources.ApplyResources(Me.LblstartJan, "LblstartJan")
        Me.LblstartJan.Name = "LblstartJan"
        '
        'TxtStartJan
        '
        resources.ApplyResources(Me.TxtStartJan, "TxtStartJan")
        Me.TxtStartJan.Name = "TxtStartJan"
        '
        'pnlFTP
        '
        Me.pnlFTP.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFTP.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.pnlFTP, "pnlFTP")
        Me.pnlFTP.Name = "pnlFTP"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabWebserver)
        Me.TabControl1.Controls.Add(Me.TabDomoticz)
        Me.TabControl1.Controls.Add(Me.TabFTP)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabWebserver
        '
        Me.TabWebserver.Controls.Add(Me.grpTransferPeltabexData)
        resources.ApplyResources(Me.TabWebserver, "TabWebserver")
        Me.TabWebserver.Name = "TabWebserver"
        Me.TabWebserver.UseVisualStyleBackColor = True
        '
        'grpTransferPeltabexData
        '
        Me.grpTransferPeltabexData.BackColor = System.Drawing.SystemColors.Control
        Me.grpTransferPeltabexData.Controls.Add(Me.LblExampleIPAddressP1Client)
        Me.grpTransferPeltabexData.Controls.Add(Me.TxtPeltabexWebserverPort)
        Me.grpTransferPeltabexData.Controls.Add(Me.LblPeltabexWebserverPort)
        Me.grpTransferPeltabexData.Controls.Add(Me.TxtPeltabexP1Port)
        Me.grpTransferPeltabexData.Controls.Add(Me.LblPeltabexP1Port)
        Me.grpTransferPeltabexData.Controls.Add(Me.TxtAddressP1Client)
        Me.grpTransferPeltabexData.Controls.Add(Me.LblIPAddressP1Client)
        resources.ApplyResources(Me.grpTransferPeltabexData, "grpTransferPeltabexData")
        Me.grpTransferPeltabexData.Name = "grpTransferPeltabexData"
        Me.grpTransferPeltabexData.TabStop = False
        '
        'LblExampleIPAddressP1Client
        '
        resources.ApplyResources(Me.LblExampleIPAddressP1Client, "LblExampleIPAddressP1Client")
        Me.LblExampleIPAddressP1Client.Name = "LblExampleIPAddressP1Client"
        '
        'TxtPeltabexWebserverPort
        '
        resources.ApplyResources(Me.TxtPeltabexWebserverPort, "TxtPeltabexWebserverPort")
        Me.TxtPeltabexWebserverPort.Name = "TxtPeltabexWebserverPort"
        '
        'LblPeltabexWebserverPort
        '
        Me.LblPeltabexWebserverPort.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPeltabexWebserverPort, "LblPeltabexWebserverPort")
        Me.LblPeltabexWebserverPort.Name = "LblPeltabexWebserverPort"
        '
        'TxtPeltabexP1Port
        '
        resources.ApplyResources(Me.TxtPeltabexP1Port, "TxtPeltabexP1Port")
        Me.TxtPeltabexP1Port.Name = "TxtPeltabexP1Port"
        '
        'LblPeltabexP1Port
        '
        Me.LblPeltabexP1Port.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPeltabexP1Port, "LblPeltabexP1Port")
        Me.LblPeltabexP1Port.Name = "LblPeltabexP1Port"
        '
        'TxtAddressP1Client
        '
        resources.ApplyResources(Me.TxtAddressP1Client, "TxtAddressP1Client")
        Me.TxtAddressP1Client.Name = "TxtAddressP1Client"
        '
        'LblIPAddressP1Client
        '
        Me.LblIPAddressP1Client.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblIPAddressP1Client, "LblIPAddressP1Client")
        Me.LblIPAddressP1Client.Name = "LblIPAddressP1Client"
        '
        'TabDomoticz
        '
        Me.TabDomoticz.Controls.Add(Me.grpbDomoticz)
        resources.ApplyResources(Me.TabDomoticz, "TabDomoticz")
        Me.TabDomoticz.Name = "TabDomoticz"
        Me.TabDomoticz.UseVisualStyleBackColor = True
        '
        'grpbDomoticz
        '
        Me.grpbDomoticz.BackColor = System.Drawing.SystemColors.Control
        Me.grpbDomoticz.Controls.Add(Me.LblIdxSmartMeter)
        Me.grpbDomoticz.Controls.Add(Me.TxtIdxSmartMeter)
        Me.grpbDomoticz.Controls.Add(Me.TxtIdxCurrentConsumptionPower)
        Me.grpbDomoticz.Controls.Add(Me.LblCurrentConsumptionPower)
        Me.grpbDomoticz.Controls.Add(Me.TxtIdxTotalPowerInverters)
        Me.grpbDomoticz.Controls.Add(Me.LblIdxTotalPowerInverters)
        Me.grpbDomoticz.Controls.Add(Me.LblExampleAddress)
        Me.grpbDomoticz.Controls.Add(Me.TxtDomoticzHttpAddress)
        Me.grpbDomoticz.Controls.Add(Me.LblAddressDomoticz)
        resources.ApplyResources(Me.grpbDomoticz, "grpbDomoticz")
        Me.grpbDomoticz.Name = "grpbDomoticz"
        Me.grpbDomoticz.TabStop = False
        '
        'LblIdxSmartMeter
        '
        Me.LblIdxSmartMeter.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblIdxSmartMeter, "LblIdxSmartMeter")
        Me.LblIdxSmartMeter.Name = "LblIdxSmartMeter"
        '
        'TxtIdxSmartMeter
        '
        resources.ApplyResources(Me.TxtIdxSmartMeter, "TxtIdxSmartMeter")
        Me.TxtIdxSmartMeter.Name = "TxtIdxSmartMeter"
        '
        'TxtIdxCurrentConsumptionPower
        '
        resources.ApplyResources(Me.TxtIdxCurrentConsumptionPower, "TxtIdxCurrentConsumptionPower")
        Me.TxtIdxCurrentConsumptionPower.Name = "TxtIdxCurrentConsumptionPower"
        '
        'LblCurrentConsumptionPower
        '
        Me.LblCurrentConsumptionPower.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblCurrentConsumptionPower, "LblCurrentConsumptionPower")
        Me.LblCurrentConsumptionPower.Name = "LblCurrentConsumptionPower"
        '
        'TxtIdxTotalPowerInverters
        '
        resources.ApplyResources(Me.TxtIdxTotalPowerInverters, "TxtIdxTotalPowerInverters")
        Me.TxtIdxTotalPowerInverters.Name = "TxtIdxTotalPowerInverters"
        '
        'LblIdxTotalPowerInverters
        '
        Me.LblIdxTotalPowerInverters.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblIdxTotalPowerInverters, "LblIdxTotalPowerInverters")
        Me.LblIdxTotalPowerInverters.Name = "LblIdxTotalPowerInverters"
        '
        'LblExampleAddress
        '
        resources.ApplyResources(Me.LblExampleAddress, "LblExampleAddress")
        Me.LblExampleAddress.Name = "LblExampleAddress"
        '
        'TxtDomoticzHttpAddress
        '
        resources.ApplyResources(Me.TxtDomoticzHttpAddress, "TxtDomoticzHttpAddress")
        Me.TxtDomoticzHttpAddress.Name = "TxtDomoticzHttpAddress"
        '
        'LblAddressDomoticz
        '
        Me.LblAddressDomoticz.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblAddressDomoticz, "LblAddressDomoticz")
        Me.LblAddressDomoticz.Name = "LblAddressDomoticz"
        '
        'TabFTP
        '
        Me.TabFTP.Controls.Add(Me.grpFTPSettings)
        resources.ApplyResources(Me.TabFTP, "TabFTP")
        Me.TabFTP.Name = "TabFTP"
        Me.TabFTP.UseVisualStyleBackColor = True
        '
        'grpFTPSettings
        '
        Me.grpFTPSettings.BackColor = System.Drawing.SystemColors.Control
        Me.grpFTPSettings.Controls.Add(Me.LblNumberOfFilesInQueue)
        Me.grpFTPSettings.Controls.Add(Me.TxtSonnenertragProfileaddress)
        Me.grpFTPSettings.Controls.Add(Me.LnkSonnenErtragProfileaddress)
        Me.grpFTPSettings.Controls.Add(Me.TxtPassword)
        Me.grpFTPSettings.Controls.Add(Me.LblPassword)
        Me.grpFTPSettings.Controls.Add(Me.TxtUsername)
        Me.grpFTPSettings.Controls.Add(Me.LblLogonName)
        Me.grpFTPSettings.Controls.Add(Me.TxtFTPaddress)
        Me.grpFTPSettings.Controls.Add(Me.BtnFTPTest)
        Me.grpFTPSettings.Controls.Add(Me.LblFTPaddress)
        Me.grpFTPSettings.Controls.Add(Me.grpFTPParameters)
        resources.ApplyResources(Me.grpFTPSettings, "grpFTPSettings")
        Me.grpFTPSettings.Name = "grpFTPSettings"
        Me.grpFTPSettings.TabStop = False
        '
        'LblNumberOfFilesInQueue
        '
        resources.ApplyResources(Me.LblNumberOfFilesInQueue, "LblNumberOfFilesInQueue")
        Me.LblNumberOfFilesInQueue.Name = "LblNumberOfFilesInQueue"
        '
        'TxtSonnenertragProfileaddress
        '
        resources.ApplyResources(Me.TxtSonnenertragProfileaddress, "TxtSonnenertragProfileaddress")
        Me.TxtSonnenertragProfileaddress.Name = "TxtSonnenertragProfileaddress"
        Me.TxtSonnenertragProfileaddress.Tag = "b.v. http://www.zonneStroomopbrengst.eu/nl/voorbeeldstad/gebruiker01/1000/2000.html"
        '
        'LnkSonnenErtragProfileaddress
        '
        resources.ApplyResources(Me.LnkSonnenErtragProfileaddress, "LnkSonnenErtragProfileaddress")
        Me.LnkSonnenErtragProfileaddress.Name = "LnkSonnenErtragProfileaddress"
        Me.LnkSonnenErtragProfileaddress.TabStop = True
        '
        'TxtPassword
        '
        resources.ApplyResources(Me.TxtPassword, "TxtPassword")
        Me.TxtPassword.Name = "TxtPassword"
        '
        'LblPassword
        '
        Me.LblPassword.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPassword, "LblPassword")
        Me.LblPassword.Name = "LblPassword"
        '
        'TxtUsername
        '
        resources.ApplyResources(Me.TxtUsername, "TxtUsername")
        Me.TxtUsername.Name = "TxtUsername"
        '
        'LblLogonName
        '
        Me.LblLogonName.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblLogonName, "LblLogonName")
        Me.LblLogonName.Name = "LblLogonName"
        '
        'TxtFTPaddress
        '
        resources.ApplyResources(Me.TxtFTPaddress, "TxtFTPaddress")
        Me.TxtFTPaddress.Name = "TxtFTPaddress"
        '
        'BtnFTPTest
        '
        resources.ApplyResources(Me.BtnFTPTest, "BtnFTPTest")
        Me.BtnFTPTest.Name = "BtnFTPTest"
        Me.BtnFTPTest.UseVisualStyleBackColor = True
        '
        'LblFTPaddress
        '
        Me.LblFTPaddress.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblFTPaddress, "LblFTPaddress")
        Me.LblFTPaddress.Name = "LblFTPaddress"
        '
        'grpFTPParameters
        '
        Me.grpFTPParameters.BackColor = System.Drawing.SystemColors.Control
        Me.grpFTPParameters.Controls.Add(Me.ChkFTPTransferPeltabexPHP)
        Me.grpFTPParameters.Controls.Add(Me.ChkFTPTransferPeltabexJS)
        Me.grpFTPParameters.Controls.Add(Me.ChkDoNotUploadBaseVarsJs)
        Me.grpFTPParameters.Controls.Add(Me.LblTransferSeconds)
        Me.grpFTPParameters.Controls.Add(Me.TxtFTPTransferSeconds)
        Me.grpFTPParameters.Controls.Add(Me.LblXXSeconds)
        Me.grpFTPParameters.Controls.Add(Me.ChkDeleteFilesBeforeUploading)
        Me.grpFTPParameters.Controls.Add(Me.LblFTPMs)
        Me.grpFTPParameters.Controls.Add(Me.TxtFTPTimeOut)
        Me.grpFTPParameters.Controls.Add(Me.LblFTPTimeOut)
        Me.grpFTPParameters.Controls.Add(Me.ChkFTPKeepConnectionAlive)
        Me.grpFTPParameters.Controls.Add(Me.ChkFTPPassiveMode)
        Me.grpFTPParameters.Controls.Add(Me.ChkFTPBinaryMode)
        resources.ApplyResources(Me.grpFTPParameters, "grpFTPParameters")
        Me.grpFTPParameters.Name = "grpFTPParameters"
        Me.grpFTPParameters.TabStop = False
        '
        'ChkFTPTransferPeltabexPHP
        '
        Me.ChkFTPTransferPeltabexPHP.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkFTPTransferPeltabexPHP, "ChkFTPTransferPeltabexPHP")
        Me.ChkFTPTransferPeltabexPHP.Name = "ChkFTPTransferPeltabexPHP"
        Me.ChkFTPTransferPeltabexPHP.UseVisualStyleBackColor = False
        '
        'ChkFTPTransferPeltabexJS
        '
        Me.ChkFTPTransferPeltabexJS.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkFTPTransferPeltabexJS, "ChkFTPTransferPeltabexJS")
        Me.ChkFTPTransferPeltabexJS.Name = "ChkFTPTransferPeltabexJS"
        Me.ChkFTPTransferPeltabexJS.UseVisualStyleBackColor = False
        '
        'ChkDoNotUploadBaseVarsJs
        '
        Me.ChkDoNotUploadBaseVarsJs.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkDoNotUploadBaseVarsJs, "ChkDoNotUploadBaseVarsJs")
        Me.ChkDoNotUploadBaseVarsJs.Name = "ChkDoNotUploadBaseVarsJs"
        Me.ChkDoNotUploadBaseVarsJs.UseVisualStyleBackColor = False
        '
        'LblTransferSeconds
        '
        Me.LblTransferSeconds.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblTransferSeconds, "LblTransferSeconds")
        Me.LblTransferSeconds.Name = "LblTransferSeconds"
        '
        'TxtFTPTransferSeconds
        '
        resources.ApplyResources(Me.TxtFTPTransferSeconds, "TxtFTPTransferSeconds")
        Me.TxtFTPTransferSeconds.Name = "TxtFTPTransferSeconds"
        '
        'LblXXSeconds
        '
        Me.LblXXSeconds.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblXXSeconds, "LblXXSeconds")
        Me.LblXXSeconds.Name = "LblXXSeconds"
        '
        'ChkDeleteFilesBeforeUploading
        '
        Me.ChkDeleteFilesBeforeUploading.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkDeleteFilesBeforeUploading, "ChkDeleteFilesBeforeUploading")
        Me.ChkDeleteFilesBeforeUploading.Name = "ChkDeleteFilesBeforeUploading"
        Me.ChkDeleteFilesBeforeUploading.UseVisualStyleBackColor = False
        '
        'LblFTPMs
        '
        Me.LblFTPMs.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblFTPMs, "LblFTPMs")
        Me.LblFTPMs.Name = "LblFTPMs"
        '
        'TxtFTPTimeOut
        '
        resources.ApplyResources(Me.TxtFTPTimeOut, "TxtFTPTimeOut")
        Me.TxtFTPTimeOut.Name = "TxtFTPTimeOut"
        '
        'LblFTPTimeOut
        '
        Me.LblFTPTimeOut.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblFTPTimeOut, "LblFTPTimeOut")
        Me.LblFTPTimeOut.Name = "LblFTPTimeOut"
        '
        'ChkFTPKeepConnectionAlive
        '
        Me.ChkFTPKeepConnectionAlive.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkFTPKeepConnectionAlive, "ChkFTPKeepConnectionAlive")
        Me.ChkFTPKeepConnectionAlive.Name = "ChkFTPKeepConnectionAlive"
        Me.ChkFTPKeepConnectionAlive.UseVisualStyleBackColor = False
        '
        'ChkFTPPassiveMode
        '
        Me.ChkFTPPassiveMode.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkFTPPassiveMode, "ChkFTPPassiveMode")
        Me.ChkFTPPassiveMode.Name = "ChkFTPPassiveMode"
        Me.ChkFTPPassiveMode.UseVisualStyleBackColor = False
        '
        'ChkFTPBinaryMode
        '
        Me.ChkFTPBinaryMode.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ChkFTPBinaryMode, "ChkFTPBinaryMode")
        Me.ChkFTPBinaryMode.Name = "ChkFTPBinaryMode"
        Me.ChkFTPBinaryMode.UseVisualStyleBackColor = False
        '
        'pnlSmartMeter
        '
        Me.pnlSmartMeter.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSmartMeter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSmartMeter.Controls.Add(Me.TabSmartMeter)
        resources.ApplyResources(Me.pnlSmartMeter, "pnlSmartMeter")
        Me.pnlSmartMeter.Name = "pnlSmartMeter"
        '
        'TabSmartMeter
        '
        Me.TabSmartMeter.Controls.Add(Me.TabElectricityMeter)
        Me.TabSmartMeter.Controls.Add(Me.TabOtherMeter)
        resources.ApplyResources(Me.TabSmartMeter, "TabSmartMeter")
        Me.TabSmartMeter.Name = "TabSmartMeter"
        Me.TabSmartMeter.SelectedIndex = 0
        '
        'TabElectricityMeter
        '
        Me.TabElectricityMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TabElectricityMeter.Controls.Add(Me.RdbSmartMeterIpAddress)
        Me.TabElectricityMeter.Controls.Add(Me.TxtSmartMeterPortNumber)
        Me.TabElectricityMeter.Controls.Add(Me.TxtSmartMeterIpAddress)
        Me.TabElectricityMeter.Controls.Add(Me.LblSmartMeterPortNumber)
        Me.TabElectricityMeter.Controls.Add(Me.RdbSmartMeterComPort)
        Me.TabElectricityMeter.Controls.Add(Me.CmbSmartMeterComPort)
        Me.TabElectricityMeter.Controls.Add(Me.LblTelegram)
        Me.TabElectricityMeter.Controls.Add(Me.TxtTelegram)
        Me.TabElectricityMeter.Controls.Add(Me.TxtCurrenttariff)
        Me.TabElectricityMeter.Controls.Add(Me.LblCurrenttariff)
        Me.TabElectricityMeter.Controls.Add(Me.TxtCurrentPowerConsumption)
        Me.TabElectricityMeter.Controls.Add(Me.LblCurrentPowerConsumption)
        Me.TabElectricityMeter.Controls.Add(Me.TxtConsumedPowerT1)
        Me.TabElectricityMeter.Controls.Add(Me.LblConsumedPowerT1)
        Me.TabElectricityMeter.Controls.Add(Me.TxtDeliveredPowerT2)
        Me.TabElectricityMeter.Controls.Add(Me.LblDeliveredPowerT2)
        Me.TabElectricityMeter.Controls.Add(Me.TxtDeliveredPowerT1)
        Me.TabElectricityMeter.Controls.Add(Me.LblDeliveredPowerT1)
        Me.TabElectricityMeter.Controls.Add(Me.TxtCurrentPowerFeedIn)
        Me.TabElectricityMeter.Controls.Add(Me.LblCurrentPowerFeedIn)
        Me.TabElectricityMeter.Controls.Add(Me.TxtConsumedPowerT2)
        Me.TabElectricityMeter.Controls.Add(Me.LblConsumedPowerT2)
        Me.TabElectricityMeter.Controls.Add(Me.TxtElecMeterSerailNumber)
        Me.TabElectricityMeter.Controls.Add(Me.LblElecMeterSerialNumber)
        Me.TabElectricityMeter.Controls.Add(Me.TxtElecMeterManufacturer)
        Me.TabElectricityMeter.Controls.Add(Me.LblElecMetertype)
        Me.TabElectricityMeter.Controls.Add(Me.TxtElecMetertype)
        Me.TabElectricityMeter.Controls.Add(Me.LblElecMeterManufacturer)
        resources.ApplyResources(Me.TabElectricityMeter, "TabElectricityMeter")
        Me.TabElectricityMeter.Name = "TabElectricityMeter"
        '
        'RdbSmartMeterIpAddress
        '
        Me.RdbSmartMeterIpAddress.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.RdbSmartMeterIpAddress, "RdbSmartMeterIpAddress")
        Me.RdbSmartMeterIpAddress.Name = "RdbSmartMeterIpAddress"
        Me.RdbSmartMeterIpAddress.UseVisualStyleBackColor = False
        '
        'TxtSmartMeterPortNumber
        '
        Me.TxtSmartMeterPortNumber.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TxtSmartMeterPortNumber, "TxtSmartMeterPortNumber")
        Me.TxtSmartMeterPortNumber.Name = "TxtSmartMeterPortNumber"
        '
        'TxtSmartMeterIpAddress
        '
        Me.TxtSmartMeterIpAddress.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TxtSmartMeterIpAddress, "TxtSmartMeterIpAddress")
        Me.TxtSmartMeterIpAddress.Name = "TxtSmartMeterIpAddress"
        '
        'LblSmartMeterPortNumber
        '
        Me.LblSmartMeterPortNumber.BackColor = System.Drawing.SystemColors.Control
        Me.LblSmartMeterPortNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSmartMeterPortNumber.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblSmartMeterPortNumber, "LblSmartMeterPortNumber")
        Me.LblSmartMeterPortNumber.Name = "LblSmartMeterPortNumber"
        '
        'RdbSmartMeterComPort
        '
        Me.RdbSmartMeterComPort.BackColor = System.Drawing.SystemColors.Control
        Me.RdbSmartMeterComPort.Checked = True
        resources.ApplyResources(Me.RdbSmartMeterComPort, "RdbSmartMeterComPort")
        Me.RdbSmartMeterComPort.Name = "RdbSmartMeterComPort"
        Me.RdbSmartMeterComPort.TabStop = True
        Me.RdbSmartMeterComPort.UseVisualStyleBackColor = False
        '
        'CmbSmartMeterComPort
        '
        Me.CmbSmartMeterComPort.BackColor = System.Drawing.SystemColors.Control
        Me.CmbSmartMeterComPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSmartMeterComPort.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.CmbSmartMeterComPort, "CmbSmartMeterComPort")
        Me.CmbSmartMeterComPort.Name = "CmbSmartMeterComPort"
        '
        'LblTelegram
        '
        resources.ApplyResources(Me.LblTelegram, "LblTelegram")
        Me.LblTelegram.Name = "LblTelegram"
        '
        'TxtTelegram
        '
        Me.TxtTelegram.BackColor = System.Drawing.SystemColors.Control
        Me.TxtTelegram.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtTelegram, "TxtTelegram")
        Me.TxtTelegram.Name = "TxtTelegram"
        Me.TxtTelegram.ReadOnly = True
        Me.TxtTelegram.TabStop = False
        '
        'TxtCurrenttariff
        '
        Me.TxtCurrenttariff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtCurrenttariff, "TxtCurrenttariff")
        Me.TxtCurrenttariff.Name = "TxtCurrenttariff"
        Me.TxtCurrenttariff.ReadOnly = True
        Me.TxtCurrenttariff.TabStop = False
        '
        'LblCurrenttariff
        '
        resources.ApplyResources(Me.LblCurrenttariff, "LblCurrenttariff")
        Me.LblCurrenttariff.Name = "LblCurrenttariff"
        '
        'TxtCurrentPowerConsumption
        '
        Me.TxtCurrentPowerConsumption.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtCurrentPowerConsumption, "TxtCurrentPowerConsumption")
        Me.TxtCurrentPowerConsumption.Name = "TxtCurrentPowerConsumption"
        Me.TxtCurrentPowerConsumption.ReadOnly = True
        Me.TxtCurrentPowerConsumption.TabStop = False
        '
        'LblCurrentPowerConsumption
        '
        resources.ApplyResources(Me.LblCurrentPowerConsumption, "LblCurrentPowerConsumption")
        Me.LblCurrentPowerConsumption.Name = "LblCurrentPowerConsumption"
        '
        'TxtConsumedPowerT1
        '
        Me.TxtConsumedPowerT1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtConsumedPowerT1, "TxtConsumedPowerT1")
        Me.TxtConsumedPowerT1.Name = "TxtConsumedPowerT1"
        Me.TxtConsumedPowerT1.ReadOnly = True
        Me.TxtConsumedPowerT1.TabStop = False
        '
        'LblConsumedPowerT1
        '
        resources.ApplyResources(Me.LblConsumedPowerT1, "LblConsumedPowerT1")
        Me.LblConsumedPowerT1.Name = "LblConsumedPowerT1"
        '
        'TxtDeliveredPowerT2
        '
        Me.TxtDeliveredPowerT2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDeliveredPowerT2, "TxtDeliveredPowerT2")
        Me.TxtDeliveredPowerT2.Name = "TxtDeliveredPowerT2"
        Me.TxtDeliveredPowerT2.ReadOnly = True
        Me.TxtDeliveredPowerT2.TabStop = False
        '
        'LblDeliveredPowerT2
        '
        resources.ApplyResources(Me.LblDeliveredPowerT2, "LblDeliveredPowerT2")
        Me.LblDeliveredPowerT2.Name = "LblDeliveredPowerT2"
        '
        'TxtDeliveredPowerT1
        '
        Me.TxtDeliveredPowerT1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDeliveredPowerT1, "TxtDeliveredPowerT1")
        Me.TxtDeliveredPowerT1.Name = "TxtDeliveredPowerT1"
        Me.TxtDeliveredPowerT1.ReadOnly = True
        Me.TxtDeliveredPowerT1.TabStop = False
        '
        'LblDeliveredPowerT1
        '
        resources.ApplyResources(Me.LblDeliveredPowerT1, "LblDeliveredPowerT1")
        Me.LblDeliveredPowerT1.Name = "LblDeliveredPowerT1"
        '
        'TxtCurrentPowerFeedIn
        '
        Me.TxtCurrentPowerFeedIn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtCurrentPowerFeedIn, "TxtCurrentPowerFeedIn")
        Me.TxtCurrentPowerFeedIn.Name = "TxtCurrentPowerFeedIn"
        Me.TxtCurrentPowerFeedIn.ReadOnly = True
        Me.TxtCurrentPowerFeedIn.TabStop = False
        '
        'LblCurrentPowerFeedIn
        '
        resources.ApplyResources(Me.LblCurrentPowerFeedIn, "LblCurrentPowerFeedIn")
        Me.LblCurrentPowerFeedIn.Name = "LblCurrentPowerFeedIn"
        '
        'TxtConsumedPowerT2
        '
        Me.TxtConsumedPowerT2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtConsumedPowerT2, "TxtConsumedPowerT2")
        Me.TxtConsumedPowerT2.Name = "TxtConsumedPowerT2"
        Me.TxtConsumedPowerT2.ReadOnly = True
        Me.TxtConsumedPowerT2.TabStop = False
        '
        'LblConsumedPowerT2
        '
        resources.ApplyResources(Me.LblConsumedPowerT2, "LblConsumedPowerT2")
        Me.LblConsumedPowerT2.Name = "LblConsumedPowerT2"
        '
        'TxtElecMeterSerailNumber
        '
        Me.TxtElecMeterSerailNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtElecMeterSerailNumber, "TxtElecMeterSerailNumber")
        Me.TxtElecMeterSerailNumber.Name = "TxtElecMeterSerailNumber"
        Me.TxtElecMeterSerailNumber.ReadOnly = True
        '
        'LblElecMeterSerialNumber
        '
        resources.ApplyResources(Me.LblElecMeterSerialNumber, "LblElecMeterSerialNumber")
        Me.LblElecMeterSerialNumber.Name = "LblElecMeterSerialNumber"
        '
        'TxtElecMeterManufacturer
        '
        Me.TxtElecMeterManufacturer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtElecMeterManufacturer, "TxtElecMeterManufacturer")
        Me.TxtElecMeterManufacturer.Name = "TxtElecMeterManufacturer"
        Me.TxtElecMeterManufacturer.ReadOnly = True
        '
        'LblElecMetertype
        '
        resources.ApplyResources(Me.LblElecMetertype, "LblElecMetertype")
        Me.LblElecMetertype.Name = "LblElecMetertype"
        '
        'TxtElecMetertype
        '
        Me.TxtElecMetertype.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtElecMetertype, "TxtElecMetertype")
        Me.TxtElecMetertype.Name = "TxtElecMetertype"
        Me.TxtElecMetertype.ReadOnly = True
        '
        'LblElecMeterManufacturer
        '
        resources.ApplyResources(Me.LblElecMeterManufacturer, "LblElecMeterManufacturer")
        Me.LblElecMeterManufacturer.Name = "LblElecMeterManufacturer"
        '
        'TabOtherMeter
        '
        Me.TabOtherMeter.BackColor = System.Drawing.SystemColors.Control
        Me.TabOtherMeter.Controls.Add(Me.TxtOtherMeterSerailNumber)
        Me.TabOtherMeter.Controls.Add(Me.LblOtherMeterSerailNumber)
        Me.TabOtherMeter.Controls.Add(Me.TxtLastUpdateReceivedat)
        Me.TabOtherMeter.Controls.Add(Me.LblLastUpdateReceivedat)
        Me.TabOtherMeter.Controls.Add(Me.TxtConsumedUnitsM2)
        Me.TabOtherMeter.Controls.Add(Me.LblConsumedUnitsM2)
        resources.ApplyResources(Me.TabOtherMeter, "TabOtherMeter")
        Me.TabOtherMeter.Name = "TabOtherMeter"
        '
        'TxtOtherMeterSerailNumber
        '
        Me.TxtOtherMeterSerailNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtOtherMeterSerailNumber, "TxtOtherMeterSerailNumber")
        Me.TxtOtherMeterSerailNumber.Name = "TxtOtherMeterSerailNumber"
        Me.TxtOtherMeterSerailNumber.ReadOnly = True
        Me.TxtOtherMeterSerailNumber.TabStop = False
        '
        'LblOtherMeterSerailNumber
        '
        resources.ApplyResources(Me.LblOtherMeterSerailNumber, "LblOtherMeterSerailNumber")
        Me.LblOtherMeterSerailNumber.Name = "LblOtherMeterSerailNumber"
        '
        'TxtLastUpdateReceivedat
        '
        Me.TxtLastUpdateReceivedat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtLastUpdateReceivedat, "TxtLastUpdateReceivedat")
        Me.TxtLastUpdateReceivedat.Name = "TxtLastUpdateReceivedat"
        Me.TxtLastUpdateReceivedat.ReadOnly = True
        Me.TxtLastUpdateReceivedat.TabStop = False
        '
        'LblLastUpdateReceivedat
        '
        resources.ApplyResources(Me.LblLastUpdateReceivedat, "LblLastUpdateReceivedat")
        Me.LblLastUpdateReceivedat.Name = "LblLastUpdateReceivedat"
        '
        'TxtConsumedUnitsM2
        '
        Me.TxtConsumedUnitsM2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtConsumedUnitsM2, "TxtConsumedUnitsM2")
        Me.TxtConsumedUnitsM2.Name = "TxtConsumedUnitsM2"
        Me.TxtConsumedUnitsM2.ReadOnly = True
        Me.TxtConsumedUnitsM2.TabStop = False
        '
        'LblConsumedUnitsM2
        '
        resources.ApplyResources(Me.LblConsumedUnitsM2, "LblConsumedUnitsM2")
        Me.LblConsumedUnitsM2.Name = "LblConsumedUnitsM2"
        '
        'Frm_parameters
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BtnSaveParameters
        Me.Controls.Add(Me.Lbl_Noodzakelijk)
        Me.Controls.Add(Me.LblParametersRequired)
        Me.Controls.Add(Me.BtnSaveParameters)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.pnlGeneral)
        Me.Controls.Add(Me.pnlSmartMeter)
        Me.Controls.Add(Me.pnlLCDSolarBoiler)
        Me.Controls.Add(Me.pnlInverters)
        Me.Controls.Add(Me.pnlSolarLog)
        Me.Controls.Add(Me.TabParameters)
        Me.Controls.Add(Me.pnlFTP)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Frm_parameters"
        Me.ShowInTaskbar = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.pnlInverters.ResumeLayout(False)
        Me.pnlInverters.PerformLayout()
        Me.grpPVOutput.ResumeLayout(False)
        Me.grpPVOutput.PerformLayout()
        Me.grpSystemData.ResumeLayout(False)
        Me.grpSystemData.PerformLayout()
        Me.pnlLCDSolarBoiler.ResumeLayout(False)
        Me.pnlLCDSolarBoiler.PerformLayout()
        Me.grpBrand.ResumeLayout(False)
        CType(Me.TbrBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbrContrast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLCD.ResumeLayout(False)
        Me.grpLCD.PerformLayout()
        Me.pnlGeneral.ResumeLayout(False)
        Me.grpTariff.ResumeLayout(False)
        Me.grpTariff.PerformLayout()
        Me.grpDateSettings.ResumeLayout(False)
        Me.grpComputerAndSoftwareSettings.ResumeLayout(False)
        Me.grpComputerAndSoftwareSettings.PerformLayout()
        Me.grpGeographicalPosition.ResumeLayout(False)
        Me.grpGeographicalPosition.PerformLayout()
        Me.pnlSolarLog.ResumeLayout(False)
        Me.TabSolarlog.ResumeLayout(False)
        Me.TabInfo.ResumeLayout(False)
        Me.TabInfo.PerformLayout()
        Me.TabBanner.ResumeLayout(False)
        Me.TabBanner.PerformLayout()
        Me.TabHours.ResumeLayout(False)
        Me.grpPrecentage.ResumeLayout(False)
        Me.grpPrecentage.PerformLayout()
        Me.grpSolarlogChartEndTime.ResumeLayout(False)
        Me.grpSolarlogChartEndTime.PerformLayout()
        Me.grpSolarlogChartStartTime.ResumeLayout(False)
        Me.grpSolarlogChartStartTime.PerformLayout()
        Me.pnlFTP.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabWebserver.ResumeLayout(False)
        Me.grpTransferPeltabexData.ResumeLayout(False)
        Me.grpTransferPeltabexData.PerformLayout()
        Me.TabDomoticz.ResumeLayout(False)
        Me.grpbDomoticz.ResumeLayout(False)
        Me.grpbDomoticz.PerformLayout()
        Me.TabFTP.ResumeLayout(False)
        Me.grpFTPSettings.ResumeLayout(False)
        Me.grpFTPSettings.PerformLayout()
        Me.grpFTPParameters.ResumeLayout(False)
        Me.grpFTPParameters.PerformLayout()
        Me.pnlSmartMeter.ResumeLayout(False)
        Me.TabSmartMeter.ResumeLayout(False)
        Me.TabElectricityMeter.ResumeLayout(False)
        Me.TabElectricityMeter.PerformLayout()
        Me.TabOtherMeter.ResumeLayout(False)
        Me.TabOtherMeter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
