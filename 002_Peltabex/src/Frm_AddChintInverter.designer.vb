<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_AddChintInverter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddChintInverter))
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.BtnSearchInverter = New System.Windows.Forms.Button()
        Me.BtnAddInverter = New System.Windows.Forms.Button()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LblTypeInverter = New System.Windows.Forms.Label()
        Me.TxtTypeInverter = New System.Windows.Forms.TextBox()
        Me.LblSerialNumber = New System.Windows.Forms.Label()
        Me.TxtSerialNumber = New System.Windows.Forms.TextBox()
        Me.LblNumberOfStrings = New System.Windows.Forms.Label()
        Me.TxtNumberOfStrings = New System.Windows.Forms.TextBox()
        Me.LblMaxPowerOutput = New System.Windows.Forms.Label()
        Me.TxtMaxPower = New System.Windows.Forms.TextBox()
        Me.RdbComPort = New System.Windows.Forms.RadioButton()
        Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
        Me.TxtIPAddress = New System.Windows.Forms.TextBox()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.LblPortNumber = New System.Windows.Forms.Label()
        Me.LblFirmwareVersion = New System.Windows.Forms.Label()
        Me.TxtFirmwareVersion = New System.Windows.Forms.TextBox()
        Me.LblManufacturer = New System.Windows.Forms.Label()
        Me.TxtManufacturer = New System.Windows.Forms.TextBox()
        Me.LblDeliveredPower = New System.Windows.Forms.Label()
        Me.TxtDeliveredPower = New System.Windows.Forms.TextBox()
        Me.LblOperatingHours = New System.Windows.Forms.Label()
        Me.TxtOperatingHours = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CmbComport
        '
        Me.CmbComport.FormattingEnabled = True
        Me.CmbComport.Location = New System.Drawing.Point(193, 11)
        Me.CmbComport.Name = "CmbComport"
        Me.CmbComport.Size = New System.Drawing.Size(95, 21)
        Me.CmbComport.Sorted = True
        Me.CmbComport.TabIndex = 0
        '
        'BtnSearchInverter
        '
        Me.BtnSearchInverter.Location = New System.Drawing.Point(5, 329)
        Me.BtnSearchInverter.Name = "btnsearchinverter"
        Me.BtnSearchInverter.Size = New System.Drawing.Size(85, 34)
        Me.BtnSearchInverter.TabIndex = 2
        Me.BtnSearchInverter.Text = "Search inverter"
        Me.BtnSearchInverter.UseVisualStyleBackColor = True
        '
        'BtnAddInverter
        '
        Me.BtnAddInverter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAddInverter.Enabled = False
        Me.BtnAddInverter.Location = New System.Drawing.Point(107, 329)
        Me.BtnAddInverter.Name = "BtnAddInverter"
        Me.BtnAddInverter.Size = New System.Drawing.Size(85, 34)
        Me.BtnAddInverter.TabIndex = 4
        Me.BtnAddInverter.Text = "Add inverter"
        Me.BtnAddInverter.UseVisualStyleBackColor = True
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCloseForm.Location = New System.Drawing.Point(207, 329)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(85, 34)
        Me.BtnCloseForm.TabIndex = 5
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'LblTypeInverter
        '
        Me.LblTypeInverter.Location = New System.Drawing.Point(-1, 226)
        Me.LblTypeInverter.Name = "LblTypeInverter"
        Me.LblTypeInverter.Size = New System.Drawing.Size(190, 17)
        Me.LblTypeInverter.TabIndex = 6
        Me.LblTypeInverter.Text = "Type inverter :"
        Me.LblTypeInverter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTypeInverter
        '
        Me.TxtTypeInverter.Location = New System.Drawing.Point(193, 225)
        Me.TxtTypeInverter.Name = "TxtTypeInverter"
        Me.TxtTypeInverter.ReadOnly = True
        Me.TxtTypeInverter.Size = New System.Drawing.Size(95, 20)
        Me.TxtTypeInverter.TabIndex = 7
        Me.TxtTypeInverter.TabStop = False
        '
        'LblSerialNumber
        '
        Me.LblSerialNumber.Location = New System.Drawing.Point(-1, 148)
        Me.LblSerialNumber.Name = "LblSerialNumber"
        Me.LblSerialNumber.Size = New System.Drawing.Size(190, 17)
        Me.LblSerialNumber.TabIndex = 8
        Me.LblSerialNumber.Text = "Serial number :"
        Me.LblSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSerialNumber
        '
        Me.TxtSerialNumber.Location = New System.Drawing.Point(193, 147)
        Me.TxtSerialNumber.Name = "TxtSerialNumber"
        Me.TxtSerialNumber.ReadOnly = True
        Me.TxtSerialNumber.Size = New System.Drawing.Size(95, 20)
        Me.TxtSerialNumber.TabIndex = 9
        Me.TxtSerialNumber.TabStop = False
        '
        'LblNumberOfStrings
        '
        Me.LblNumberOfStrings.Location = New System.Drawing.Point(-1, 174)
        Me.LblNumberOfStrings.Name = "LblNumberOfStrings"
        Me.LblNumberOfStrings.Size = New System.Drawing.Size(190, 17)
        Me.LblNumberOfStrings.TabIndex = 10
        Me.LblNumberOfStrings.Text = "Number of Strings :"
        Me.LblNumberOfStrings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtNumberOfStrings
        '
        Me.TxtNumberOfStrings.Location = New System.Drawing.Point(193, 173)
        Me.TxtNumberOfStrings.Name = "TxtNumberOfStrings"
        Me.TxtNumberOfStrings.ReadOnly = True
        Me.TxtNumberOfStrings.Size = New System.Drawing.Size(95, 20)
        Me.TxtNumberOfStrings.TabIndex = 11
        Me.TxtNumberOfStrings.TabStop = False
        '
        'LblMaxPowerOutput
        '
        Me.LblMaxPowerOutput.Location = New System.Drawing.Point(-1, 252)
        Me.LblMaxPowerOutput.Name = "LblMaxPowerOutput"
        Me.LblMaxPowerOutput.Size = New System.Drawing.Size(190, 17)
        Me.LblMaxPowerOutput.TabIndex = 12
        Me.LblMaxPowerOutput.Text = "Max. power (Wp):"
        Me.LblMaxPowerOutput.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMaxPower
        '
        Me.TxtMaxPower.Location = New System.Drawing.Point(193, 251)
        Me.TxtMaxPower.Name = "TxtMaxPower"
        Me.TxtMaxPower.ReadOnly = True
        Me.TxtMaxPower.Size = New System.Drawing.Size(95, 20)
        Me.TxtMaxPower.TabIndex = 13
        Me.TxtMaxPower.TabStop = False
        '
        'RdbComPort
        '
        Me.RdbComPort.Checked = True
        Me.RdbComPort.Location = New System.Drawing.Point(97, 13)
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
        Me.RdbIpAddress.Location = New System.Drawing.Point(99, 54)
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
        Me.TxtIPAddress.Location = New System.Drawing.Point(193, 53)
        Me.TxtIPAddress.Name = "TxtIPAddress"
        Me.TxtIPAddress.Size = New System.Drawing.Size(95, 20)
        Me.TxtIPAddress.TabIndex = 16
        '
        'TxtPort
        '
        Me.TxtPort.Enabled = False
        Me.TxtPort.Location = New System.Drawing.Point(193, 79)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(95, 20)
        Me.TxtPort.TabIndex = 17
        '
        'LblPortNumber
        '
        Me.LblPortNumber.Location = New System.Drawing.Point(-1, 80)
        Me.LblPortNumber.Name = "LblPortNumber"
        Me.LblPortNumber.Size = New System.Drawing.Size(190, 17)
        Me.LblPortNumber.TabIndex = 18
        Me.LblPortNumber.Text = "Port :"
        Me.LblPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblFirmwareVersion
        '
        Me.LblFirmwareVersion.Location = New System.Drawing.Point(-1, 278)
        Me.LblFirmwareVersion.Name = "LblFirmwareVersion"
        Me.LblFirmwareVersion.Size = New System.Drawing.Size(190, 17)
        Me.LblFirmwareVersion.TabIndex = 19
        Me.LblFirmwareVersion.Text = "firmware version :"
        Me.LblFirmwareVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtFirmwareVersion
        '
        Me.TxtFirmwareVersion.Location = New System.Drawing.Point(193, 277)
        Me.TxtFirmwareVersion.Name = "TxtFirmwareVersion"
        Me.TxtFirmwareVersion.ReadOnly = True
        Me.TxtFirmwareVersion.Size = New System.Drawing.Size(95, 20)
        Me.TxtFirmwareVersion.TabIndex = 20
        Me.TxtFirmwareVersion.TabStop = False
        '
        'LblManufacturer
        '
        Me.LblManufacturer.Location = New System.Drawing.Point(-1, 122)
        Me.LblManufacturer.Name = "LblManufacturer"
        Me.LblManufacturer.Size = New System.Drawing.Size(190, 17)
        Me.LblManufacturer.TabIndex = 21
        Me.LblManufacturer.Text = "Manafacturer :"
        Me.LblManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtManufacturer
        '
        Me.TxtManufacturer.Location = New System.Drawing.Point(193, 121)
        Me.TxtManufacturer.Name = "TxtManufacturer"
        Me.TxtManufacturer.ReadOnly = True
        Me.TxtManufacturer.Size = New System.Drawing.Size(95, 20)
        Me.TxtManufacturer.TabIndex = 22
        Me.TxtManufacturer.TabStop = False
        '
        'LblDeliveredPower
        '
        Me.LblDeliveredPower.Location = New System.Drawing.Point(-1, 200)
        Me.LblDeliveredPower.Name = "LblDeliveredPower"
        Me.LblDeliveredPower.Size = New System.Drawing.Size(190, 17)
        Me.LblDeliveredPower.TabIndex = 23
        Me.LblDeliveredPower.Text = "Delivered power kWh :"
        Me.LblDeliveredPower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDeliveredPower
        '
        Me.TxtDeliveredPower.Location = New System.Drawing.Point(193, 199)
        Me.TxtDeliveredPower.Name = "TxtDeliveredPower"
        Me.TxtDeliveredPower.ReadOnly = True
        Me.TxtDeliveredPower.Size = New System.Drawing.Size(95, 20)
        Me.TxtDeliveredPower.TabIndex = 24
        Me.TxtDeliveredPower.TabStop = False
        '
        'LblOperatingHours
        '
        Me.LblOperatingHours.Location = New System.Drawing.Point(-1, 303)
        Me.LblOperatingHours.Name = "LblOperatingHours"
        Me.LblOperatingHours.Size = New System.Drawing.Size(190, 17)
        Me.LblOperatingHours.TabIndex = 25
        Me.LblOperatingHours.Text = "Operating hours :"
        Me.LblOperatingHours.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtOperatingHours
        '
        Me.TxtOperatingHours.Location = New System.Drawing.Point(193, 303)
        Me.TxtOperatingHours.Name = "TxtOperatingHours"
        Me.TxtOperatingHours.ReadOnly = True
        Me.TxtOperatingHours.Size = New System.Drawing.Size(95, 20)
        Me.TxtOperatingHours.TabIndex = 26
        Me.TxtOperatingHours.TabStop = False
        '
        'frmAddChintInverter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCloseForm
        Me.ClientSize = New System.Drawing.Size(300, 370)
        Me.Controls.Add(Me.TxtOperatingHours)
        Me.Controls.Add(Me.LblOperatingHours)
        Me.Controls.Add(Me.TxtDeliveredPower)
        Me.Controls.Add(Me.LblDeliveredPower)
        Me.Controls.Add(Me.TxtManufacturer)
        Me.Controls.Add(Me.LblManufacturer)
        Me.Controls.Add(Me.TxtFirmwareVersion)
        Me.Controls.Add(Me.LblFirmwareVersion)
        Me.Controls.Add(Me.LblPortNumber)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.TxtIPAddress)
        Me.Controls.Add(Me.RdbIpAddress)
        Me.Controls.Add(Me.RdbComPort)
        Me.Controls.Add(Me.TxtMaxPower)
        Me.Controls.Add(Me.LblMaxPowerOutput)
        Me.Controls.Add(Me.TxtNumberOfStrings)
        Me.Controls.Add(Me.LblNumberOfStrings)
        Me.Controls.Add(Me.TxtSerialNumber)
        Me.Controls.Add(Me.LblSerialNumber)
        Me.Controls.Add(Me.TxtTypeInverter)
        Me.Controls.Add(Me.LblTypeInverter)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnAddInverter)
        Me.Controls.Add(Me.BtnSearchInverter)
        Me.Controls.Add(Me.CmbComport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddChintInverter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Chint Inverter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmbComport As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSearchInverter As System.Windows.Forms.Button
    Friend WithEvents BtnAddInverter As System.Windows.Forms.Button
    Friend WithEvents BtnCloseForm As System.Windows.Forms.Button
    Friend WithEvents LblTypeInverter As System.Windows.Forms.Label
    Friend WithEvents TxtTypeInverter As System.Windows.Forms.TextBox
    Friend WithEvents LblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents TxtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LblNumberOfStrings As System.Windows.Forms.Label
    Friend WithEvents TxtNumberOfStrings As System.Windows.Forms.TextBox
    Friend WithEvents LblMaxPowerOutput As System.Windows.Forms.Label
    Friend WithEvents TxtMaxPower As System.Windows.Forms.TextBox
    Friend WithEvents RdbComPort As RadioButton
    Friend WithEvents RdbIpAddress As RadioButton
    Friend WithEvents TxtIPAddress As TextBox
    Friend WithEvents TxtPort As TextBox
    Friend WithEvents LblPortNumber As Label
    Friend WithEvents LblFirmwareVersion As Label
    Friend WithEvents TxtFirmwareVersion As TextBox
    Friend WithEvents LblManufacturer As Label
    Friend WithEvents TxtManufacturer As TextBox
    Friend WithEvents LblDeliveredPower As Label
    Friend WithEvents TxtDeliveredPower As TextBox
    Friend WithEvents LblOperatingHours As Label
    Friend WithEvents TxtOperatingHours As TextBox
End Class
