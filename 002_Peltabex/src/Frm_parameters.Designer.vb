Partial Class Frm_parameters
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents TxtInverterReadInterval As System.Windows.Forms.TextBox
    Public WithEvents CmbInverterComPort As System.Windows.Forms.ComboBox
    Public WithEvents BtnCloseForm As System.Windows.Forms.Button
    Public WithEvents TxtPurcahsePrice As System.Windows.Forms.TextBox
    Public WithEvents Lblms2 As System.Windows.Forms.Label
    Public WithEvents LblInverterReadInterval As System.Windows.Forms.Label
    Public WithEvents LblSystemStartDate As System.Windows.Forms.Label
    Public WithEvents LblNumberOfDaysInOperation As System.Windows.Forms.Label
    Public WithEvents TxtNumberOfDaysInOperation As System.Windows.Forms.Label
    Public WithEvents LblPurcahsePrice As System.Windows.Forms.Label
    Public WithEvents LblMaxMeasuredPowerInverter As System.Windows.Forms.Label
    Public WithEvents LblInverterPortNumber As System.Windows.Forms.Label
    Public WithEvents LblCurrency As System.Windows.Forms.Label
    Public WithEvents LblWatt As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
End Class
