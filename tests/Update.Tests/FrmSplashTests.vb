Imports System.Reflection

Public Class FrmSplashTests

    Private Shared Function IsFolderNameIn(basePath As String, name As String) As Boolean
        Dim m = GetType(Global.Update.Frm_Splash).GetMethod("IsFolderNameIn", BindingFlags.NonPublic Or BindingFlags.Static)
        Return CBool(m.Invoke(Nothing, New Object() {basePath, name}))
    End Function

    <Fact>
    Public Sub UpdateFolderMustStayDirectlyInBackupFolder()
        Dim backup = Path.Combine(Path.GetTempPath(), "backup") & Path.DirectorySeparatorChar
        Assert.True(IsFolderNameIn(backup, "1.8.0.49"))
        Assert.False(IsFolderNameIn(backup, ".."))
        Assert.False(IsFolderNameIn(backup, "../../etc"))
    End Sub

End Class
