''' <summary>
''' Shows the About box: on load it fills labels from assembly info and translated captions, a link
''' in the description opens the site, and closing brings the main form back.
''' </summary>
Public NotInheritable Class Frm_About

    Private Sub AboutBox1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, so the main form reappears however the box is dismissed.
        Frm_Main.Show()
    End Sub

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelVersion.Text = Translate("Version") & ApplicationVersion
        LabelCopyright.Text = My.Application.Info.Copyright
        TextBoxDescription.Text = My.Application.Info.Description & vbCr & vbCr & "http://www.solarsite.example"
        LblExpiringDate.Text = Translate("ExpiringDate") & ExpiringDate

        ' Repaints the updated controls at once instead of waiting for the next paint.
        TextBoxDescription.Refresh()
        LabelVersion.Refresh()
        LabelCopyright.Refresh()
        Me.Refresh()
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub TextBoxDescription_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles TextBoxDescription.LinkClicked
        System.Diagnostics.Process.Start("http://www.solarsite.example")
    End Sub

End Class
