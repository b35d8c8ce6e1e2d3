<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Splash
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Splash))
        Me.TxtVersion = New System.Windows.Forms.Label()
        Me.TxtCopyright = New System.Windows.Forms.Label()
        Me.TxtBericht = New System.Windows.Forms.Label()
        Me.LblExpiringDate = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TxtVersion
        '
        Me.TxtVersion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVersion.BackColor = System.Drawing.Color.Transparent
        Me.TxtVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtVersion.ForeColor = System.Drawing.Color.Gold
        Me.TxtVersion.Location = New System.Drawing.Point(408, 89)
        Me.TxtVersion.Name = "TxtVersion"
        Me.TxtVersion.Size = New System.Drawing.Size(115, 17)
        Me.TxtVersion.TabIndex = 4
        Me.TxtVersion.Text = "Version"
        Me.TxtVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCopyright
        '
        Me.TxtCopyright.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtCopyright.BackColor = System.Drawing.Color.Transparent
        Me.TxtCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCopyright.ForeColor = System.Drawing.Color.Gold
        Me.TxtCopyright.Location = New System.Drawing.Point(408, 216)
        Me.TxtCopyright.Name = "TxtCopyright"
        Me.TxtCopyright.Size = New System.Drawing.Size(115, 19)
        Me.TxtCopyright.TabIndex = 5
        Me.TxtCopyright.Text = "Copyright"
        Me.TxtCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtBericht
        '
        Me.TxtBericht.BackColor = System.Drawing.Color.Transparent
        Me.TxtBericht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBericht.ForeColor = System.Drawing.Color.Gold
        Me.TxtBericht.Location = New System.Drawing.Point(12, 216)
        Me.TxtBericht.Name = "TxtBericht"
        Me.TxtBericht.Size = New System.Drawing.Size(374, 19)
        Me.TxtBericht.TabIndex = 6
        Me.TxtBericht.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TxtBericht.UseWaitCursor = True
        '
        'LblExpiringDate
        '
        Me.LblExpiringDate.BackColor = System.Drawing.Color.Transparent
        Me.LblExpiringDate.ForeColor = System.Drawing.Color.Gold
        Me.LblExpiringDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblExpiringDate.Location = New System.Drawing.Point(12, 9)
        Me.LblExpiringDate.Name = "LblExpiringDate"
        Me.LblExpiringDate.Size = New System.Drawing.Size(175, 17)
        Me.LblExpiringDate.TabIndex = 10
        Me.LblExpiringDate.Text = "Date d'expiration :"
        Me.LblExpiringDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frm_Splash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Splashscreen
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(535, 240)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblExpiringDate)
        Me.Controls.Add(Me.TxtVersion)
        Me.Controls.Add(Me.TxtBericht)
        Me.Controls.Add(Me.TxtCopyright)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Splash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TxtVersion As Label
    Friend WithEvents TxtCopyright As Label
    Friend WithEvents TxtBericht As Label
    Friend WithEvents LblExpiringDate As Label
End Class
