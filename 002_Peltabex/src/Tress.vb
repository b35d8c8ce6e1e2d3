' Handles communication with Tress-group inverters. A single public entry point takes turns with
' other callers through the shared TressCommunicationActive flag, then dispatches an instruction
' name to a search, a connection check or one of four status reads. Each read sends a short
' "^P000…" query through SendToTress, cuts fixed character positions out of the reply and stores
' them as dot-decimal text in the shared StrInverter table. Every read exits early unless column
' 66 holds "4", and the mains current read reuses the value stored by the mains voltage read, so
' that order matters. Two more routines show or hide main-form controls for this inverter type.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing

Module Tress

    ''' <summary>
    ''' Entry point for every Tress command. The instruction is matched in lowercase, and an
    ''' unrecognised name sends nothing but still takes and releases the busy flag.
    ''' </summary>
    Public Sub CommunicationTress(ByRef Instruction As String, ByRef InverterID As Integer, Optional ByRef Dag As Integer = 0)
        '=================================================================================================================
        'Veroorzaakt commando naar omvormer
        '=================================================================================================================
        Try
            ' Waits in 20 ms steps while another call holds the flag, so only one command at a
            ' time talks to an inverter through this routine.
            While TressCommunicationActive = True
                Sleep(20, True, True)
            End While
            Sleep(100, False, False)
            ' The flag is set only after the extra 100 ms pause, so two callers that leave the
            ' wait loop together could both get past this point.
            TressCommunicationActive = True

            Select Case Instruction.ToLower
                Case Is = "searchtress"
                    SearchTress()
                Case Is = "checkconnection"
                    '-----------------------------------------------------------------------------------------------------
                    'Check of connectie met omvormer tot stand is gebracht
                    '-----------------------------------------------------------------------------------------------------
                    'There is no 0006 response when the inverter is in standby mode
                    If StrInverter(InverterID, 5) = "0" Then
                        'Inverter was not connected/was in standby/asleep yesterday.
                        If PingIPAddress(StrInverter(InverterID, 6), 5, False, True) = True Then
                            CheckTressConnectionEstablished(InverterID)
                        End If
                    Else
                        CheckTressConnectionEstablished(InverterID)
                    End If
                Case Is = "readmainsvoltage"
                    '-----------------------------------------------------------------------------------------------------
                    'Lees netspanning
                    '-----------------------------------------------------------------------------------------------------
                    ReadMainsVoltage(InverterID)
                Case Is = "readmainscurrent"
                    '-----------------------------------------------------------------------------------------------------
                    'Lees netstroom
                    '-----------------------------------------------------------------------------------------------------
                    ReadMainsCurrent(InverterID)
                Case Is = "readpaneldata"
                    '-----------------------------------------------------------------------------------------------------
                    'Lees panelgegevens
                    '-----------------------------------------------------------------------------------------------------
                    ReadPanelData(InverterID)
                Case Is = "readtotaldeliveredpower"
                    '-----------------------------------------------------------------------------------------------------
                    'Lees totaal geleverd vermogen
                    '-----------------------------------------------------------------------------------------------------
                    ReadTotalDeliveredPower(InverterID)
            End Select
        Catch ex As Exception
            ' Exceptions are logged and not rethrown, so the flag below is still cleared after a
            ' failure.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            Sleep(100, True, False)
        End Try
        ' Clearing happens after Finally, once the 100 ms pause is done, which keeps a gap before
        ' the next caller starts.
        TressCommunicationActive = False
    End Sub

    ''' <summary>
    ''' Probes the row at index NumberOfPVSystems with up to five connection attempts. It gives up
    ''' with a translated message, or reads all four values and hands them to the add-inverter form.
    ''' </summary>
    Private Sub SearchTress()
        'Tries again if a premature response is received
        Dim PrematureResponceAttempts As Integer = 0
        Do
            ' Cleared so that CheckTressConnectionEstablished sends the MOD query instead of
            ' taking its below-horizon early exit.
            BlSunBelowHorizon = False   'ook, want in de 'while' ook False indien zon op.
            NoConnectionInverters(NumberOfPVSystems) = 0
            ' Column 66 is preset to "4" on each try. Success means it is still "4" after the
            ' check, and the read routines below require "4" to do anything.
            StrInverter(NumberOfPVSystems, 66) = "4"
            CheckTressConnectionEstablished(NumberOfPVSystems)
            If StrInverter(NumberOfPVSystems, 66) = "4" Then
                PrematureResponceAttempts = 0
                Exit Do
            End If
            ' Counts failures: after the fifth failure the counter is 5, the loop condition fails
            ' and the counter is still nonzero, so the error message is shown.
            PrematureResponceAttempts = PrematureResponceAttempts + 1
        Loop While PrematureResponceAttempts <= 4
        If PrematureResponceAttempts <> 0 Then
            Dim sMessage As String
            sMessage = Translate("ConnectionError")
            MsgBox(sMessage, , sMessage)
            Exit Sub
        End If
        ReadPanelData(NumberOfPVSystems)

        'Geeft diverse communicatie-problemen,
        'vandaar eerst extra tijd tussen lezen
        ReadMainsVoltage(NumberOfPVSystems)
        ' Must run after ReadMainsVoltage because it multiplies by column 46, which that read
        ' fills.
        ReadMainsCurrent(NumberOfPVSystems)
        ReadTotalDeliveredPower(NumberOfPVSystems)
        ' A cancel requested while reading removes the probed row's data instead of showing it.
        ' The flag is reset here so the next search starts clean.
        If BlCancelSearchTress Then
            BlCancelSearchTress = False
            DeleteDataNotAddedInverters()
        Else
            Frm_AddTressInverter.ShowTressData()
        End If
    End Sub

    ''' <summary>
    ''' Sends the MOD query and, for rows in the Tress group, derives the model name from the reply.
    ''' When the sun is below the horizon it sends nothing and instead marks the row with state "2"
    ''' and resets it.
    ''' </summary>
    Private Sub CheckTressConnectionEstablished(ByRef InverterID As Integer)
        If BlSunBelowHorizon = True Then
            'Inverter was not connected/was in standby/asleep yesterday.
            Frm_Main.TmrTress.Interval = CInt(StrInverter(InverterID, 8))
            StrInverter(InverterID, 66) = "2"
            StrInverter(InverterID, 76) = "0"
            ResetVariabelenOmvormer(InverterID, False)
            Exit Sub
        End If

        Dim Resultaat As String = SendToTress("^P000MOD", 19, InverterID)
        ' An empty reply means SendToTress or CheckConnectionStatus found no usable answer, so the
        ' model stays unchanged.
        If Resultaat = "" Then Exit Sub

        If StrInverter(InverterID, 2) = cnstGroupTress Then
            ' Five characters from position 12 pick the model. For example "00030" gives Val 30,
            ' so the row becomes "TLS3KTS". Any value not listed leaves column 1 as it was.
            Select Case Val(Mid(Resultaat, 12, 5))
                Case Is = 10
                    StrInverter(InverterID, 1) = "TLS1KTS"
                Case Is = 15
                    StrInverter(InverterID, 1) = "TLS1.5KTS"
                Case Is = 20
                    StrInverter(InverterID, 1) = "TLS2KTS"
                Case Is = 30
                    StrInverter(InverterID, 1) = "TLS3KTS"
                Case Is = 40
                    StrInverter(InverterID, 1) = "TLS4KTS"
                Case Is = 50
                    StrInverter(InverterID, 1) = "TLS5KTS"
                Case Is = 60
                    StrInverter(InverterID, 1) = "TLS6KTS"
                Case Is = 70
                    StrInverter(InverterID, 1) = "TLS7KTS"
                Case Is = 80
                    StrInverter(InverterID, 1) = "TLS8KTS"
                Case Is = 90
                    StrInverter(InverterID, 1) = "TLS9KTS"
                Case Is = 100
                    StrInverter(InverterID, 1) = "TLS10KTS"
            End Select
            StrInverter(InverterID, 2) = cnstGroupTress
            ' Column 13 is the string count that TressScreenOn reads. "1" means the
            ' multiple-strings panel is not turned on for this row.
            StrInverter(InverterID, 13) = "1"
        End If
    End Sub


    ''' <summary>
    ''' Reads panel voltage and current from the ST1 reply. Only the first string is filled; the
    ''' second and third string fields are zeroed.
    ''' </summary>
    Private Sub ReadPanelData(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then
            Exit Sub
        End If

        Dim Resultaat As String = SendToTress("^P000ST1", 22, InverterID)
        '123456789
        ';G;0TAAAA
        'G=Function code (1word)
        'T=Temperature (1word)
        'AAAA=Power on maximum temperature (2words)

        If Resultaat = "" Then Exit Sub

        ' Formatting and then replacing "," with "." keeps the stored text dot-decimal in any
        ' culture, so later Val calls parse it correctly.
        StrInverter(InverterID, 48) = CDbl(Val(Mid(Resultaat, 10, 3))).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 51) = "0.00"
        StrInverter(InverterID, 54) = "0.00"
        ' Four characters from position 14 are tenths, for example "0052" gives "5.20". Three
        ' characters from position 10 are taken as is, for example "350" gives "350.00".
        StrInverter(InverterID, 49) = CDbl(Val(Mid(Resultaat, 14, 4)) / 10).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 52) = "0.00"
        StrInverter(InverterID, 55) = "0.00"
        ' Power is the product of the two stored strings, for example 350.00 × 5.20 = "1820.00".
        StrInverter(InverterID, 50) = CDbl(Val(StrInverter(InverterID, 48)) * Val(StrInverter(InverterID, 49))).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 53) = "0.00"
        StrInverter(InverterID, 56) = "0.00"
        StrInverter(InverterID, 74) = "0.00"
        StrInverter(InverterID, 75) = "0.00"

        ' Column 73 keeps the highest power seen. It is compared numerically, and an empty column
        ' counts as 0.
        If Val(StrInverter(InverterID, 50)) > Val(StrInverter(InverterID, 73)) Then
            StrInverter(InverterID, 73) = StrInverter(InverterID, 50)
        End If
    End Sub


    ''' <summary>
    ''' Reads the ST2 reply. Column 46 takes three digits from position 10 unscaled. Column 45 takes
    ''' three digits from position 22 in tenths, so "500" becomes "50.00".
    ''' </summary>
    Private Sub ReadMainsVoltage(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then
            Exit Sub
        End If

        Dim Resultaat As String = SendToTress("^P000ST2", 24, InverterID)
        '123456789012
        ';G;000â??0depdebdebdebde34NL
        'G=Function code (1word)
        'E=Frequentie (1word)
        'E=Frequentie (1word)
        'E=Frequentie (1word)
        'P=Netspanning (1word)
        'P=Netspanning (1word)
        'P=Netspanning (1word)
        'P1=Primary software version

        If Resultaat = "" Then Exit Sub

        StrInverter(InverterID, 46) = CDbl(Val(Mid(Resultaat, 10, 3))).ToString("F2").Replace(",", ".")
        StrInverter(InverterID, 45) = CDbl(Val(Mid(Resultaat, 22, 3)) / 10).ToString("F2").Replace(",", ".")
    End Sub


    ''' <summary>
    ''' Reads the ST3 reply, where four digits from position 10 are tenths, for example "0082" gives
    ''' "8.20".
    ''' </summary>
    Private Sub ReadMainsCurrent(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then
            Exit Sub
        End If

        Dim Resultaat As String = SendToTress("^P000ST3", 23, InverterID)
        '1234567890
        ';G;000â??De
        'G=Function code (1word)
        'E=Frequentie (1word)
        'E=Frequentie (1word)
        'E=Frequentie (1word)
        'P=Netspanning (1word)
        'P=Netspanning (1word)
        'P=Netspanning (1word)
        'P1=Primary software version (2words)
        'PP=Secondary software version (2words)
        'SSSS=Serial number (4words)

        If Resultaat = "" Then Exit Sub

        StrInverter(InverterID, 47) = CDbl(Val(Mid(Resultaat, 10, 4)) / 10).ToString("F2").Replace(",", ".")

        ' Column 65 is column 46 times the current, for example 230.00 × 8.20 = "1886.00". It is
        ' stale if the voltage read failed earlier in the same cycle.
        StrInverter(InverterID, 65) = CDbl(Val(StrInverter(InverterID, 46)) * Val(StrInverter(InverterID, 47))).ToString("F2").Replace(",", ".")
    End Sub


    ''' <summary>
    ''' Reads a seven-character counter from position 15 of the ST4 reply and accepts it into column
    ''' 59 only if it looks like plausible forward progress.
    ''' </summary>
    Private Sub ReadTotalDeliveredPower(ByVal InverterID As Integer)
        If StrInverter(InverterID, 66) <> "4" Then
            Exit Sub
        End If

        Dim Resultaat As String = SendToTress("^P000ST4", 21, InverterID)
        '123456789012345678
        ';G;00006130AWG-003
        'G=Function code (1word)
        'F1F1F1F1=Total generated kWatt-hours since startup of inverter (4words)
        'VVV=Voltage on capacitor C5 (3words)
        'XXX=Current on capacitor C5 (3words)

        If Resultaat = "" Then Exit Sub

        Dim telwaarde As Double = Val(Mid(Resultaat, 15, 7))
        ' Accepted when nothing is stored yet (Val of empty text is 0), or when the new value is
        ' positive, higher, and less than 75 above the old one. With 1234.000 stored, 1250 is
        ' accepted, 1400 is rejected (166 higher) and 1200 is rejected (lower).
        If Val(StrInverter(InverterID, 59)) = 0 Or _
           ((telwaarde > 0) And _
           (telwaarde > Val(StrInverter(InverterID, 59))) And _
           ((telwaarde - Val(StrInverter(InverterID, 59))) < 75)) Then
            StrInverter(InverterID, 59) = telwaarde.ToString("F3").Replace(",", ".")
        End If
    End Sub

    ''' <summary>
    ''' Sends one command over the row's serial or TCP link, classifies the reply into an error code
    ''' and returns whatever CheckConnectionStatus makes of it.
    ''' </summary>
    Private Function SendToTress(ByRef Uitvoer As String, _
                                 ByRef NumberOfBytesToReceive As Integer, _
                                 ByVal InverterID As Integer) As String
        Dim ErrorType As Integer = 0
        Dim StrInvertertype As String = "TRS-"
        Dim strinverterID As String = Format$(InverterID, "00")

        ' The If operator evaluates only the chosen branch, so column 7 is converted with CInt
        ' only for TCP rows. Serial rows use the port in column 4.
        Dim strResultaat As String = If(StrInverter(InverterID, 5) = "1", RS232Connection(Uitvoer, NumberOfBytesToReceive, InverterID, cnstGroupTress, StrInverter(InverterID, 4)), TCPVerbinding(InverterID, cnstGroupTress, StrInverter(InverterID, 6), CInt(StrInverter(InverterID, 7)), Uitvoer, NumberOfBytesToReceive))

        ' A reply of the wrong length is error 1, unless the caller asked for 999 bytes, which
        ' skips the length check.
        If (strResultaat.Length <> NumberOfBytesToReceive) And (NumberOfBytesToReceive <> 999) Then
            ErrorType = 1
        End If

        ' On a serial row, field 4 "0" (no port) marks an error.
        If strResultaat.Length = 0 Or (StrInverter(InverterID, 5) = "1" And StrInverter(InverterID, 4) = "0") Then
            ErrorType = 2
        End If
        ' Later checks overwrite earlier ones. For example "10060" sent with 19 expected bytes is
        ' first marked 1 for its length, then 3.
        If strResultaat = "10060" Then
            ErrorType = 3
        End If
        If strResultaat = "10061" Then
            '"No connection could be made because the target computer actively refused it"
            'wordt al opgevangen bij de test of de twee IP-adressen erachter wel hetzelfde zijn
            'eigenlijk helemaal voor niks wordt gedaan
            ErrorType = 4
        End If

        ' The "TRS-" prefix and the error code go to CheckConnectionStatus, and its return value,
        ' not the raw reply, becomes the result.
        strResultaat = CheckConnectionStatus(InverterID, Uitvoer, strResultaat, StrInvertertype, ErrorType)

        SendToTress = strResultaat
    End Function

    ''' <summary>
    ''' Shows the Tress image and hides lower-screen fields that are not filled for this inverter
    ''' type.
    ''' </summary>
    Public Sub TressScreenOn(ByVal Omvormer As Integer)
        With Frm_Main
            .imgInverter.Hide()
            .imgInverter.SizeMode = PictureBoxSizeMode.StretchImage
            .imgInverter.Location = New Point(9, 23)
            .imgInverter.Size = New Size(65, 75)
            .imgInverter.Image = My.Resources.Tress
            .imgInverter.Show()
            .imgInverter.Refresh()

            .LblOperatingHoursLowerScreen.Visible = False
            .TxtOperatingHoursLowerScreen.Visible = False
            .LblInverterTempLowerScreen.Visible = False
            .TxtInverterTempLowerScreen.Text = ""
            .TxtInverterTempLowerScreen.Visible = False
            .LblInverterErrorsLowerScreen.Visible = False
            .TxtInverterErrorsLowerScreen.Visible = False
            .LblFirmwareVersionLowerScreen.Text = ""
            .LblFirmwareVersionLowerScreen.Visible = False
            .TxtFirmwareVersionLowerScreen.Text = ""
            .TxtFirmwareVersionLowerScreen.Visible = False
            .LblFirmwareRevisionLowerScreen.Text = ""
            .LblFirmwareRevisionLowerScreen.Visible = False
            .TxtFirmwareRevisionLowerScreen.Text = ""
            .TxtFirmwareRevisionLowerScreen.Visible = False
            .LblFirmwareDateLowerScreen.Text = ""
            .LblFirmwareDateLowerScreen.Visible = False
            .TxtFirmwareDateLowerScreen.Text = ""
            .TxtFirmwareDateLowerScreen.Visible = False

            ' Column 13 above "1" shows the strings panel. "3" shows the third string's fields and
            ' "2" hides them. "1" leaves the panel as it was, and TressScreenOff hides it.
            If Val(StrInverter(Omvormer, 13)) > 1 Then .pnlMultipleStrings.Visible = True
            If StrInverter(Omvormer, 13) = "3" Then
                .Txtstring3.Visible = True
                .Txtstring3Voltage.Visible = True
                .Txtstring3Current.Visible = True
                .Txtstring3Power.Visible = True
            ElseIf StrInverter(Omvormer, 13) = "2" Then
                .Txtstring3.Visible = False
                .Txtstring3Voltage.Visible = False
                .Txtstring3Current.Visible = False
                .Txtstring3Power.Visible = False
            End If

            .LblEfficiencyLowerScreen.Visible = False
            .TxtEfficiencyLowerScreen.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Hides every status indicator label and picture, the multiple-strings panel and the
    ''' efficiency fields, so nothing from a previously shown inverter stays visible.
    ''' </summary>
    Public Sub TressScreenOff()
        With Frm_Main
            .LblUSolToGreat.Visible = False
            .PicUSolToGreat.Visible = False
            .LblUSolToLow.Visible = False
            .PicUSolToLow.Visible = False
            .LblNoGrid.Visible = False
            .PicNoGrid.Visible = False
            .LblTemperatureToBig.Visible = False
            .PicTemperatureToBig.Visible = False
            .LblUacToBig.Visible = False
            .PicUacToBig.Visible = False
            .LblUacToLow.Visible = False
            .PicUacToLow.Visible = False
            .LblFacToBig.Visible = False
            .PicFacToBig.Visible = False
            .LblFacToLow.Visible = False
            .PicFacToLow.Visible = False
            .LblPMax.Visible = False
            .PicPMax.Visible = False
            .LblImax.Visible = False
            .PicImax.Visible = False
            .LblHardWareFailure.Visible = False
            .PicHardWareFailure.Visible = False
            .LblstartingInverter.Visible = False
            .PicStarting.Visible = False
            .pnlMultipleStrings.Visible = False
            .LblEfficiencyLowerScreen.Visible = False
            .TxtEfficiencyLowerScreen.Visible = False
        End With
    End Sub
End Module
