<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_MergeSystems
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_MergeSystems))
        Me.BtnCloseForm = New System.Windows.Forms.Button()
        Me.LblSelectFirstPVSystemToMerge = New System.Windows.Forms.Label()
        Me.LblSelectSecondPVSystemToMerge = New System.Windows.Forms.Label()
        Me.BtnStartMerging = New System.Windows.Forms.Button()
        Me.LstFirstInverter = New System.Windows.Forms.ListBox()
        Me.LstSecondInverter = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'BtnCloseForm
        '
        Me.BtnCloseForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCloseForm.Location = New System.Drawing.Point(417, 242)
        Me.BtnCloseForm.Name = "BtnCloseForm"
        Me.BtnCloseForm.Size = New System.Drawing.Size(75, 34)
        Me.BtnCloseForm.TabIndex = 4
        Me.BtnCloseForm.Text = "Close form"
        Me.BtnCloseForm.UseVisualStyleBackColor = True
        '
        'LblSelectFirstPVSystemToMerge
        '
        Me.LblSelectFirstPVSystemToMerge.Location = New System.Drawing.Point(13, 13)
        Me.LblSelectFirstPVSystemToMerge.Name = "LblSelectFirstPVSystemToMerge"
        Me.LblSelectFirstPVSystemToMerge.Size = New System.Drawing.Size(236, 50)
        Me.LblSelectFirstPVSystemToMerge.TabIndex = 7
        Me.LblSelectFirstPVSystemToMerge.Text = "Wählen Sie die erste PV-Anlage aus, die zusammengeführt werden soll. (Dieses Syst" &
    "em wird gelöscht)."
        Me.LblSelectFirstPVSystemToMerge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSelectSecondPVSystemToMerge
        '
        Me.LblSelectSecondPVSystemToMerge.Location = New System.Drawing.Point(256, 13)
        Me.LblSelectSecondPVSystemToMerge.Name = "LblSelectSecondPVSystemToMerge"
        Me.LblSelectSecondPVSystemToMerge.Size = New System.Drawing.Size(236, 50)
        Me.LblSelectSecondPVSystemToMerge.TabIndex = 8
        Me.LblSelectSecondPVSystemToMerge.Text = "Select second  PV system to merge."
        Me.LblSelectSecondPVSystemToMerge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnStartMerging
        '
        Me.BtnStartMerging.Enabled = False
        Me.BtnStartMerging.Location = New System.Drawing.Point(143, 242)
        Me.BtnStartMerging.Name = "BtnStartMerging"
        Me.BtnStartMerging.Size = New System.Drawing.Size(107, 34)
        Me.BtnStartMerging.TabIndex = 9
        Me.BtnStartMerging.Text = "Start merging"
        Me.BtnStartMerging.UseVisualStyleBackColor = True
        '
        'LstFirstInverter
        '
        Me.LstFirstInverter.FormattingEnabled = True
        Me.LstFirstInverter.Location = New System.Drawing.Point(12, 63)
        Me.LstFirstInverter.Name = "LstFirstInverter"
        Me.LstFirstInverter.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstFirstInverter.Size = New System.Drawing.Size(238, 173)
        Me.LstFirstInverter.TabIndex = 10
        '
        'LstSecondInverter
        '
        Me.LstSecondInverter.FormattingEnabled = True
        Me.LstSecondInverter.Location = New System.Drawing.Point(255, 63)
        Me.LstSecondInverter.Name = "LstSecondInverter"
        Me.LstSecondInverter.Size = New System.Drawing.Size(237, 173)
        Me.LstSecondInverter.TabIndex = 11
        '
        'Frm_MergeSystems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 288)
        Me.Controls.Add(Me.LstSecondInverter)
        Me.Controls.Add(Me.LstFirstInverter)
        Me.Controls.Add(Me.BtnStartMerging)
        Me.Controls.Add(Me.LblSelectSecondPVSystemToMerge)
        Me.Controls.Add(Me.LblSelectFirstPVSystemToMerge)
        Me.Controls.Add(Me.BtnCloseForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_MergeSystems"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Merge 2 systems"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnCloseForm As Button
    Friend WithEvents LblSelectFirstPVSystemToMerge As Label
    Friend WithEvents LblSelectSecondPVSystemToMerge As Label
    Friend WithEvents BtnStartMerging As Button
    Friend WithEvents LstFirstInverter As ListBox
    Friend WithEvents LstSecondInverter As ListBox
End Class
