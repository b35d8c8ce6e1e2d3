<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddMastervoltInverter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddMastervoltInverter))
        Me.BtnSearchInverter = New System.Windows.Forms.Button()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.LblPortNumber = New System.Windows.Forms.Label()
        Me.TxtIPaddress = New System.Windows.Forms.TextBox()
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.BtnAddInverters = New System.Windows.Forms.Button()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LstMastervolt = New System.Windows.Forms.ListView()
        Me.LblCalibrationName = New System.Windows.Forms.Label()
        Me.RdbComPort = New System.Windows.Forms.RadioButton()
        Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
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
        'BtnAddInverters
        '
        resources.ApplyResources(Me.BtnAddInverters, "BtnAddInverters")
        Me.BtnAddInverters.Name = "BtnAddInverters"
        Me.BtnAddInverters.UseVisualStyleBackColor = True
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.BtnCloseForm, "BtnCloseForm")
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'LstMastervolt
        '
        Me.LstMastervolt.AutoArrange = False
        Me.LstMastervolt.CheckBoxes = True
        Me.LstMastervolt.FullRowSelect = True
        Me.LstMastervolt.GridLines = True
        resources.ApplyResources(Me.LstMastervolt, "LstMastervolt")
        Me.LstMastervolt.Name = "LstMastervolt"
        Me.LstMastervolt.UseCompatibleStateImageBehavior = False
        Me.LstMastervolt.View = System.Windows.Forms.View.Details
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
        'Frm_AddMastervoltInverter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCloseForm
        Me.Controls.Add(Me.RdbIpAddress)
        Me.Controls.Add(Me.RdbComPort)
        Me.Controls.Add(Me.LblCalibrationName)
        Me.Controls.Add(Me.LstMastervolt)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnAddInverters)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.LblPortNumber)
        Me.Controls.Add(Me.TxtIPaddress)
        Me.Controls.Add(Me.CmbComport)
        Me.Controls.Add(Me.BtnSearchInverter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_AddMastervoltInverter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSearchInverter As Button
    Public WithEvents TxtPort As TextBox
    Public WithEvents LblPortNumber As Label
    Public WithEvents TxtIPaddress As TextBox
    Public WithEvents CmbComport As ComboBox
    Friend WithEvents BtnAddInverters As Button
    Friend WithEvents BtnCloseForm As Button
    Friend WithEvents LstMastervolt As ListView
    Friend WithEvents LblCalibrationName As Label
    Friend WithEvents RdbComPort As RadioButton
    Friend WithEvents RdbIpAddress As RadioButton
End Class
