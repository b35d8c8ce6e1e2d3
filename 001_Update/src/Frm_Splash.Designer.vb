<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Splash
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Splash))
        Me.txtBericht = New System.Windows.Forms.Label()
        Me.tmrTimer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtBericht
        '
        Me.txtBericht.BackColor = System.Drawing.Color.Transparent
        Me.txtBericht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBericht.ForeColor = System.Drawing.Color.Gold
        Me.txtBericht.Location = New System.Drawing.Point(12, 216)
        Me.txtBericht.Name = "txtBericht"
        Me.txtBericht.Size = New System.Drawing.Size(374, 19)
        Me.txtBericht.TabIndex = 6
        Me.txtBericht.Text = "Connecting... please wait"
        Me.txtBericht.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBericht.UseWaitCursor = True
        '
        'tmrTimer1
        '
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.Update.My.Resources.Resources.PeltabexUpdate
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(535, 240)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtBericht)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtBericht As System.Windows.Forms.Label
    Friend WithEvents tmrTimer1 As System.Windows.Forms.Timer

End Class
