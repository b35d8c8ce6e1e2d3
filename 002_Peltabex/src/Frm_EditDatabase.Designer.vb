<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_EditDatabase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_EditDatabase))
        Me.LstTables = New System.Windows.Forms.ListBox()
        Me.LstColumns = New System.Windows.Forms.ListBox()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.LblTables = New System.Windows.Forms.Label()
        Me.LblColumns = New System.Windows.Forms.Label()
        Me.LblValues = New System.Windows.Forms.Label()
        Me.LblSelectDate = New System.Windows.Forms.Label()
        Me.CmbFunction = New System.Windows.Forms.ComboBox()
        Me.LblFunction = New System.Windows.Forms.Label()
        Me.TxtValue = New System.Windows.Forms.TextBox()
        Me.Lblvalue = New System.Windows.Forms.Label()
        Me.BtnExecute = New System.Windows.Forms.Button()
        Me.LstValues = New System.Windows.Forms.CheckedListBox()
        Me.BtnToggleSelectedItems = New System.Windows.Forms.Button()
        Me.BtnSaveDataToDatabase = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LstTables
        '
        Me.LstTables.FormattingEnabled = True
        Me.LstTables.Location = New System.Drawing.Point(12, 51)
        Me.LstTables.Name = "LstTables"
        Me.LstTables.Size = New System.Drawing.Size(105, 381)
        Me.LstTables.TabIndex = 0
        '
        'LstColumns
        '
        Me.LstColumns.FormattingEnabled = True
        Me.LstColumns.Location = New System.Drawing.Point(123, 51)
        Me.LstColumns.Name = "LstColumns"
        Me.LstColumns.Size = New System.Drawing.Size(145, 381)
        Me.LstColumns.TabIndex = 1
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(431, 51)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 3
        Me.MonthCalendar1.Visible = False
        '
        'LblTables
        '
        Me.LblTables.AutoSize = True
        Me.LblTables.Location = New System.Drawing.Point(12, 35)
        Me.LblTables.Name = "LblTables"
        Me.LblTables.Size = New System.Drawing.Size(42, 13)
        Me.LblTables.TabIndex = 5
        Me.LblTables.Text = "Tables:"
        '
        'LblColumns
        '
        Me.LblColumns.AutoSize = True
        Me.LblColumns.Location = New System.Drawing.Point(120, 35)
        Me.LblColumns.Name = "LblColumns"
        Me.LblColumns.Size = New System.Drawing.Size(50, 13)
        Me.LblColumns.TabIndex = 6
        Me.LblColumns.Text = "Columns:"
        '
        'LblValues
        '
        Me.LblValues.AutoSize = True
        Me.LblValues.Location = New System.Drawing.Point(274, 35)
        Me.LblValues.Name = "LblValues"
        Me.LblValues.Size = New System.Drawing.Size(42, 13)
        Me.LblValues.TabIndex = 7
        Me.LblValues.Text = "Values:"
        Me.LblValues.Visible = False
        '
        'LblSelectDate
        '
        Me.LblSelectDate.AutoSize = True
        Me.LblSelectDate.Location = New System.Drawing.Point(428, 35)
        Me.LblSelectDate.Name = "LblSelectDate"
        Me.LblSelectDate.Size = New System.Drawing.Size(64, 13)
        Me.LblSelectDate.TabIndex = 8
        Me.LblSelectDate.Text = "Select date:"
        Me.LblSelectDate.Visible = False
        '
        'CmbFunction
        '
        Me.CmbFunction.FormattingEnabled = True
        Me.CmbFunction.Items.AddRange(New Object() {"Add", "substract", "Replace", "Shift"})
        Me.CmbFunction.Location = New System.Drawing.Point(482, 248)
        Me.CmbFunction.Name = "CmbFunction"
        Me.CmbFunction.Size = New System.Drawing.Size(113, 21)
        Me.CmbFunction.TabIndex = 9
        Me.CmbFunction.Visible = False
        '
        'LblFunction
        '
        Me.LblFunction.AutoSize = True
        Me.LblFunction.Location = New System.Drawing.Point(425, 251)
        Me.LblFunction.Name = "LblFunction"
        Me.LblFunction.Size = New System.Drawing.Size(48, 13)
        Me.LblFunction.TabIndex = 10
        Me.LblFunction.Text = "function:"
        Me.LblFunction.Visible = False
        '
        'TxtValue
        '
        Me.TxtValue.Location = New System.Drawing.Point(482, 222)
        Me.TxtValue.Name = "TxtValue"
        Me.TxtValue.Size = New System.Drawing.Size(113, 20)
        Me.TxtValue.TabIndex = 11
        Me.TxtValue.Visible = False
        '
        'Lblvalue
        '
        Me.Lblvalue.AutoSize = True
        Me.Lblvalue.Location = New System.Drawing.Point(425, 225)
        Me.Lblvalue.Name = "Lblvalue"
        Me.Lblvalue.Size = New System.Drawing.Size(37, 13)
        Me.Lblvalue.TabIndex = 12
        Me.Lblvalue.Text = "Value:"
        Me.Lblvalue.Visible = False
        '
        'BtnExecute
        '
        Me.BtnExecute.Location = New System.Drawing.Point(513, 275)
        Me.BtnExecute.Name = "BtnExecute"
        Me.BtnExecute.Size = New System.Drawing.Size(82, 20)
        Me.BtnExecute.TabIndex = 13
        Me.BtnExecute.Text = "Execute"
        Me.BtnExecute.UseVisualStyleBackColor = True
        '
        'LstValues
        '
        Me.LstValues.CheckOnClick = True
        Me.LstValues.Location = New System.Drawing.Point(274, 51)
        Me.LstValues.Name = "LstValues"
        Me.LstValues.Size = New System.Drawing.Size(145, 349)
        Me.LstValues.TabIndex = 14
        Me.LstValues.Visible = False
        '
        'BtnToggleSelectedItems
        '
        Me.BtnToggleSelectedItems.Location = New System.Drawing.Point(277, 409)
        Me.BtnToggleSelectedItems.Name = "BtnToggleSelectedItems"
        Me.BtnToggleSelectedItems.Size = New System.Drawing.Size(142, 23)
        Me.BtnToggleSelectedItems.TabIndex = 15
        Me.BtnToggleSelectedItems.Text = "Toggle selected items"
        Me.BtnToggleSelectedItems.UseVisualStyleBackColor = True
        Me.BtnToggleSelectedItems.Visible = False
        '
        'BtnSaveDataToDatabase
        '
        Me.BtnSaveDataToDatabase.Enabled = False
        Me.BtnSaveDataToDatabase.Location = New System.Drawing.Point(466, 302)
        Me.BtnSaveDataToDatabase.Name = "BtnSaveDataToDatabase"
        Me.BtnSaveDataToDatabase.Size = New System.Drawing.Size(129, 23)
        Me.BtnSaveDataToDatabase.TabIndex = 16
        Me.BtnSaveDataToDatabase.Text = "Save data to Database"
        Me.BtnSaveDataToDatabase.UseVisualStyleBackColor = True
        Me.BtnSaveDataToDatabase.Visible = False
        '
        'Frm_EditDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 462)
        Me.Controls.Add(Me.BtnSaveDataToDatabase)
        Me.Controls.Add(Me.BtnToggleSelectedItems)
        Me.Controls.Add(Me.LstValues)
        Me.Controls.Add(Me.BtnExecute)
        Me.Controls.Add(Me.Lblvalue)
        Me.Controls.Add(Me.TxtValue)
        Me.Controls.Add(Me.LblFunction)
        Me.Controls.Add(Me.CmbFunction)
        Me.Controls.Add(Me.LblSelectDate)
        Me.Controls.Add(Me.LblValues)
        Me.Controls.Add(Me.LblColumns)
        Me.Controls.Add(Me.LblTables)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.LstColumns)
        Me.Controls.Add(Me.LstTables)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_EditDatabase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LstTables As System.Windows.Forms.ListBox
    Friend WithEvents LstColumns As System.Windows.Forms.ListBox
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents LblTables As System.Windows.Forms.Label
    Friend WithEvents LblColumns As System.Windows.Forms.Label
    Friend WithEvents LblValues As System.Windows.Forms.Label
    Friend WithEvents LblSelectDate As System.Windows.Forms.Label
    Friend WithEvents CmbFunction As System.Windows.Forms.ComboBox
    Friend WithEvents LblFunction As System.Windows.Forms.Label
    Friend WithEvents TxtValue As System.Windows.Forms.TextBox
    Friend WithEvents Lblvalue As System.Windows.Forms.Label
    Friend WithEvents BtnExecute As System.Windows.Forms.Button
    Friend WithEvents LstValues As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnToggleSelectedItems As System.Windows.Forms.Button
    Friend WithEvents BtnSaveDataToDatabase As System.Windows.Forms.Button
End Class
