<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddGroWattInverter
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents BtnSearchInverter As System.Windows.Forms.Button
	Public WithEvents TxtPort As System.Windows.Forms.TextBox
	Public WithEvents LblPortNumber As System.Windows.Forms.Label
	Public WithEvents TxtIPaddress As System.Windows.Forms.TextBox
	Public WithEvents CmbComport As System.Windows.Forms.ComboBox
	Friend WithEvents BtnAddInverters As System.Windows.Forms.Button
	Friend WithEvents BtnCloseForm As System.Windows.Forms.Button
	Friend WithEvents LstGroWatt As System.Windows.Forms.ListView

	Friend WithEvents RdbComPort As System.Windows.Forms.RadioButton
	Friend WithEvents RdbIpAddress As System.Windows.Forms.RadioButton
	Friend WithEvents LblUnknown As System.Windows.Forms.Label
	Friend WithEvents TxtNumberOfInverters As System.Windows.Forms.TextBox
	Friend WithEvents LblNumberOfInvertersConnected As System.Windows.Forms.Label
	Friend WithEvents LblSearchingInverterAddress As System.Windows.Forms.Label
	Friend WithEvents TxtSearchingInverterAddress As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddGroWattInverter))
		Me.BtnSearchInverter = New System.Windows.Forms.Button()
		Me.TxtPort = New System.Windows.Forms.TextBox()
		Me.LblPortNumber = New System.Windows.Forms.Label()
		Me.TxtIPaddress = New System.Windows.Forms.TextBox()
		Me.CmbComport = New System.Windows.Forms.ComboBox()
		Me.BtnAddInverters = New System.Windows.Forms.Button()
		Me.BtnCloseForm = New System.Windows.Forms.Button()
		Me.LstGroWatt = New System.Windows.Forms.ListView()
		Me.RdbComPort = New System.Windows.Forms.RadioButton()
		Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
		Me.LblUnknown = New System.Windows.Forms.Label()
		Me.TxtNumberOfInverters = New System.Windows.Forms.TextBox()
		Me.LblNumberOfInvertersConnected = New System.Windows.Forms.Label()
		Me.LblSearchingInverterAddress = New System.Windows.Forms.Label()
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
		'LstGroWatt
		'
		Me.LstGroWatt.AutoArrange = False
		Me.LstGroWatt.CheckBoxes = True
		Me.LstGroWatt.FullRowSelect = True
		Me.LstGroWatt.GridLines = True
		Me.LstGroWatt.HideSelection = False
		resources.ApplyResources(Me.LstGroWatt, "LstGroWatt")
		Me.LstGroWatt.Name = "LstGroWatt"
		Me.LstGroWatt.UseCompatibleStateImageBehavior = False
		Me.LstGroWatt.View = System.Windows.Forms.View.Details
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
		'LblUnknown
		'
		resources.ApplyResources(Me.LblUnknown, "LblUnknown")
		Me.LblUnknown.Name = "LblUnknown"
		'
		'TxtNumberOfInverters
		'
		resources.ApplyResources(Me.TxtNumberOfInverters, "TxtNumberOfInverters")
		Me.TxtNumberOfInverters.Name = "TxtNumberOfInverters"
		'
		'LblNumberOfInvertersConnected
		'
		resources.ApplyResources(Me.LblNumberOfInvertersConnected, "LblNumberOfInvertersConnected")
		Me.LblNumberOfInvertersConnected.Name = "LblNumberOfInvertersConnected"
		'
		'LblSearchingInverterAddress
		'
		resources.ApplyResources(Me.LblSearchingInverterAddress, "LblSearchingInverterAddress")
		Me.LblSearchingInverterAddress.Name = "LblSearchingInverterAddress"
		'
		'TxtSearchingInverterAddress
		'
		resources.ApplyResources(Me.TxtSearchingInverterAddress, "TxtSearchingInverterAddress")
		Me.TxtSearchingInverterAddress.Name = "TxtSearchingInverterAddress"
		'
		'Frm_AddGroWattInverter
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.BtnCloseForm
		Me.Controls.Add(Me.TxtSearchingInverterAddress)
		Me.Controls.Add(Me.LblSearchingInverterAddress)
		Me.Controls.Add(Me.LblUnknown)
		Me.Controls.Add(Me.TxtNumberOfInverters)
		Me.Controls.Add(Me.LblNumberOfInvertersConnected)
		Me.Controls.Add(Me.RdbIpAddress)
		Me.Controls.Add(Me.RdbComPort)
		Me.Controls.Add(Me.LstGroWatt)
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
		Me.Name = "Frm_AddGroWattInverter"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
