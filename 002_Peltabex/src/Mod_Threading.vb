' Rebuilds per-day export files from the Minutes table, one day at a time, from the earliest
' stored day through tomorrow. Each day's rows are sorted into 5-minute slots and written as a
' semicolon CSV in BackUpDirectory. The slots that hold data are also written as m[mi++]="..."
' lines into a min<yyMMdd>.js file in SolarLogDirectory, which is then queued for FTP. StrValues
' holds one row per slot with a 15-field block per inverter; every block shifts by 7 when the
' Consumed_T1 column exists. After all days, days_hist.js is deleted and CreateAllSolarlogData is
' called, with BlRebuildJSFilesActive set throughout.
Imports System.IO
Imports System.Data.OleDb

Public Class Mod_Threading

    ''' <summary>
    ''' Everything runs on the calling thread; Application.DoEvents inside the read loop lets
    ''' pending window messages be processed while rows are copied.
    ''' </summary>
    Sub RebuildMinXXXXXXjs()
        Dim StrTemp As String
        Dim i As Integer, k As Integer
        Dim sh As Integer
        Dim StrHeader As String, strCurrentMonth As String
        Dim StrDate As Date, StrMessage As String, StrLine As String
        Dim ExaminateMinuteValues As Boolean, IntAdditionalVariables As Integer
        Dim StrFileName As String, StrContent As String, StrMinuteFile As String, StrTempFile As String

        ' When StrGeneral(16) is "0" the method returns before any flag or menu is touched.
        If StrGeneral(16) = "0" Then Exit Sub

        StrHeader = Nothing
        ' The CSV header is the Minutes column names joined by semicolons, with the trailing
        ' separator cut off and a line break appended.
        Dim StrColumnNames As String() = GetColumnNamesFromDatabase("Minutes")
        For i = 0 To StrColumnNames.Length - 1
            StrHeader &= StrColumnNames(i) & ";"
        Next
        StrHeader = Mid(StrHeader, 1, StrHeader.Length - 1) & vbNewLine

        Try

            Frm_Main.MnuExportSolarLogData.Enabled = False

            BlRebuildJSFilesActive = True

            sh = -1
            IntAdditionalVariables = 0
            ' With Consumed_T1 present, seven extra leading fields are counted, so every
            ' per-inverter index below moves by 7 (inverter 0 power goes from index 2 to 9).
            If DoesColumnExist("Minutes", "Consumed_T1") Then
                IntAdditionalVariables = 7
            End If

            ' Only the yyMMdd part of the lowest Dat is kept, so the loop starts on the earliest
            ' stored day. A result of "0" skips the whole rebuild, including
            ' CreateAllSolarlogData.
            StrCurrentMonth = Mid(GetLowestValueFromColumn("Dat", "Minutes"), 1, 6)

            If StrCurrentMonth <> "0" Then

                Dim StrOld As String
                Dim StrDays As String, StrHours As String
                Dim StrItemList As String
                ' StrValues has rows 0 to shMinYieldCounter, one per time slot. StrItem keeps each
                ' slot's raw joined row for the CSV.
                Dim StrValues(shMinYieldCounter, IntAdditionalVariables + (16 * (FORPvSys + 1))) As String
                Dim StrItem(shMinYieldCounter) As String

                ' Delete any csv files
                DeleteMultipleFiles(BackUpDirectory, ".csv")

                ' Days are compared as yyMMdd numbers and the loop runs through tomorrow: with
                ' today 240315 the last day processed is 240316.
                While Val(StrCurrentMonth) <= Val(CInt(Format(Now, "yyMMdd")) + 1)

                    StrMessage = String.Format(Translate("RebuildMinXXXXXXData"), StrCurrentMonth)

                    ' StrItem is cleared each day, so slots without rows for this day are left out
                    ' of that day's CSV.
                    ReDim StrItem(shMinYieldCounter)

                    StrTemp = String.Format(StrMessage, StrCurrentMonth)
                    PrintCommunication(StrTemp, True, True)
                    If Frm_Splash.Visible Then Frm_Splash.TxtBericht.Text = String.Format(StrMessage, StrCurrentMonth)

                    ' StrHours and StrDays count a 5-minute clock into column 1: slot 0 gets
                    ' "0000", slot 1 "0005" and slot 12 "0100". Every other column starts at "0",
                    ' so empty slots read as zero.
                    StrDays = "00"
                    StrHours = "00"

                    For sh = 0 To shMinYieldCounter
                        For i = 0 To IntAdditionalVariables + 16 * (FORPvSys + 1)
                            Select Case i
                                Case 1
                                    StrValues(sh, i) = StrHours & StrDays
                                    ' The string is added to 5 as a number and padded back to two
                                    ' digits; reaching 60 rolls over into the next hour.
                                    StrDays = StrDays + 5
                                    If Len(StrDays) = 1 Then
                                        StrDays = "0" & StrDays
                                    End If
                                    If StrDays = "60" Then
                                        StrDays = "00"
                                        StrHours = StrHours + 1
                                        If Len(StrHours) = 1 Then
                                            StrHours = "0" & StrHours
                                        End If
                                    End If
                                Case Else
                                    StrValues(sh, i) = "0"
                            End Select
                        Next
                    Next

                    ' BlDatabasePending stays True while the day's rows are read and is reset only
                    ' after the reader is closed.
                    BlDatabasePending = True
                    OpenDatabase()
                    Dim cmdDatabase As New OleDbCommand("SELECT * FROM Minutes WHERE Dat LIKE ?", conDatabase)
                    ' The LIKE pattern matches every Dat starting with the current yyMMdd, i.e.
                    ' all rows of that day.
                    cmdDatabase.Parameters.AddWithValue("@Dat", StrCurrentMonth & "%")
                    Dim readerDatabase As OleDbDataReader = cmdDatabase.ExecuteReader()
                    Try
                        While readerDatabase.Read
                            ' The slot comes from the HHmm part of Dat as hour*12 + minute/5, so
                            ' 1035 gives 10*12 + 7 = 127. CShort rounds minutes that are not a
                            ' multiple of 5 to the nearest slot.
                            sh = CShort(StringToDouble(Mid(Convert.ToString(readerDatabase.Item(0)), 7, 2)) * 12 + StringToDouble(Mid(Convert.ToString(readerDatabase.Item(0)), 9, 2)) / 5)
                            ' Date and HHmm from the row overwrite the generated clock value.
                            ' StrOld keeps the day used to name the .js file.
                            StrValues(sh, 0) = Mid(Convert.ToString(readerDatabase.Item(0)), 1, 6)
                            StrValues(sh, 1) = Mid(Convert.ToString(readerDatabase.Item(0)), 7, 4)
                            If StrValues(sh, 0) <> "0" Then
                                StrOld = Mid(StrValues(sh, 0), 1, 6)
                            End If

                            ' With smart meters, slot columns 2 and 3 take field 6 and the sum of
                            ' fields 1 and 3 times 1000, without decimals. They are later written
                            ' as consumedT1 and consumedTotal.
                            If NumberOfSmartMeters > 0 Then
                                StrValues(sh, 2) = Val(readerDatabase.Item(6)).ToString("F0")
                                Dim dblTotal As Double = Val(readerDatabase.Item(1)) + Val(readerDatabase.Item(3))
                                StrValues(sh, 3) = (Val(dblTotal) * 1000).ToString("F0")
                            End If

                            With cmdDatabase
                                StrItemList = Nothing
                                ' The CSV line joins fields 0 through IntAdditionalVariables +
                                ' NumberOfVariablesInMinutesTable*NumberOfPVSystems with
                                ' semicolons, dropping the trailing one.
                                For i = 0 To IntAdditionalVariables + (NumberOfVariablesInMinutesTable * NumberOfPVSystems)
                                    StrItemList &= Convert.ToString(readerDatabase.Item(i)) & ";"
                                Next
                                StrItem(sh) = Mid(StrItemList, 1, Len(StrItemList) - 1)
                                ' For inverter k, positions 2 to 15 (plus the shift) of its
                                ' 15-field block are copied one to one, e.g. k=1 without meter
                                ' columns copies fields 17 to 30.
                                For k = 0 To FORPvSys
                                    Application.DoEvents()
                                    StrValues(sh, 15 * k + (2 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (2 + IntAdditionalVariables)))   'Vermogen
                                    StrValues(sh, 15 * k + (3 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (3 + IntAdditionalVariables)))   'Power1
                                    StrValues(sh, 15 * k + (4 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (4 + IntAdditionalVariables)))   'Power2
                                    StrValues(sh, 15 * k + (5 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (5 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (6 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (6 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (7 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (7 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (8 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (8 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (9 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (9 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (10 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (10 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (11 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (11 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (12 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (12 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (13 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (13 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (14 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (14 + IntAdditionalVariables)))
                                    StrValues(sh, 15 * k + (15 + IntAdditionalVariables)) = Convert.ToString(readerDatabase.Item(15 * k + (15 + IntAdditionalVariables)))
                                Next

                            End With
                        End While
                    Catch ex As Exception
                        ' A read error is only logged; the slots filled so far are still written
                        ' below.
                        SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod().Name & ": " & ex.Message, False)
                    Finally
                        readerDatabase.Close()
                        cmdDatabase.Dispose()
                    End Try
                    BlDatabasePending = False

                    If sh > -1 Then
                        StrLine = Nothing
                        For sh = 0 To shMinYieldCounter
                            If StrItem(sh) <> Nothing Then
                                StrLine &= StrItem(sh) & vbNewLine
                            End If
                        Next
                        ' The CSV is written only when at least one slot received a raw row this
                        ' day.
                        If StrLine <> Nothing Then
                            StrLine = StrHeader & StrLine
                            ' Trailing zero decimals are stripped before the remaining commas
                            ' become separators: "12.00," becomes "12;" and "10.0," becomes "10;".
                            StrLine = StrLine.Replace("'", "").Replace("0.0,", "0;").Replace(".000,", ";").Replace(".00,", ";").Replace(",", ";")
                            WriteToSPFile(StrLine, BackUpDirectory & "min" & StrCurrentMonth & ".csv", False)
                        End If
                    End If

                    StrContent = Nothing
                    StrMinuteFile = Nothing
                    StrTempFile = Nothing
                    StrFileName = Nothing
                    ExaminateMinuteValues = False
                    ' Slots are visited from the last to the first, so the .js file lists the
                    ' newest time first.
                    For sh = shMinYieldCounter To 0 Step -1
                        ExaminateMinuteValues = False
                        For k = 0 To FORPvSys
                            For i = 2 To 15 + FORPvSys * 15 + IntAdditionalVariables
                                ' A slot is written only if some value from column 2 upward is
                                ' positive; all-zero slots are left out.
                                If Val(StrValues(sh, i)) > 0 Then
                                    ExaminateMinuteValues = True
                                    Exit For
                                End If
                            Next
                            If ExaminateMinuteValues Then
                                Exit For
                            End If
                        Next
                        If ExaminateMinuteValues Then
                            Dim StrFile As String = Nothing
                            Dim StrMin As String = "m[mi++]=" & Chr(34)
                            StrMinuteFile = SolarLogDirectory & "min" & StrOld & ".js"
                            StrTempFile = SolarLogDirectory & "Uitvoer.tmp"
                            ' The timestamp turns StrOld (yyMMdd) into dd.MM.yy plus HH:mm:00,
                            ' e.g. 240315 with slot time 1035 gives 15.03.24 10:35:00.
                            StrFileName = StrMin & Mid(StrOld, 5, 2) & "." & Mid(StrOld, 3, 2) & "." & Mid(StrOld, 1, 2) & " " & Mid(StrValues(sh, 1), 1, 2) & ":" & Mid(StrValues(sh, 1), 3, 2) & ":00"
                            StrContent &= StrFileName
                            ' Smart-meter fields come first after a |, with a constant 0 for
                            ' consumedT2.
                            If NumberOfSmartMeters > 0 Then
                                StrContent &= "|"
                                StrContent &= CDbl(StrValues(sh, 2)).ToString.Replace(",", ".") & ";" ' consumedT1(now)
                                StrContent &= "0;" ' consumedT2
                                StrContent &= CDbl(StrValues(sh, 3)).ToString.Replace(",", ".")  'consumedTotal
                            End If
                            ' Each inverter adds a |-separated group. The second and third DC and
                            ' AC voltages appear only when StrInverter(k, 13) exceeds 1 or 2, so
                            ' the group length follows that value.
                            For k = 0 To FORPvSys
                                StrContent &= "|"
                                StrContent &= Val(StrValues(sh, 15 * k + (2 + IntAdditionalVariables))).ToString("F0") & ";"   'used power
                                StrContent &= Val(StrValues(sh, 15 * k + (6 + IntAdditionalVariables))).ToString("F0") & ";"   'DC voltage1
                                If Val(StrInverter(k, 13)) > 1 Then
                                    StrContent &= Val(StrValues(sh, 15 * k + (9 + IntAdditionalVariables))).ToString("F0") & ";"   'DC voltage2
                                End If
                                If Val(StrInverter(k, 13)) > 2 Then
                                    StrContent &= Val(StrValues(sh, 15 * k + (12 + IntAdditionalVariables))).ToString("F0") & ";"   'DC voltage3
                                End If
                                ' Produced energy is multiplied by 1000 and rounded to an integer,
                                ' e.g. 1.2346 becomes 1235.
                                StrContent &= CInt(Val(StrValues(sh, 15 * k + (15 + IntAdditionalVariables))) * 1000) & ";"   'produced energy
                                StrContent &= Val(StrValues(sh, 15 * k + (5 + IntAdditionalVariables))).ToString("F0") & ";"   'AC voltage1
                                If Val(StrInverter(k, 13)) > 1 Then
                                    StrContent &= Val(StrValues(sh, 15 * k + (8 + IntAdditionalVariables))).ToString("F0") & ";"   'AC voltage2
                                End If
                                If Val(StrInverter(k, 13)) > 2 Then
                                    StrContent &= Val(StrValues(sh, 15 * k + (11 + IntAdditionalVariables))).ToString("F0") & ";"
                                End If
                                StrContent &= Val(StrValues(sh, 15 * k + (14 + IntAdditionalVariables))).ToString("F0")
                            Next
                            StrContent &= Chr(34) & Chr(10)
                            ' The replacement runs over all content collected so far, turning
                            ' every lowercase n into 0.
                            StrContent = Replace(StrContent, "n", "0")
                        End If
                    Next

                    ' If no slot had a positive value, StrMinuteFile stays Nothing and nothing is
                    ' written or queued. Otherwise StreamWriter replaces any existing file for
                    ' that day before it is queued.
                    If StrMinuteFile <> Nothing Then
                        Using FleMinuteFile As New StreamWriter(StrMinuteFile)
                            FleMinuteFile.Write(StrContent)
                        End Using
                        StrContent = Nothing
                        FillFTPQueue("min" & StrOld & ".js")
                    End If

                    ' The next day is found on the Date value rather than the string, so month and
                    ' year ends follow date arithmetic.
                    StrDate = StringToDate(StrCurrentMonth, True)
                    StrDate = StrDate.AddDays(1)
                    StrCurrentMonth = Format(StrDate, "yyMMdd")

                End While

                ' days_hist.js is deleted once, after all days, just before
                ' CreateAllSolarlogData(False) runs.
                If My.Computer.FileSystem.FileExists(SolarLogDirectory & "days_hist.js") Then
                    Kill(SolarLogDirectory & "days_hist.js")
                End If
                CreateAllSolarlogData(False)

            End If

        Catch ex As Exception
            ' Any other failure, such as opening the database, is logged and ends the rebuild at
            ' that day.
            SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            ' The flag is cleared and the menu re-enabled even when the rebuild fails.
            Frm_Main.MnuExportSolarLogData.Enabled = True
            BlRebuildJSFilesActive = False
        End Try

    End Sub
End Class
