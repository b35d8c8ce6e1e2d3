''' <summary>
''' The DSS solar boiler (Dutch Solar Systems ZB). A request is one command letter and a carriage
''' return: "T" (the default) for the temperatures and the pump, "O" for the operating hours. The
''' boiler answers with one line: "T;collector;boiler;pump" (degrees, pump speed in %) or
''' "O;hours", ended by CR LF.
''' </summary>
Module DSS

    Public Sub LeesDSS(Optional ByVal Cmd As String = Nothing)
        Try
            If Cmd = Nothing Then Cmd = "T"
            Dim Uitvoer As String = AscToHex(Cmd & vbCr)
            Dim Antwoord As String
            If StrSolarboiler(4) = "1" Then
                Antwoord = RS232Connection(Uitvoer, 999, 99, cnstSolarBoiler, StrSolarboiler(3))
            Else
                Antwoord = TCPVerbinding(99, cnstSolarBoiler, StrSolarboiler(5), StrSolarboiler(6), Uitvoer, 999)
            End If

            Dim Velden As String() = Antwoord.Replace(vbCr, "").Replace(vbLf, "").Split(";"c)
            If Velden(0) <> Cmd Or Velden.Length <> If(Cmd = "T", 4, 2) Then
                StrSolarboiler(21) = "2"
                If StrGeneral(GEN.ShowSolarBoilerMessages) = "1" Then PrintCommunication(TrlSolarboiler & " :     " & TrlDataError, True, False)
                Exit Sub
            End If
            For Teller As Integer = 1 To Velden.Length - 1
                If Not IsNumeric(Velden(Teller)) Then StrSolarboiler(21) = "2" : Exit Sub
            Next

            If Cmd = "O" Then
                OperatingHours = CInt(Val(Velden(1))).ToString
                StrSolarboiler(13) = OperatingHours
                Frm_Main.TxtOperatingHours.Text = OperatingHours
            Else
                CollectorTemperature = Val(Velden(1)).ToString("F1").Replace(",", ".")
                BoilerTemperature = Val(Velden(2)).ToString("F1").Replace(",", ".")
                BoilerPump = CInt(Val(Velden(3))).ToString
                StrSolarboiler(18) = CollectorTemperature
                StrSolarboiler(19) = BoilerTemperature
                StrSolarboiler(20) = BoilerPump
                With Frm_Main
                    .TxtCollectorTemperature.Text = CollectorTemperature
                    .TxtBoilerTemperature.Text = BoilerTemperature
                    .TxtPumpSpeed.Text = BoilerPump
                    .PicSolarBoilerOn.Visible = BoilerPump <> "0"
                    .PicSolarBoilerOff.Visible = BoilerPump = "0"
                End With
            End If
            StrSolarboiler(21) = "4"
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ": " & ex.Message, False)
        End Try
    End Sub

End Module
