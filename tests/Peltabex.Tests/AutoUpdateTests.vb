Imports System.Diagnostics
Imports System.Net
Imports Peltabex
Imports Peltabex.mod_Declarations

''' <summary>
''' The software update download of ClsAutoUpdate, behind the licence check, from the update server stand-in
''' (stubs/UpdateServer) reached as the proxy: a newer version offered in update.dat lands in DATA\Backup\&lt;version&gt;\.
''' </summary>
Public Class AutoUpdateTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, holding both the served "web"
    ''' tree and the DATA\Backup target; Dispose deletes the whole folder.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "au" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process
    ''' <summary>
    ''' These globals are captured before the constructor changes them, so Dispose can restore what
    ''' the next test class expects.
    ''' </summary>
    Private ReadOnly OldBackUpDirectory As String = BackUpDirectory
    Private ReadOnly OldAutoUpdate As String = StrGeneral(19)
    Private ReadOnly OldProxy As IWebProxy = WebRequest.DefaultWebProxy

    Public Sub New()
        Dim Downl = Path.Combine(Root, "web", "downl")
        Directory.CreateDirectory(Path.Combine(Downl, "1.8.0.49", "Languages"))
        Directory.CreateDirectory(Path.Combine(Root, "DATA", "Backup"))
        ' The first line is the offered version and the next lines name files in that version's
        ' folder; the file listed after "[Languages]" is expected in a Languages subfolder of the
        ' backup.
        File.WriteAllText(Path.Combine(Downl, "update.dat"), "1.8.0.49" & vbLf & "whatsnew.txt" & vbLf & "[Languages]" & vbLf & "en.ini" & vbLf)
        File.WriteAllText(Path.Combine(Downl, "1.8.0.49", "whatsnew.txt"), "new version")
        File.WriteAllText(Path.Combine(Downl, "1.8.0.49", "Languages", "en.ini"), "new language")
        Dim Port As Integer = DeviceStandIn.FreePort()
        ' The server script is taken from the test binaries' folder and serves the "web" tree on
        ' the chosen port.
        Server = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "update_server.py") & """ """ & Path.Combine(Root, "web") & """ " & Port) With {.UseShellExecute = False})
        DeviceStandIn.WaitForPort(Port)
        ' With the default proxy pointing at the local server, update requests reach it whatever
        ' host they name.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & Port)
        ' The path uses backslashes, as the program writes its own paths.
        BackUpDirectory = Root & "\DATA\Backup\"
        StrGeneral(19) = "1"
    End Sub

    <Fact>
    Public Sub NewerVersionIsDownloadedIntoItsBackupFolder()
        Assert.True(New ClsAutoUpdate().AutoUpdate())
        Assert.Equal("new version", File.ReadAllText(Path.Combine(Root, "DATA", "Backup", "1.8.0.49", "whatsnew.txt")))
        Assert.Equal("new language", File.ReadAllText(Path.Combine(Root, "DATA", "Backup", "1.8.0.49", "Languages", "en.ini")))
    End Sub

    <Fact>
    Public Sub NewerVersionWithFewerDigitsIsDownloaded()
        Dim Downl = Path.Combine(Root, "web", "downl")
        File.WriteAllText(Path.Combine(Downl, "update.dat"), "1.8.1.0" & vbLf & "whatsnew.txt" & vbLf)
        Directory.CreateDirectory(Path.Combine(Downl, "1.8.1.0"))
        File.WriteAllText(Path.Combine(Downl, "1.8.1.0", "whatsnew.txt"), "new version")
        Assert.True(New ClsAutoUpdate().AutoUpdate())
        Assert.Equal("new version", File.ReadAllText(Path.Combine(Root, "DATA", "Backup", "1.8.1.0", "whatsnew.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill is called only while the server is still running.
        If Not Server.HasExited Then Server.Kill()
        WebRequest.DefaultWebProxy = OldProxy
        BackUpDirectory = OldBackUpDirectory
        StrGeneral(19) = OldAutoUpdate
        Directory.Delete(Root, True)
    End Sub

End Class
