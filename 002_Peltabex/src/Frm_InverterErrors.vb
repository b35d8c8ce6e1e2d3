''' <summary>
''' The error messages of the inverter on the shown tab, newest first, as CheckMastervoltStatus
''' keeps them in "&lt;program folder&gt;\&lt;inverter name&gt;.err".
''' </summary>
Public Class Frm_InverterErrors

    Private Sub Frm_InverterErrors_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then ShowErrorMessages()
    End Sub

    Private Sub ShowErrorMessages()
        LstErrorMessages.Items.Clear()
        Try
            If CurrentTabNumber < 0 Or CurrentTabNumber > FORPvSys Then Exit Sub
            Dim ErrorFile As String = WorkingDirectory & StrInverter(CurrentTabNumber, INV.Name) & ".err"
            If Not My.Computer.FileSystem.FileExists(ErrorFile) Then Exit Sub
            For Each Message As String In System.IO.File.ReadAllLines(ErrorFile)
                If Message.Trim <> "" Then LstErrorMessages.Items.Add(Message)
            Next
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
    End Sub

    Private Sub CloseForm()
        Me.Hide()
        Frm_Main.ShowMain()
    End Sub

    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub

    Private Sub Frm_InverterErrors_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing only hides the form, so the default instance stays usable.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            CloseForm()
        End If
    End Sub

End Class
