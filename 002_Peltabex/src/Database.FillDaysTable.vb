Imports System.IO
Imports System.Reflection

Partial Module Database

    ''' <summary>
    ''' Loads smart-meter settings into the SmartMeter table. It uses the Smartmeter.csv backup when
    ''' that file exists; otherwise it reads the [SmartMeter] block of base_vars.js and turns its
    ''' "name = value" lines into one INSERT. BlDatabasePending stays True while this runs, and the
    ''' splash text is cleared at the end even when the splash form is hidden.
    ''' </summary>
    Public Sub FillSmartMeterTable()
        Dim sValueString As String
        Dim sFieldsString As String
        Dim sResultaat As String

        Dim sPath As String
        Dim lpos As Integer


		BlDatabasePending = True
		If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = Translate("fillSmartMeterTable")

		sPath = BackUpDirectory & "Smartmeter.csv"
		If My.Computer.FileSystem.FileExists(sPath) Then
            ' The import result overwrites VariablesFoundInBaseVarsJS. FillDaysTable and
            ' FillMinutesTable also test this flag before reading SolarLog files, so a failed
            ' import here turns off those fallbacks too.
            VariablesFoundInBaseVarsJS = ImportCSV("SmartMeter", sPath)
        Else

            Try
                ' base_vars.js is parsed only when the flag is already True; otherwise nothing is
                ' written and NumberOfSmartMeters keeps whatever value it had.
                If VariablesFoundInBaseVarsJS Then
                    sPath = SolarLogDirectory & "base_vars.js"
                    sFieldsString = ""
                    sValueString = ""
                    sResultaat = ""
                    Using sr As StreamReader = New StreamReader(sPath)
                        Do While Not sr.EndOfStream
                            sResultaat = sr.ReadLine
                            If sResultaat = "[SmartMeter]" Then
                                ' Collects lines after the [SmartMeter] header until an empty
                                ' line. At end of file ReadLine returns Nothing, which VB compares
                                ' as equal to "", so that also ends the block and triggers the
                                ' write.
                                Do While Len(sResultaat) > 0
                                    sResultaat = sr.ReadLine

                                    If sResultaat <> "" Then
                                        ' The offsets assume exactly one space on each side of
                                        ' "=". For "Name = 'x'" lpos is 6, so the field is Mid(1,
                                        ' 4) = "Name" and the value is Mid(8, 3) = "'x'". Values
                                        ' are copied verbatim, so any quoting must already be in
                                        ' the file.
                                        lpos = InStr(1, sResultaat, "=", CompareMethod.Text)
                                        sFieldsString = sFieldsString & Mid(sResultaat, 1, lpos - 2) & ","
                                        sValueString = sValueString & Mid(sResultaat, lpos + 2, Len(sResultaat) - (lpos + 1)) & ","
                                    Else
                                        ' Wraps the fields as "(f1,f2)" and drops the trailing
                                        ' comma from both lists. WriteToDatabase then strips one
                                        ' leading and one trailing apostrophe from the values, so
                                        ' "'x','y'" ends up as VALUES('x','y').
                                        sFieldsString = "(" & Mid(sFieldsString, 1, Len(sFieldsString) - 1) & ")"
                                        sValueString = Mid(sValueString, 1, Len(sValueString) - 1)

                                        WriteToDatabase("SmartMeter", sValueString, sFieldsString)
                                        sValueString = ""
                                        sFieldsString = ""
                                        ' Set to 1 once a block is written. FillDaysTable checks
                                        ' this count to decide whether each Days row carries the
                                        ' ten smart-meter columns.
                                        NumberOfSmartMeters = 1
                                    End If
                                Loop
                            End If
                        Loop
                    End Using
                End If
            Catch ex As Exception
                SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & " with data in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message & Chr(13), False)
            End Try
        End If
		BlDatabasePending = False
		Frm_Splash.TxtBericht.Text = ""
	End Sub

    ''' <summary>
    ''' Fills the Days table from the Days.csv backup or, when there is none, from SolarLog's
    ''' days_hist.js, and then updates tariff, operating-hour and peak columns from tariff_hours.js.
    ''' In the backup case it returns the import result. It returns True after the SolarLog path
    ''' completes, and False if that path raised an exception.
    ''' </summary>
    Public Function FillDaysTable() As Boolean
        Dim lPos As Integer
        Dim epos As Integer
        Dim sDatStr As String
        Dim sWertString As String
        Dim sTempstr As String
        Dim sResultaat As String
        Dim sPath As String
        Dim sKeepDat As String
        Dim sTxt As String
		Dim lineTxt As String

		BlDatabasePending = True

		sTxt = Translate("fillinDailyTable")
		If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = sTxt

		sPath = BackUpDirectory & "Days.csv"
		If My.Computer.FileSystem.FileExists(sPath) Then
			VariablesFoundInBaseVarsJS = ImportCSV("Days", sPath)
			FillDaysTable = VariablesFoundInBaseVarsJS
		Else


			Try
				If VariablesFoundInBaseVarsJS Then
					sPath = SolarLogDirectory & "days_hist.js"

					If My.Computer.FileSystem.FileExists(sPath) Then
						'Open file for reading
						Using sr As StreamReader = New StreamReader(sPath)
							'Do until end of file
							Do While Not sr.EndOfStream
								sWertString = ""
								sResultaat = ""
								sDatStr = ""
								sResultaat = sr.ReadLine

								' Data lines must start with da[dx++]= and have their first "|" at
								' position 19; any other line is skipped and nothing is written
								' for it.
								If InStr(1, sResultaat, "|", CompareMethod.Text) = 19 Then
									'Find first data line in days_hist.js
									If sResultaat <> "" And Mid(sResultaat, 1, 9) = "da[dx++]=" Then
										' Builds a six-digit key from the two-character fields at
										' positions 17, 14 and 11, in that order. That raw key
										' goes into the first column. The copy re-formatted
										' through StringToDate drives the splash text, the
										' future-date check and IsHoliday.
										sDatStr = Mid(sResultaat, 17, 2) & Mid(sResultaat, 14, 2) & Mid(sResultaat, 11, 2)
										sWertString = "'" & sDatStr & "','"
										sDatStr = Format(StringToDate(sDatStr, True), "yyMMdd")
										If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = sTxt & "  " & sDatStr

										' Compares yyMMdd strings as numbers. A row dated after
										' today gets no values beyond its date.
										If Val(sDatStr) <= Val(Format(Now, "yyMMdd")) Then

											'First the cumulative output is calculated
											'-----------------------------------------
											'Output
											sWertString = sWertString & "0.00','0.00','0.00','"

											If NumberOfSmartMeters > 0 Then
												Dim sSmartMeterKWhtariff_T1 As String = "0.000"
												Dim sSmartMeterKWhtariff_T2 As String = "0.000"
												Dim stempSmartMeterKWhtariff_T1 As String = "0.000"
												Dim stempSmartMeterKWhtariff_T2 As String = "0.000"
												Dim sSmartMeterKWhtariffOut_T1 As String = "0.000"
												Dim sSmartMeterKWhtariffOut_T2 As String = "0.000"
												Dim stempSmartMeterKWhtariffOut_T1 As String = "0.000"
												Dim stempSmartMeterKWhtariffOut_T2 As String = "0.000"
												Dim sSmartMeterkVArtotal As String = "0.000"
												Dim sSmartMeterkWtotal As String = "0.000"
												Dim sReadKWh_T1 As String
												Dim sReadKWh_T2 As String

												' The smart-meter part is "|T1;T2|". Both numbers
												' are read in thousandths and stored with three
												' decimals and a dot separator, so 12345 becomes
												' "12.345".
												lPos = InStr(1, sResultaat, "|", CompareMethod.Text)
												epos = InStr(1, sResultaat, ";", CompareMethod.Text)
												sReadKWh_T1 = (StringToDouble(Mid(sResultaat, lPos + 1, epos - lPos - 1)) / 1000).ToString("F3").Replace(",", ".")
												sResultaat = Mid(sResultaat, epos + 1, 999)
												lPos = InStr(1, sResultaat, "|", CompareMethod.Text)
												sReadKWh_T2 = (StringToDouble(Mid(sResultaat, 1, lPos - 1)) / 1000).ToString("F3").Replace(",", ".")
												' Keeps the "|" in front of the remainder so the
												' inverter loop finds its first segment the same way
												' as the later ones.
												sResultaat = Mid(sResultaat, lPos, 999)
												' IsHoliday picks which pair of columns gets the
												' readings. The other pair and all temp columns stay
												' "0.000", so each row always has ten smart-meter
												' values.
												If IsHoliday(sDatStr) Then
													sSmartMeterKWhtariff_T1 = sReadKWh_T1
													sSmartMeterKWhtariff_T2 = sReadKWh_T2
												Else
													sSmartMeterKWhtariffOut_T1 = sReadKWh_T1
													sSmartMeterKWhtariffOut_T2 = sReadKWh_T2
												End If
												sWertString = sWertString & sSmartMeterKWhtariff_T1 & "','"
												sWertString = sWertString & sSmartMeterKWhtariff_T2 & "','"
												sWertString = sWertString & stempSmartMeterKWhtariff_T1 & "','"
												sWertString = sWertString & stempSmartMeterKWhtariff_T2 & "','"
												sWertString = sWertString & sSmartMeterKWhtariffOut_T1 & "','"
												sWertString = sWertString & sSmartMeterKWhtariffOut_T2 & "','"
												sWertString = sWertString & stempSmartMeterKWhtariffOut_T1 & "','"
												sWertString = sWertString & stempSmartMeterKWhtariffOut_T2 & "','"
												sWertString = sWertString & sSmartMeterkVArtotal & "','"
												sWertString = sWertString & sSmartMeterkWtotal & "','"
											End If

											' Each inverter segment is "|energy;peak". Energy
											' divided by 1000 goes into the first or second column
											' depending on IsHoliday, followed by a fixed "0.00".
											' Val then reads the leading number of the rest and
											' stops at the next "|".
											For iInverter As Integer = 0 To FORPvSys
												lPos = InStr(1, sResultaat, "|", CompareMethod.Text)
												epos = InStr(1, sResultaat, ";", CompareMethod.Text)
												If lPos > 0 Then
													If IsHoliday(sDatStr) Then
														sWertString = sWertString & (StringToDouble(Mid(sResultaat, lPos + 1, epos - lPos - 1)) / 1000).ToString("F3").Replace(",", ".") & "','0.00','"
													Else
														sWertString = sWertString & "0.00','" & (StringToDouble(Mid(sResultaat, lPos + 1, epos - lPos - 1)) / 1000).ToString("F3").Replace(",", ".") & "','"
													End If
													sWertString = sWertString & "0.00','"

													sResultaat = Mid(sResultaat, epos + 1, 999)

													If sResultaat <> "" Then
														If iInverter <> FORPvSys Then
															sWertString = sWertString & (Val(sResultaat)).ToString("F2").Replace(",", ".") & "','"
														Else
															' For the last inverter the final character of the
															' line is dropped before Val, and no separator is
															' appended.
															sWertString = sWertString & (Val(Mid(sResultaat, 1, Len(sResultaat) - 1))).ToString("F2").Replace(",", ".")
														End If
													End If
												End If
											Next
										End If
										' When an inverter segment is missing, the string ends
										' with "','". Cutting ",'" leaves a lone closing
										' apostrophe, which WriteToDatabase strips along with the
										' leading one.
										If sWertString.EndsWith(",'") Then sWertString = Mid(sWertString, 1, sWertString.Length - 2)
										WriteToDatabase("Days", sWertString, Nothing)
									End If
								End If
							Loop
						End Using
					End If
					' This second pass runs whether or not days_hist.js existed.
					lineTxt = Translate("AddingTariffHours")
					If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = lineTxt

					sKeepDat = ""
					sPath = SolarLogDirectory & "tariff_hours.js"
					If My.Computer.FileSystem.FileExists(sPath) Then
						'Open file for reading
						Using sr As StreamReader = New StreamReader(sPath)
							'Do until end of file
							Do While Not sr.EndOfStream
								Dim strFields As String = ""
								sDatStr = ""
								sResultaat = ""
								sTempstr = ""
								sResultaat = sr.ReadLine
								' Each line starts with a six-character date and one separator,
								' followed by comma-separated fields: the tariff value, then
								' operating hours and peak for each inverter in turn.
								If Len(sResultaat) > 14 Then
									sDatStr = Mid(sResultaat, 1, 6)
									If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = lineTxt & " (" & sDatStr & ")"
									If Val(sDatStr) <= Val(Format(Now, "yyMMdd")) Then
										' The tariff value goes to tariff_T1 on days IsHoliday
										' reports and to tariff_T2 otherwise. sTempstr collects
										' the raw fields for the change check below.
										lPos = InStr(8, sResultaat, ",", CompareMethod.Text)
										If IsHoliday(sDatStr) Then
											strFields = "tariff_T1='" & (Mid(sResultaat, 8, lPos - 8)) & "',"
										Else
											strFields = "tariff_T2='" & (Mid(sResultaat, 8, lPos - 8)) & "',"
										End If
										sTempstr = Mid(sResultaat, 8, lPos - 8)
										sResultaat = Mid(sResultaat, lPos + 1, 999)

										For iInverter As Integer = 0 To FORPvSys
											lPos = InStr(1, sResultaat, ",", CompareMethod.Text)

											Dim sCompleteOpHrs As String = Mid(sResultaat, 1, lPos - 1)
											' Operating hours above 24 are replaced by the
											' whole-hour span between the sunrise and sunset that
											' CalculateSolarTimes leaves in dtTempSunrise and
											' dtTempSunset; hours 6 and 21 give "15.00". sTempstr
											' still receives the raw value.
											If Val(sCompleteOpHrs) > 24 Then
												CalculateSolarTimes(StringToDouble(StrGeneral(5)), StringToDouble(StrGeneral(6)), StringToDate(sDatStr, False), False)
												sCompleteOpHrs = CStr(Val(dtTempSunset.Hour) - Val(dtTempSunrise.Hour)) & ".00"
											End If

											'Operating hours
											'---------------
											strFields = strFields & "OperatingHours_" & CStr(iInverter) & "='" & sCompleteOpHrs & "',"
											sTempstr = sTempstr & Mid(sResultaat, 1, lPos - 1)
											sResultaat = Mid(sResultaat, lPos + 1, 999)

											'Peak
											'----
											lPos = InStr(1, sResultaat, ",", CompareMethod.Text)
											' The last inverter's peak has no trailing comma, so
											' the rest of the line is taken as the peak.
											If lPos > 0 Then
												strFields = strFields & "Peak_" & CStr(iInverter) & "='" & Mid(sResultaat, 1, lPos - 1) & "',"
												sTempstr = sTempstr & Mid(sResultaat, 1, lPos - 1)
												sResultaat = Mid(sResultaat, lPos + 1, 999)
											Else
												strFields = strFields & "Peak_" & CStr(iInverter) & "='" & sResultaat & "',"
												sTempstr = sTempstr & sResultaat
											End If
										Next
										strFields = Mid(strFields, 1, Len(strFields) - 1)

										' Updates only when the concatenated raw fields differ
										' from the string GetTotalRowSum returns for that date.
										' UpdateData runs CheckDayExistence on the same clause
										' before writing.
										If sTempstr <> GetTotalRowSum("Days", "Dat", sDatStr, 1) Then
											'Update
											Call UpdateData("Days", strFields, "Dat='" & sDatStr & "'")
										End If
									End If
								End If
							Loop
						End Using
					End If
				End If
				' Reached only when no exception occurred; the Catch leaves the function at its
				' default False.
				FillDaysTable = True
			Catch ex As Exception
				SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
			End Try
		End If
		BlDatabasePending = False
		Frm_Splash.TxtBericht.Text = ""
	End Function

End Module
