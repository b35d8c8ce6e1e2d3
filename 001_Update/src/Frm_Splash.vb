Imports System.IO
Imports System.Reflection

Public NotInheritable Class Frm_Splash

#Region "Variables"
    Dim InstallingVersion As String = ""
    Dim StartString As String = ""
    Dim InstallationPath As String = ""

#End Region

    Private Sub FrmSplash_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim SettingsFilePath As String
        ' A path containing "bin" in any letter case reads settings from a fixed folder named
        ' after the product version. Any other path reads them from Languages next to the
        ' executable.
        If Application.ExecutablePath.ToLower.Contains("bin") = True Then
            SettingsFilePath = "C:\Peltabex V" & Application.ProductVersion & "\Peltabex\bin\Languages\Update.ini"
        Else
            SettingsFilePath = My.Application.Info.DirectoryPath & "\Languages\Update.ini"
        End If

        If My.Computer.FileSystem.FileExists(SettingsFilePath) Then
            Dim intFile As Integer = FreeFile()
            FileOpen(intFile, SettingsFilePath, OpenMode.Input)
            ' The four lines are read in order: the message text, a prefix shown before the
            ' version name, the install folder and the program to start. LineInput throws if the
            ' file has fewer lines.
            txtBericht.Text = LineInput(intFile)
            InstallingVersion = LineInput(intFile)
            InstallationPath = LineInput(intFile)
            StartString = LineInput(intFile)
            FileClose(intFile)
        End If

        ' The update is deferred to the first timer tick so the form can appear and show its
        ' message before the work begins.
        tmrTimer1.Enabled = True
    End Sub

    Private Sub TxtBericht_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtBericht.TextChanged
        ' Refresh and DoEvents repaint the text at once, because the update runs on the UI thread
        ' and would otherwise hold up painting.
        txtBericht.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub TmrTimer1_Tick(sender As System.Object, e As System.EventArgs) Handles tmrTimer1.Tick
        ' The timer is disabled first so the tick body runs only once. The update result is
        ' ignored, and End then closes the whole application after the optional launch.
        tmrTimer1.Enabled = False
        If SoftwareUpdate() Then
        End If
        If StartString <> "" Then
            Dim StartUp As System.Diagnostics.Process = New System.Diagnostics.Process()
            StartUp.StartInfo.FileName = StartString
            StartUp.Start()
        End If
        End
    End Sub

    ''' <summary>
    ''' The copy is recursive and overwrites existing files. Missing destination folders are created
    ''' at each level.
    ''' </summary>
    Public Sub CopyDir(ByVal SrcPath As String, ByVal DestPath As String)
        If Not Directory.Exists(DestPath) Then
            Directory.CreateDirectory(DestPath)
        End If

        For Each sFileEntry As String In Directory.GetFileSystemEntries(SrcPath)

            If Directory.Exists(sFileEntry) Then
                CopyDir(sFileEntry, Path.Combine(DestPath, Path.GetFileName(sFileEntry)))
            Else
                File.Copy(sFileEntry, Path.Combine(DestPath, Path.GetFileName(sFileEntry)), True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Update the software if neeed
    ''' </summary>
    Private Function SoftwareUpdate() As Boolean
        Dim SettingsFilePath As String
        If Application.ExecutablePath.ToLower.Contains("bin") = True Then
            SettingsFilePath = "C:\Peltabex V" & Application.ProductVersion & "\Peltabex\bin\DATA\Backup\"
        Else
            SettingsFilePath = My.Application.Info.DirectoryPath & "\DATA\Backup\"
        End If
        Dim ServerPath = "http://updates.example/downl/"
        Dim UpdateFile = "update.dat"
        Dim NewVersion As String


        Dim Filename As String = System.Reflection.Assembly.GetEntryAssembly.GetName.Name
        Dim url As String = ServerPath
        Dim UpDateDone = False


        Try
            Using ConnectionObject As New Net.WebClient()

            Using BronInfo As New StreamReader(ConnectionObject.OpenRead(url & UpdateFile))

            ' Haal de nieuwe versie van de remote file op
            NewVersion = BronInfo.ReadLine
            ' The first line of the remote file names a backup subfolder. It must be a single
            ' direct child name: "v2" passes, while "..\x" or "a\b" is rejected.
            If NewVersion <> "" AndAlso IsFolderNameIn(SettingsFilePath, NewVersion) Then
                If Directory.Exists(SettingsFilePath & NewVersion) = True Then
                    txtBericht.Text = InstallingVersion & NewVersion
                    ' A name of "update.exe" in any case skips the copy, but that folder is still
                    ' deleted below.
                    If Not NewVersion.ToLower = "update.exe" Then
                        CopyDir(InstallationPath & "DATA\Backup\" & NewVersion, InstallationPath)
                    End If
                End If
                BronInfo.Close()

                ' The folder is deleted and the update counted as done even when it did not exist.
                ' Any network or IO exception makes the function return False.
                KillDirTree(SettingsFilePath & NewVersion)
                UpDateDone = True
            End If
            End Using
            End Using
        Catch ex As Exception
            UpDateDone = False
        End Try
        Return UpDateDone
    End Function

    Private Shared Function IsFolderNameIn(ByVal BasePath As String, ByVal Name As String) As Boolean
        ' The invalid file-name characters include the path separators, so a nested name fails
        ' here.
        If Name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        Dim BaseFull As String = Path.GetFullPath(BasePath).TrimEnd(Path.DirectorySeparatorChar)
        Dim TargetFull As String = Path.GetFullPath(Path.Combine(BasePath, Name)).TrimEnd(Path.DirectorySeparatorChar)
        ' For base "C:\B\" and name "v2", the target's parent "C:\B" equals the trimmed base, so
        ' the result is True. The comparison ignores case.
        Return String.Equals(Path.GetDirectoryName(TargetFull), BaseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Sub KillDirTree(ByVal DelFolder As String)
        Try
            ' Errors are swallowed, so a missing folder is a silent no-op.
            My.Computer.FileSystem.DeleteDirectory(DelFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch MyExc As Exception
        End Try
    End Sub

End Class
