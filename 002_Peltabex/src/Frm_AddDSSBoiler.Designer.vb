<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddDSSBoiler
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
        Me.TxtBoilerTemp = New System.Windows.Forms.TextBox()
        Me.lbBoilerTemp = New System.Windows.Forms.Label()
        Me.TxtManufacturer = New System.Windows.Forms.TextBox()
        Me.LblManufacturer = New System.Windows.Forms.Label()
        Me.TxtOperatingHours = New System.Windows.Forms.TextBox()
        Me.LblOperatingHours = New System.Windows.Forms.Label()
        Me.LblPortNumber = New System.Windows.Forms.Label()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.TxtIPAddress = New System.Windows.Forms.TextBox()
        Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
        Me.RdbComPort = New System.Windows.Forms.RadioButton()
        Me.TxtPumpStatus = New System.Windows.Forms.TextBox()
        Me.LblPumpStatus = New System.Windows.Forms.Label()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.BtnAddInverter = New System.Windows.Forms.Button()
        Me.BtnSearchInverterBoiler = New System.Windows.Forms.Button()
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.LblCollectorTemp = New System.Windows.Forms.Label()
        Me.TxtCollectorTemp = New System.Windows.Forms.TextBox()
        Me.LblType = New System.Windows.Forms.Label()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'TxtBoilerTemp
        '
        Me.TxtBoilerTemp.Location = New System.Drawing.Point(191, 187)
        Me.TxtBoilerTemp.Name = "TxtBoilerTemp"
        Me.TxtBoilerTemp.ReadOnly = True
        Me.TxtBoilerTemp.Size = New System.Drawing.Size(105, 20)
        Me.TxtBoilerTemp.TabIndex = 45
        Me.TxtBoilerTemp.TabStop = False
        '
        'lbBoilerTemp
        '
        Me.lbBoilerTemp.Location = New System.Drawing.Point(0, 188)
        Me.lbBoilerTemp.Name = "lbBoilerTemp"
        Me.lbBoilerTemp.Size = New System.Drawing.Size(190, 17)
        Me.lbBoilerTemp.TabIndex = 44
        Me.lbBoilerTemp.Text = "Boiler temperatuur :"
        Me.lbBoilerTemp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtManufacturer
        '
        Me.TxtManufacturer.Location = New System.Drawing.Point(191, 88)
        Me.TxtManufacturer.Name = "TxtManufacturer"
        Me.TxtManufacturer.ReadOnly = True
        Me.TxtManufacturer.Size = New System.Drawing.Size(105, 20)
        Me.TxtManufacturer.TabIndex = 41
        Me.TxtManufacturer.TabStop = False
        Me.TxtManufacturer.Text = "Dutch Solar Systems"
        '
        'LblManufacturer
        '
        Me.LblManufacturer.Location = New System.Drawing.Point(0, 89)
        Me.LblManufacturer.Name = "LblManufacturer"
        Me.LblManufacturer.Size = New System.Drawing.Size(190, 17)
        Me.LblManufacturer.TabIndex = 40
        Me.LblManufacturer.Text = "fabrikant :"
        Me.LblManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtOperatingHours
        '
        Me.TxtOperatingHours.Location = New System.Drawing.Point(191, 239)
        Me.TxtOperatingHours.Name = "TxtOperatingHours"
        Me.TxtOperatingHours.ReadOnly = True
        Me.TxtOperatingHours.Size = New System.Drawing.Size(105, 20)
        Me.TxtOperatingHours.TabIndex = 39
        Me.TxtOperatingHours.TabStop = False
        '
        'LblOperatingHours
        '
        Me.LblOperatingHours.Location = New System.Drawing.Point(0, 239)
        Me.LblOperatingHours.Name = "LblOperatingHours"
        Me.LblOperatingHours.Size = New System.Drawing.Size(190, 17)
        Me.LblOperatingHours.TabIndex = 38
        Me.LblOperatingHours.Text = "Bedrijfsuren :"
        Me.LblOperatingHours.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblPortNumber
        '
        Me.LblPortNumber.Location = New System.Drawing.Point(0, 63)
        Me.LblPortNumber.Name = "LblPortNumber"
        Me.LblPortNumber.Size = New System.Drawing.Size(190, 17)
        Me.LblPortNumber.TabIndex = 37
        Me.LblPortNumber.Text = "Poort :"
        Me.LblPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtPort
        '
        Me.TxtPort.Enabled = False
        Me.TxtPort.Location = New System.Drawing.Point(191, 62)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(105, 20)
        Me.TxtPort.TabIndex = 36
        '
        'TxtIPAddress
        '
        Me.TxtIPAddress.Enabled = False
        Me.TxtIPAddress.Location = New System.Drawing.Point(191, 36)
        Me.TxtIPAddress.Name = "TxtIPAddress"
        Me.TxtIPAddress.Size = New System.Drawing.Size(105, 20)
        Me.TxtIPAddress.TabIndex = 35
        '
        'RdbIpAddress
        '
        Me.RdbIpAddress.Location = New System.Drawing.Point(97, 37)
        Me.RdbIpAddress.Name = "RdbIpAddress"
        Me.RdbIpAddress.Size = New System.Drawing.Size(90, 17)
        Me.RdbIpAddress.TabIndex = 34
        Me.RdbIpAddress.Text = "IP-adres :"
        Me.RdbIpAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdbIpAddress.UseVisualStyleBackColor = True
        '
        'RdbComPort
        '
        Me.RdbComPort.Checked = True
        Me.RdbComPort.Location = New System.Drawing.Point(95, 11)
        Me.RdbComPort.Name = "RdbComPort"
        Me.RdbComPort.Size = New System.Drawing.Size(90, 17)
        Me.RdbComPort.TabIndex = 33
        Me.RdbComPort.TabStop = True
        Me.RdbComPort.Text = "Compoort :"
        Me.RdbComPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdbComPort.UseVisualStyleBackColor = True
        '
        'TxtPumpStatus
        '
        Me.TxtPumpStatus.Location = New System.Drawing.Point(191, 213)
        Me.TxtPumpStatus.Name = "TxtPumpStatus"
        Me.TxtPumpStatus.ReadOnly = True
        Me.TxtPumpStatus.Size = New System.Drawing.Size(105, 20)
        Me.TxtPumpStatus.TabIndex = 32
        Me.TxtPumpStatus.TabStop = False
        '
        'LblPumpStatus
        '
        Me.LblPumpStatus.Location = New System.Drawing.Point(0, 213)
        Me.LblPumpStatus.Name = "LblPumpStatus"
        Me.LblPumpStatus.Size = New System.Drawing.Size(190, 17)
        Me.LblPumpStatus.TabIndex = 31
        Me.LblPumpStatus.Text = "Pomp status :"
        Me.LblPumpStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCloseForm.Location = New System.Drawing.Point(211, 275)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(85, 34)
        Me.BtnCloseForm.TabIndex = 30
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'BtnAddInverter
        '
        Me.BtnAddInverter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAddInverter.Enabled = False
        Me.BtnAddInverter.Location = New System.Drawing.Point(111, 275)
        Me.BtnAddInverter.Name = "BtnAddInverter"
        Me.BtnAddInverter.Size = New System.Drawing.Size(85, 34)
        Me.BtnAddInverter.TabIndex = 29
        Me.BtnAddInverter.Text = "Voeg boiler toe"
        Me.BtnAddInverter.UseVisualStyleBackColor = True
        '
        'BtnSearchInverterBoiler
        '
        Me.BtnSearchInverterBoiler.Enabled = False
        Me.BtnSearchInverterBoiler.Location = New System.Drawing.Point(3, 275)
        Me.BtnSearchInverterBoiler.Name = "BtnSearchInverterBoiler"
        Me.BtnSearchInverterBoiler.Size = New System.Drawing.Size(85, 34)
        Me.BtnSearchInverterBoiler.TabIndex = 28
        Me.BtnSearchInverterBoiler.Text = "Zoek boiler"
        Me.BtnSearchInverterBoiler.UseVisualStyleBackColor = True
        '
        'CmbComport
        '
        Me.CmbComport.FormattingEnabled = True
        Me.CmbComport.Location = New System.Drawing.Point(191, 9)
        Me.CmbComport.Name = "CmbComport"
        Me.CmbComport.Size = New System.Drawing.Size(105, 21)
        Me.CmbComport.Sorted = True
        Me.CmbComport.TabIndex = 27
        '
        'LblCollectorTemp
        '
        Me.LblCollectorTemp.Location = New System.Drawing.Point(0, 162)
        Me.LblCollectorTemp.Name = "LblCollectorTemp"
        Me.LblCollectorTemp.Size = New System.Drawing.Size(190, 17)
        Me.LblCollectorTemp.TabIndex = 42
        Me.LblCollectorTemp.Text = "Collector temperatuur :"
        Me.LblCollectorTemp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCollectorTemp
        '
        Me.TxtCollectorTemp.Location = New System.Drawing.Point(191, 161)
        Me.TxtCollectorTemp.Name = "TxtCollectorTemp"
        Me.TxtCollectorTemp.ReadOnly = True
        Me.TxtCollectorTemp.Size = New System.Drawing.Size(105, 20)
        Me.TxtCollectorTemp.TabIndex = 43
        Me.TxtCollectorTemp.TabStop = False
        '
        'LblType
        '
        Me.LblType.Location = New System.Drawing.Point(0, 115)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(190, 17)
        Me.LblType.TabIndex = 46
        Me.LblType.Text = "Type systeem :"
        Me.LblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbType
        '
        Me.CmbType.FormattingEnabled = True
        Me.CmbType.Location = New System.Drawing.Point(191, 114)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(105, 21)
        Me.CmbType.TabIndex = 48
        '
        'Frm_AddDSSBoiler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 315)
        Me.Controls.Add(Me.CmbType)
        Me.Controls.Add(Me.LblType)
        Me.Controls.Add(Me.TxtBoilerTemp)
        Me.Controls.Add(Me.lbBoilerTemp)
        Me.Controls.Add(Me.TxtCollectorTemp)
        Me.Controls.Add(Me.LblCollectorTemp)
        Me.Controls.Add(Me.TxtManufacturer)
        Me.Controls.Add(Me.LblManufacturer)
        Me.Controls.Add(Me.TxtOperatingHours)
        Me.Controls.Add(Me.LblOperatingHours)
        Me.Controls.Add(Me.LblPortNumber)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.TxtIPAddress)
        Me.Controls.Add(Me.RdbIpAddress)
        Me.Controls.Add(Me.RdbComPort)
        Me.Controls.Add(Me.TxtPumpStatus)
        Me.Controls.Add(Me.LblPumpStatus)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnAddInverter)
        Me.Controls.Add(Me.BtnSearchInverterBoiler)
        Me.Controls.Add(Me.CmbComport)
        Me.Name = "Frm_AddDSSBoiler"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add DSS boiler"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtBoilerTemp As TextBox
    Friend WithEvents lbBoilerTemp As Label
    Friend WithEvents TxtManufacturer As TextBox
    Friend WithEvents LblManufacturer As Label
    Friend WithEvents TxtOperatingHours As TextBox
    Friend WithEvents LblOperatingHours As Label
    Friend WithEvents LblPortNumber As Label
    Friend WithEvents TxtPort As TextBox
    Friend WithEvents TxtIPAddress As TextBox
    Friend WithEvents RdbIpAddress As RadioButton
    Friend WithEvents RdbComPort As RadioButton
    Friend WithEvents TxtPumpStatus As TextBox
    Friend WithEvents LblPumpStatus As Label
    Friend WithEvents BtnCloseForm As Button
    Friend WithEvents BtnAddInverter As Button
    Friend WithEvents BtnSearchInverterBoiler As Button
    Friend WithEvents CmbComport As ComboBox
    Friend WithEvents LblCollectorTemp As Label
    Friend WithEvents TxtCollectorTemp As TextBox
    Friend WithEvents LblType As Label
    Friend WithEvents CmbType As ComboBox
End Class
