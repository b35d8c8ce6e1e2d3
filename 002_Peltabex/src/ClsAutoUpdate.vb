Imports System.IO
''' <summary>
''' Fetches a version manifest from the update server and mirrors the files of a newer version into
''' a per-version folder under BackUpDirectory.
''' </summary>
Public Class ClsAutoUpdate
    ''' <summary>
    ''' Returns True only when the manifest names a version newer than ApplicationVersion and every
    ''' listed file was processed without an exception; otherwise False.
    ''' </summary>
    Public Function AutoUpdate() As Boolean
        Dim StrDownloadHttp As String
        Dim StrUpdateBestand As String
        Dim StrAutoUpdateHttp As String
        Dim StrMap As String
        Dim StrBestand As String
        Dim StrLocalDirectory As String
        Dim StrMessage As String

        Dim StrUpdateServer As String

        StrUpdateServer = ("http://updates.example/downl/")
        StrUpdateBestand = ("update.dat")
        StrAutoUpdateHttp = StrUpdateServer

        Dim BoolDownloaded As Boolean
        ' The update runs only when this StrGeneral entry equals "1"; for any other value nothing
        ' is downloaded and the result is False.
        If StrGeneral(19) = "1" Then

            Try ' Indien error --> geen update mogelijk --> altijd toevoegen
                Dim clientA As New Net.WebClient

                ' The manifest's first line holds the version name; the remaining lines are either
                ' "[folder]" headers or file names that belong to the most recent header.
                Using sRead As New StreamReader(clientA.OpenRead(StrAutoUpdateHttp & StrUpdateBestand))
                    StrMap = sRead.ReadLine
                    ' An empty first line means no version is offered, so BoolDownloaded stays
                    ' False and the rest of the manifest is skipped.
                    If StrMap <> "" Then
                        StrNewVersion = StrMap

                        ' Nieuwe versie? --> toches gewoon plaats laten maken voor backup
                        If IsNewerVersion(StrNewVersion, ApplicationVersion) Then
                            If Frm_Splash.Visible = True Then
                                Frm_Splash.TxtBericht.Text = Translate("ConnectedWithDownloadServer") & "..."
                            End If

                            Sleep(500, False, True)

                            ' The version name becomes a folder name, so it must be a single valid
                            ' file name and must not consist only of dots, such as "." or "..".
                            If StrNewVersion.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse StrNewVersion.Trim("."c) = "" Then
                                Throw New IOException(StrNewVersion)
                            End If

                            'Backup directory mag nu niet meer verwijderd worden
                            If Not Directory.Exists(BackUpDirectory & StrNewVersion) Then
                                System.IO.Directory.CreateDirectory(BackUpDirectory & StrNewVersion)
                            End If

                            BoolDownloaded = True ' Wel downloaden als onderstaande code niet van toepassing is
                        End If
                    End If
                    If BoolDownloaded = True Then
                        ' Remote files live under a folder named after the version, e.g. version
                        ' "2.1" gives the server root followed by "2.1/".
                        StrDownloadHttp = StrUpdateServer & StrMap & "/"
                        ' File names that appear before the first header are placed directly in
                        ' the version folder root.
                        StrBestand = ""
                        StrLocalDirectory = ""
                        StrMessage = Translate("Downloading")
                        While sRead.EndOfStream = False
                            StrMap = sRead.ReadLine()
                            If Microsoft.VisualBasic.Left(StrMap, 1) = "[" Then
                                ' For the header "[bin]", Len is 5, so Mid from position 2 with
                                ' length 3 yields "bin", giving "bin/" for the URL and "bin\" for
                                ' the local path.
                                StrBestand = Mid(StrMap, 2, Len(StrMap) - 2) & "/"

                                StrLocalDirectory = Mid(StrMap, 2, Len(StrMap) - 2) & "\"

                                'Kijk of directory bestaat
                                If Not Directory.Exists(BackUpDirectory & StrNewVersion & "\" & StrLocalDirectory) Then
                                    'Directory maken
                                    System.IO.Directory.CreateDirectory(PathInFolder(BackUpDirectory & StrNewVersion & "\", BackUpDirectory & StrNewVersion & "\" & StrLocalDirectory))
                                End If
                            Else
                                ' Enkel updaten bij enkele uitzonderingen 
                                If My.Computer.FileSystem.FileExists(BackUpDirectory & StrNewVersion & "\" & StrLocalDirectory & StrMap) = False Then

                                    'Wordt niet meer vanuit de normale main gedaan
                                    If Frm_Splash.Visible = True Then
                                        Frm_Splash.TxtBericht.Text = StrMessage & StrMap
                                    End If
                                    Sleep(250, False, True)

                                    'Downloaden
                                    If StrMap = "Update.exe" Then
                                        ' Update.exe goes next to the running application instead
                                        ' of into the backup folder, and any old copy is deleted
                                        ' first.
                                        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & StrMap) Then
                                            Kill(My.Application.Info.DirectoryPath & "\" & StrMap)
                                        End If
                                        clientA.DownloadFile(StrDownloadHttp & StrBestand & StrMap, My.Application.Info.DirectoryPath & "\" & StrMap)
                                    Else
                                        ' PathInFolder throws when a manifest entry such as "..\x"
                                        ' would resolve outside the version folder, which ends the
                                        ' update with False.
                                        clientA.DownloadFile(StrDownloadHttp & StrBestand & StrMap, PathInFolder(BackUpDirectory & StrNewVersion & "\", BackUpDirectory & StrNewVersion & "\" & StrLocalDirectory & StrMap))
                                    End If
                                End If
                            End If
                        End While

                        'Klaar met downloaden (download file is altijd laatste)
                        BoolDownloaded = True

                    End If

                End Using
            Catch ex As Exception
                ' Any failure, whether network, I/O or a rejected path, turns the whole result
                ' into False; files that were already written stay on disk.
                BoolDownloaded = False
            End Try
        End If
        ' The splash text is cleared on every path, including when the update was skipped.
        Frm_Splash.TxtBericht.Text = ""

        AutoUpdate = BoolDownloaded
    End Function

    ''' <summary>
    ''' Compares dot-separated parts numerically from left to right, and the first unequal pair
    ''' decides the result. Missing parts count as 0, and Val turns non-numeric parts into 0, so
    ''' "2.10" beats "2.9", while "1.2" against "1.2.0" is False.
    ''' </summary>
    Private Shared Function IsNewerVersion(ByVal StrNew As String, ByVal StrOld As String) As Boolean
        Dim StrNewParts() As String = StrNew.Split("."c)
        Dim StrOldParts() As String = StrOld.Split("."c)
        For i As Integer = 0 To Math.Max(StrNewParts.Length, StrOldParts.Length) - 1
            Dim DblNew As Double = If(i < StrNewParts.Length, Val(StrNewParts(i)), 0.0)
            Dim DblOld As Double = If(i < StrOldParts.Length, Val(StrOldParts(i)), 0.0)
            If DblNew <> DblOld Then Return DblNew > DblOld
        Next
        Return False
    End Function

    Private Shared Function PathInFolder(ByVal StrFolder As String, ByVal StrPath As String) As String
        ' Adding a trailing separator keeps the folder "...\1.0" from also matching a sibling such
        ' as "...\1.0x".
        Dim StrFullFolder As String = Path.GetFullPath(StrFolder).TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar
        If Not Path.GetFullPath(StrPath).StartsWith(StrFullFolder, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException(StrPath)
        End If
        ' The path is returned exactly as it was passed in; only the check uses the resolved full
        ' path.
        Return StrPath
    End Function

End Class
