<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddSolarEdgeInverter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddSolarEdgeInverter))
        Me.BtnSearchInverter = New System.Windows.Forms.Button()
        Me.BtnAddInverters = New System.Windows.Forms.Button()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LstSolarEdge = New System.Windows.Forms.ListView()
        Me.LblCalibrationName = New System.Windows.Forms.Label()
        Me.LblPortNumber = New System.Windows.Forms.Label()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.TxtIPAddress = New System.Windows.Forms.TextBox()
        Me.RdbIpAddress = New System.Windows.Forms.RadioButton()
        Me.RdbComPort = New System.Windows.Forms.RadioButton()
        Me.CmbComport = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'BtnSearchInverter
        '
        resources.ApplyResources(Me.BtnSearchInverter, "BtnSearchInverter")
        Me.BtnSearchInverter.Name = "BtnSearchInverter"
        Me.BtnSearchInverter.UseVisualStyleBackColor = True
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
        'LstSolarEdge
        '
        Me.LstSolarEdge.AutoArrange = False
        Me.LstSolarEdge.CheckBoxes = True
        Me.LstSolarEdge.FullRowSelect = True
        Me.LstSolarEdge.GridLines = True
        Me.LstSolarEdge.HideSelection = False
        resources.ApplyResources(Me.LstSolarEdge, "LstSolarEdge")
        Me.LstSolarEdge.Name = "LstSolarEdge"
        Me.LstSolarEdge.UseCompatibleStateImageBehavior = False
        Me.LstSolarEdge.View = System.Windows.Forms.View.Details
        '
        'LblCalibrationName
        '
        Me.LblCalibrationName.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.LblCalibrationName, "LblCalibrationName")
        Me.LblCalibrationName.Name = "LblCalibrationName"
        '
        'LblPortNumber
        '
        resources.ApplyResources(Me.LblPortNumber, "LblPortNumber")
        Me.LblPortNumber.Name = "LblPortNumber"
        '
        'TxtPort
        '
        resources.ApplyResources(Me.TxtPort, "TxtPort")
        Me.TxtPort.Name = "TxtPort"
        '
        'TxtIPAddress
        '
        resources.ApplyResources(Me.TxtIPAddress, "TxtIPAddress")
        Me.TxtIPAddress.Name = "TxtIPAddress"
        '
        'RdbIpAddress
        '
        resources.ApplyResources(Me.RdbIpAddress, "RdbIpAddress")
        Me.RdbIpAddress.Name = "RdbIpAddress"
        Me.RdbIpAddress.UseVisualStyleBackColor = True
        '
        'RdbComPort
        '
        Me.RdbComPort.Checked = True
        resources.ApplyResources(Me.RdbComPort, "RdbComPort")
        Me.RdbComPort.Name = "RdbComPort"
        Me.RdbComPort.TabStop = True
        Me.RdbComPort.UseVisualStyleBackColor = True
        '
        'CmbComport
        '
        Me.CmbComport.FormattingEnabled = True
        resources.ApplyResources(Me.CmbComport, "CmbComport")
        Me.CmbComport.Name = "CmbComport"
        Me.CmbComport.Sorted = True
        '
        'Frm_AddSolarEdgeInverter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCloseForm
        Me.Controls.Add(Me.LblPortNumber)
        Me.Controls.Add(Me.TxtPort)
        Me.Controls.Add(Me.TxtIPAddress)
        Me.Controls.Add(Me.RdbIpAddress)
        Me.Controls.Add(Me.RdbComPort)
        Me.Controls.Add(Me.CmbComport)
        Me.Controls.Add(Me.LblCalibrationName)
        Me.Controls.Add(Me.LstSolarEdge)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnAddInverters)
        Me.Controls.Add(Me.BtnSearchInverter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_AddSolarEdgeInverter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSearchInverter As Button
    Friend WithEvents BtnAddInverters As Button
    Friend WithEvents BtnCloseForm As Button
    Friend WithEvents LstSolarEdge As ListView
    Friend WithEvents LblCalibrationName As Label
    Friend WithEvents LblPortNumber As Label
    Friend WithEvents TxtPort As TextBox
    Friend WithEvents TxtIPAddress As TextBox
    Friend WithEvents RdbIpAddress As RadioButton
    Friend WithEvents RdbComPort As RadioButton
    Friend WithEvents CmbComport As ComboBox
End Class
