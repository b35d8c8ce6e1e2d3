<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddOK4Inverter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddOK4Inverter))
        Me.BtnSearchInverter = New System.Windows.Forms.Button()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.LblPortNumber = New System.Windows.Forms.Label()
        Me.TxtIPaddress = New System.Windows.Forms.TextBox()
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.LblSearchingInverterAddress = New System.Windows.Forms.Label()
        Me.LblNumberOfInvertersConnected = New System.Windows.Forms.Label()
        Me.TxtNumberOfInverters = New System.Windows.Forms.TextBox()
        Me.LblUnknown = New System.Windows.Forms.Label()
        Me.LblTest = New System.Windows.Forms.Label()
        Me.LblNumberOfRetries = New System.Windows.Forms.Label()
        Me.TxtNumberOfRetries = New System.Windows.Forms.TextBox()
        Me.BtnAddInverters = New System.Windows.Forms.Button()
        Me.LblCollectingCalibrationData = New System.Windows.Forms.Label()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LstOK4 = New System.Windows.Forms.ListView()
        Me.LblCalibrationName = New System.Windows.Forms.Label()
        Me.RdbComPort = New System.Windows.Forms.RadioButton()
        Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
        Me.TxtSearchingInverterAddress = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnSearchInverter
        '
        resources.ApplyResources(Me.BtnSearchInverter, "BtnSearchInverter")
        Me.BtnSearchInverter.Name = "BtnSearchInverter"
        Me.BtnSearchInverter.UseVisualStyleBackColor = True
        '
        'TxtPort
        '
        Me.TxtPort.AcceptsReturn = True
        Me.TxtPort.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPort.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.TxtPort, "TxtPort")
        Me.TxtPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPort.Name = "TxtPort"
        '
        'LblPortNumber
        '
        Me.LblPortNumber.BackColor = System.Drawing.SystemColors.Control
        Me.LblPortNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPortNumber.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.LblPortNumber, "LblPortNumber")
        Me.LblPortNumber.Name = "LblPortNumber"
        '
        'TxtIPaddress
        '
        Me.TxtIPaddress.AcceptsReturn = True
        Me.TxtIPaddress.BackColor = System.Drawing.SystemColors.Window
        Me.TxtIPaddress.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.TxtIPaddress, "TxtIPaddress")
        Me.TxtIPaddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtIPaddress.Name = "TxtIPaddress"
        '
        'CmbComport
        '
        Me.CmbComport.BackColor = System.Drawing.SystemColors.Window
        Me.CmbComport.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbComport.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.CmbComport, "CmbComport")
        Me.CmbComport.Name = "CmbComport"
        Me.CmbComport.Sorted = True
        '
        'LblSearchingInverterAddress
        '
        resources.ApplyResources(Me.LblSearchingInverterAddress, "LblSearchingInverterAddress")
        Me.LblSearchingInverterAddress.Name = "LblSearchingInverterAddress"
        '
        'LblNumberOfInvertersConnected
        '
        resources.ApplyResources(Me.LblNumberOfInvertersConnected, "LblNumberOfInvertersConnected")
        Me.LblNumberOfInvertersConnected.Name = "LblNumberOfInvertersConnected"
        '
        'TxtNumberOfInverters
        '
        resources.ApplyResources(Me.TxtNumberOfInverters, "TxtNumberOfInverters")
        Me.TxtNumberOfInverters.Name = "TxtNumberOfInverters"
        '
        'LblUnknown
        '
        resources.ApplyResources(Me.LblUnknown, "LblUnknown")
        Me.LblUnknown.Name = "LblUnknown"
        '
        'LblTest
        '
        resources.ApplyResources(Me.LblTest, "LblTest")
        Me.LblTest.Name = "LblTest"
        '
        'LblNumberOfRetries
        '
        resources.ApplyResources(Me.LblNumberOfRetries, "LblNumberOfRetries")
        Me.LblNumberOfRetries.Name = "LblNumberOfRetries"
        '
        'TxtNumberOfRetries
        '
        resources.ApplyResources(Me.TxtNumberOfRetries, "TxtNumberOfRetries")
        Me.TxtNumberOfRetries.Name = "TxtNumberOfRetries"
        '
        'BtnAddInverters
        '
        resources.ApplyResources(Me.BtnAddInverters, "BtnAddInverters")
        Me.BtnAddInverters.Name = "BtnAddInverters"
        Me.BtnAddInverters.UseVisualStyleBackColor = True
        '
        'LblCollectingCalibrationData
        '
        Me.LblCollectingCalibrationData.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.LblCollectingCalibrationData, "LblCollectingCalibrationData")
        Me.LblCollectingCalibrationData.ForeColor = System.Drawing.Color.Red
        Me.LblCollectingCalibrationData.Name = "LblCollectingCalibrationData"
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.BtnCloseForm, "BtnCloseForm")
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'LstOK4
        '
        Me.LstOK4.AutoArrange = False
        Me.LstOK4.CheckBoxes = True
        Me.LstOK4.FullRowSelect = True
        Me.LstOK4.GridLines = True
        Me.LstOK4.HideSelection = False
        resources.ApplyResources(Me.LstOK4, "LstOK4")
        Me.LstOK4.Name = "LstOK4"
        Me.LstOK4.UseCompatibleStateImageBehavior = False
        Me.LstOK4.View = System.Windows.Forms.View.Details
        '
        'LblCalibrationName
        '
        Me.LblCalibrationName.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.LblCalibrationName, "LblCalibrationName")
        Me.LblCalibrationName.Name = "LblCalibrationName"
        '
        'RdbComPort
        '
        Me.RdbComPort.Checked = True
        resources.ApplyResources(Me.RdbComPort, "RdbComPort")
        Me.RdbComPort.Name = "RdbComPort"
        Me.RdbComPort.TabStop = True
        Me.RdbComPort.UseVisualStyleBackColor = True
        '
        'RdbIpAddress
        '
        resources.ApplyResources(Me.RdbIpAddress, "RdbIpAddress")
        Me.RdbIpAddress.Name = "RdbIpAddress"
        Me.RdbIpAddress.TabStop = True
        Me.RdbIpAddress.UseVisualStyleBackColor = True
        '
        'TxtSearchingInverterAddress
        '
        resources.ApplyResources(Me.TxtSearchingInverterAddress, "TxtSearchingInverterAddress")
        Me.TxtSearchingInverterAddress.Name = "TxtSearchingInverterAddress"
        '
        'Frm_AddOK4Inverter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCloseForm
        Me.Controls.Add(Me.TxtSearchingInverterAddress)
        Me.Controls.Add(Me.RdbIpAddress)
        Me.Controls.Add(Me.RdbComPort)
        Me.Controls.Add(Me.LblCalibrationName)
        Me.Controls.Add(Me.LstOK4)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.LblCollectingCalibrationData)
        Me.Controls.Add(Me.BtnAddInverters)
        Me.Controls.Add(Me.TxtNumberOfRetries)
        Me.Controls.Add(Me.LblNumberOfRetries)
        Me.Controls.Add(Me.LblTest)
        Me.Controls.Add(Me.LblUnknown)
        Me.Controls.Add(Me.TxtNumberOfInverters)
        Me.Controls.Add(Me.LblNumberOfInvertersConnected)
        Me.Controls.Add(Me.LblSearchingInverterAddress)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.LblPortNumber)
        Me.Controls.Add(Me.TxtIPaddress)
        Me.Controls.Add(Me.CmbComport)
        Me.Controls.Add(Me.BtnSearchInverter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_AddOK4Inverter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnSearchInverter As Button
    Public WithEvents TxtPort As TextBox
    Public WithEvents LblPortNumber As Label
    Public WithEvents TxtIPaddress As TextBox
    Public WithEvents CmbComport As ComboBox
    Friend WithEvents LblSearchingInverterAddress As Label
    Friend WithEvents LblNumberOfInvertersConnected As Label
    Friend WithEvents TxtNumberOfInverters As TextBox
    Friend WithEvents LblUnknown As Label
    Friend WithEvents LblTest As Label
    Friend WithEvents LblNumberOfRetries As Label
    Friend WithEvents TxtNumberOfRetries As TextBox
    Friend WithEvents BtnAddInverters As Button
    Friend WithEvents LblCollectingCalibrationData As Label
    Friend WithEvents BtnCloseForm As Button
    Friend WithEvents LstOK4 As ListView
    Friend WithEvents LblCalibrationName As Label
    Friend WithEvents RdbComPort As RadioButton
    Friend WithEvents RdbIpAddress As RadioButton
    Friend WithEvents TxtSearchingInverterAddress As Label
End Class
