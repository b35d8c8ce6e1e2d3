Public Class Frm_ChooseLanguage

    ' Choix de la langue à la première ouverture du logiciel

    Dim LanguageSelected As Boolean

    ''' <summary>
    ''' Runs for every close, whether from a language button, from Load or from the title bar.
    ''' </summary>
    Private Sub FrmChooseLanguage_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only a language button sets this flag, so closing any other way while no database exists
        ' takes the End branch and stops the whole application.
        If LanguageSelected Then

            'copy debug file
            If My.Computer.FileSystem.FileExists(DebugDatFile) Then

                Try

                    ' to create a new database, we need to run the program twice
                    ' So first is created a Debug.dat file and the Data Directory
                    ' At the second start, we need to delete all databases, so we keep Debug.dat
                    ' copy/delete directory and create again the data file to keep Debug.dat

                    'we move it to the working directory
                    FileCopy(DebugDatFile, WorkingDirectory & "Debug.dat")

                    Sleep(1000, False, True)

                    ' This deletes the whole data folder, which is why Debug.dat is parked in the
                    ' working directory first and copied back after the folder is recreated.
                    Call KillDirTree(DataDirectory)

                    System.IO.Directory.CreateDirectory(DataDirectory)

                    'we move it to the data directory
                    FileCopy(WorkingDirectory & "Debug.dat", DebugDatFile)

                    Sleep(1000, False, True)

                    Kill(WorkingDirectory & "Debug.dat")

                Catch ex As Exception

                    ' Failures are only logged; general parameters below are still loaded.
                    SaveDebugText("Error creating directory " & DataDirectory _
                    & vbCr & ex.Message, False)

                End Try

                ' Reached only when the debug file exists; otherwise the folder is not reset and
                ' nothing is reloaded.
                Call Frm_parameters.LoadGeneralParameters()

            End If

        ElseIf Not My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") Then

            End

        End If

    End Sub

    Private Sub FrmLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' if no database exists, possibly a new user/company
            If Not My.Computer.FileSystem.FileExists(DataDirectory & "peltabex.mdb") Then

                ' in that case we set the new database mode, so ThisProfile is not populated on sheet form activation
                ' and that we don't call the profile creation wizard at startup
                BlNewDatabase = True

                ' first of all, ask to choose a language
                Me.Text = Translate("Welcome")
                Me.LblChooseLanguage.Text = Translate("ChooseLanguage")

            Else
                Me.Close()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnDeutsch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeutsch.Click
        LoadLanguageFile("de", False)
        ' Must be set before Close, because the closing handler reads it.
        LanguageSelected = True
        Me.Close()
    End Sub

    Private Sub BtnCatalunya_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCatalunya.Click
        LoadLanguageFile("ca", False)
        LanguageSelected = True
        Me.Close()
    End Sub

    Private Sub BtnFrench_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFrench.Click
        LoadLanguageFile("fr", False)
        LanguageSelected = True
        Me.Close()
    End Sub

    Private Sub BtnEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnglish.Click
        LoadLanguageFile("en", False)
        LanguageSelected = True
        Me.Close()
    End Sub

    Private Sub BtnNederlands_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNederlands.Click
        LoadLanguageFile("nl", False)
        LanguageSelected = True
        Me.Close()
    End Sub
End Class
