<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddSmartMeter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddSmartMeter))
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.BtnSearchSmartMeter = New System.Windows.Forms.Button()
        Me.BtnAddMeter = New System.Windows.Forms.Button()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LblConsumedPowerT2 = New System.Windows.Forms.Label()
        Me.TxtConsumedPowerT2 = New System.Windows.Forms.TextBox()
        Me.LblSerialNumberElectricityMeter = New System.Windows.Forms.Label()
        Me.TxtSerialNumber = New System.Windows.Forms.TextBox()
        Me.LblCurrentPowerFeedIn = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerFeedIn = New System.Windows.Forms.TextBox()
        Me.LblDeliveredPowerT1 = New System.Windows.Forms.Label()
        Me.TxtDeliveredPowerT1 = New System.Windows.Forms.TextBox()
        Me.RdbComPort = New System.Windows.Forms.RadioButton()
        Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
        Me.TxtIPAddress = New System.Windows.Forms.TextBox()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.LblPortNumber = New System.Windows.Forms.Label()
        Me.LblDeliveredPowerT2 = New System.Windows.Forms.Label()
        Me.TxtDeliveredPowerT2 = New System.Windows.Forms.TextBox()
        Me.LblManufacturer = New System.Windows.Forms.Label()
        Me.TxtManufacturer = New System.Windows.Forms.TextBox()
        Me.LblConsumedPowerT1 = New System.Windows.Forms.Label()
        Me.TxtConsumedPowerT1 = New System.Windows.Forms.TextBox()
        Me.LblCurrentPowerConsumption = New System.Windows.Forms.Label()
        Me.TxtCurrentPowerConsumption = New System.Windows.Forms.TextBox()
        Me.TxtCurrenttariff = New System.Windows.Forms.TextBox()
        Me.LblCurrenttariff = New System.Windows.Forms.Label()
        Me.TmrReadSmartMeter = New System.Windows.Forms.Timer(Me.components)
        Me.TxtTimeTelegramReceived = New System.Windows.Forms.TextBox()
        Me.LblTimeTelegramReceivedAt = New System.Windows.Forms.Label()
        Me.TxtTypeMeter = New System.Windows.Forms.TextBox()
        Me.LblTypeMeter = New System.Windows.Forms.Label()
        Me.TxtSecondMeter = New System.Windows.Forms.TextBox()
        Me.LblSecondMeterType = New System.Windows.Forms.Label()
        Me.TxtSerialSecondMeter = New System.Windows.Forms.TextBox()
        Me.LblSerialSecondMeter = New System.Windows.Forms.Label()
        Me.TxtLastUpdateReceivedat = New System.Windows.Forms.TextBox()
        Me.LblLastUpdateReceivedat = New System.Windows.Forms.Label()
        Me.LblConsumedUnitsM2 = New System.Windows.Forms.Label()
        Me.TmrTimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.stb1 = New System.Windows.Forms.StatusStrip()
        Me.LblWaitForSignal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TxtConsumedUnitsM2 = New System.Windows.Forms.TextBox()
        Me.stb1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmbComport
        '
        Me.CmbComport.FormattingEnabled = True
        Me.CmbComport.Location = New System.Drawing.Point(198, 11)
        Me.CmbComport.Name = "CmbComport"
        Me.CmbComport.Size = New System.Drawing.Size(106, 21)
        Me.CmbComport.Sorted = True
        Me.CmbComport.TabIndex = 0
        '
        'BtnSearchSmartMeter
        '
        Me.BtnSearchSmartMeter.Enabled = False
        Me.BtnSearchSmartMeter.Location = New System.Drawing.Point(17, 522)
        Me.BtnSearchSmartMeter.Name = "BtnSearchSmartMeter"
        Me.BtnSearchSmartMeter.Size = New System.Drawing.Size(85, 34)
        Me.BtnSearchSmartMeter.TabIndex = 2
        Me.BtnSearchSmartMeter.Text = "Search meter"
        Me.BtnSearchSmartMeter.UseVisualStyleBackColor = True
        '
        'BtnAddMeter
        '
        Me.BtnAddMeter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAddMeter.Enabled = False
        Me.BtnAddMeter.Location = New System.Drawing.Point(177, 522)
        Me.BtnAddMeter.Name = "BtnAddMeter"
        Me.BtnAddMeter.Size = New System.Drawing.Size(85, 34)
        Me.BtnAddMeter.TabIndex = 4
        Me.BtnAddMeter.Text = "Add meter"
        Me.BtnAddMeter.UseVisualStyleBackColor = True
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCloseForm.Location = New System.Drawing.Point(327, 522)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(85, 34)
        Me.BtnCloseForm.TabIndex = 5
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'LblConsumedPowerT2
        '
        Me.LblConsumedPowerT2.Location = New System.Drawing.Point(4, 262)
        Me.LblConsumedPowerT2.Name = "LblConsumedPowerT2"
        Me.LblConsumedPowerT2.Size = New System.Drawing.Size(190, 17)
        Me.LblConsumedPowerT2.TabIndex = 6
        Me.LblConsumedPowerT2.Text = "Consumed Power T2 kWh:"
        Me.LblConsumedPowerT2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtConsumedPowerT2
        '
        Me.TxtConsumedPowerT2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConsumedPowerT2.Location = New System.Drawing.Point(198, 261)
        Me.TxtConsumedPowerT2.Name = "TxtConsumedPowerT2"
        Me.TxtConsumedPowerT2.ReadOnly = True
        Me.TxtConsumedPowerT2.Size = New System.Drawing.Size(106, 20)
        Me.TxtConsumedPowerT2.TabIndex = 7
        Me.TxtConsumedPowerT2.TabStop = False
        '
        'LblSerialNumberElectricityMeter
        '
        Me.LblSerialNumberElectricityMeter.Location = New System.Drawing.Point(4, 184)
        Me.LblSerialNumberElectricityMeter.Name = "LblSerialNumberElectricityMeter"
        Me.LblSerialNumberElectricityMeter.Size = New System.Drawing.Size(190, 17)
        Me.LblSerialNumberElectricityMeter.TabIndex = 8
        Me.LblSerialNumberElectricityMeter.Text = "Serienummer:"
        Me.LblSerialNumberElectricityMeter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSerialNumber
        '
        Me.TxtSerialNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSerialNumber.Location = New System.Drawing.Point(198, 183)
        Me.TxtSerialNumber.Name = "TxtSerialNumber"
        Me.TxtSerialNumber.ReadOnly = True
        Me.TxtSerialNumber.Size = New System.Drawing.Size(214, 20)
        Me.TxtSerialNumber.TabIndex = 9
        Me.TxtSerialNumber.TabStop = False
        '
        'LblCurrentPowerFeedIn
        '
        Me.LblCurrentPowerFeedIn.Location = New System.Drawing.Point(4, 366)
        Me.LblCurrentPowerFeedIn.Name = "LblCurrentPowerFeedIn"
        Me.LblCurrentPowerFeedIn.Size = New System.Drawing.Size(190, 17)
        Me.LblCurrentPowerFeedIn.TabIndex = 10
        Me.LblCurrentPowerFeedIn.Text = "Current Power Feed in:"
        Me.LblCurrentPowerFeedIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCurrentPowerFeedIn
        '
        Me.TxtCurrentPowerFeedIn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCurrentPowerFeedIn.Location = New System.Drawing.Point(198, 365)
        Me.TxtCurrentPowerFeedIn.Name = "TxtCurrentPowerFeedIn"
        Me.TxtCurrentPowerFeedIn.ReadOnly = True
        Me.TxtCurrentPowerFeedIn.Size = New System.Drawing.Size(106, 20)
        Me.TxtCurrentPowerFeedIn.TabIndex = 11
        Me.TxtCurrentPowerFeedIn.TabStop = False
        '
        'LblDeliveredPowerT1
        '
        Me.LblDeliveredPowerT1.Location = New System.Drawing.Point(4, 236)
        Me.LblDeliveredPowerT1.Name = "LblDeliveredPowerT1"
        Me.LblDeliveredPowerT1.Size = New System.Drawing.Size(190, 17)
        Me.LblDeliveredPowerT1.TabIndex = 12
        Me.LblDeliveredPowerT1.Text = "Delivered Power T1 kWh:"
        Me.LblDeliveredPowerT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDeliveredPowerT1
        '
        Me.TxtDeliveredPowerT1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDeliveredPowerT1.Location = New System.Drawing.Point(198, 235)
        Me.TxtDeliveredPowerT1.Name = "TxtDeliveredPowerT1"
        Me.TxtDeliveredPowerT1.ReadOnly = True
        Me.TxtDeliveredPowerT1.Size = New System.Drawing.Size(106, 20)
        Me.TxtDeliveredPowerT1.TabIndex = 13
        Me.TxtDeliveredPowerT1.TabStop = False
        '
        'RdbComPort
        '
        Me.RdbComPort.Checked = True
        Me.RdbComPort.Location = New System.Drawing.Point(102, 13)
        Me.RdbComPort.Name = "RdbComPort"
        Me.RdbComPort.Size = New System.Drawing.Size(90, 17)
        Me.RdbComPort.TabIndex = 14
        Me.RdbComPort.TabStop = True
        Me.RdbComPort.Text = "Comport :"
        Me.RdbComPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdbComPort.UseVisualStyleBackColor = True
        '
        'RdbIpAddress
        '
        Me.RdbIpAddress.Location = New System.Drawing.Point(104, 39)
        Me.RdbIpAddress.Name = "RdbIpAddress"
        Me.RdbIpAddress.Size = New System.Drawing.Size(90, 17)
        Me.RdbIpAddress.TabIndex = 15
        Me.RdbIpAddress.Text = "IP-Address :"
        Me.RdbIpAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdbIpAddress.UseVisualStyleBackColor = True
        '
        'TxtIPAddress
        '
        Me.TxtIPAddress.Enabled = False
        Me.TxtIPAddress.Location = New System.Drawing.Point(198, 38)
        Me.TxtIPAddress.Name = "TxtIPAddress"
        Me.TxtIPAddress.Size = New System.Drawing.Size(106, 20)
        Me.TxtIPAddress.TabIndex = 16
        '
        'TxtPort
        '
        Me.TxtPort.Enabled = False
        Me.TxtPort.Location = New System.Drawing.Point(198, 64)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(106, 20)
        Me.TxtPort.TabIndex = 17
        '
        'LblPortNumber
        '
        Me.LblPortNumber.Location = New System.Drawing.Point(4, 65)
        Me.LblPortNumber.Name = "LblPortNumber"
        Me.LblPortNumber.Size = New System.Drawing.Size(190, 17)
        Me.LblPortNumber.TabIndex = 18
        Me.LblPortNumber.Text = "Port :"
        Me.LblPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblDeliveredPowerT2
        '
        Me.LblDeliveredPowerT2.Location = New System.Drawing.Point(4, 288)
        Me.LblDeliveredPowerT2.Name = "LblDeliveredPowerT2"
        Me.LblDeliveredPowerT2.Size = New System.Drawing.Size(190, 17)
        Me.LblDeliveredPowerT2.TabIndex = 19
        Me.LblDeliveredPowerT2.Text = "Delivered Power T2 kWh:"
        Me.LblDeliveredPowerT2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDeliveredPowerT2
        '
        Me.TxtDeliveredPowerT2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDeliveredPowerT2.Location = New System.Drawing.Point(198, 287)
        Me.TxtDeliveredPowerT2.Name = "TxtDeliveredPowerT2"
        Me.TxtDeliveredPowerT2.ReadOnly = True
        Me.TxtDeliveredPowerT2.Size = New System.Drawing.Size(106, 20)
        Me.TxtDeliveredPowerT2.TabIndex = 20
        Me.TxtDeliveredPowerT2.TabStop = False
        '
        'LblManufacturer
        '
        Me.LblManufacturer.Location = New System.Drawing.Point(4, 132)
        Me.LblManufacturer.Name = "LblManufacturer"
        Me.LblManufacturer.Size = New System.Drawing.Size(190, 17)
        Me.LblManufacturer.TabIndex = 21
        Me.LblManufacturer.Text = "Manafacturer :"
        Me.LblManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtManufacturer
        '
        Me.TxtManufacturer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtManufacturer.Location = New System.Drawing.Point(198, 131)
        Me.TxtManufacturer.Name = "TxtManufacturer"
        Me.TxtManufacturer.ReadOnly = True
        Me.TxtManufacturer.Size = New System.Drawing.Size(106, 20)
        Me.TxtManufacturer.TabIndex = 22
        Me.TxtManufacturer.TabStop = False
        '
        'LblConsumedPowerT1
        '
        Me.LblConsumedPowerT1.Location = New System.Drawing.Point(4, 210)
        Me.LblConsumedPowerT1.Name = "LblConsumedPowerT1"
        Me.LblConsumedPowerT1.Size = New System.Drawing.Size(190, 17)
        Me.LblConsumedPowerT1.TabIndex = 23
        Me.LblConsumedPowerT1.Text = "Consumed Power T1 kWh:"
        Me.LblConsumedPowerT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtConsumedPowerT1
        '
        Me.TxtConsumedPowerT1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConsumedPowerT1.Location = New System.Drawing.Point(198, 209)
        Me.TxtConsumedPowerT1.Name = "TxtConsumedPowerT1"
        Me.TxtConsumedPowerT1.ReadOnly = True
        Me.TxtConsumedPowerT1.Size = New System.Drawing.Size(106, 20)
        Me.TxtConsumedPowerT1.TabIndex = 24
        Me.TxtConsumedPowerT1.TabStop = False
        '
        'LblCurrentPowerConsumption
        '
        Me.LblCurrentPowerConsumption.Location = New System.Drawing.Point(4, 339)
        Me.LblCurrentPowerConsumption.Name = "LblCurrentPowerConsumption"
        Me.LblCurrentPowerConsumption.Size = New System.Drawing.Size(190, 17)
        Me.LblCurrentPowerConsumption.TabIndex = 25
        Me.LblCurrentPowerConsumption.Text = "Current Power Consumption:"
        Me.LblCurrentPowerConsumption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCurrentPowerConsumption
        '
        Me.TxtCurrentPowerConsumption.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCurrentPowerConsumption.Location = New System.Drawing.Point(198, 339)
        Me.TxtCurrentPowerConsumption.Name = "TxtCurrentPowerConsumption"
        Me.TxtCurrentPowerConsumption.ReadOnly = True
        Me.TxtCurrentPowerConsumption.Size = New System.Drawing.Size(106, 20)
        Me.TxtCurrentPowerConsumption.TabIndex = 26
        Me.TxtCurrentPowerConsumption.TabStop = False
        '
        'TxtCurrenttariff
        '
        Me.TxtCurrenttariff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCurrenttariff.Location = New System.Drawing.Point(198, 313)
        Me.TxtCurrenttariff.Name = "TxtCurrenttariff"
        Me.TxtCurrenttariff.ReadOnly = True
        Me.TxtCurrenttariff.Size = New System.Drawing.Size(106, 20)
        Me.TxtCurrenttariff.TabIndex = 28
        Me.TxtCurrenttariff.TabStop = False
        '
        'LblCurrenttariff
        '
        Me.LblCurrenttariff.Location = New System.Drawing.Point(4, 313)
        Me.LblCurrenttariff.Name = "LblCurrenttariff"
        Me.LblCurrenttariff.Size = New System.Drawing.Size(190, 17)
        Me.LblCurrenttariff.TabIndex = 27
        Me.LblCurrenttariff.Text = "Current tariff:"
        Me.LblCurrenttariff.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TmrReadSmartMeter
        '
        Me.TmrReadSmartMeter.Interval = 500
        '
        'TxtTimeTelegramReceived
        '
        Me.TxtTimeTelegramReceived.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTimeTelegramReceived.Location = New System.Drawing.Point(198, 105)
        Me.TxtTimeTelegramReceived.Name = "TxtTimeTelegramReceived"
        Me.TxtTimeTelegramReceived.ReadOnly = True
        Me.TxtTimeTelegramReceived.Size = New System.Drawing.Size(106, 20)
        Me.TxtTimeTelegramReceived.TabIndex = 30
        Me.TxtTimeTelegramReceived.TabStop = False
        '
        'LblTimeTelegramReceivedAt
        '
        Me.LblTimeTelegramReceivedAt.Location = New System.Drawing.Point(4, 106)
        Me.LblTimeTelegramReceivedAt.Name = "LblTimeTelegramReceivedAt"
        Me.LblTimeTelegramReceivedAt.Size = New System.Drawing.Size(190, 17)
        Me.LblTimeTelegramReceivedAt.TabIndex = 29
        Me.LblTimeTelegramReceivedAt.Text = "Telegram Received At:"
        Me.LblTimeTelegramReceivedAt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTypeMeter
        '
        Me.TxtTypeMeter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTypeMeter.Location = New System.Drawing.Point(198, 157)
        Me.TxtTypeMeter.Name = "TxtTypeMeter"
        Me.TxtTypeMeter.ReadOnly = True
        Me.TxtTypeMeter.Size = New System.Drawing.Size(106, 20)
        Me.TxtTypeMeter.TabIndex = 32
        Me.TxtTypeMeter.TabStop = False
        '
        'LblTypeMeter
        '
        Me.LblTypeMeter.Location = New System.Drawing.Point(4, 158)
        Me.LblTypeMeter.Name = "LblTypeMeter"
        Me.LblTypeMeter.Size = New System.Drawing.Size(190, 17)
        Me.LblTypeMeter.TabIndex = 31
        Me.LblTypeMeter.Text = "Type:"
        Me.LblTypeMeter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSecondMeter
        '
        Me.TxtSecondMeter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSecondMeter.Location = New System.Drawing.Point(198, 408)
        Me.TxtSecondMeter.Name = "TxtSecondMeter"
        Me.TxtSecondMeter.ReadOnly = True
        Me.TxtSecondMeter.Size = New System.Drawing.Size(106, 20)
        Me.TxtSecondMeter.TabIndex = 34
        Me.TxtSecondMeter.TabStop = False
        '
        'LblSecondMeterType
        '
        Me.LblSecondMeterType.Location = New System.Drawing.Point(4, 409)
        Me.LblSecondMeterType.Name = "LblSecondMeterType"
        Me.LblSecondMeterType.Size = New System.Drawing.Size(190, 17)
        Me.LblSecondMeterType.TabIndex = 33
        Me.LblSecondMeterType.Text = "Second meter type:"
        Me.LblSecondMeterType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSerialSecondMeter
        '
        Me.TxtSerialSecondMeter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSerialSecondMeter.Location = New System.Drawing.Point(198, 435)
        Me.TxtSerialSecondMeter.Name = "TxtSerialSecondMeter"
        Me.TxtSerialSecondMeter.ReadOnly = True
        Me.TxtSerialSecondMeter.Size = New System.Drawing.Size(214, 20)
        Me.TxtSerialSecondMeter.TabIndex = 36
        Me.TxtSerialSecondMeter.TabStop = False
        '
        'LblSerialSecondMeter
        '
        Me.LblSerialSecondMeter.Location = New System.Drawing.Point(3, 436)
        Me.LblSerialSecondMeter.Name = "LblSerialSecondMeter"
        Me.LblSerialSecondMeter.Size = New System.Drawing.Size(190, 17)
        Me.LblSerialSecondMeter.TabIndex = 35
        Me.LblSerialSecondMeter.Text = "Serial number:"
        Me.LblSerialSecondMeter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtLastUpdateReceivedat
        '
        Me.TxtLastUpdateReceivedat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLastUpdateReceivedat.Location = New System.Drawing.Point(198, 461)
        Me.TxtLastUpdateReceivedat.Name = "TxtLastUpdateReceivedat"
        Me.TxtLastUpdateReceivedat.ReadOnly = True
        Me.TxtLastUpdateReceivedat.Size = New System.Drawing.Size(106, 20)
        Me.TxtLastUpdateReceivedat.TabIndex = 38
        Me.TxtLastUpdateReceivedat.TabStop = False
        '
        'LblLastUpdateReceivedat
        '
        Me.LblLastUpdateReceivedat.Location = New System.Drawing.Point(4, 462)
        Me.LblLastUpdateReceivedat.Name = "LblLastUpdateReceivedat"
        Me.LblLastUpdateReceivedat.Size = New System.Drawing.Size(190, 17)
        Me.LblLastUpdateReceivedat.TabIndex = 37
        Me.LblLastUpdateReceivedat.Text = "Laatste update ontvangen om:"
        Me.LblLastUpdateReceivedat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblConsumedUnitsM2
        '
        Me.LblConsumedUnitsM2.Location = New System.Drawing.Point(4, 488)
        Me.LblConsumedUnitsM2.Name = "LblConsumedUnitsM2"
        Me.LblConsumedUnitsM2.Size = New System.Drawing.Size(190, 17)
        Me.LblConsumedUnitsM2.TabIndex = 39
        Me.LblConsumedUnitsM2.Text = "Second meter consumed:"
        Me.LblConsumedUnitsM2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TmrTimeOut
        '
        Me.TmrTimeOut.Interval = 1000
        '
        'stb1
        '
        Me.stb1.AutoSize = False
        Me.stb1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblWaitForSignal})
        Me.stb1.Location = New System.Drawing.Point(0, 563)
        Me.stb1.Name = "stb1"
        Me.stb1.Size = New System.Drawing.Size(423, 22)
        Me.stb1.SizingGrip = False
        Me.stb1.TabIndex = 42
        Me.stb1.Text = "StatusStrip1"
        '
        'LblWaitForSignal
        '
        Me.LblWaitForSignal.AutoSize = False
        Me.LblWaitForSignal.BackColor = System.Drawing.SystemColors.Control
        Me.LblWaitForSignal.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Top
        Me.LblWaitForSignal.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.LblWaitForSignal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblWaitForSignal.Name = "LblWaitForSignal"
        Me.LblWaitForSignal.Size = New System.Drawing.Size(403, 17)
        Me.LblWaitForSignal.Text = "Waiting for signal"
        Me.LblWaitForSignal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblWaitForSignal.Visible = False
        '
        'TxtConsumedUnitsM2
        '
        Me.TxtConsumedUnitsM2.BackColor = System.Drawing.SystemColors.Control
        Me.TxtConsumedUnitsM2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConsumedUnitsM2.Location = New System.Drawing.Point(198, 488)
        Me.TxtConsumedUnitsM2.Name = "TxtConsumedUnitsM2"
        Me.TxtConsumedUnitsM2.ReadOnly = True
        Me.TxtConsumedUnitsM2.Size = New System.Drawing.Size(106, 20)
        Me.TxtConsumedUnitsM2.TabIndex = 43
        '
        'Frm_AddSmartMeter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCloseForm
        Me.ClientSize = New System.Drawing.Size(423, 585)
        Me.Controls.Add(Me.TxtConsumedUnitsM2)
        Me.Controls.Add(Me.stb1)
        Me.Controls.Add(Me.LblConsumedUnitsM2)
        Me.Controls.Add(Me.TxtLastUpdateReceivedat)
        Me.Controls.Add(Me.LblLastUpdateReceivedat)
        Me.Controls.Add(Me.TxtSerialSecondMeter)
        Me.Controls.Add(Me.LblSerialSecondMeter)
        Me.Controls.Add(Me.TxtSecondMeter)
        Me.Controls.Add(Me.LblSecondMeterType)
        Me.Controls.Add(Me.TxtTypeMeter)
        Me.Controls.Add(Me.LblTypeMeter)
        Me.Controls.Add(Me.TxtTimeTelegramReceived)
        Me.Controls.Add(Me.LblTimeTelegramReceivedAt)
        Me.Controls.Add(Me.TxtCurrenttariff)
        Me.Controls.Add(Me.LblCurrenttariff)
        Me.Controls.Add(Me.TxtCurrentPowerConsumption)
        Me.Controls.Add(Me.LblCurrentPowerConsumption)
        Me.Controls.Add(Me.TxtConsumedPowerT1)
        Me.Controls.Add(Me.LblConsumedPowerT1)
        Me.Controls.Add(Me.TxtManufacturer)
        Me.Controls.Add(Me.LblManufacturer)
        Me.Controls.Add(Me.TxtDeliveredPowerT2)
        Me.Controls.Add(Me.LblDeliveredPowerT2)
        Me.Controls.Add(Me.LblPortNumber)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.TxtIPAddress)
        Me.Controls.Add(Me.RdbIpAddress)
        Me.Controls.Add(Me.RdbComPort)
        Me.Controls.Add(Me.TxtDeliveredPowerT1)
        Me.Controls.Add(Me.LblDeliveredPowerT1)
        Me.Controls.Add(Me.TxtCurrentPowerFeedIn)
        Me.Controls.Add(Me.LblCurrentPowerFeedIn)
        Me.Controls.Add(Me.TxtSerialNumber)
        Me.Controls.Add(Me.LblSerialNumberElectricityMeter)
        Me.Controls.Add(Me.TxtConsumedPowerT2)
        Me.Controls.Add(Me.LblConsumedPowerT2)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnAddMeter)
        Me.Controls.Add(Me.BtnSearchSmartMeter)
        Me.Controls.Add(Me.CmbComport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_AddSmartMeter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Smart meter"
        Me.stb1.ResumeLayout(False)
        Me.stb1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmbComport As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSearchSmartMeter As System.Windows.Forms.Button
    Friend WithEvents BtnAddMeter As System.Windows.Forms.Button
    Friend WithEvents BtnCloseForm As System.Windows.Forms.Button
    Friend WithEvents LblConsumedPowerT2 As System.Windows.Forms.Label
    Friend WithEvents TxtConsumedPowerT2 As System.Windows.Forms.TextBox
    Friend WithEvents LblSerialNumberElectricityMeter As System.Windows.Forms.Label
    Friend WithEvents TxtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LblCurrentPowerFeedIn As System.Windows.Forms.Label
    Friend WithEvents TxtCurrentPowerFeedIn As System.Windows.Forms.TextBox
    Friend WithEvents LblDeliveredPowerT1 As System.Windows.Forms.Label
    Friend WithEvents TxtDeliveredPowerT1 As System.Windows.Forms.TextBox
    Friend WithEvents RdbComPort As System.Windows.Forms.RadioButton
    Friend WithEvents RdbIpAddress As System.Windows.Forms.RadioButton
    Friend WithEvents TxtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents TxtPort As System.Windows.Forms.TextBox
    Friend WithEvents LblPortNumber As System.Windows.Forms.Label
    Friend WithEvents LblDeliveredPowerT2 As System.Windows.Forms.Label
    Friend WithEvents TxtDeliveredPowerT2 As System.Windows.Forms.TextBox
    Friend WithEvents LblManufacturer As System.Windows.Forms.Label
    Friend WithEvents TxtManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents LblConsumedPowerT1 As System.Windows.Forms.Label
    Friend WithEvents TxtConsumedPowerT1 As System.Windows.Forms.TextBox
    Friend WithEvents LblCurrentPowerConsumption As System.Windows.Forms.Label
    Friend WithEvents TxtCurrentPowerConsumption As System.Windows.Forms.TextBox
    Friend WithEvents TxtCurrenttariff As System.Windows.Forms.TextBox
    Friend WithEvents LblCurrenttariff As System.Windows.Forms.Label
    Friend WithEvents TmrReadSmartMeter As System.Windows.Forms.Timer
    Friend WithEvents TxtTimeTelegramReceived As System.Windows.Forms.TextBox
    Friend WithEvents LblTimeTelegramReceivedAt As System.Windows.Forms.Label
    Friend WithEvents TxtTypeMeter As System.Windows.Forms.TextBox
    Friend WithEvents LblTypeMeter As System.Windows.Forms.Label
    Friend WithEvents TxtSecondMeter As System.Windows.Forms.TextBox
    Friend WithEvents LblSecondMeterType As System.Windows.Forms.Label
    Friend WithEvents TxtSerialSecondMeter As System.Windows.Forms.TextBox
    Friend WithEvents LblSerialSecondMeter As System.Windows.Forms.Label
    Friend WithEvents TxtLastUpdateReceivedat As System.Windows.Forms.TextBox
    Friend WithEvents LblLastUpdateReceivedat As System.Windows.Forms.Label
    Friend WithEvents LblConsumedUnitsM2 As System.Windows.Forms.Label
    Friend WithEvents TmrTimeOut As System.Windows.Forms.Timer
    Friend WithEvents stb1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblWaitForSignal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TxtConsumedUnitsM2 As System.Windows.Forms.TextBox
End Class
