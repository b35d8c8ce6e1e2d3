<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddSoladinInverter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddSoladinInverter))
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.BtnSearchInverter = New System.Windows.Forms.Button()
        Me.BtnAddInverter = New System.Windows.Forms.Button()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LblTypeInverter = New System.Windows.Forms.Label()
        Me.TxtTypeInverter = New System.Windows.Forms.TextBox()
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
        Me.SuspendLayout
        '
        'CmbComport
        '
        Me.CmbComport.FormattingEnabled = true
        Me.CmbComport.Location = New System.Drawing.Point(193, 14)
        Me.CmbComport.Name = "CmbComport"
        Me.CmbComport.Size = New System.Drawing.Size(95, 21)
        Me.CmbComport.Sorted = true
        Me.CmbComport.TabIndex = 0
        '
        'BtnSearchInverter
        '
        Me.BtnSearchInverter.Location = New System.Drawing.Point(5, 254)
        Me.BtnSearchInverter.Name = "BtnSearchInverter"
        Me.BtnSearchInverter.Size = New System.Drawing.Size(85, 34)
        Me.BtnSearchInverter.TabIndex = 2
        Me.BtnSearchInverter.Text = "Search inverter"
        Me.BtnSearchInverter.UseVisualStyleBackColor = true
        '
        'BtnAddInverter
        '
        Me.BtnAddInverter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAddInverter.Enabled = false
        Me.BtnAddInverter.Location = New System.Drawing.Point(107, 254)
        Me.BtnAddInverter.Name = "BtnAddInverter"
        Me.BtnAddInverter.Size = New System.Drawing.Size(85, 34)
        Me.BtnAddInverter.TabIndex = 4
        Me.BtnAddInverter.Text = "Add inverter"
        Me.BtnAddInverter.UseVisualStyleBackColor = true
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCloseForm.Location = New System.Drawing.Point(207, 254)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(85, 34)
        Me.BtnCloseForm.TabIndex = 5
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = true
        '
        'LblTypeInverter
        '
        Me.LblTypeInverter.Location = New System.Drawing.Point(-1, 202)
        Me.LblTypeInverter.Name = "LblTypeInverter"
        Me.LblTypeInverter.Size = New System.Drawing.Size(190, 17)
        Me.LblTypeInverter.TabIndex = 6
        Me.LblTypeInverter.Text = "Type inverter :"
        Me.LblTypeInverter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTypeInverter
        '
        Me.TxtTypeInverter.Location = New System.Drawing.Point(193, 202)
        Me.TxtTypeInverter.Name = "TxtTypeInverter"
        Me.TxtTypeInverter.ReadOnly = true
        Me.TxtTypeInverter.Size = New System.Drawing.Size(95, 20)
        Me.TxtTypeInverter.TabIndex = 7
        Me.TxtTypeInverter.TabStop = false
        '
        'RdbComPort
        '
        Me.RdbComPort.Checked = true
        Me.RdbComPort.Location = New System.Drawing.Point(97, 16)
        Me.RdbComPort.Name = "RdbComPort"
        Me.RdbComPort.Size = New System.Drawing.Size(90, 17)
        Me.RdbComPort.TabIndex = 14
        Me.RdbComPort.TabStop = true
        Me.RdbComPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdbComPort.UseVisualStyleBackColor = true
        '
        'RdbIpAddress
        '
        Me.RdbIpAddress.Location = New System.Drawing.Point(99, 57)
        Me.RdbIpAddress.Name = "RdbIpAddress"
        Me.RdbIpAddress.Size = New System.Drawing.Size(90, 17)
        Me.RdbIpAddress.TabIndex = 15
        Me.RdbIpAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdbIpAddress.UseVisualStyleBackColor = true
        '
        'TxtIPAddress
        '
        Me.TxtIPAddress.Enabled = false
        Me.TxtIPAddress.Location = New System.Drawing.Point(193, 56)
        Me.TxtIPAddress.Name = "TxtIPAddress"
        Me.TxtIPAddress.Size = New System.Drawing.Size(95, 20)
        Me.TxtIPAddress.TabIndex = 16
        '
        'TxtPort
        '
        Me.TxtPort.Enabled = false
        Me.TxtPort.Location = New System.Drawing.Point(193, 82)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(95, 20)
        Me.TxtPort.TabIndex = 17
        '
        'LblPortNumber
        '
        Me.LblPortNumber.Location = New System.Drawing.Point(-1, 83)
        Me.LblPortNumber.Name = "LblPortNumber"
        Me.LblPortNumber.Size = New System.Drawing.Size(190, 17)
        Me.LblPortNumber.TabIndex = 18
        Me.LblPortNumber.Text = "Port :"
        Me.LblPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblFirmwareVersion
        '
        Me.LblFirmwareVersion.Location = New System.Drawing.Point(-1, 228)
        Me.LblFirmwareVersion.Name = "LblFirmwareVersion"
        Me.LblFirmwareVersion.Size = New System.Drawing.Size(190, 17)
        Me.LblFirmwareVersion.TabIndex = 19
        Me.LblFirmwareVersion.Text = "Firmware version :"
        Me.LblFirmwareVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtFirmwareVersion
        '
        Me.TxtFirmwareVersion.Location = New System.Drawing.Point(193, 228)
        Me.TxtFirmwareVersion.Name = "TxtFirmwareVersion"
        Me.TxtFirmwareVersion.ReadOnly = true
        Me.TxtFirmwareVersion.Size = New System.Drawing.Size(95, 20)
        Me.TxtFirmwareVersion.TabIndex = 20
        Me.TxtFirmwareVersion.TabStop = false
        '
        'LblManufacturer
        '
        Me.LblManufacturer.Location = New System.Drawing.Point(-1, 125)
        Me.LblManufacturer.Name = "LblManufacturer"
        Me.LblManufacturer.Size = New System.Drawing.Size(190, 17)
        Me.LblManufacturer.TabIndex = 21
        Me.LblManufacturer.Text = "Manufacturer :"
        Me.LblManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtManufacturer
        '
        Me.TxtManufacturer.Location = New System.Drawing.Point(193, 124)
        Me.TxtManufacturer.Name = "TxtManufacturer"
        Me.TxtManufacturer.ReadOnly = true
        Me.TxtManufacturer.Size = New System.Drawing.Size(95, 20)
        Me.TxtManufacturer.TabIndex = 22
        Me.TxtManufacturer.TabStop = false
        '
        'LblDeliveredPower
        '
        Me.LblDeliveredPower.Location = New System.Drawing.Point(-1, 151)
        Me.LblDeliveredPower.Name = "LblDeliveredPower"
        Me.LblDeliveredPower.Size = New System.Drawing.Size(190, 17)
        Me.LblDeliveredPower.TabIndex = 23
        Me.LblDeliveredPower.Text = "Delivered power kWh :"
        Me.LblDeliveredPower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDeliveredPower
        '
        Me.TxtDeliveredPower.Location = New System.Drawing.Point(193, 150)
        Me.TxtDeliveredPower.Name = "TxtDeliveredPower"
        Me.TxtDeliveredPower.ReadOnly = true
        Me.TxtDeliveredPower.Size = New System.Drawing.Size(95, 20)
        Me.TxtDeliveredPower.TabIndex = 24
        Me.TxtDeliveredPower.TabStop = false
        '
        'LblOperatingHours
        '
        Me.LblOperatingHours.Location = New System.Drawing.Point(-1, 177)
        Me.LblOperatingHours.Name = "LblOperatingHours"
        Me.LblOperatingHours.Size = New System.Drawing.Size(190, 17)
        Me.LblOperatingHours.TabIndex = 25
        Me.LblOperatingHours.Text = "Operating hours:"
        Me.LblOperatingHours.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtOperatingHours
        '
        Me.TxtOperatingHours.Location = New System.Drawing.Point(193, 176)
        Me.TxtOperatingHours.Name = "TxtOperatingHours"
        Me.TxtOperatingHours.ReadOnly = true
        Me.TxtOperatingHours.Size = New System.Drawing.Size(95, 20)
        Me.TxtOperatingHours.TabIndex = 26
        Me.TxtOperatingHours.TabStop = false
        '
        'Frm_AddSoladinInverter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCloseForm
        Me.ClientSize = New System.Drawing.Size(300, 294)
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
        Me.Controls.Add(Me.TxtTypeInverter)
        Me.Controls.Add(Me.LblTypeInverter)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnAddInverter)
        Me.Controls.Add(Me.BtnSearchInverter)
        Me.Controls.Add(Me.CmbComport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "Frm_AddSoladinInverter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Soladin Inverter"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents CmbComport As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSearchInverter As System.Windows.Forms.Button
    Friend WithEvents BtnAddInverter As System.Windows.Forms.Button
    Friend WithEvents BtnCloseForm As System.Windows.Forms.Button
    Friend WithEvents LblTypeInverter As System.Windows.Forms.Label
    Friend WithEvents TxtTypeInverter As System.Windows.Forms.TextBox
    Friend WithEvents RdbComPort As System.Windows.Forms.RadioButton
    Friend WithEvents RdbIpAddress As System.Windows.Forms.RadioButton
    Friend WithEvents TxtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents TxtPort As System.Windows.Forms.TextBox
    Friend WithEvents LblPortNumber As System.Windows.Forms.Label
    Friend WithEvents LblFirmwareVersion As System.Windows.Forms.Label
    Friend WithEvents TxtFirmwareVersion As System.Windows.Forms.TextBox
    Friend WithEvents LblManufacturer As System.Windows.Forms.Label
    Friend WithEvents TxtManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents LblDeliveredPower As System.Windows.Forms.Label
    Friend WithEvents TxtDeliveredPower As System.Windows.Forms.TextBox
    Friend WithEvents LblOperatingHours As System.Windows.Forms.Label
    Friend WithEvents TxtOperatingHours As System.Windows.Forms.TextBox

End Class
