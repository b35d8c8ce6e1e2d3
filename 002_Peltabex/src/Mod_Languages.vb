''' <summary>
''' Reads a language .ini file into StrTranslation and writes its texts onto the forms. Each row
''' holds section, key and text. TranslationCounter holds the last valid row index.
''' </summary>
Module mod_Languages

    ''' <summary>
    ''' The last valid row index of StrTranslation. It is 0 until ReadNumberOfTranslations has run.
    ''' </summary>
    Private TranslationCounter As Integer = 0
    ''' <summary>
    ''' Loads LanguageFile from LanguageDirectory and applies it to every form. It then records the
    ''' choice in CurrentLanguage, StrGeneral(17), Update.ini and, when SaveInDatabse is True, the
    ''' database. Errors are logged, not thrown.
    ''' </summary>
    Public Sub LoadLanguageFile(LanguageFile As String, SaveInDatabse As Boolean)
        ' Any exception from here to the end, including a malformed line, an unreadable file or a
        ' bad format string, jumps to the Catch at the bottom. The steps after the form loop are
        ' then skipped, so CurrentLanguage, StrGeneral(17), Update.ini and the database keep their
        ' previous values while the forms may already show part of the new file.
        Try
            ' Choosing the language that is already loaded does nothing, including no database
            ' save when SaveInDatabse is True.
            If CurrentLanguage = LanguageFile Then Exit Sub
            ' Stays "" until the first bracket line of the file is met. While it is "", the next
            ' bracket line is treated as the file header and not as a section, so its value is the
            ' only marker of whether that header has been seen.
            Dim CurrentTabName As String = ""
            Dim TabCounter As Integer, TestString As String, TranslateThis As String, TranslateString As String
            ' The value is the index of the last entry, not the count. For 120 key lines it is
            ' 119, and ReDim(119, 2) gives rows 0 to 119, with columns for section, key and text.
            Dim NumberOfTranslations As Integer = ReadNumberOfTranslations(LanguageFile)
            ' ReDim without Preserve throws away the rows of the language that was loaded before.
            ' TranslationCounter has already been set for the new file, so from here on Translate
            ' searches the new table, even if the load stops partway through.
            ReDim StrTranslation(NumberOfTranslations, 2)
            Dim strLine As String, Line As Integer, strTest As String
            ' The file name is appended directly to LanguageDirectory. That value must therefore
            ' already end with a path separator, or the path points at a wrong file name in the
            ' parent folder.
            Dim strPathFileName As String = LanguageDirectory & LanguageFile & ".ini"
            ' The language file is read as Windows-1252, so it must be saved in that encoding for
            ' accented characters to appear correctly.
            Using objReader = New System.IO.StreamReader(strPathFileName, System.Text.Encoding.GetEncoding(1252))
                strLine = "*"
                TranslateThis = ""
                ' From here the variable counts stored rows and is the write index into
                ' StrTranslation. Its earlier value was only needed to size the ReDim above.
                NumberOfTranslations = 0
                ' EndOfStream is only checked here at the top, and each pass stores exactly one
                ' entry, or leaves the loop when the file ends before one.
                Do Until objReader.EndOfStream
                    ' These are reset on every pass so that nothing from the previous entry
                    ' carries over. TranslateThis is not reset, because the current section must
                    ' carry over from one entry to the next.
                    strLine = ""
                    strTest = ""
                    TranslateString = ""
                    ' ReadLine returns Nothing at the end of the file. The IsNot Nothing test
                    ' stops the skip loop there and keeps Left from being called on Nothing.
                    ' Because strLine starts each pass as "", at least one line is always read
                    ' here.
                    While strLine IsNot Nothing AndAlso (strLine = "" Or Left(strLine, 1) = ";")
                        strLine = objReader.ReadLine
                    End While
                    ' The first bracket line of the file is kept in CurrentTabName and never
                    ' becomes a section name. Entries take their section from the bracket lines
                    ' after it. Entries placed before a second bracket line get section "" and
                    ' reach ErrorMessage in the loop below.
                    If Mid(strLine, 1, 1) = "[" And CurrentTabName = "" Then
                        ' This strips the first and last characters. For "[Settings]" the length
                        ' is 10, so Mid(strLine, 2, 8) gives "Settings". The value is only
                        ' remembered as the file header and is not stored with any entry.
                        CurrentTabName = Mid(strLine, 2, Len(strLine) - 2)
                        strLine = ""
                        While strLine IsNot Nothing AndAlso (strLine = "" Or Left(strLine, 1) = ";")
                            strLine = objReader.ReadLine()
                        End While
                    End If
                    ' This check also sees the line read just above, so a section header placed
                    ' directly after the file header is picked up here.
                    If Mid(strLine, 1, 1) = "[" Then
                        ' Same stripping as for the file header: "[frmmain]" has length 9, and
                        ' Mid(strLine, 2, 7) gives "frmmain". TranslateThis keeps this section
                        ' name for every key line that follows, until the next bracket line
                        ' replaces it.
                        TranslateThis = Mid(strLine, 2, Len(strLine) - 2)
                        ' Only one line is read here, without skipping. Blank and ";" lines after
                        ' a header are skipped by the next While.
                        strLine = objReader.ReadLine
                    End If
                    ' A bracket line that comes straight after another header is not recognised as
                    ' a header here. It goes on to the key parsing, finds no "=", and stops the
                    ' load through the Catch. Every section therefore needs at least one key line
                    ' before the next header.
                    While strLine IsNot Nothing AndAlso (strLine = "" Or Left(strLine, 1) = ";")
                        strLine = objReader.ReadLine
                    End While
                    ' The file ended after its last key line.
                    If strLine Is Nothing Then Exit Do
                    ' The key is everything left of the first "=", trimmed. A line with no "="
                    ' gives InStr 0 and Left(strLine, -1) throws. The Catch below then logs it,
                    ' and CurrentLanguage and the saved choice stay unchanged.
                    Line = InStr(1, strLine, "=", vbTextCompare)
                    ' For lblKwh = 'kWh' the "=" is at 8, so Left(strLine, 7) gives "lblKwh " and
                    ' Trim leaves "lblKwh". Spaces around the key are therefore allowed in the
                    ' file.
                    strTest = Trim(Left(strLine, Line - 1))
                    ' This keeps the text from the "=" onward but drops the last character of the
                    ' line, which is meant to be the closing quote. For lblKwh = 'kWh', Line is 8
                    ' and Len is 14, so Mid(strLine, 8, 6) gives "= 'kWh".
                    strLine = Mid(strLine, Line, Len(strLine) - Line)
                    Line = InStr(1, strLine, "'", vbTextCompare)
                    ' The text runs from just after the first single quote to the end of the
                    ' shortened line, so apostrophes inside the text are kept. From "= 'kWh" the
                    ' quote is at 3, and Mid(strLine, 4, 3) gives "kWh". A value written without
                    ' quotes keeps its leading "=", because InStr returns 0 and Mid starts at 1. A
                    ' space after the closing quote leaves that quote in the text.
                    TranslateString = Mid(strLine, Line + 1, Len(strLine) - Line)
                    ' Section, key and text are stored with their case as written in the file.
                    ' Every later comparison lower-cases the stored value at the point where it is
                    ' used.
                    StrTranslation(NumberOfTranslations, 0) = TranslateThis
                    StrTranslation(NumberOfTranslations, 1) = strTest
                    StrTranslation(NumberOfTranslations, 2) = TranslateString
                    ' Each stored row moves the index on by one. After the last key line it equals
                    ' the number of rows stored, which should match the count made by
                    ' ReadNumberOfTranslations.
                    NumberOfTranslations += 1
                Loop
                ' Back to the index of the last stored row, which is used as the loop bound below.
                NumberOfTranslations = NumberOfTranslations - 1
                ' This has to come before the loop, because several frmmain labels below format
                ' their text with TrlCurrency. Translate can already be used here because
                ' ReadNumberOfTranslations has set TranslationCounter.
                TrlCurrency = Translate("currency")
                ' Rows are applied in file order. If two entries target the same control, the
                ' later one stays visible. An empty file gives a bound of -1, and the loop does
                ' not run.
                For TabCounter = 0 To NumberOfTranslations
                    TranslateThis = StrTranslation(TabCounter, 0) 'name of form
                    TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                    TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                    ' Section and key names are compared in lower case, so their case in the file
                    ' does not matter. An unknown section or an unhandled key ends the program
                    ' through ErrorMessage.
                    Select Case TranslateThis.ToLower
                        ' The Case labels are compared against the lower-cased section name. A new
                        ' section or key Case must therefore be written entirely in lower case, or
                        ' it never matches and every entry for it reaches ErrorMessage.
                        Case "frmparameters"
                            With Frm_parameters
                                ' Keys are lower-cased before matching, in the same way as section
                                ' names, so "BtnSaveParameters" and "btnsaveparameters" in the
                                ' file reach the same Case.
                                Select Case TestString.ToLower
                                    ' A key equal to the section name sets the window title; the
                                    ' other form sections follow the same rule.
                                    Case "frmparameters"
                                        .Text = TranslateString
                                    Case "btn2minutestest"
                                        .Btn2MinutesTest.Text = TranslateString
                                    Case "grpcomputerandsoftwaresettings"
                                        .grpComputerAndSoftwareSettings.Text = TranslateString
                                    Case "chksuspendmodus"
                                        .ChkSuspendModus.Text = TranslateString
                                    Case "chkhibernatemodus"
                                        .ChkHibernateModus.Text = TranslateString
                                    Case "chkshutdownatsunset"
                                        .ChkShutDownAtSunset.Text = TranslateString
                                    Case "chkcomputeraslogger"
                                        .ChkComputerAsLogger.Text = TranslateString
                                    Case "chkrebootcomputeratsundawn"
                                        .ChkRebootComputerAtSunDawn.Text = TranslateString
                                    Case "chkstartwithwindows"
                                        .ChkStartWithWindows.Text = TranslateString
                                    Case "chkenableautoupdate"
                                        .ChkEnableAutoUpdate.Text = TranslateString
                                    Case "lblstartdate"
                                        .LblstartDate.Text = TranslateString
                                    Case "grpdatesettings"
                                        .grpDateSettings.Text = TranslateString
                                    Case "grptariff"
                                        .grpTariff.Text = TranslateString
                                    Case "lbltarifft2"
                                        .LblTariffT1.Text = TranslateString
                                    Case "lbltarifft1"
                                        .LblTariffT2.Text = TranslateString
                                    Case "grpgeographicalposition"
                                        .grpGeographicalPosition.Text = TranslateString
                                    Case "lbllatitude"
                                        .LblLatitude.Text = TranslateString
                                    Case "lbllongitude"
                                        .LblLongitude.Text = TranslateString
                                    Case "lbltimeouttime"
                                        .LblTimeOutTime.Text = TranslateString
                                    Case "lbldegrees1"
                                        .LblDegrees1.Text = TranslateString
                                    Case "lbldegrees2"
                                        .LblDegrees2.Text = TranslateString
                                    Case "lblms3"
                                        .Lblms3.Text = TranslateString
                                    Case "lblparametersrequired"
                                        .LblParametersRequired.Text = TranslateString
                                    Case "btnsaveparameters"
                                        .BtnSaveParameters.Text = TranslateString
                                    Case "chkusepvoutput"
                                        .ChkUsePvOutput.Text = TranslateString
                                    Case "lblpvoutputsystemid"
                                        .LblPvOutputSystemID.Text = TranslateString
                                    Case "lblpvoutputapikey"
                                        .LblPvOutputAPIKey.Text = TranslateString
                                    ' Tab page captions on this form are set here by key.
                                    ' TranslateTabPages sets the General, LCD, Solarboiler and
                                    ' Smartmeter tabs by their Name instead.
                                    Case "tabftp"
                                        .TabFTP.Text = TranslateString
                                    Case "grpftpsettings"
                                        .grpFTPSettings.Text = TranslateString
                                    Case "lblftpaddress"
                                        .LblFTPaddress.Text = TranslateString
                                    Case "lbllogonname"
                                        .LblLogonName.Text = TranslateString
                                    Case "lblpassword"
                                        .LblPassword.Text = TranslateString
                                    ' The link label gets only its visible text from the file.
                                    Case "lnksonnenertragprofileaddress"
                                        .LnkSonnenErtragProfileaddress.Text = TranslateString
                                    Case "lblnumberoffilesinqueue"
                                        .LblNumberOfFilesInQueue.Text = TranslateString
                                    Case "btnftptest"
                                        .BtnFTPTest.Text = TranslateString
                                    Case "grpftpparameters"
                                        .grpFTPParameters.Text = TranslateString
                                    Case "chkftpbinarymode"
                                        .ChkFTPBinaryMode.Text = TranslateString
                                    Case "chkftppassivemode"
                                        .ChkFTPPassiveMode.Text = TranslateString
                                    Case "chkftpkeepconnectionalive"
                                        .ChkFTPKeepConnectionAlive.Text = TranslateString
                                    Case "chkdonotuploadbasevarsjs"
                                        .ChkDoNotUploadBaseVarsJs.Text = TranslateString
                                    Case "chkdeletefilesbeforeuploading"
                                        .ChkDeleteFilesBeforeUploading.Text = TranslateString
                                    Case "lblftptimeout"
                                        .LblFTPTimeOut.Text = TranslateString
                                    Case "lblftpms"
                                        .LblFTPMs.Text = TranslateString
                                    Case "tabwebserver"
                                        .TabWebserver.Text = TranslateString
                                    Case "grptransferpeltabexdata"
                                        .grpTransferPeltabexData.Text = TranslateString
                                    Case "chkftptransferpeltabexjs"
                                        .ChkFTPTransferPeltabexJS.Text = TranslateString
                                    Case "chkftptransferpeltabexphp"
                                        .ChkFTPTransferPeltabexPHP.Text = TranslateString
                                    Case "lblxxseconds"
                                        .LblXXSeconds.Text = TranslateString
                                    Case "lbltransferseconds"
                                        .LblTransferSeconds.Text = TranslateString
                                    Case "lblipaddressp1client"
                                        .LblIPAddressP1Client.Text = TranslateString
                                    Case "lblexampleipaddressp1client"
                                        .LblExampleIPAddressP1Client.Text = TranslateString
                                    Case "lblpeltabexp1port"
                                        .LblPeltabexP1Port.Text = TranslateString
                                    Case "lblpeltabexwebserverport"
                                        .LblPeltabexWebserverPort.Text = TranslateString
                                    Case "lbladdressdomoticz"
                                        .LblAddressDomoticz.Text = TranslateString
                                    Case "lblexampleaddress"
                                        .LblExampleAddress.Text = TranslateString
                                    Case "lblidxtotalpowerinverters"
                                        .LblIdxTotalPowerInverters.Text = TranslateString
                                    Case "lblcurrentconsumptionpower"
                                        .LblCurrentConsumptionPower.Text = TranslateString
                                    Case "lblidxsmartmeter"
                                        .LblIdxSmartMeter.Text = TranslateString
                                    Case "lblidxsolarboilerp"
                                        .LblIdxSolarboilerP.Text = TranslateString
                                    ' The texts set by this and the following LCD entries for the
                                    ' IP address option and the port label do not last.
                                    ' MultipleTranslations runs after this loop and writes
                                    ' TrlIPAddress and TrlPortnumber onto those same controls.
                                    Case "rdblcdcomport"
                                        .RdbLCDComport.Text = TranslateString
                                    Case "lbllcdbaudrate"
                                        .LblLCDBaudrate.Text = TranslateString
                                    Case "lbllcddatabits"
                                        .LblLCDDaTabits.Text = TranslateString
                                    Case "lbllcdparity"
                                        .LblLCDParity.Text = TranslateString
                                    Case "lbllcdstopbits"
                                        .LblLCDStopbits.Text = TranslateString
                                    Case "rdblcdipaddress"
                                        .RdbLCDIPaddress.Text = TranslateString
                                    Case "lbllcdport"
                                        .LblLCDPort.Text = TranslateString
                                    Case "lblms1"
                                        .Lblms1.Text = TranslateString
                                    Case "lblcontrast"
                                        .LblContrast.Text = TranslateString
                                    Case "lblbrightness"
                                        .LblBrightness.Text = TranslateString
                                    Case "lblstatus"
                                        .Lblstatus.Text = TranslateString
                                    Case "chkautorotate"
                                        .ChkAutoRotate.Text = TranslateString
                                    Case "lblinvertertype"
                                        .LblInverterType.Text = TranslateString
                                    Case "lblsystemname"
                                        .LblSystemName.Text = TranslateString
                                    Case "lblserialnumber"
                                        .LblSerialNumber.Text = TranslateString
                                    Case "lblinverteraddress"
                                        .LblInverterAddress.Text = TranslateString
                                    ' The inverter COM port, IP address and port-number entries
                                    ' below are replaced in the same way. MultipleTranslations
                                    ' writes TrlComPort, TrlIPAddress and TrlPortnumber onto these
                                    ' controls after the loop.
                                    Case "rdbinvertercomport"
                                        .RdbInverterComPort.Text = TranslateString
                                    Case "rdbinverteripaddress"
                                        .RdbInverterIpAddress.Text = TranslateString
                                    Case "lblinverterportnumber"
                                        .LblInverterPortNumber.Text = TranslateString
                                    Case "lblms2"
                                        .Lblms2.Text = TranslateString
                                    Case "lblsystemstartdate"
                                        .LblSystemStartDate.Text = TranslateString
                                    Case "lblnumberofdaysinoperation"
                                        .LblNumberOfDaysInOperation.Text = TranslateString
                                    Case "lblpurcahseprice"
                                        .LblPurcahsePrice.Text = TranslateString
                                    Case "lblpowerdeliveredbeforestartdate"
                                        .LblPowerDeliveredBeforeStartDate.Text = TranslateString
                                    Case "lblhighestpeakstring"
                                        .LblHighestPeakstring.Text = TranslateString
                                    ' The key "lblkwh" also appears in [frmcharts]. Here each
                                    ' section's Case updates its own form. Translate("lblkwh"),
                                    ' however, would return whichever entry comes first in the
                                    ' file.
                                    Case "lblkwh"
                                        .LblkWh.Text = TranslateString
                                    Case "lblconnectedwpstring1"
                                        .LblConnectedWpstring1.Text = TranslateString
                                    Case "lblconnectedwpstring2"
                                        .LblConnectedWpstring2.Text = TranslateString
                                    Case "lblconnectedwpstring3"
                                        .LblConnectedWpstring3.Text = TranslateString
                                    ' One entry supplies the text for three labels.
                                    Case "lblwp2"
                                        .LblWp2.Text = TranslateString
                                        .LblWp3.Text = TranslateString
                                        .LblWp4.Text = TranslateString
                                    Case "lblmaxmeasuredpowerinverter"
                                        .LblMaxMeasuredPowerInverter.Text = TranslateString
                                    ' "lblwatt" is another key shared with [frmcharts]. The
                                    ' section filter keeps the two forms apart in this loop.
                                    Case "lblwatt"
                                        .LblWatt.Text = TranslateString
                                    Case "btnreset"
                                        .BtnReset.Text = TranslateString
                                    Case "lblmaximumpowerreached"
                                        .LblMaximumPowerReached.Text = TranslateString
                                    Case "grpsolarlogchartstarttime"
                                        .grpSolarlogChartStartTime.Text = TranslateString
                                    Case "grpsolarlogchartendtime"
                                        .grpSolarlogChartEndTime.Text = TranslateString
                                    Case "grpprecentage"
                                        .grpPrecentage.Text = TranslateString
                                    ' These Solarlog and info-tab texts are set again by
                                    ' TranslateSolarlogTab, which looks them up by key alone.
                                    ' There the first row with that key in the whole file wins.
                                    Case "tabhours"
                                        .TabHours.Text = TranslateString
                                    Case "btncalculate"
                                        .BtnCalculate.Text = TranslateString
                                    Case "tabinfo"
                                        .TabInfo.Text = TranslateString
                                    Case "lblhptitel"
                                        .LblHPTitel.Text = TranslateString
                                    Case "lblhpbetreiber"
                                        .LblHPBetreiber.Text = TranslateString
                                    Case "lblhpemail"
                                        .LblHPEmail.Text = TranslateString
                                    Case "lblhpstandort"
                                        .LblHPStandort.Text = TranslateString
                                    Case "lblhpmodul"
                                        .LblHPModul.Text = TranslateString
                                    Case "lblhpwr"
                                        .LblHPWR.Text = TranslateString
                                    Case "lblhpleistung"
                                        .LblHPLeistung.Text = TranslateString
                                    Case "lblhpinbetrieb"
                                        .LblHPInbetrieb.Text = TranslateString
                                    Case "lblhpausricht"
                                        .LblHPAusricht.Text = TranslateString
                                    Case "tabbanner"
                                        .TabBanner.Text = TranslateString
                                    Case "lblbannerzeile1"
                                        .LblBannerZeile1.Text = TranslateString
                                    Case "lblbannerzeile2"
                                        .LblBannerZeile2.Text = TranslateString
                                    Case "lblbannerzeile3"
                                        .LblBannerZeile3.Text = TranslateString
                                    Case "lblbannerlink"
                                        .LblBannerLink.Text = TranslateString
                                    ' Every key in the [frmparameters] section needs a Case here.
                                    ' A key added only to the file stops the program on the next
                                    ' language load.
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' Unknown keys in [general] are ignored, not reported.
                        Case "general"
                            ' Keys in this section that are not matched here still stay in
                            ' StrTranslation. Translate ignores sections, so they can still be
                            ' reached by their key from anywhere.
                            Select Case TestString.ToLower
                                Case "dblco2kwh"
                                    ' The CO2 factor per kWh is read from the language file, so it
                                    ' changes with the chosen language.
                                    dblCO2kWh = StringToDouble(TranslateString)
                            End Select
                        ' Any key in this section sets the window title; the key name is not
                        ' checked.
                        Case "frminvertererrors"
                            ' Because the key is not checked, every entry in this section is
                            ' applied to the title in turn. The last entry in file order ends up
                            ' as the title.
                            Frm_InverterErrors.Text = TranslateString
                        Case "frmmain"
                            With Frm_Main
                                ' The Frm_Main keys are matched in lower case, like those of every
                                ' other section.
                                Select Case TestString.ToLower
                                    Case "mnucharts"
                                        .MnuCharts.Text = TranslateString
                                    Case "mnudailycharts"
                                        .MnuDailyCharts.Text = TranslateString
                                    Case "mnumonthlyyearlycharts"
                                        .MnuMonthlyYearlyCharts.Text = TranslateString
                                    Case "mnuaddremove"
                                        .MnuAddRemove.Text = TranslateString
                                    Case "mnuaddsoladininverter"
                                        .MnuAddSoladinInverter.Text = TranslateString
                                    Case "mnuaddwindmasterinverter"
                                        .MnuAddWindmasterInverter.Text = TranslateString
                                    Case "mnuaddsolaredgeinverter"
                                        .MnuAddSolarEdgeInverter.Text = TranslateString
                                    Case "mnuaddchintinverter"
                                        .MnuAddChintInverter.Text = TranslateString
                                    Case "mnuaddgrowattinverter"
                                        .MnuAddGroWattInverter.Text = TranslateString
                                    Case "mnuaddmastervoltinverter"
                                        .MnuAddMastervoltInverter.Text = TranslateString
                                    Case "mnuaddtressinverter"
                                        .MnuAddTressInverter.Text = TranslateString
                                    Case "mnuaddok4inverter"
                                        .MnuAddOK4Inverter.Text = TranslateString
                                    Case "mnuaddsmartmeter"
                                        .MnuAddSmartMeter.Text = TranslateString
                                    Case "mnuremovedevice"
                                        .MnuRemoveDevice.Text = TranslateString
                                    Case "mnumergemultiplesystems"
                                        .MnuMergeMultipleSystems.Text = TranslateString
                                    Case "mnumiscellaneous"
                                        .MnuMiscellaneous.Text = TranslateString
                                    Case "mnustatusmessages"
                                        .MnuStatusMessages.Text = TranslateString
                                    Case "mnuinvertermessages"
                                        .MnuInverterMessages.Text = TranslateString
                                    Case "mnusolarlogftpmessages"
                                        .MnuSolarLogFtpMessages.Text = TranslateString
                                    Case "mnusolarboilermessages"
                                        .MnuSolarboilerMessages.Text = TranslateString
                                    Case "mnuallmessages"
                                        .MnuAllMessages.Text = TranslateString
                                    Case "mnusettings"
                                        .MnuSettings.Text = TranslateString
                                    Case "mnulanguage"
                                        .MnuLanguage.Text = TranslateString
                                    Case "mnuinstallsoftwareupdate"
                                        .MnuInstallSoftwareUpdate.Text = TranslateString
                                    Case "mnudebugmode"
                                        .MnuDebugMode.Text = TranslateString
                                    Case "mnucompactdatabase"
                                        .MnuCompactDatabase.Text = TranslateString
                                    Case "mnustartswsincommandscreen"
                                        .MnuStartSWSInCommandScreen.Text = TranslateString
                                    Case "mnuimportexport"
                                        .MnuImportExport.Text = TranslateString
                                    Case "mnuexport"
                                        .MnuExport.Text = TranslateString
                                    Case "mnuexportsolarlogdata"
                                        .MnuExportSolarLogData.Text = TranslateString
                                    Case "mnurebuildsolarlogdata"
                                        .MnuRebuildSolarLogData.Text = TranslateString
                                    Case "mnuabout"
                                        .MnuAbout.Text = TranslateString
                                    Case "lbltotpowerupperscreen"
                                        .LblTotPowerUpperScreen.Text = TranslateString
                                    Case "lbldailyyieldupperscreen"
                                        .LblDailyYieldUpperScreen.Text = TranslateString
                                    Case "lblcurrentpowerupperscreen"
                                        .LblCurrentPowerUpperScreen.Text = TranslateString
                                    ' The upper-screen labels take the text as written. Only the
                                    ' money labels below pass it through String.Format.
                                    Case "lbltotalco2savedupperscreen"
                                        .LblTotalCO2SavedUpperScreen.Text = TranslateString
                                    Case "lbldailyyieldmoney"
                                        ' The text may hold a {0} placeholder for the currency. A
                                        ' stray brace makes String.Format throw, and the Catch
                                        ' stops the load at this entry.
                                        .LblDailyYieldMoney.Text = String.Format(TranslateString, TrlCurrency)
                                    Case "lblhigestpeak"
                                        .LblHigestPeak.Text = TranslateString
                                    Case "lblusoltogreat"
                                        .LblUSolToGreat.Text = TranslateString
                                    Case "lblusoltolow"
                                        .LblUSolToLow.Text = TranslateString
                                    Case "lblnogrid"
                                        .LblNoGrid.Text = TranslateString
                                    Case "lbluactobig"
                                        .LblUacToBig.Text = TranslateString
                                    Case "lbluactolow"
                                        .LblUacToLow.Text = TranslateString
                                    Case "lblfactobig"
                                        .LblFacToBig.Text = TranslateString
                                    Case "lblfactolow"
                                        .LblFacToLow.Text = TranslateString
                                    Case "lblpmax"
                                        .LblPMax.Text = TranslateString
                                    Case "lblimax"
                                        .LblImax.Text = TranslateString
                                    Case "lblhardwarefailure"
                                        .LblHardWareFailure.Text = TranslateString
                                    Case "lblstartinginverter"
                                        .LblstartingInverter.Text = TranslateString
                                    Case "lblstringnumber"
                                        .LblstringNumber.Text = TranslateString
                                    Case "lblpanelvoltagemiddlescreen"
                                        .LblPanelVoltageMiddleScreen.Text = TranslateString
                                    Case "lblpanelcurrentmiddlescreen"
                                        .LblPanelCurrentMiddleScreen.Text = TranslateString
                                    Case "lblpanelpowermiddlescreen"
                                        .LblPanelPowerMiddleScreen.Text = TranslateString
                                    Case "lblmainslowerscreen"
                                        .LblMainsLowerScreen.Text = TranslateString
                                    Case "lblmainsfrequencylowerscreen"
                                        .LblMainsFrequencyLowerScreen.Text = TranslateString
                                    Case "lblpanelvoltagelowerscreen"
                                        .LblPanelVoltageLowerScreen.Text = TranslateString
                                    Case "lblpanelcurrentlowerscreen"
                                        .LblPanelCurrentLowerScreen.Text = TranslateString
                                    Case "lblcurrentypowerlowerscreen"
                                        .LblCurrentyPowerLowerScreen.Text = TranslateString
                                    Case "lblpeakpowerlowerscreen"
                                        .LblPeakPowerLowerScreen.Text = TranslateString
                                    Case "lbltotpowerinverterlowerscreen"
                                        .LblTotPowerInverterLowerScreen.Text = TranslateString
                                    Case "lblefficiencylowerscreen"
                                        .LblEfficiencyLowerScreen.Text = TranslateString
                                    ' MultipleTranslations later writes the shared
                                    ' "OperatingHours" text onto this same label. A value from
                                    ' this entry is therefore replaced at the end of the load.
                                    Case "lbloperatinghourslowerscreen"
                                        .LblOperatingHoursLowerScreen.Text = TranslateString
                                    Case "lblinvertertemplowerscreen"
                                        .LblInverterTempLowerScreen.Text = TranslateString
                                    Case "lblinvertererrorslowerscreen"
                                        .LblInverterErrorsLowerScreen.Text = TranslateString
                                    Case "btnresetpeakpowerlowerscreen"
                                        .BtnResetPeakPowerLowerScreen.Text = TranslateString
                                    Case "lbltotalconsumptionsmartmeter"
                                        .LblTotalConsumptionSmartMeter.Text = TranslateString
                                    Case "lbldailyconsumptionsmartmeter"
                                        .LblDailyConsumptionSmartMeter.Text = TranslateString
                                    Case "lblcurrentpowerconsumptionsmartmeter"
                                        .LblCurrentPowerConsumptionSmartMeter.Text = TranslateString
                                    Case "lblmainspowersmartmeter"
                                        .LblMainsPowerSmartMeter.Text = TranslateString
                                    Case "lbltotalco2emittedsmartmeter"
                                        .LblTotalCO2EmittedSmartMeter.Text = TranslateString
                                    Case "lbldailyconsumptionmoneysmartmeter"
                                        ' The placeholder {0} is replaced by TrlCurrency, which
                                        ' was set just before the loop. A text without a
                                        ' placeholder is shown unchanged, and the currency is then
                                        ' not shown.
                                        .LblDailyConsumptionMoneySmartMeter.Text = String.Format(TranslateString, TrlCurrency)
                                    Case "lblhigestconsumptionpeaksmartmeter"
                                        .LblHigestConsumptionPeakSmartMeter.Text = TranslateString
                                    Case "lbldailyconsumptionm2"
                                        ' StrSmartMeter(19) is itself passed through Translate, so
                                        ' its value must be a key in the file, "" or "--", or the
                                        ' program ends.
                                        .LblDailyConsumptionM2.Text = String.Format(TranslateString, Translate(StrSmartMeter(19)))
                                    Case "lbldailyconsumptionmoneym2"
                                        ' This is formatted with the currency in the same way as
                                        ' the other money labels.
                                        .LblDailyConsumptionMoneyM2.Text = String.Format(TranslateString, TrlCurrency)
                                    Case "lbltotalconsumptionm2"
                                        ' The unit comes from StrSmartMeter(19), looked up through
                                        ' Translate as for the daily second-meter label above. The
                                        ' same key rules apply.
                                        .LblTotalConsumptionM2.Text = String.Format(TranslateString, Translate(StrSmartMeter(19)))
                                    Case "lbldailyfeedinsmartmeter"
                                        .LblDailyFeedInSmartMeter.Text = TranslateString
                                    Case "lbldailyfeedinmoneysmartmeter"
                                        ' The feed-in money label also takes the currency at {0}.
                                        .LblDailyFeedInMoneySmartMeter.Text = String.Format(TranslateString, TrlCurrency)
                                    Case "lbltotalfeedinsmartmeter"
                                        .LblTotalFeedInSmartMeter.Text = TranslateString
                                    Case "lbltotalco2savedsmartmeter"
                                        .LblTotalCO2SavedSmartMeter.Text = TranslateString
                                    Case "lblcurrentpowerfeedinsmartmeter"
                                        .LblCurrentPowerFeedInSmartMeter.Text = TranslateString
                                    Case "lblhigestfeedinpeaksmartmeter"
                                        .LblHigestFeedInPeakSmartMeter.Text = TranslateString
                                    Case "lblcurrentpowerinverters"
                                        .LblCurrentPowerInverters.Text = TranslateString
                                    Case "grplasttelegram"
                                        .grpLastTelegram.Text = TranslateString
                                    Case "lbltotalenergy"
                                        .LblTotalEnergy.Text = TranslateString
                                    Case "lbltotaldailyyield"
                                        .LblTotalDailyYield.Text = TranslateString
                                    Case "lbltotalco2saved"
                                        .LblTotalCO2Saved.Text = TranslateString
                                    Case "lbltotaldailyyieldmoney"
                                        ' The total money label follows the same {0} currency
                                        ' pattern.
                                        .LblTotalDailyYieldMoney.Text = String.Format(TranslateString, TrlCurrency)
                                    Case "lbltotalmaximumpower"
                                        .LblTotalMaximumPower.Text = TranslateString
                                    Case "lblstatusmessages"
                                        .LblstatusMessages.Text = TranslateString
                                    Case "chkdailychart"
                                        .ChkDailyChart.Text = TranslateString
                                    Case "mnuinverter"
                                        ' This key and "mnuaddremove" both set MnuAddRemove, so
                                        ' the entry that comes later in the file wins.
                                        .MnuAddRemove.Text = TranslateString
                                    ' These add-device buttons on the main screen each have their
                                    ' own key. They share no text with the add-device forms.
                                    Case "btnaddsoladin600"
                                        .BtnAddSoladin600.Text = TranslateString
                                    Case "btnaddwindmaster500"
                                        .BtnAddWindmaster500.Text = TranslateString
                                    Case "btnaddok4e"
                                        .BtnAddOK4E.Text = TranslateString
                                    Case "btnaddchint"
                                        .BtnAddChint.Text = TranslateString
                                    Case "btnaddtress"
                                        .BtnAddTress.Text = TranslateString
                                    Case "btnaddmastervolt"
                                        .BtnAddMastervolt.Text = TranslateString
                                    Case "btnaddgrowatt"
                                        .BtnAddGroWatt.Text = TranslateString
                                    Case "btnaddsolaredge"
                                        .BtnAddSolarEdge.Text = TranslateString
                                    Case "btnaddsmartmeter"
                                        .BtnAddSmartMeter.Text = TranslateString
                                    Case "lblboilertype"
                                        .LblBoilerType.Text = TranslateString
                                    Case "lblboileroperatinghours"
                                        .LblBoilerOperatingHours.Text = TranslateString
                                    Case "lbldeltat"
                                        .LblDeltaT.Text = TranslateString
                                    Case "lbllateststart"
                                        .LblLatestStart.Text = TranslateString
                                    Case "lbllateststop"
                                        .LblLatestStop.Text = TranslateString
                                    ' Every key in the [frmmain] section needs a Case here, or the
                                    ' program ends.
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' The entries of this section are applied again by TranslateChartsForm.
                        ' That method runs after the shared texts and, unlike this block, ignores
                        ' unknown keys.
                        Case "frmcharts"
                            'frmCharts
                            With Frm_Charts
                                Select Case TestString.ToLower
                                    Case "frmcharts"
                                        .Text = TranslateString
                                    Case "tabdailycharts"
                                        .TabDailyCharts.Text = TranslateString
                                    Case "lblaveragepower"
                                        .LblAveragePower.Text = TranslateString
                                    Case "lblwatt"
                                        .LblWatt.Text = TranslateString 'W
                                    Case "lbldailyyield"
                                        .LblDailyYield.Text = TranslateString 'Daily yield
                                    Case "lblkwh"
                                        .LblkWh.Text = TranslateString 'kWh
                                    Case "lblkwhkwp"
                                        .LblkWhkWp.Text = TranslateString 'kWh/kWp=
                                    Case "lblmoneysaved"
                                        .LblMoneySaved.Text = TranslateString 'money saved:
                                    Case "grpshowdetails"
                                        .grpShowDetails.Text = TranslateString
                                    Case "chkpower"
                                        .ChkPower.Text = TranslateString
                                    Case "chkyield"
                                        .ChkYield.Text = TranslateString
                                    Case "chkpanelvoltage"
                                        .ChkPanelVoltage.Text = TranslateString
                                    Case "chktemperature"
                                        .ChkTemperature.Text = TranslateString
                                    Case "lblinverterday"
                                        .LblInverterDay.Text = TranslateString
                                    Case "tabmonthlyyearlycharts"
                                        .TabMonthlyYearlyCharts.Text = TranslateString
                                    Case "lblstartdatesystem"
                                        .LblstartDateSystem.Text = TranslateString
                                    Case "lblnumberofdaysinoperation"
                                        .LblNumberOfDaysInOperation.Text = TranslateString
                                    Case "lblredemption"
                                        .LblRedemption.Text = TranslateString
                                    Case "lblcurrency2"
                                        .LblCurrency2.Text = TranslateString
                                    Case "lblleastproducedat"
                                        .LblLeastProducedAt.Text = TranslateString
                                    Case "lblmostproducedat"
                                        .LblMostProducedAt.Text = TranslateString
                                    ' MultipleTranslations later writes the shared
                                    ' "OperatingHours" text onto this label. The entry here only
                                    ' lasts until then, or until TranslateChartsForm applies it
                                    ' again.
                                    Case "lbloperatinghours"
                                        .LblOperatingHours.Text = TranslateString
                                    Case "lblhours"
                                        .LblHours.Text = TranslateString
                                    Case "lblyield"
                                        .LblYield.Text = TranslateString
                                    Case "lblkwh2"
                                        .LblkWh2.Text = TranslateString
                                    Case "lblkwhkwp2"
                                        .LblkWhkWp2.Text = TranslateString
                                    Case "lblaverage"
                                        .LblAverage.Text = TranslateString
                                    Case "lblkwhperday"
                                        .LblkWhPerDay.Text = TranslateString
                                    Case "lblmoneysaved2"
                                        .LblMoneySaved2.Text = TranslateString
                                    ' MultipleTranslations later replaces this label with
                                    ' TrlCurrency followed by a period.
                                    Case "lblcurrency3"
                                        .LblCurrency3.Text = TranslateString
                                    Case "lblco2saved"
                                        .LblCO2Saved.Text = TranslateString
                                    Case "lblkg"
                                        .LblKg.Text = TranslateString
                                    Case "lblinvertermonthyear"
                                        .LblInverterMonthYear.Text = TranslateString
                                    Case "lblcalculating"
                                        .LblCalculating.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' The keys lblsearchinginverteraddress, lbltest and
                        ' lblcollectingcalibrationdata are applied only here.
                        ' TranslateAddOK4Inverter does not apply them again.
                        Case "frmaddok4inverter"
                            'frmaddok4inverter
                            With Frm_AddOK4Inverter
                                Select Case TestString.ToLower
                                    Case "frmaddok4inverter"
                                        .Text = TranslateString
                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case "btnaddinverters"
                                        .BtnAddInverters.Text = TranslateString
                                    Case "lblnumberofinvertersconnected"
                                        .LblNumberOfInvertersConnected.Text = TranslateString
                                    Case "lblunknown"
                                        .LblUnknown.Text = TranslateString
                                    Case "lblnumberofretries"
                                        .LblNumberOfRetries.Text = TranslateString
                                    Case "lblsearchinginverteraddress"
                                        .LblSearchingInverterAddress.Text = TranslateString
                                    Case "lbltest"
                                        .LblTest.Text = TranslateString
                                    Case "lblcollectingcalibrationdata"
                                        .LblCollectingCalibrationData.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' This block has no "rdbcomport" Case. Such an entry in the file reaches
                        ' ErrorMessage here, even though TranslateAddMastervoltInverter accepts
                        ' it.
                        Case "frmaddmastervoltinverter"
                            With Frm_AddMastervoltInverter
                                Select Case TestString.ToLower
                                    Case "frmaddmastervoltinverter"
                                        .Text = TranslateString
                                    Case "btnaddinverters"
                                        .BtnAddInverters.Text = TranslateString
                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' lblnumberofinvertersconnected and lblunknown are applied only during a
                        ' language load. TranslateAddGroWattInverter handles only the title and
                        ' the two buttons.
                        Case "frmaddgrowattinverter"
                            'frmAddGroWattInverter
                            With Frm_AddGroWattInverter
                                Select Case TestString.ToLower
                                    Case "frmaddgrowattinverter"
                                        .Text = TranslateString
                                    Case "lblnumberofinvertersconnected"
                                        .LblNumberOfInvertersConnected.Text = TranslateString
                                    Case "lblunknown"
                                        .LblUnknown.Text = TranslateString
                                    Case "btnaddinverters"
                                        .BtnAddInverters.Text = TranslateString

                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        Case "frmaddsolaredgeinverter"
                            'frmAddGroWattInverter
                            With Frm_AddGroWattInverter
                                Select Case TestString.ToLower
                                    Case "frmaddsolaredgeinverter"
                                        .Text = TranslateString
                                    Case "lblnumberofinvertersconnected"
                                        .LblNumberOfInvertersConnected.Text = TranslateString
                                    Case "lblunknown"
                                        .LblUnknown.Text = TranslateString
                                    Case "btnaddinverters"
                                        .BtnAddInverters.Text = TranslateString

                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' The Chint keys here are the same ones TranslateAddChintInverter applies
                        ' again after the shared texts.
                        Case "frmaddchintinverter"
                            'frmAddChintInverter
                            With Frm_AddChintInverter
                                Select Case TestString.ToLower
                                    Case "frmaddchintinverter"
                                        .Text = TranslateString
                                    Case "lbltypeinverter"
                                        .LblTypeInverter.Text = TranslateString
                                    Case "lblmaxpoweroutput"
                                        .LblMaxPowerOutput.Text = TranslateString
                                    Case "lblserialnumber"
                                        .LblSerialNumber.Text = TranslateString
                                    Case "lblnumberofstrings"
                                        .LblNumberOfStrings.Text = TranslateString
                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case "btnaddinverter"
                                        .BtnAddInverter.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' This block has no "lblportnumber" Case. Such an entry stops the program
                        ' during the load, even though TranslateAddSoladinInverter accepts it.
                        Case "frmaddsoladininverter"
                            'frmAddSoladinInverter
                            With Frm_AddSoladinInverter
                                Select Case TestString.ToLower
                                    Case "frmaddsoladininverter"
                                        .Text = TranslateString
                                    Case "lbltypeinverter"
                                        .LblTypeInverter.Text = TranslateString
                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case "btnaddinverter"
                                        .BtnAddInverter.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        Case "frmaddtressinverter"
                            'frmAddTressInverter
                            With Frm_AddTressInverter
                                Select Case TestString.ToLower
                                    Case "frmaddtressinverter"
                                        .Text = TranslateString
                                    Case "lbltypeinverter"
                                        .LblTypeInverter.Text = TranslateString
                                    Case "lblmaxpoweroutput"
                                        .LblMaxPowerOutput.Text = TranslateString
                                    Case "lblserialnumber"
                                    Case "lblnumberofstrings"
                                        .LblNumberOfStrings.Text = TranslateString
                                    Case "btnsearchinverter"
                                        .BtnSearchInverter.Text = TranslateString
                                    Case "btnaddinverter"
                                        .BtnAddInverter.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' "lbltypemeter" is not handled here, so it reaches ErrorMessage during a
                        ' load. It is handled only in TranslateAddSmartMeter. "lblwaitforsignal"
                        ' is applied here, but TranslateAddSmartMeter clears it.
                        Case "frmaddsmartmeter"
                            'frmAddSmartMeter
                            With Frm_AddSmartMeter
                                Select Case TestString.ToLower
                                    Case "frmaddsmartmeter"
                                        .Text = TranslateString
                                    Case "btnsearchsmartmeter"
                                        .BtnSearchSmartMeter.Text = TranslateString
                                    Case "btnaddmeter"
                                        .BtnAddMeter.Text = TranslateString
                                    Case "lblwaitforsignal"
                                        .LblWaitForSignal.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        ' The remove-device form takes its title, label and button from this
                        ' section. Its close button gets its text from MultipleTranslations.
                        Case "frmremovedevice"
                            'frmRemoveDevice
                            With Frm_RemoveDevice
                                Select Case TestString.ToLower
                                    Case "frmremovedevice"
                                        .Text = TranslateString
                                    Case "lblselectdevicetobedeleted"
                                        .LblSelectDeviceToBeDeleted.Text = TranslateString
                                    Case "btnremovedevice"
                                        .BtnRemoveDevice.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With
                        Case "frmmergesystems"
                            'frmMergeSystems
                            With Frm_MergeSystems
                                Select Case TestString.ToLower
                                    Case "frmmergesystems"
                                        .Text = TranslateString
                                    Case "lblselectfirstpvsystemtomerge"
                                        .LblSelectFirstPVSystemToMerge.Text = TranslateString
                                    Case "lblselectsecondpvsystemtomerge"
                                        .LblSelectSecondPVSystemToMerge.Text = TranslateString
                                    Case "btnstartmerging"
                                        .BtnStartMerging.Text = TranslateString
                                    Case Else
                                        ErrorMessage(TestString)
                                End Select
                            End With

                        ' A section name with no Case here ends the program.
                        Case Else
                            ' The message names the key of the entry, not the unknown section.
                            ErrorMessage(TestString)
                    End Select
                Next
            End Using
            ' This runs after the per-form entries, so the shared texts it sets replace them on
            ' the same controls. Examples are RdbLCDComport, LblSerialNumber and
            ' Frm_Charts.LblCurrency2.
            MultipleTranslations()
            ' This is set only after the whole file has been applied, so a failed load can be
            ' retried with the same file name despite the early exit above.
            CurrentLanguage = LanguageFile
            ' StrGeneral(17) keeps the same name as CurrentLanguage. It is set only after the
            ' whole file has been applied.
            StrGeneral(17) = LanguageFile
            ' This must come after loading, because the file is written with translated texts.
            MakeUpdateIniFile()
            ' Doubling each single quote keeps the file name inside the quoted SQL literal; a'b
            ' becomes a''b.
            If SaveInDatabse Then UpdateData("Gen", "lang='" & Replace(LanguageFile, "'", "''") & "'", "ID='0'")
            ' This success entry is written only when every step above has finished without an
            ' exception.
            SaveDebugText("language file " & LanguageFile & ".ini loaded.", False)
        Catch ex As Exception
            ' The message holds only the method name and the exception text. The caller gets no
            ' sign of the failure, and the load just stops at the failing step.
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the key lines of a language file and returns the index of the last one as a String,
    ''' for sizing StrTranslation.
    ''' </summary>
    Private Function ReadNumberOfTranslations(Languagefile As String) As String
        ' On a read error the result stays "0", and LoadLanguageFile sizes the table for a single
        ' row.
        ReadNumberOfTranslations = "0"
        ' Any failure while opening or reading the file lands in the Catch. The function then
        ' returns the "0" set above.
        Try
            ' TabCounter starts at 0. It counts key lines only, and is one more than the index
            ' returned.
            Dim strLine As String, TabCounter As Integer
            Dim strPathFileName As String = LanguageDirectory & Languagefile & ".ini"
            ' No encoding is given here, unlike in LoadLanguageFile. Only line breaks matter for
            ' counting, and carriage return and line feed are the same bytes in both encodings, so
            ' the count is not affected.
            Using objReader = New System.IO.StreamReader(strPathFileName)
                ' Each pass counts at most one key line. A pass whose lines are all skipped up to
                ' the end of the file leaves through the Exit Do without counting.
                Do Until objReader.EndOfStream
                    ' The line read here goes straight into the skip test below, so a key line
                    ' read here is counted without reading any further.
                    strLine = objReader.ReadLine()
                    ' Bracket lines are skipped as well, so only key lines are counted. This must
                    ' match the lines LoadLanguageFile stores; storing more lines than were
                    ' counted runs past the end of StrTranslation.
                    While strLine IsNot Nothing AndAlso (strLine = "" Or Left(strLine, 1) = ";" Or Left(strLine, 1) = "[")
                        strLine = objReader.ReadLine()
                    End While
                    ' This is reached when only blank, ";" or bracket lines remain before the end
                    ' of the file.
                    If strLine Is Nothing Then Exit Do
                    ' For a file with 120 key lines, the counter reaches 120 and the function
                    ' returns "119".
                    TabCounter += 1
                Loop
            End Using
            ' TranslationCounter is set here as a side effect. Translate searches rows 0 to
            ' TranslationCounter, so it only sees the new file once this has run.
            TranslationCounter = TabCounter - 1
            ' TranslationCounter is an Integer and the function returns a String. The value goes
            ' back as text such as "119", and LoadLanguageFile turns it into an Integer again.
            ReadNumberOfTranslations = TranslationCounter
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            ' TranslationCounter keeps whatever value it had before the failing call.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the text for a key from any section, comparing without regard to case. An unknown
    ''' key ends the program.
    ''' </summary>
    Public Function Translate(Input As String) As String
        ' A failure inside the lookup, which the Catch below logs, leaves this "" as the result.
        Translate = ""
        ' An empty input or "--" is returned as it is, without a lookup and without an error.
        If Input = "" Or Input = "--" Then
            ' Callers can pass an empty or "--" placeholder, for example an unset
            ' StrSmartMeter(19), and get it back unchanged instead of stopping the program.
            Translate = Input
        Else
            ' An exception during the search, such as StrTranslation not yet dimensioned, is
            ' logged. The function then returns "" instead of ending the program.
            Try
                ' The search ignores the section, and the first match in file order wins. A key
                ' defined in two sections always returns the text of the earlier one.
                For mycounter As Integer = 0 To TranslationCounter
                    'availability of translations has been tested
                    If Input.ToLower = StrTranslation(mycounter, 1).ToLower Then
                        'translation available so replace the string
                        Translate = StrTranslation(mycounter, 2)
                        ' A match returns at once, so the rest of the table is not searched and
                        ' the ErrorMessage check below is skipped.
                        Exit Function
                    End If
                Next
                ' This is only reached when no row matched, because a match leaves the function. A
                ' missing key therefore always ends the program.
                If Translate = Nothing Then ErrorMessage(Input) 'because translation is not yet available
            Catch ex As Exception
                ' Logged errors here do not reach the caller. A label filled from Translate then
                ' shows an empty text.
                SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Shows a fatal message about a missing key and ends the process; it never returns to the
    ''' caller.
    ''' </summary>
    Private Sub ErrorMessage(Obj As String)
        Dim Resp As Integer
        ' "ErrorInLanguageFile", "VariableDoesNotExist" and "ProgramWillShutDown" must exist in
        ' every language file, because a miss here enters ErrorMessage again through Translate.
        ' "VariableDoesNotExist" takes the missing name at {0}.
        Resp = MsgBox(Translate("ErrorInLanguageFile") & " " & String.Format(Translate("VariableDoesNotExist"), Obj) & vbCr & Translate("ProgramWillShutDown"), MsgBoxStyle.Critical, "Peltabex")
        ' The splash stays visible while ExitProgram runs and is hidden just before End stops the
        ' process.
        Frm_Splash.Visible = True
        ' ExitProgram runs before End. Everything it does must finish while the splash is shown,
        ' because End stops the process right after.
        Frm_Main.ExitProgram(True)
        Frm_Splash.Visible = False
        End
    End Sub

    ''' <summary>
    ''' Tab pages are matched by Name, not by position, so their order and presence on the form do
    ''' not matter. This uses the Trl values, so it must run after they are set.
    ''' </summary>
    Private Sub TranslateTabPages()
        ' Errors are logged and not thrown, so a failure part way through leaves the rest of the
        ' tab and firmware texts unchanged.
        Try
            ' Every tab page on the main form is checked against each Name in turn. A tab with any
            ' other Name keeps its caption.
            For mytablength As Integer = 0 To Frm_Main.TabMain.TabCount - 1
                ' TrlOverview must already be set by MultipleTranslations. This method is called
                ' only at its end.
                If Frm_Main.TabMain.TabPages(mytablength).Name = "Overview" Then
                    Frm_Main.TabMain.TabPages(mytablength).Text = TrlOverview
                End If
                ' The LCD tab text comes from Translate("LCD") directly rather than from a Trl
                ' field. The "LCD" key is therefore required in every language file.
                If Frm_Main.TabMain.TabPages(mytablength).Name = "LCD" Then Frm_Main.TabMain.TabPages(mytablength).Text = Translate("LCD")
                ' The tab caption and cnstSolarBoiler get the same translated name from one
                ' lookup.
                If Frm_Main.TabMain.TabPages(mytablength).Name = "Solarboiler" Then
                    Frm_Main.TabMain.TabPages(mytablength).Text = TrlSolarboiler
                    ' cnstSolarBoiler and cnstSmartMeter take the translated names, so their
                    ' values change with the language.
                    cnstSolarBoiler = TrlSolarboiler
                End If
                ' cnstSmartMeter is set together with the Smartmeter tab caption, so the two
                ' always show the same text.
                If Frm_Main.TabMain.TabPages(mytablength).Name = "Smartmeter" Then
                    Frm_Main.TabMain.TabPages(mytablength).Text = TrlSmartMeter
                    cnstSmartMeter = TrlSmartMeter
                End If
            Next
            ' These three keys are looked up on every call. Each must exist, or Translate ends the
            ' program.
            Frm_Main.LblFirmwareVersionLowerScreen.Text = Translate("firmwareVersion")
            Frm_Main.LblFirmwareRevisionLowerScreen.Text = Translate("firmwareRevision")
            Frm_Main.LblFirmwareDateLowerScreen.Text = Translate("firmwareDate")

            'Translate Tabs on Parameters screen
            For mytablength As Integer = 0 To Frm_parameters.TabParameters.TabCount - 1
                ' The parameters form is handled by Name in the same way. Only these four tabs are
                ' set here; its other tabs get their captions from [frmparameters] keys.
                If Frm_parameters.TabParameters.TabPages(mytablength).Name = "General" Then Frm_parameters.TabParameters.TabPages(mytablength).Text = TrlGeneral
                If Frm_parameters.TabParameters.TabPages(mytablength).Name = "LCD" Then Frm_parameters.TabParameters.TabPages(mytablength).Text = Translate("LCD")
                If Frm_parameters.TabParameters.TabPages(mytablength).Name = "Solarboiler" Then Frm_parameters.TabParameters.TabPages(mytablength).Text = TrlSolarboiler
                If Frm_parameters.TabParameters.TabPages(mytablength).Name = "Smartmeter" Then Frm_parameters.TabParameters.TabPages(mytablength).Text = TrlSmartMeter
            Next

            ' The current tab's device screen is redrawn only after start-up and only with an
            ' existing database. The choice is made from the group in
            ' StrInverter(CurrentTabNumber, 2).
            If Not BlNewDatabase And Not BLstartingUp Then
                ' The comparisons are separate Ifs. A group that matches none of the constants
                ' redraws nothing, and one that matched more than one would redraw more than once.
                If StrInverter(CurrentTabNumber, 2) = cnstGroupSoladin Then Soladin600.Soladin600ScreenOn(CurrentTabNumber)
                If StrInverter(CurrentTabNumber, 2) = cnstGroupWindmaster Then Windmaster500.Windmaster500ScreenOn(CurrentTabNumber)
                If StrInverter(CurrentTabNumber, 2) = cnstGroupOK4 Then OK4.OK4ScreenOn(CurrentTabNumber)
                If StrInverter(CurrentTabNumber, 2) = cnstGroupChint Then Chint.ChintScreenOn(CurrentTabNumber)
                If StrInverter(CurrentTabNumber, 2) = cnstGroupTress Then Tress.TressScreenOn(CurrentTabNumber)
                ' Both Mastervolt groups use the same screen routine.
                If StrInverter(CurrentTabNumber, 2) = cnstGroupMastervoltXS Or StrInverter(CurrentTabNumber, 2) = cnstGroupMastervoltQS Then Mastervolt.MastervoltScreenOn(CurrentTabNumber)

            End If
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            ' The firmware labels or the device redraw are skipped when an earlier step throws.
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared Trl texts and the controls that several forms have in common, then
    ''' translates the tab pages. StrTranslation must already be loaded.
    ''' </summary>
    Public Sub MultipleTranslations()
        ' One failing assignment stops every later one, including the final call to
        ' TranslateTabPages. The controls below it then keep their older texts.
        Try
            ' Each Translate call ends the program when its key is missing. Every key named in
            ' this method must therefore exist in every language file, in any section.
            TrlNone = Translate("None")
            ' "Currency" and "currency" find the same row, because Translate ignores case. After a
            ' load this assigns the value LoadLanguageFile has already set.
            TrlCurrency = Translate("Currency")
            TrlConnectedWith = Translate("ConnectedWith")
            TrlNotConnectedWith = Translate("NotConnectedWith")
            TrlLCDOverview = Translate("LCDOverview")
            TrlLCDPower = Translate("LCDPower")
            TrlLCDPeakPower = Translate("LCDPeakPower")
            TrlSleepMode = Translate("SleepMode")
            TrlLCDDailyYield = Translate("LCDDailyYield")
            TrlLCDTotalYield = Translate("LCDTotalYield")
            TrlLCDCO2Saved = Translate("LCDCO2Saved")
            TrlConnected = Translate("Connected")
            TrlNotConnected = Translate("NotConnected")
            TrlTotal = Translate("Total")
            TrlGeneral = Translate("General")
            TrlOverview = Translate("Overview")
            TrlSolarboiler = Translate("Solarboiler")
            TrlSmartMeter = Translate("SmartMeter")
            TrlCloseForm = Translate("CloseForm")
            ' This key has the same name as the "lblnumberoffilesinqueue" entry of
            ' [frmparameters]. Translate returns the first row with that key in file order, so the
            ' shared text comes from that entry unless an earlier section also defines it.
            TrlNumberOfFilesInQueue = Translate("LblNumberOfFilesInQueue")
            TrlDataOk = Translate("DataOk")
            TrlDataError = Translate("DataError")
            TrlNext = Translate("Next")
            TrlPrevious = Translate("Previous")
            TrlComPort = Translate("ComPort")
            TrlIPAddress = Translate("IPAddress")
            TrlPortnumber = Translate("PortNumber")
            TrlReadingHistory = Translate("ReadingHistory")
            TrlCommunicating = Translate("Communicating")
            ' The paging button reads Next on the first page and Previous on every other page.
            If StartPageCounter = 0 Then
                Frm_Main.BtnNextPreviousPage.Text = TrlNext
            Else
                Frm_Main.BtnNextPreviousPage.Text = TrlPrevious
            End If

            Dim ReadInterval As String
            ' One lookup feeds both read-interval labels, so they always show the same text.
            ReadInterval = Translate("ReadInterval")
            Frm_parameters.LblReadInterval2.Text = ReadInterval
            Frm_parameters.LblInverterReadInterval.Text = ReadInterval
            ' The parameters screen shows the currency as it is, without the period added on the
            ' charts screen.
            Frm_parameters.LblCurrency.Text = TrlCurrency
            ' The charts screen shows the currency with a trailing period, for example "EUR." when
            ' Currency is "EUR".
            Frm_Charts.LblCurrency.Text = TrlCurrency & "."
            Frm_Charts.LblCurrency2.Text = TrlCurrency & "."
            Frm_Charts.LblCurrency3.Text = TrlCurrency & "."

            ' Every form's close button gets the same text here, not from its own section.
            Frm_AddDSSBoiler.BtnCloseForm.Text = TrlCloseForm
            Frm_parameters.BtnCloseForm.Text = TrlCloseForm
            Frm_Charts.BtnCloseForm.Text = TrlCloseForm
            Frm_AddOK4Inverter.BtnCloseForm.Text = TrlCloseForm
            Frm_AddMastervoltInverter.BtnCloseForm.Text = TrlCloseForm
            Frm_InverterErrors.BtnCloseForm.Text = TrlCloseForm
            Frm_RemoveDevice.BtnCloseForm.Text = TrlCloseForm
            Frm_AddChintInverter.BtnCloseForm.Text = TrlCloseForm
            Frm_AddSoladinInverter.BtnCloseForm.Text = TrlCloseForm
            Frm_AddGroWattInverter.BtnCloseForm.Text = TrlCloseForm
            Frm_AddSmartMeter.BtnCloseForm.Text = TrlCloseForm
            Frm_AddSolarEdgeInverter.BtnCloseForm.Text = TrlCloseForm
            Frm_MergeSystems.BtnCloseForm.Text = TrlCloseForm


            Dim Day As String
            ' The same "Day" text is used for the day label on the parameters screen.
            Day = Translate("Day")
            Frm_parameters.LblDay.Text = Day

            Dim Month As String
            ' One "Month" lookup serves both screens. Only the charts copy gets the colon.
            Month = Translate("Month")
            Frm_parameters.LblMonth.Text = Month
            ' Month and Year labels on the charts screen get a trailing colon.
            Frm_Charts.LblMonth.Text = Month & ":"

            Dim Year As String
            ' "Year" is also looked up again for LblSolarLogYear in TranslateSolarlogTab. Both
            ' calls return the same row.
            Year = Translate("Year")
            Frm_parameters.LblYear.Text = Year
            Frm_parameters.LblYear.Text = Year
            Frm_Charts.LblYear.Text = Year & ":"

            Dim operatinghours As String
            ' This one text replaces the per-section entries for the main-screen, boiler and
            ' charts operating-hour labels. It is the same key that TranslateAddChintInverter and
            ' TranslateAddSoladinInverter use for their own labels.
            operatinghours = Translate("OperatingHours")
            Frm_Main.LblOperatingHoursLowerScreen.Text = operatinghours
            Frm_Main.LblBoilerOperatingHours.Text = operatinghours
            Frm_Charts.LblOperatingHours.Text = operatinghours

            Dim Brand As String
            ' The lower-case key "brand" works because Translate ignores case. The same text
            ' labels the inverter brand and both meter-manufacturer labels.
            Brand = Translate("brand")
            Frm_parameters.LblBrand.Text = Brand
            Frm_parameters.LblElecMeterManufacturer.Text = Brand
            Frm_AddSmartMeter.LblManufacturer.Text = Brand

            Dim Type As String
            ' One "Type" text fills three type labels. TranslateAddSmartMeter can then replace the
            ' add-meter copy with its "lbltypemeter" entry.
            Type = Translate("Type")
            Frm_parameters.LblType.Text = Type
            Frm_parameters.LblElecMetertype.Text = Type
            Frm_AddSmartMeter.LblTypeMeter.Text = Type

            Dim SerialNumber As String
            ' The serial number text goes to six labels on three forms. Any per-section entry for
            ' these labels that was applied earlier in the load is replaced here.
            SerialNumber = Translate("SerialNumber")
            Frm_parameters.LblSerialNumber.Text = SerialNumber
            Frm_parameters.LblElecMeterSerialNumber.Text = SerialNumber
            Frm_parameters.LblOtherMeterSerailNumber.Text = SerialNumber
            Frm_AddChintInverter.LblSerialNumber.Text = SerialNumber
            Frm_AddSmartMeter.LblSerialNumberElectricityMeter.Text = SerialNumber
            Frm_AddSmartMeter.LblSerialSecondMeter.Text = SerialNumber

            Dim DoneFor As String
            ' The local name differs from the key, but the key "TimeTelegramReceivedAt" decides
            ' the text.
            DoneFor = Translate("TimeTelegramReceivedAt")
            Frm_AddSmartMeter.LblTimeTelegramReceivedAt.Text = DoneFor

            Dim LastUpdateReceivedat As String
            ' The last-update text is shared by the add-meter form and the parameters form.
            LastUpdateReceivedat = Translate("LastUpdateReceivedAt")
            Frm_AddSmartMeter.LblLastUpdateReceivedat.Text = LastUpdateReceivedat
            Frm_parameters.LblLastUpdateReceivedat.Text = LastUpdateReceivedat


            Dim LastTelegram As String
            ' The variable is reused for a second key below. The two group boxes therefore get
            ' different texts from the keys "Consumption" and "feedIn".
            LastTelegram = Translate("Consumption")
            Frm_Main.grpConsumption.Text = LastTelegram

            LastTelegram = Translate("feedIn")
            Frm_Main.grpFeedIn.Text = LastTelegram

            Dim ActualData As String
            ' One text names both the label and the group box.
            ActualData = Translate("ActualData")
            Frm_Main.LblActualData.Text = ActualData
            Frm_Main.grpActualData.Text = ActualData

            ' Every add-device form and the three connection choices on the parameters form share
            ' one COM port text. TranslateAddMastervoltInverter can replace its copy afterwards
            ' with its own "rdbcomport" entry.
            Frm_AddDSSBoiler.RdbComPort.Text = TrlComPort
            Frm_AddOK4Inverter.RdbComPort.Text = TrlComPort
            Frm_AddGroWattInverter.RdbComPort.Text = TrlComPort
            Frm_AddMastervoltInverter.RdbComPort.Text = TrlComPort
            Frm_AddChintInverter.RdbComPort.Text = TrlComPort
            Frm_AddSoladinInverter.RdbComPort.Text = TrlComPort
            Frm_AddTressInverter.RdbComPort.Text = TrlComPort
            Frm_AddSolarEdgeInverter.RdbComPort.Text = TrlComPort
            Frm_AddSmartMeter.RdbComPort.Text = TrlComPort
            Frm_parameters.RdbSmartMeterComPort.Text = TrlComPort
            Frm_parameters.RdbInverterComPort.Text = TrlComPort
            Frm_parameters.RdbLCDComport.Text = TrlComPort

            ' The IP address option gets the same shared text on all these forms.
            Frm_AddDSSBoiler.RdbIpAddress.Text = TrlIPAddress
            Frm_AddOK4Inverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddGroWattInverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddSolarEdgeInverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddMastervoltInverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddChintInverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddSoladinInverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddTressInverter.RdbIpAddress.Text = TrlIPAddress
            Frm_AddSmartMeter.RdbIpAddress.Text = TrlIPAddress
            Frm_parameters.RdbInverterIpAddress.Text = TrlIPAddress
            Frm_parameters.RdbSmartMeterIpAddress.Text = TrlIPAddress
            Frm_parameters.RdbLCDIPaddress.Text = TrlIPAddress

            ' Port-number labels share TrlPortnumber. TranslateAddSoladinInverter can replace the
            ' Soladin copy with its "lblportnumber" entry.
            Frm_AddDSSBoiler.LblPortNumber.Text = TrlPortnumber
            Frm_AddOK4Inverter.LblPortNumber.Text = TrlPortnumber
            Frm_AddGroWattInverter.LblPortNumber.Text = TrlPortnumber
            Frm_AddSolarEdgeInverter.LblPortNumber.Text = TrlPortnumber
            Frm_AddMastervoltInverter.LblPortNumber.Text = TrlPortnumber
            Frm_AddChintInverter.LblPortNumber.Text = TrlPortnumber
            Frm_AddSoladinInverter.LblPortNumber.Text = TrlPortnumber
            Frm_parameters.LblInverterPortNumber.Text = TrlPortnumber
            Frm_parameters.LblSmartMeterPortNumber.Text = TrlPortnumber
            Frm_parameters.LblLCDPort.Text = TrlPortnumber

            ' This must stay last, because it reads TrlOverview, TrlGeneral, TrlSolarboiler and
            ' TrlSmartMeter, which are set above.
            TranslateTabPages()
        Catch ex As Exception
            ' Because TranslateTabPages is the last step, an error anywhere above leaves the tab
            ' captions and cnstSolarBoiler or cnstSmartMeter unchanged.
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies only the [frmcharts] entries. MultipleTranslations runs first here, so the
    ''' section's own texts win over the shared ones, the opposite of LoadLanguageFile.
    ''' </summary>
    Public Sub TranslateChartsForm()
        ' The section filter below makes this method independent of the order of sections in the
        ' file.
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            ' This first redoes every shared text and the tab pages for all forms, not only the
            ' charts form. It can also redraw the current device screen through TranslateTabPages.
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_Charts
                ' The bound is TranslationCounter, set when the file was counted. Before any
                ' language has been counted it is 0, and the loop reads only row 0.
                For TabCounter As Integer = 0 To TranslationCounter
                    ' Filtering by section means the same key in another section cannot interfere,
                    ' unlike lookups through Translate.
                    If StrTranslation(TabCounter, 0).ToLower = "frmcharts" Then 'name of form
                        ' The text is applied unchanged. None of the charts entries go through
                        ' String.Format.
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            ' There is no Case Else. Keys of this section that are not listed are
                            ' skipped without a message, unlike during LoadLanguageFile.
                            Case "frmcharts" : .Text = TranslateString
                            Case "tabdailycharts" : .TabDailyCharts.Text = TranslateString
                            Case "lblaveragepower" : .LblAveragePower.Text = TranslateString
                            Case "lblwatt" : .LblWatt.Text = TranslateString
                            Case "lbldailyyield" : .LblDailyYield.Text = TranslateString
                            Case "lblkwh" : .LblkWh.Text = TranslateString
                            Case "lblkwhkwp" : .LblkWhkWp.Text = TranslateString
                            Case "lblmoneysaved" : .LblMoneySaved.Text = TranslateString
                            Case "grpshowdetails" : .grpShowDetails.Text = TranslateString
                            Case "chkpower" : .ChkPower.Text = TranslateString
                            Case "chkyield" : .ChkYield.Text = TranslateString
                            Case "chkpanelvoltage" : .ChkPanelVoltage.Text = TranslateString
                            Case "chktemperature" : .ChkTemperature.Text = TranslateString
                            Case "lblinverterday" : .LblInverterDay.Text = TranslateString
                            Case "tabmonthlyyearlycharts" : .TabMonthlyYearlyCharts.Text = TranslateString
                            Case "lblstartdatesystem" : .LblstartDateSystem.Text = TranslateString
                            Case "lblnumberofdaysinoperation" : .LblNumberOfDaysInOperation.Text = TranslateString
                            Case "lblredemption" : .LblRedemption.Text = TranslateString
                            ' Because this runs after MultipleTranslations, an "lblcurrency2"
                            ' entry replaces the "Currency." text set there.
                            Case "lblcurrency2" : .LblCurrency2.Text = TranslateString
                            Case "lblleastproducedat" : .LblLeastProducedAt.Text = TranslateString
                            Case "lblmostproducedat" : .LblMostProducedAt.Text = TranslateString
                            Case "lbloperatinghours" : .LblOperatingHours.Text = TranslateString
                            Case "lblhours" : .LblHours.Text = TranslateString
                            Case "lblyield" : .LblYield.Text = TranslateString
                            Case "lblkwh2" : .LblkWh2.Text = TranslateString
                            Case "lblkwhkwp2" : .LblkWhkWp2.Text = TranslateString
                            Case "lblaverage" : .LblAverage.Text = TranslateString
                            Case "lblkwhperday" : .LblkWhPerDay.Text = TranslateString
                            Case "lblmoneysaved2" : .LblMoneySaved2.Text = TranslateString
                            Case "lblcurrency3" : .LblCurrency3.Text = TranslateString
                            Case "lblco2saved" : .LblCO2Saved.Text = TranslateString
                            Case "lblkg" : .LblKg.Text = TranslateString
                            Case "lblinvertermonthyear" : .LblInverterMonthYear.Text = TranslateString
                            ' This method is the only place that applies "btncloseform"; the same
                            ' key in [frmcharts] reaches ErrorMessage in LoadLanguageFile.
                            Case "btncloseform" : .BtnCloseForm.Text = TranslateString
                            Case "lblcalculating" : .LblCalculating.Text = TranslateString
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddchintinverter] entries after the shared texts, then four labels taken
    ''' from keys in any section.
    ''' </summary>
    Public Sub TranslateAddChintInverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            ' The shared COM port, IP address, port and serial number texts are written first. The
            ' section entries below then win over them on this form.
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddChintInverter
                For TabCounter As Integer = 0 To TranslationCounter
                    ' The section is lower-cased before the comparison. A header written as
                    ' [FrmAddChintInverter] in the file still matches.
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddchintinverter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            Case "frmaddchintinverter" : .Text = TranslateString
                            Case "lbltypeinverter" : .LblTypeInverter.Text = TranslateString
                            Case "lblmaxpoweroutput" : .LblMaxPowerOutput.Text = TranslateString
                            Case "lblserialnumber" : .LblSerialNumber.Text = TranslateString
                            Case "lblnumberofstrings" : .LblNumberOfStrings.Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverter" : .BtnAddInverter.Text = TranslateString
                        End Select
                    End If
                Next
                ' "firmwareversion" matches the "firmwareVersion" key used in TranslateTabPages,
                ' because Translate ignores case.
                .LblFirmwareVersion.Text = Translate("firmwareversion")
                ' These labels are filled by key alone. Each key must exist somewhere in the file,
                ' or Translate ends the program.
                .LblManufacturer.Text = Translate("Manufacturer")
                .LblDeliveredPower.Text = Translate("DeliveredPower")
                .LblOperatingHours.Text = Translate("OperatingHours")
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddtressinverter] entries after the shared texts, then the manufacturer
    ''' and delivered-power labels.
    ''' </summary>
    Public Sub TranslateAddTressInverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            ' The shared texts come first here as well, so [frmaddtressinverter] entries replace
            ' the shared COM port and IP address texts on this form.
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddTressInverter
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddtressinverter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            Case "frmaddtressinverter" : .Text = TranslateString
                            Case "lbltypeinverter" : .LblTypeInverter.Text = TranslateString
                            Case "lblmaxpoweroutput" : .LblMaxPowerOutput.Text = TranslateString
                            Case "lblserialnumber"
                            Case "lblnumberofstrings" : .LblNumberOfStrings.Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverter" : .BtnAddInverter.Text = TranslateString
                        End Select
                    End If
                Next
                ' These two labels are filled by key, in any section. The same "Manufacturer" and
                ' "DeliveredPower" keys are used by the Chint and Soladin forms.
                .LblManufacturer.Text = Translate("Manufacturer")
                .LblDeliveredPower.Text = Translate("DeliveredPower")
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddsoladininverter] entries after the shared texts. Here an
    ''' "lblportnumber" entry replaces the shared port-number text.
    ''' </summary>
    Public Sub TranslateAddSoladinInverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            ' MultipleTranslations sets the shared port text before the loop, so an
            ' "lblportnumber" entry in this section replaces it.
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddSoladinInverter
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddsoladininverter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            Case "frmaddsoladininverter" : .Text = TranslateString
                            Case "lblportnumber" : .LblPortNumber.Text = TranslateString
                            Case "lbltypeinverter" : .LblTypeInverter.Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverter" : .BtnAddInverter.Text = TranslateString
                        End Select
                    End If
                Next
                ' The same four key lookups as on the Chint form give the Soladin form identical
                ' texts for these labels.
                .LblFirmwareVersion.Text = Translate("firmwareversion")
                .LblManufacturer.Text = Translate("Manufacturer")
                .LblDeliveredPower.Text = Translate("DeliveredPower")
                .LblOperatingHours.Text = Translate("OperatingHours")
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddok4inverter] entries after the shared texts.
    ''' </summary>
    Public Sub TranslateAddOK4Inverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            ' Only the title, two buttons and three labels are applied again here. The
            ' search-progress labels keep the texts from the last LoadLanguageFile.
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddOK4Inverter
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddok4inverter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            Case "frmaddok4inverter" : .Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverters" : .BtnAddInverters.Text = TranslateString
                            Case "lblnumberofinvertersconnected" : .LblNumberOfInvertersConnected.Text = TranslateString
                            Case "lblunknown" : .LblUnknown.Text = TranslateString
                            Case "lblnumberofretries" : .LblNumberOfRetries.Text = TranslateString
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddgrowattinverter] entries after the shared texts.
    ''' </summary>
    Public Sub TranslateAddGroWattInverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddGroWattInverter
                For TabCounter As Integer = 0 To TranslationCounter
                    ' This comparison has no trailing comment, but it filters by section name in
                    ' the same way as the other methods.
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddgrowattinverter" Then
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            ' Only the title and the two buttons are refreshed. The inverter-count
                            ' and unknown labels keep their texts from the last language load.
                            Case "frmaddgrowattinverter" : .Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverters" : .BtnAddInverters.Text = TranslateString
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddsolaredgeinverter] entries after the shared texts.
    ''' </summary>
    Public Sub TranslateAddSolarEdgeInverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddSolarEdgeInverter
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddsolaredgeinverter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            ' Entries are read from the [frmaddsolaredgeinverter] section and
                            ' applied to Frm_AddSolarEdgeInverter.
                            Case "frmaddsolaredgeinverter" : .Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverters" : .BtnAddInverters.Text = TranslateString
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddmastervoltinverter] entries. Here "rdbcomport" replaces the shared COM
    ''' port text.
    ''' </summary>
    Public Sub TranslateAddMastervoltInverter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddMastervoltInverter
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddmastervoltinverter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            Case "frmaddmastervoltinverter" : .Text = TranslateString
                            ' Because MultipleTranslations has already written TrlComPort, this
                            ' entry is what stays visible on the Mastervolt form.
                            Case "rdbcomport" : .RdbComPort.Text = TranslateString
                            Case "btnsearchinverter" : .BtnSearchInverter.Text = TranslateString
                            Case "btnaddinverters" : .BtnAddInverters.Text = TranslateString
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the [frmaddsmartmeter] entries after the shared texts.
    ''' </summary>
    Public Sub TranslateAddSmartMeter()
        Dim CurrentTabName As String, TestString As String, TranslateString As String
        Try
            ' The shared texts give LblTypeMeter the "Type" text and LblManufacturer the "brand"
            ' text first. Both are replaced below.
            MultipleTranslations()
            CurrentTabName = ""
            With Frm_AddSmartMeter
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmaddsmartmeter" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            Case "frmaddsmartmeter" : .Text = TranslateString
                            ' An "lbltypemeter" entry replaces the shared "Type" text on this
                            ' form. LoadLanguageFile would reject the same key.
                            Case "lbltypemeter" : .LblTypeMeter.Text = TranslateString
                            Case "btnsearchsmartmeter" : .BtnSearchSmartMeter.Text = TranslateString
                            Case "btnaddmeter" : .BtnAddMeter.Text = TranslateString
                        End Select
                    End If
                Next
                ' The wait label always starts empty, whatever the file says for it.
                .LblWaitForSignal.Text = ""
                ' This replaces the shared "brand" text on LblManufacturer with the "Manufacturer"
                ' entry.
                .LblManufacturer.Text = Translate("Manufacturer")
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Only the two selection labels are refreshed here; the title and the button keep their last
    ''' texts.
    ''' </summary>
    Public Sub TranslateMerge2Systems()
        Dim TestString As String, TranslateString As String
        Try
            ' MultipleTranslations still runs first, so every shared text is refreshed even though
            ' only two labels of this form are set here.
            MultipleTranslations()
            With Frm_MergeSystems
                For TabCounter As Integer = 0 To TranslationCounter
                    If StrTranslation(TabCounter, 0).ToLower = "frmmergesystems" Then 'name of form
                        TranslateString = StrTranslation(TabCounter, 2) 'text to be translated
                        TestString = StrTranslation(TabCounter, 1) 'name of item to be translated
                        'here he translastion itself
                        Select Case TestString.ToLower
                            ' Unknown keys in [frmmergesystems] are ignored here. There is no Case
                            ' Else.
                            Case "lblselectfirstpvsystemtomerge" : .LblSelectFirstPVSystemToMerge.Text = TranslateString
                            Case "lblselectsecondpvsystemtomerge" : .LblSelectSecondPVSystemToMerge.Text = TranslateString
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Texts are looked up by key alone, so these keys may sit in any section, such as
    ''' [frmparameters].
    ''' </summary>
    Public Sub TranslateSolarlogTab()
        Try
            MultipleTranslations()
            With Frm_parameters
                ' These keys are also entries of [frmparameters]. Translate returns the first row
                ' with the key anywhere in the file, so an earlier section with the same key would
                ' win here.
                .TabHours.Text = Translate("TabHours")
                .grpSolarlogChartStartTime.Text = Translate("grpSolarlogChartStartTime")
                .grpSolarlogChartEndTime.Text = Translate("grpSolarlogChartEndTime")
                .grpPrecentage.Text = Translate("grpPrecentage")

                'start times
                .LblstartJan.Text = Translate("Jan")
                ' "feb" finds the same entry as "Feb", because lookup ignores case.
                .LblstartFeb.Text = Translate("feb")
                .LblstartMar.Text = Translate("Mar")
                .LblstartApr.Text = Translate("Apr")
                .LblstartMay.Text = Translate("May")
                .LblstartJun.Text = Translate("Jun")
                .LblstartJul.Text = Translate("Jul")
                .LblstartAug.Text = Translate("Aug")
                .LblstartSep.Text = Translate("Sep")
                .LblstartOct.Text = Translate("Oct")
                .LblstartNov.Text = Translate("Nov")
                .LblstartDec.Text = Translate("Dec")

                'End times
                .LblEndJan.Text = Translate("Jan")
                .LblEndFeb.Text = Translate("feb")
                .LblEndMar.Text = Translate("Mar")
                .LblEndApr.Text = Translate("Apr")
                .LblEndMay.Text = Translate("May")
                .LblEndJun.Text = Translate("Jun")
                .LblEndJul.Text = Translate("Jul")
                .LblEndAug.Text = Translate("Aug")
                .LblEndSep.Text = Translate("Sep")
                .LblEndOct.Text = Translate("Oct")
                .LblEndNov.Text = Translate("Nov")
                .LblEndDec.Text = Translate("Dec")

                'Percentage
                .LblPercentageJan.Text = Translate("Jan")
                .LblPercentageFeb.Text = Translate("feb")
                .LblPercentageMar.Text = Translate("Mar")
                .LblPercentageApr.Text = Translate("Apr")
                .LblPercentageMay.Text = Translate("May")
                .LblPercentageJun.Text = Translate("Jun")
                .LblPercentageJul.Text = Translate("Jul")
                .LblPercentageAug.Text = Translate("Aug")
                .LblPercentageSep.Text = Translate("Sep")
                .LblPercentageOct.Text = Translate("Oct")
                .LblPercentageNov.Text = Translate("Nov")
                .LblPercentageDec.Text = Translate("Dec")

                ' "Year" is the same shared key MultipleTranslations uses. The Solarlog year label
                ' therefore matches the other year labels.
                .LblSolarLogYear.Text = Translate("Year")
                .BtnCalculate.Text = Translate("Calculate")
                .TabInfo.Text = Translate("TabInfo")
                .LblHPTitel.Text = Translate("LblHPTitel")
                .LblHPBetreiber.Text = Translate("LblHPBetreiber")
                .LblHPEmail.Text = Translate("LblHPEmail")
                .LblHPStandort.Text = Translate("LblHPStandort")
                .LblHPModul.Text = Translate("LblHPModul")
                .LblHPWR.Text = Translate("LblHPWR")
                .LblHPLeistung.Text = Translate("LblHPLeistung")
                .LblHPInbetrieb.Text = Translate("LblHPInbetrieb")
                .LblHPAusricht.Text = Translate("LblHPAusricht")
                .TabBanner.Text = Translate("TabBanner")
                .LblBannerZeile1.Text = Translate("LblBannerZeile1")
                .LblBannerZeile2.Text = Translate("LblBannerZeile2")
                .LblBannerZeile3.Text = Translate("LblBannerZeile3")
                .LblBannerLink.Text = Translate("LblBannerLink")
                ' The banner location is a path, not a translated text.
                .LblBannerLocation.Text = SolarLogDirectory & "banner.html"
            End With
        Catch ex As Exception
            ' An error part way through leaves the later labels with their previous texts, because
            ' the assignments run in order.
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the meter labels on the parameters and add-meter screens. Tariff labels are built from
    ''' one key plus a fixed suffix, for example "Consumed power" plus " T1:".
    ''' </summary>
    Public Sub TranslateSmartMeterTab()
        Try
            ' The shared texts are refreshed before the meter labels. None of the labels set below
            ' are touched by MultipleTranslations.
            MultipleTranslations()
            With Frm_parameters
                ' Every key in this method is looked up by key alone. Each one must exist
                ' somewhere in the file.
                .TabElectricityMeter.Text = Translate("Electricity")
                .LblTelegram.Text = Translate("Telegram")
                ' The same key serves both tariffs, only the suffix differs. "ConsumedPowerT" with
                ' text "Consumed power" gives "Consumed power T1:" and "Consumed power T2:".
                .LblConsumedPowerT1.Text = Translate("ConsumedPowerT") & " T1:"
                .LblConsumedPowerT2.Text = Translate("ConsumedPowerT") & " T2:"
                .LblDeliveredPowerT1.Text = Translate("DeliveredPowerT") & " T1:"
                .LblDeliveredPowerT2.Text = Translate("DeliveredPowerT") & " T2:"
                .LblCurrenttariff.Text = Translate("Currenttariff")
                .LblCurrentPowerConsumption.Text = Translate("Consumption")
                .LblCurrentPowerFeedIn.Text = Translate("feedIn")
                ' StrSmartMeter(19) is shown here as it is, with a colon, and is not passed
                ' through Translate.
                .TabOtherMeter.Text = StrSmartMeter(19) & ":"
                ' The second-meter units label uses its own key on both forms.
                .LblConsumedUnitsM2.Text = Translate("ConsumedUnitsM2")
            End With

            With Frm_AddSmartMeter
                ' The add-meter form builds its tariff labels from the "Consumption" and "feedIn"
                ' keys, not from "ConsumedPowerT" and "DeliveredPowerT". The two forms can
                ' therefore word them differently.
                .LblConsumedPowerT1.Text = Translate("Consumption") & " T1:"
                .LblConsumedPowerT2.Text = Translate("Consumption") & " T2:"
                .LblDeliveredPowerT1.Text = Translate("feedIn") & " T1:"
                .LblDeliveredPowerT2.Text = Translate("feedIn") & " T2:"
                .LblCurrenttariff.Text = Translate("Currenttariff")
                .LblCurrentPowerConsumption.Text = Translate("Consumption")
                .LblCurrentPowerFeedIn.Text = Translate("feedIn")
                ' StrSmartMeter(19) is shown as it is here too, with a colon, as on the parameters
                ' tab.
                .LblSecondMeterType.Text = StrSmartMeter(19) & ":"
                .LblConsumedUnitsM2.Text = Translate("ConsumedUnitsM2")
            End With
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites Update.ini in LanguageDirectory on every language load. It writes four lines: two
    ''' translated messages, the program folder with a trailing backslash, and the program to start afterwards.
    ''' </summary>
    Private Sub MakeUpdateIniFile()
        Try
            ' A new StreamWriter on a path with no append flag replaces any existing Update.ini.
            ' It uses the writer's default encoding, not the Windows-1252 used to read the
            ' language files.
            Dim objWriter = New System.IO.StreamWriter(LanguageDirectory & "Update.ini")
            ' Both message lines come from Translate. The keys "ConnectingPleaseWait" and
            ' "InstallingVersion" must exist in every language file, or the program ends during
            ' the load.
            objWriter.WriteLine(Translate("ConnectingPleaseWait"))
            objWriter.WriteLine(Translate("InstallingVersion"))
            ' DirectoryPath has no trailing separator, so one is added. A program in "C:\Apps"
            ' writes "C:\Apps\".
            objWriter.WriteLine(My.Application.Info.DirectoryPath & "\")
            ' ExecutablePath is the full path of the running program file, including its name.
            objWriter.WriteLine(Application.ExecutablePath)
            ' Close flushes the four lines to disk. It is reached only when all four writes have
            ' succeeded.
            objWriter.Close()
        Catch ex As Exception
            SaveDebugText("Error in " & Reflection.MethodInfo.GetCurrentMethod.Name & "(" & ex.Message & ")", False)
        End Try
    End Sub


End Module
