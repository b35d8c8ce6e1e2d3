Public NotInheritable Class Frm_Splash

    Private Sub FrmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.LblExpiringDate.Text = Translate("ExpiringDate") & ExpiringDate
        Me.TxtVersion.Text = Translate("Version") & ApplicationVersion
        Me.TxtCopyright.Text = My.Application.Info.Copyright
        ' Paint the filled-in texts now instead of waiting for the next paint message.
        Me.Refresh()

    End Sub

    Private Sub TxtBericht_TextChanged(sender As Object, e As EventArgs) Handles TxtBericht.TextChanged
        ' Repaint at once so each new message shows immediately.
        Me.TxtBericht.Refresh()
    End Sub
End Class
