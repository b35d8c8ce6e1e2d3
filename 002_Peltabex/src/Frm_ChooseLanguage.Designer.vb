<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ChooseLanguage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ChooseLanguage))
        Me.LblChooseLanguage = New System.Windows.Forms.Label()
        Me.BtnCatalunya = New System.Windows.Forms.Button()
        Me.BtnDeutsch = New System.Windows.Forms.Button()
        Me.BtnEnglish = New System.Windows.Forms.Button()
        Me.BtnNederlands = New System.Windows.Forms.Button()
        Me.BtnFrench = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblChooseLanguage
        '
        Me.LblChooseLanguage.Location = New System.Drawing.Point(12, 10)
        Me.LblChooseLanguage.Name = "LblChooseLanguage"
        Me.LblChooseLanguage.Size = New System.Drawing.Size(250, 20)
        Me.LblChooseLanguage.TabIndex = 2
        Me.LblChooseLanguage.Text = "Please choose your language :"
        Me.LblChooseLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCatalunya
        '
        Me.BtnCatalunya.Image = My.Resources.Resources.ca
        Me.BtnCatalunya.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCatalunya.Location = New System.Drawing.Point(88, 159)
        Me.BtnCatalunya.Name = "BtnCatalunya"
        Me.BtnCatalunya.Size = New System.Drawing.Size(104, 26)
        Me.BtnCatalunya.TabIndex = 5
        Me.BtnCatalunya.Text = "Català"
        Me.BtnCatalunya.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnCatalunya.UseVisualStyleBackColor = True
        '
        'BtnDeutsch
        '
        Me.BtnDeutsch.Image = CType(resources.GetObject("BtnDeutsch.Image"), System.Drawing.Image)
        Me.BtnDeutsch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnDeutsch.Location = New System.Drawing.Point(88, 95)
        Me.BtnDeutsch.Name = "BtnDeutsch"
        Me.BtnDeutsch.Size = New System.Drawing.Size(104, 26)
        Me.BtnDeutsch.TabIndex = 3
        Me.BtnDeutsch.Text = "Deutsch"
        Me.BtnDeutsch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnDeutsch.UseVisualStyleBackColor = True
        '
        'BtnEnglish
        '
        Me.BtnEnglish.Image = CType(resources.GetObject("BtnEnglish.Image"), System.Drawing.Image)
        Me.BtnEnglish.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnEnglish.Location = New System.Drawing.Point(88, 31)
        Me.BtnEnglish.Name = "BtnEnglish"
        Me.BtnEnglish.Size = New System.Drawing.Size(104, 26)
        Me.BtnEnglish.TabIndex = 1
        Me.BtnEnglish.Text = "English"
        Me.BtnEnglish.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnEnglish.UseVisualStyleBackColor = True
        '
        'BtnNederlands
        '
        Me.BtnNederlands.Image = CType(resources.GetObject("BtnNederlands.Image"), System.Drawing.Image)
        Me.BtnNederlands.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnNederlands.Location = New System.Drawing.Point(88, 127)
        Me.BtnNederlands.Name = "BtnNederlands"
        Me.BtnNederlands.Size = New System.Drawing.Size(104, 26)
        Me.BtnNederlands.TabIndex = 4
        Me.BtnNederlands.Text = "Nederlands"
        Me.BtnNederlands.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnNederlands.UseVisualStyleBackColor = True
        '
        'BtnFrench
        '
        Me.BtnFrench.Image = My.Resources.Resources.fr
        Me.BtnFrench.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFrench.Location = New System.Drawing.Point(88, 63)
        Me.BtnFrench.Name = "BtnFrench"
        Me.BtnFrench.Size = New System.Drawing.Size(104, 26)
        Me.BtnFrench.TabIndex = 2
        Me.BtnFrench.Text = "français"
        Me.BtnFrench.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnFrench.UseVisualStyleBackColor = True
        '
        'frmChooseLanguage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 191)
        Me.Controls.Add(Me.BtnFrench)
        Me.Controls.Add(Me.BtnCatalunya)
        Me.Controls.Add(Me.BtnDeutsch)
        Me.Controls.Add(Me.LblChooseLanguage)
        Me.Controls.Add(Me.BtnEnglish)
        Me.Controls.Add(Me.BtnNederlands)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChooseLanguage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome to Peltabex"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnNederlands As System.Windows.Forms.Button
    Friend WithEvents BtnEnglish As System.Windows.Forms.Button
    Friend WithEvents LblChooseLanguage As System.Windows.Forms.Label
    Friend WithEvents BtnDeutsch As System.Windows.Forms.Button
    Friend WithEvents BtnCatalunya As System.Windows.Forms.Button
    Friend WithEvents BtnFrench As System.Windows.Forms.Button
End Class
