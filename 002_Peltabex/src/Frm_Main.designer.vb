Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Public WithEvents MnuCharts As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuImportExport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuMain As System.Windows.Forms.MenuStrip
    Public WithEvents stbStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stbData As System.Windows.Forms.ToolStripStatusLabel
    Private components As System.ComponentModel.IContainer
End Class
