' Stand-in for the outside library WakeUPTimer, which is not available here. The program only
' creates a WakeUP (Frm_parameters.PanelEvents.vb, Btn2MinutesTest_Click) and calls nothing on it, so this
' plain class holds that constructor and nothing more.
Namespace Global.WakeUPTimer

    Public Class WakeUP

        Public Sub New()
        End Sub

    End Class

End Namespace
