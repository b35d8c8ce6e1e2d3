<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_RemoveDevice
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
        Me.LblSelectDeviceToBeDeleted = New System.Windows.Forms.Label()
        Me.LstDevices = New System.Windows.Forms.ListBox()
        Me.BtnRemoveDevice = New System.Windows.Forms.Button()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblSelectDeviceToBeDeleted
        '
        Me.LblSelectDeviceToBeDeleted.Location = New System.Drawing.Point(12, 9)
        Me.LblSelectDeviceToBeDeleted.Name = "LblSelectDeviceToBeDeleted"
        Me.LblSelectDeviceToBeDeleted.Size = New System.Drawing.Size(280, 40)
        Me.LblSelectDeviceToBeDeleted.TabIndex = 0
        Me.LblSelectDeviceToBeDeleted.Text = "Select the device to be removed."
        Me.LblSelectDeviceToBeDeleted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LstDevices
        '
        Me.LstDevices.FormattingEnabled = True
        Me.LstDevices.Location = New System.Drawing.Point(12, 52)
        Me.LstDevices.Name = "LstDevices"
        Me.LstDevices.Size = New System.Drawing.Size(280, 173)
        Me.LstDevices.TabIndex = 1
        '
        'BtnRemoveDevice
        '
        Me.BtnRemoveDevice.Enabled = False
        Me.BtnRemoveDevice.Location = New System.Drawing.Point(12, 236)
        Me.BtnRemoveDevice.Name = "BtnRemoveDevice"
        Me.BtnRemoveDevice.Size = New System.Drawing.Size(107, 34)
        Me.BtnRemoveDevice.TabIndex = 2
        Me.BtnRemoveDevice.Text = "Remove device"
        Me.BtnRemoveDevice.UseVisualStyleBackColor = True
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.Location = New System.Drawing.Point(217, 236)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(75, 34)
        Me.BtnCloseForm.TabIndex = 3
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'Frm_RemoveDevice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 282)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.BtnRemoveDevice)
        Me.Controls.Add(Me.LstDevices)
        Me.Controls.Add(Me.LblSelectDeviceToBeDeleted)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_RemoveDevice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Remove device"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblSelectDeviceToBeDeleted As Label
    Friend WithEvents LstDevices As ListBox
    Friend WithEvents BtnRemoveDevice As Button
    Friend WithEvents BtnCloseForm As Button
End Class
