' Validates the parameters form, moves the Solar-Log settings between the StrSolarLog string array
' and the month, info and banner text boxes, loads the smart meter connection fields from
' StrSmartMeter, and tracks unsaved edits. Controleervrijgave returns False as soon as one check
' fails and shows the matching translated message. The text boxes' change events funnel into
' SolarLogTabChanged, InverterPanelChanged or SmartMeterPanelChanged. Each of these marks the form
' changed and enables BtnSaveParameters, but only while the InitTab flag (and, for
' SolarLogTabChanged, BlMainCall) is off. LoadSolarLogParameters and UpdateSolarLogSettings use
' the same index layout of StrSolarLog, so one cannot change without the other.
Imports System.IO
Imports System.Math
Imports Microsoft.Win32

Partial Friend Class Frm_parameters
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the input passes, and False through any bare Exit Function, which leaves
    ''' the Boolean at its default. Field checks run only while the form is visible in the normal
    ''' window state, and which checks run depends on whether the General tab is selected. Val
    ''' returns 0 for empty or non-numeric text, so such entries fail every "&lt;= 0" or "&lt; 1"
    ''' test below.
    ''' </summary>
    Function Controleervrijgave() As Boolean
        If Me.WindowState = FormWindowState.Normal And Me.Visible = True Then
            If Not TabParameters.SelectedTab.Text = TrlGeneral Then
                ' The start date is checked field by field. An empty day gives Val 0 and is
                ' rejected, as is a day such as 32.
                If Val(CmbDay.Text) < 1 Or Val(CmbDay.Text) > 31 Then
                    Dim strBericht As String = Translate("StartDayError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    CmbDay.Focus()
                    Exit Function
                End If

                If Val(CmbMonth.Text) < 1 Or Val(CmbMonth.Text) > 12 Then
                    Dim strBericht As String = Translate("StartMonthError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    CmbMonth.Focus()
                    Exit Function
                End If

                ' Years from 1990 up to the current calendar year are accepted. A year in the
                ' future fails.
                If Val(CmbYear.Text) < 1990 Or Val(CmbYear.Text) > Year(Now()) Then
                    Dim strBericht As String = Translate("StartYearError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    CmbYear.Focus()
                    Exit Function
                End If

                ' The comparison is case-insensitive, so a name that still equals the translated
                ' "New" placeholder in any casing is refused.
                If TxtSystemName.Text.ToLower = Translate("New").ToLower Then
                    Dim strBericht As String = Translate("SystemNameError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If

                ' An empty price is allowed, because in Visual Basic a string compared with
                ' Nothing is treated as "". "0" or "-5" is rejected.
                If Val(TxtPurcahsePrice.Text) <= 0 And TxtPurcahsePrice.Text <> Nothing Then
                    Dim strBericht As String = Translate("PurchasePriceError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If

                If Val(TxtPowerDeliveredBeforeStartDate.Text) < 0 Then
                    Dim strBericht As String = Translate("DeliveredPowerError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If

                If Val(TxtConnectedWpstring1.Text) <= 0 Then
                    Dim strBericht As String = String.Format(Translate("ConnectedWpstringError"), "1")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If

                ' Strings 2 and 3 are checked only when their text boxes are enabled, so a
                ' disabled box holding 0 does not block the check.
                If Val(TxtConnectedWpstring2.Text) <= 0 And TxtConnectedWpstring2.Enabled Then
                    Dim strBericht As String = String.Format(Translate("ConnectedWpstringError"), "2")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If

                If Val(TxtConnectedWpstring3.Text) <= 0 And TxtConnectedWpstring3.Enabled Then
                    Dim strBericht As String = String.Format(Translate("ConnectedWpstringError"), "3")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If

                If Val(TxtFTPTransferSeconds.Text) <= 0 Then
                    Dim strBericht As String = Translate("FTPTransferSecondsError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Exclamation, strTitel)
                    Exit Function
                End If
            Else
                ' On the General tab only the start date, the tariffs and the coordinates are
                ' checked.
                If TxtStartDate.Text = "" Then
                    Dim strBericht As String = Translate("StartDateError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, MsgBoxStyle.Information, strTitel)
                    Exit Function
                End If

                ' Tariffs below 1 are refused, so "0.5" gives Val 0.5 and fails, while empty text
                ' gives 0 and fails as well.
                If Val(TxtTariffT2.Text) < 1 Then
                    Dim strBericht As String = Translate("TariffError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, , strTitel)
                    Exit Function
                End If

                ' TxtTariffM2 is checked only while it is visible.
                If Val(TxtTariffM2.Text) < 1 And TxtTariffM2.Visible Then
                    Dim strBericht As String = Translate("TariffError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, , strTitel)
                    Exit Function
                End If

                If Val(TxtTariffT1.Text) < 1 Then
                    Dim strBericht As String = Translate("TariffError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, , strTitel)
                    Exit Function
                End If

                If TxtLatitude.Text = "" Then
                    Dim strBericht As String = Translate("LatitudeError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, , strTitel)
                    Exit Function
                End If

                If TxtLongitude.Text = "" Then
                    Dim strBericht As String = Translate("LongitudeError")
                    Dim strTitel As String = Translate("InputError")
                    MsgBox(strBericht, , strTitel)
                    Exit Function
                End If
            End If
        End If

        ' For an existing database the connection settings are checked after the field checks.
        ' This runs even when the form is hidden or minimized, where the field checks above were
        ' skipped.
        If BlNewDatabase = False Then
            ' These bounds are looser than the field checks: Val(price) > -1 lets 0 pass, and the
            ' name test here is case-sensitive. When this combined condition fails, the method
            ' returns True without checking the connection.
            If Val(TxtPurcahsePrice.Text) > -1 And TxtSystemName.Text <> Translate("New") And Val(TxtPowerDeliveredBeforeStartDate.Text) > -1 And Val(TxtConnectedWpstring1.Text) > 0 And Val(TxtTariffT2.Text) > 0 And Val(TxtTariffT1.Text) > 0 Then

                'DCSolar------------------------------------------------------------------------------------------------

                If RdbInverterComPort.Checked Then
                    ' COM port mode needs a selected port name. IP mode needs both an address and
                    ' a port number. With neither radio button checked, no connection check is
                    ' made.
                    If CmbInverterComPort.Text = "" Then Exit Function
                Else
                    If RdbInverterIpAddress.Checked Then
                        If TxtInverterIpAddress.Text = "" Or TxtInverterPortNumber.Text = "" Then Exit Function
                    End If
                End If
            Else
                Return True
            End If
        End If

        Return True
    End Function

    Private Sub TxtAanschafprijs_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtPurcahsePrice.KeyUp
        ' Val stops at the first comma, so "1500,50" would read as 1500. Once the comma key is
        ' released, the comma is turned into a period, and Val("1500.50") gives 1500.5.
        If eventArgs.KeyCode = Keys.Oemcomma Then
            TxtPurcahsePrice.Text = Replace(TxtPurcahsePrice.Text, ",", ".")
        End If
    End Sub

    'Solarlog---------------------------------------------------------------------------------------------------------
    Private Sub InverterPanelChanged()
        ' Shares its gating with SmartMeterPanelChanged: edits count only while the form is
        ' visible and no tab is being initialised.
        If Me.Visible Then
            If Not InitTab Then
                FormIsChanged()
                BtnSaveParameters.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits each of StrSolarLog(1), (2) and (3) into twelve month values at the commas. pntVar
    ''' holds the position of the comma just found and intVar the start of the next field. For
    ''' "10,20,30,…" the first comma is at 3, so January is Mid(s, 1, 2) = "10". Then intVar = 4,
    ''' the next comma is at 6, and February is Mid(s, 4, 2) = "20".
    ''' </summary>
    Private Sub LoadSolarLogParameters()
        Dim intVar As Integer
        Dim pntVar As Integer
        ' CalculateSolarLogData is called first whenever any of the three lists is shorter than
        ' five characters.
        If Len(StrSolarLog(3)) < 5 Or Len(StrSolarLog(1)) < 5 Or Len(StrSolarLog(2)) < 5 Then
            CalculateSolarLogData()
        End If

        ' Each list needs at least eleven commas. Otherwise InStr returns 0, Mid gets a negative
        ' length and throws ArgumentException.
        pntVar = InStr(1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartJan.Text = Mid(StrSolarLog(1), 1, pntVar - 1)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartFeb.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartMar.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartApr.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartMay.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartJun.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartJul.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartAug.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartSep.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartOct.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(1), ",", CompareMethod.Text)
        TxtStartNov.Text = Mid(StrSolarLog(1), intVar, pntVar - intVar)
        ' December takes everything after the eleventh comma, so a trailing twelfth value needs no
        ' closing comma.
        TxtStartDec.Text = Mid(StrSolarLog(1), pntVar + 1)

        pntVar = InStr(1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndJan.Text = Mid(StrSolarLog(2), 1, pntVar - 1)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndFeb.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndMar.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndApr.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndMay.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndJun.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndJul.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndAug.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndSep.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndOct.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(2), ",", CompareMethod.Text)
        TxtEndNov.Text = Mid(StrSolarLog(2), intVar, pntVar - intVar)
        TxtEndDec.Text = Mid(StrSolarLog(2), pntVar + 1)

        ' Same parsing for the percentage list. Each assignment here raises the TextChanged events
        ' wired to SolarLogTabChanged.
        pntVar = InStr(1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageJan.Text = Mid(StrSolarLog(3), 1, pntVar - 1)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageFeb.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageMar.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageApr.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageMay.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageJun.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageJul.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageAug.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageSep.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageOct.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        intVar = pntVar + 1
        pntVar = InStr(pntVar + 1, StrSolarLog(3), ",", CompareMethod.Text)
        TxtPercentageNov.Text = Mid(StrSolarLog(3), intVar, pntVar - intVar)
        TxtPercentageDec.Text = Mid(StrSolarLog(3), pntVar + 1)

        ' Indices 5 to 13 and 14 to 17 are plain strings copied as they are. Index 4 is not used
        ' here.
        TxtHPTitel.Text = StrSolarLog(5)
        TxtHPBetreiber.Text = StrSolarLog(6)
        TxtHPEmail.Text = StrSolarLog(7)
        TxtHPStandort.Text = StrSolarLog(8)
        TxtHPModul.Text = StrSolarLog(9)
        TxtHPWR.Text = StrSolarLog(10)
        TxtHPLeistung.Text = StrSolarLog(11)
        TxtHPInbetrieb.Text = StrSolarLog(12)
        TxtHPAusricht.Text = StrSolarLog(13)

        TxtBannerZeile1.Text = StrSolarLog(14)
        TxtBannerZeile2.Text = StrSolarLog(15)
        TxtBannerZeile3.Text = StrSolarLog(16)
        TxtBannerLink.Text = StrSolarLog(17)

    End Sub

    ''' <summary>
    ''' Writes back to the same indices that LoadSolarLogParameters reads, in the same month order,
    ''' so the two methods must change together. Index 4 is neither read nor written here. A comma
    ''' typed inside a field is stored as a period, so each list keeps exactly twelve values.
    ''' </summary>
    Private Sub UpdateSolarLogSettings()
        ' For example, a January entry "12,5" is stored as "12.5", so the comma count stays at
        ' eleven and LoadSolarLogParameters can split the list again.
        StrSolarLog(1) = Replace(TxtStartJan.Text, ",", ".") & "," & Replace(TxtStartFeb.Text, ",", ".") & "," & Replace(TxtStartMar.Text, ",", ".") & "," & Replace(TxtStartApr.Text, ",", ".") & "," & Replace(TxtStartMay.Text, ",", ".") & "," & Replace(TxtStartJun.Text, ",", ".") & "," & _
            Replace(TxtStartJul.Text, ",", ".") & "," & Replace(TxtStartAug.Text, ",", ".") & "," & Replace(TxtStartSep.Text, ",", ".") & "," & Replace(TxtStartOct.Text, ",", ".") & "," & Replace(TxtStartNov.Text, ",", ".") & "," & Replace(TxtStartDec.Text, ",", ".")

        StrSolarLog(2) = Replace(TxtEndJan.Text, ",", ".") & "," & Replace(TxtEndFeb.Text, ",", ".") & "," & Replace(TxtEndMar.Text, ",", ".") & "," & Replace(TxtEndApr.Text, ",", ".") & "," & Replace(TxtEndMay.Text, ",", ".") & "," & Replace(TxtEndJun.Text, ",", ".") & "," & _
            Replace(TxtEndJul.Text, ",", ".") & "," & Replace(TxtEndAug.Text, ",", ".") & "," & Replace(TxtEndSep.Text, ",", ".") & "," & Replace(TxtEndOct.Text, ",", ".") & "," & Replace(TxtEndNov.Text, ",", ".") & "," & Replace(TxtEndDec.Text, ",", ".")

        StrSolarLog(3) = Replace(TxtPercentageJan.Text, ",", ".") & "," & Replace(TxtPercentageFeb.Text, ",", ".") & "," & Replace(TxtPercentageMar.Text, ",", ".") & "," & Replace(TxtPercentageApr.Text, ",", ".") & "," & Replace(TxtPercentageMay.Text, ",", ".") & "," & Replace(TxtPercentageJun.Text, ",", ".") & "," & _
            Replace(TxtPercentageJul.Text, ",", ".") & "," & Replace(TxtPercentageAug.Text, ",", ".") & "," & Replace(TxtPercentageSep.Text, ",", ".") & "," & Replace(TxtPercentageOct.Text, ",", ".") & "," & Replace(TxtPercentageNov.Text, ",", ".") & "," & Replace(TxtPercentageDec.Text, ",", ".")

        StrSolarLog(5) = TxtHPTitel.Text
        StrSolarLog(6) = TxtHPBetreiber.Text
        StrSolarLog(7) = TxtHPEmail.Text
        StrSolarLog(8) = TxtHPStandort.Text
        StrSolarLog(9) = TxtHPModul.Text
        StrSolarLog(10) = TxtHPWR.Text
        StrSolarLog(11) = TxtHPLeistung.Text
        StrSolarLog(12) = TxtHPInbetrieb.Text
        StrSolarLog(13) = TxtHPAusricht.Text

        StrSolarLog(14) = TxtBannerZeile1.Text
        StrSolarLog(15) = TxtBannerZeile2.Text
        StrSolarLog(16) = TxtBannerZeile3.Text
        StrSolarLog(17) = TxtBannerLink.Text

        ' Called only after every index has been assigned, so it runs with the complete set of new
        ' values.
        UpdateSolarLogDatabase()

    End Sub

    ''' <summary>
    ''' Covers all 36 month boxes (twelve each for start, end and percentage), so any edit to the
    ''' hours tab goes through SolarLogTabChanged.
    ''' </summary>
    Private Sub TabHoursChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles TxtStartApr.TextChanged, TxtStartMay.TextChanged, TxtStartJun.TextChanged, TxtStartJul.TextChanged, TxtStartAug.TextChanged, TxtStartSep.TextChanged, TxtStartOct.TextChanged, _
    TxtStartNov.TextChanged, TxtStartDec.TextChanged, TxtStartJan.TextChanged, TxtStartFeb.TextChanged, TxtStartMar.TextChanged, _
    TxtEndApr.TextChanged, TxtEndMay.TextChanged, TxtEndJun.TextChanged, TxtEndJul.TextChanged, TxtEndAug.TextChanged, TxtEndSep.TextChanged, TxtEndOct.TextChanged, _
    TxtEndNov.TextChanged, TxtEndDec.TextChanged, TxtEndJan.TextChanged, TxtEndFeb.TextChanged, TxtEndMar.TextChanged, _
    TxtPercentageApr.TextChanged, TxtPercentageMay.TextChanged, TxtPercentageJun.TextChanged, TxtPercentageJul.TextChanged, TxtPercentageAug.TextChanged, TxtPercentageSep.TextChanged, TxtPercentageOct.TextChanged, _
    TxtPercentageNov.TextChanged, TxtPercentageDec.TextChanged, TxtPercentageJan.TextChanged, TxtPercentageFeb.TextChanged, TxtPercentageMar.TextChanged

        SolarLogTabChanged()

    End Sub

    ''' <summary>
    ''' Same routing for the nine info fields.
    ''' </summary>
    Private Sub TabInfoChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        TxtHPTitel.TextChanged, TxtHPBetreiber.TextChanged, TxtHPEmail.TextChanged, TxtHPStandort.TextChanged, TxtHPModul.TextChanged, TxtHPWR.TextChanged, _
        TxtHPLeistung.TextChanged, TxtHPInbetrieb.TextChanged, TxtHPAusricht.TextChanged

        SolarLogTabChanged()

    End Sub

    ''' <summary>
    ''' Same routing for the four banner fields.
    ''' </summary>
    Private Sub TabBannerChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles TxtBannerZeile1.TextChanged, TxtBannerLink.TextChanged, TxtBannerZeile3.TextChanged, TxtBannerZeile2.TextChanged

        SolarLogTabChanged()

    End Sub

    Private Sub BtnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalculate.Click

        ' The form is disabled while the monthly values are calculated and stored, so no input
        ' arrives in the middle of the sequence. The calculation runs before
        ' UpdateSolarLogDatabase, and only then is the form marked changed and the save button
        ' enabled.
        Me.Enabled = False
        CalculateSollMonth()
        UpdateSolarLogDatabase()
        FormIsChanged()
        SolarLogTabChanged()
        Me.Enabled = True

    End Sub

    Private Sub RefreshWebbrowser()

        ' SolarLogDirectory must end with a path separator, because "banner.html" is appended
        ' directly.
        Dim strFile As String = SolarLogDirectory & "banner.html"
        If My.Computer.FileSystem.FileExists(strFile) = True Then
            WebBrowser1.Visible = True
            LblBannerLocation.Visible = True
            WebBrowser1.Url = New Uri("file:///" & SolarLogDirectory.Replace("\", "/") & "banner.html")
        Else
            ' With no banner file, both the browser and its location label are hidden instead of
            ' showing an empty page.
            WebBrowser1.Visible = False
            LblBannerLocation.Visible = False
        End If

    End Sub

    Private Sub TabSolarlog_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabSolarlog.Selected
        Dim strSelectedTab As String = TabSolarlog.SelectedTab.Text
        ' The tab is recognised by its translated caption, so this matches only while
        ' Translate("TabBanner") returns the same text the tab shows.
        If strSelectedTab = Translate("TabBanner") Then
            RefreshWebbrowser()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the panel handlers, this also stays silent while BlMainCall is set. The text
    ''' assignments in LoadSolarLogParameters raise the same TextChanged events, so they mark the
    ''' form changed unless one of the flags is set.
    ''' </summary>
    Private Sub SolarLogTabChanged()

        If BlMainCall = False Then
            If InitTab = False Then
                FormIsChanged()
                BtnSaveParameters.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the combo with ComportAvailable(0) through ComportAvailable(MaximuMnumberOfComPorts)
    ''' inclusive, which is MaximuMnumberOfComPorts + 1 entries, but not while BLstartingUp is set.
    ''' The items are added on every call.
    ''' </summary>
    Private Sub LoadSmartMeterParameters()
        If BLstartingUp = False Then
            For intVar As Integer = 0 To MaximuMnumberOfComPorts
                CmbSmartMeterComPort.Items.Add(ComportAvailable(intVar))
            Next
        End If
        ' StrSmartMeter(2) = "1" selects COM port mode, and any other value, including empty,
        ' selects IP mode. Index 1 is the port name, 3 the IP address and 4 the port number.
        If StrSmartMeter(2) = "1" Then
            RdbSmartMeterComPort.Checked = True
        Else
            RdbSmartMeterComPort.Checked = False
            RdbSmartMeterIpAddress.Checked = True
        End If

        CmbSmartMeterComPort.Text = StrSmartMeter(1)
        TxtSmartMeterIpAddress.Text = StrSmartMeter(3)
        TxtSmartMeterPortNumber.Text = StrSmartMeter(4)
        ' Called directly because the CheckedChanged handler exits while the form is hidden, which
        ' is when loading normally happens.
        CheckSmartMeterRadioButtons()

    End Sub

    Private Sub RadioButtonsSmartMeter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles RdbSmartMeterComPort.CheckedChanged, RdbSmartMeterIpAddress.CheckedChanged
        ' Leaving early while the form is hidden keeps the Checked assignments in
        ' LoadSmartMeterParameters from marking the form changed.
        If Me.Visible = False Then Exit Sub
        CheckSmartMeterRadioButtons()
        SmartMeterPanelChanged()
    End Sub

    Private Sub CmbSmartMeterComPort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbSmartMeterComPort.SelectedIndexChanged
        SmartMeterPanelChanged()
    End Sub

    ''' <summary>
    ''' The address and the port number share this handler, so an edit to either one enables saving.
    ''' </summary>
    Private Sub TxtSmartMeterIpAddress_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtSmartMeterIpAddress.TextChanged, TxtSmartMeterPortNumber.TextChanged
        SmartMeterPanelChanged()
    End Sub

    ''' <summary>
    ''' Checks the same Visible and InitTab gates as InverterPanelChanged, but BlMainCall is not
    ''' checked here.
    ''' </summary>
    Private Sub SmartMeterPanelChanged()
        If Me.Visible Then
            If Not InitTab Then
                FormIsChanged()
                BtnSaveParameters.Enabled = True
            End If
        End If
    End Sub

End Class
