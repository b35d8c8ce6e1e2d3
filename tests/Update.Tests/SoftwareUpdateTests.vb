Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs Update.exe as a user does: from an install folder holding Languages\Update.ini and DATA\Backup\&lt;version&gt;,
''' with the update server stood in by stubs/UpdateServer reached through http_proxy.
''' </summary>
Public Class SoftwareUpdateTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "upd" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Install As String = Path.Combine(Root, "Peltabex")
    ''' <summary>
    ''' The version folder the first line of update.dat names; its contents are what the update
    ''' should copy over the install folder.
    ''' </summary>
    Private ReadOnly Backup As String = Path.Combine(Install, "DATA", "Backup", "1.8.0.49")
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Here = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(Install, "Languages"))
        ' The nested sub folder checks that the copy reaches subfolders as well.
        Directory.CreateDirectory(Path.Combine(Backup, "sub"))
        Directory.CreateDirectory(Path.Combine(Root, "web", "downl"))
        ' Update.exe runs from Install with its .config files and the System.* libraries from the
        ' test output beside it.
        For Each F In Directory.GetFiles(Here, "*.*").Where(Function(x) x.EndsWith("Update.exe") OrElse x.EndsWith(".config") OrElse Path.GetFileName(x).StartsWith("System."))
            File.Copy(F, Path.Combine(Install, Path.GetFileName(F)))
        Next
        File.WriteAllText(Path.Combine(Backup, "Peltabex.exe"), "new version")
        File.WriteAllText(Path.Combine(Backup, "sub", "en.ini"), "new language")
        ' The restart script only creates Root/restarted, so the tests can tell whether the
        ' updater ran it.
        File.WriteAllText(Path.Combine(Install, "restart.sh"), "#!/bin/sh" & vbLf & "touch """ & Path.Combine(Root, "restarted") & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Install, "restart.sh") & """").WaitForExit()
        ' Update.ini holds two texts, the install folder ending in a backslash, and the restart
        ' command.
        File.WriteAllText(Path.Combine(Install, "Languages", "Update.ini"), "Connecting" & vbLf & "Installing " & vbLf & Install & "\" & vbLf & Path.Combine(Install, "restart.sh") & vbLf)
        Dim Free As New TcpListener(IPAddress.Loopback, 0)
        Free.Start()
        Port = CType(Free.LocalEndpoint, IPEndPoint).Port
        Free.Stop()
        ' update_server.py serves Root/web on Port; Update.exe reaches it through http_proxy.
        Server = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(Here, "update_server.py") & """ """ & Path.Combine(Root, "web") & """ " & Port) With {.UseShellExecute = False})
    End Sub

    ''' <summary>
    ''' ReadOnly, yet assigned in the constructor, which VB allows.
    ''' </summary>
    Private ReadOnly Port As Integer

    Private Sub RunUpdater(UpdateDat As String)
        File.WriteAllText(Path.Combine(Root, "web", "downl", "update.dat"), UpdateDat)
        Dim Info As New ProcessStartInfo("mono", "Update.exe") With {.UseShellExecute = False, .WorkingDirectory = Install}
        Info.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & Port
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using Updater = Process.Start(Info)
            ' The updater must end within 60 seconds with exit code 0.
            Assert.True(Updater.WaitForExit(60000), "Update.exe did not end")
            Assert.Equal(0, Updater.ExitCode)
        End Using
        Dim Waited = 0
        ' The restart script may run after Update.exe has ended, so the loop waits up to about
        ' five seconds for its marker file.
        Do Until File.Exists(Path.Combine(Root, "restarted")) OrElse Waited > 50
            Threading.Thread.Sleep(100) : Waited += 1
        Loop
    End Sub

    <Fact>
    Public Sub UpdateCopiesBackupOverInstallRemovesItAndRestarts()
        ' update.dat names the version folder, then the program file.
        RunUpdater("1.8.0.49" & vbLf & "Peltabex.exe" & vbLf)
        Assert.Equal("new version", File.ReadAllText(Path.Combine(Install, "Peltabex.exe")))
        Assert.Equal("new language", File.ReadAllText(Path.Combine(Install, "sub", "en.ini")))
        Assert.False(Directory.Exists(Backup))
        Assert.True(File.Exists(Path.Combine(Root, "restarted")))
    End Sub

    <Fact>
    Public Sub WithoutUpdateIniTheUpdaterStartsNothingAndEnds()
        File.Delete(Path.Combine(Install, "Languages", "Update.ini"))
        RunUpdater("1.8.0.49" & vbLf & "Peltabex.exe" & vbLf)
        Assert.False(File.Exists(Path.Combine(Root, "restarted")))
    End Sub

    <Fact>
    Public Sub FolderNameClimbingOutOfBackupCopiesAndDeletesNothing()
        ' A version line of ".." must not lead the updater out of DATA\Backup; the asserts show
        ' that nothing is copied or deleted but the restart still runs.
        RunUpdater(".." & vbLf)
        Assert.False(File.Exists(Path.Combine(Install, "Peltabex.exe")))
        Assert.False(Directory.Exists(Path.Combine(Install, "1.8.0.49")))
        Assert.True(File.Exists(Path.Combine(Backup, "Peltabex.exe")))
        Assert.True(File.Exists(Path.Combine(Root, "restarted")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The update server may still be running, and it is killed before the tree is deleted.
        If Not Server.HasExited Then Server.Kill()
        Directory.Delete(Root, True)
    End Sub

End Class
