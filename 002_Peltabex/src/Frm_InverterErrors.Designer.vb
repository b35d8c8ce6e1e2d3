<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_InverterErrors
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
        Me.LstErrorMessages = New System.Windows.Forms.ListBox()
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LstErrorMessages
        '
        Me.LstErrorMessages.FormattingEnabled = True
        Me.LstErrorMessages.HorizontalScrollbar = True
        Me.LstErrorMessages.Location = New System.Drawing.Point(12, 12)
        Me.LstErrorMessages.Name = "LstErrorMessages"
        Me.LstErrorMessages.Size = New System.Drawing.Size(380, 264)
        Me.LstErrorMessages.TabIndex = 0
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.Location = New System.Drawing.Point(317, 286)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(75, 34)
        Me.BtnCloseForm.TabIndex = 1
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'Frm_InverterErrors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 332)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.Controls.Add(Me.LstErrorMessages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_InverterErrors"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inverter errors"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LstErrorMessages As ListBox
    Friend WithEvents BtnCloseForm As Button
End Class
