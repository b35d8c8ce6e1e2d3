' Merges one or more inverter systems into a chosen target system and then removes the merged
' systems. Both list boxes show the same names in row order, so a list index equals a row of
' StrInverter. BtnStartMerging_Click collects the sources and the target, then shuts down timers
' and saves data, closes, compacts and backs up the database. It then calls MergeSystems, which
' adds the sources' settings into the target's row and merges the Days table, and
' MergeMinutesTable, which merges the Minutes table. Last, it deletes the source rows from
' StrInverter, closes the gaps and restarts the program.
Imports System.Data.OleDb

Public Class Frm_MergeSystems

    ''' <summary>
    ''' Counts selected sources while they are collected, then holds the last used index of
    ''' StrSelectedInverters, so every loop runs 0 To NumOfSelectedInverters.
    ''' </summary>
    Private NumOfSelectedInverters As Integer
    ''' <summary>
    ''' One flag per inverter row, True where that row is a merge source; the removal loop reads it
    ''' after the merge.
    ''' </summary>
    Private BlSelectedInverters() As Boolean
    ''' <summary>
    ''' Row indices of the source inverters, stored as text so they can be joined straight into
    ''' column names such as "Pac_" &amp; index.
    ''' </summary>
    Private StrSelectedInverters() As String
    ''' <summary>
    ''' Target system taken from column 0 of the matched row; later code uses it both as a
    ''' StrInverter row index and as a column-name suffix.
    ''' </summary>
    Private IDToSystem As Integer

    Private Sub Frm_MergeSystems_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TranslateMerge2Systems()
        ' Rows 0 To FORPvSys give FORPvSys + 1 entries, in the same order in both lists, which is
        ' why a selected list index can be used directly as an inverter row.
        For I As Integer = 0 To FORPvSys
            LstFirstInverter.Items.Add(StrInverter(I, 3))
            LstSecondInverter.Items.Add(StrInverter(I, 3))
        Next I
    End Sub
    ''' <summary>
    ''' Rebuilds both lists from the current names so that the next showing starts with no
    ''' selection, then hides this form and returns to the main form.
    ''' </summary>
    Private Sub CloseForm()
        LstFirstInverter.Items.Clear()
        LstSecondInverter.Items.Clear()
        TranslateMerge2Systems()
        For I As Integer = 0 To FORPvSys
            LstFirstInverter.Items.Add(StrInverter(I, 3))
            LstSecondInverter.Items.Add(StrInverter(I, 3))
        Next I
        Me.Hide()
        Frm_Main.ShowMain()
    End Sub
    Private Sub Frm_MergeSystems_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        CloseForm()
    End Sub

    Private Sub BtnStartMerging_Click(sender As Object, e As EventArgs) Handles BtnStartMerging.Click
        ' Sized to the current inverter rows; BlSelectedInverters is indexed by row,
        ' StrSelectedInverters by order of selection.
        ReDim BlSelectedInverters(FORPvSys)
        ReDim StrSelectedInverters(FORPvSys)
        For I As Integer = 0 To FORPvSys
            If LstFirstInverter.GetSelected(I) Then
                ' For example, with sources at rows 1 and 3 this fills "1" and "3" into slots 0
                ' and 1 and leaves the counter at 2.
                StrSelectedInverters(NumOfSelectedInverters) = I
                BlSelectedInverters(I) = True
                NumOfSelectedInverters += 1
            End If
        Next
        ' Turns the count into the last index: two sources give 1, so the merge loops run I = 0
        ' and 1.
        NumOfSelectedInverters -= 1
        For I As Integer = 0 To FORPvSys
            ' The target is found by name; if two rows share a name, the first one wins.
            If LstSecondInverter.GetItemText(LstSecondInverter.SelectedItem) = StrInverter(I, 3) Then
                ' If nothing matches, IDToSystem keeps its previous value.
                IDToSystem = StrInverter(I, 0)
                Exit For
            End If
        Next I
        Try
            ' The splash form shows progress; MergeSystems and MergeMinutesTable write each
            ' processed date into its TxtBericht.
            Me.Hide()
            Frm_Splash.Show()
            Application.DoEvents()
            BlDoEventsEnabled = False
            With Frm_Main
                ' Timers and the live connection are stopped, and today's data and totals are
                ' saved, before the database is closed, so nothing writes to it while it is
                ' compacted and copied.
                .StopAllTimers()
                StopSWS()
                SaveDaysData(StrToday)
                CalculateTotals()
                CreateAllSolarlogData(True)
                CloseDatabase()
                CompactDatabase()
                ' The backup is taken before MergeSystems changes anything.
                MakeBackupOfDatabase()
                ' The merge runs before any row is removed, because the sources' data is read
                ' through their current indices and column suffixes.
                MergeSystems()
                MergeMinutesTable()
                UpdateInverterDatabase()
                ' NewFORPvSys tracks the highest row still in use as rows are removed.
                Dim NewFORPvSys As Integer = FORPvSys
                ' Going from the top down keeps lower indices valid while higher rows are removed
                ' and the rows above them shift down.
                For I As Integer = FORPvSys To 0 Step -1
                    If BlSelectedInverters(I) Then
                        RemoveInverter(I)
                        'Rename the other inverters (delete gap)
                        For J As Integer = I + 1 To NewFORPvSys
                            ' Each row above the removed one moves down by one, every column
                            ' copied. Example: rows 0..3 with sources 1 and 3. Removing 3 shifts
                            ' nothing and gives NewFORPvSys 2. Removing 1 moves row 2 to row 1 and
                            ' gives NewFORPvSys 1.
                            RenameInverter(J)
                            For K As Integer = 0 To NumberOfVariablesInInvertersTable
                                StrInverter(J - 1, K) = StrInverter(J, K)
                            Next K
                        Next J
                        'we also need to renumber the total inverters if a system has been deleted
                        NewFORPvSys -= 1
                    End If
                Next I

                'Delete last entries in inverter array
                For I As Integer = NewFORPvSys + 1 To FORPvSys
                    ' Only column 0 of the freed top rows is cleared; in the example above, rows 2
                    ' and 3.
                    StrInverter(I, 0) = ""
                Next I
                ' Shrinks the global row count that the Load and CloseForm loops and all other
                ' inverter loops use.
                FORPvSys = NewFORPvSys

                AddRepairFooter()
            End With
        Catch ex As Exception
            SaveDebugText("Error In " & System.Reflection.MethodInfo.GetCurrentMethod().Name & ": " & ex.Message, False)
        End Try
        ' Runs whether or not the steps above threw; an error is only written to the debug log
        ' first.
        RestartProgram()
    End Sub

    ''' <summary>
    ''' Runs with the database closed by the caller and reopens it itself. It sets BlDoEventsEnabled
    ''' back to True, which the caller had cleared. The target's row in StrInverter is updated
    ''' first, then the Days table date by date.
    ''' </summary>
    Private Sub MergeSystems()
        'Add tables data of minutes and days
        BlDoEventsEnabled = True
        Dim SumPurchasePrice As Double
        Dim SumMaxMeasuredPower As Double
        Dim SumPConnectedString1 As Double
        Dim SumPmaxString1 As Double
        Dim SumPConnectedString2 As Double
        Dim SumPmaxString2 As Double
        Dim SumPConnectedString3 As Double
        Dim SumPmaxString3 As Double
        Dim SumTotalHours As Double
        'First only select systems with later starting
        For I As Integer = 0 To NumOfSelectedInverters
            ' A source whose converted start date is earlier than the target's copies its column 9
            ' into the target, so the merged system keeps an earlier start.
            If (ConvertStartDate(StrSelectedInverters(I)) < ConvertStartDate(IDToSystem)) Then
                'If smaller, replace with merged system
                StrInverter(IDToSystem, 9) = StrInverter(CInt(StrSelectedInverters(I)), 9)
            End If
        Next I

        'Also Change Day and Month Production
        For I As Integer = 0 To NumOfSelectedInverters
            ' Val reads only a dot as the decimal sign, and it stops at the first other character.
            SumPurchasePrice += Val(StrInverter(CInt(StrSelectedInverters(I)), 10))
        Next I
        SumPurchasePrice += Val(StrInverter(IDToSystem, 10))
        ' ToString follows the current culture, so a comma decimal is turned into a dot to keep
        ' the value readable by Val. Example: target "1200" plus a source "800.5" is stored as
        ' "2000.5".
        StrInverter(IDToSystem, 10) = SumPurchasePrice.ToString().Replace(",", ".")

        For I As Integer = 0 To NumOfSelectedInverters
            SumMaxMeasuredPower += Val(StrInverter(CInt(StrSelectedInverters(I)), 11))
        Next I
        SumMaxMeasuredPower += Val(StrInverter(IDToSystem, 11))

        StrInverter(IDToSystem, 11) = SumMaxMeasuredPower.ToString().Replace(",", ".")

        For I As Integer = 0 To NumOfSelectedInverters
            SumPConnectedString1 += Val(StrInverter(CInt(StrSelectedInverters(I)), 14))
            SumPConnectedString2 += Val(StrInverter(CInt(StrSelectedInverters(I)), 15))
            SumPConnectedString3 += Val(StrInverter(CInt(StrSelectedInverters(I)), 16))
        Next I
        ' Column 14 becomes the sources' sum plus the target's own value; columns 15 and 16 work
        ' the same way, as do 17 to 19 and column 37 below.
        StrInverter(IDToSystem, 14) = (Val(SumPConnectedString1) + Val(StrInverter(IDToSystem, 14))).ToString().Replace(",", ".")
        StrInverter(IDToSystem, 15) = (Val(SumPConnectedString2) + Val(StrInverter(IDToSystem, 15))).ToString().Replace(",", ".")
        StrInverter(IDToSystem, 16) = (Val(SumPConnectedString3) + Val(StrInverter(IDToSystem, 16))).ToString().Replace(",", ".")

        For I As Integer = 0 To NumOfSelectedInverters
            SumPmaxString1 += Val(StrInverter(CInt(StrSelectedInverters(I)), 17))
            SumPmaxString2 += Val(StrInverter(CInt(StrSelectedInverters(I)), 18))
            SumPmaxString3 += Val(StrInverter(CInt(StrSelectedInverters(I)), 19))
        Next I

        StrInverter(IDToSystem, 17) = (Val(SumPmaxString1) + Val(StrInverter(IDToSystem, 17))).ToString().Replace(",", ".")
        StrInverter(IDToSystem, 18) = (Val(SumPmaxString2) + Val(StrInverter(IDToSystem, 18))).ToString().Replace(",", ".")
        StrInverter(IDToSystem, 19) = (Val(SumPmaxString3) + Val(StrInverter(IDToSystem, 19))).ToString().Replace(",", ".")

        For I As Integer = 0 To NumOfSelectedInverters
            SumTotalHours += Val(StrInverter(CInt(StrSelectedInverters(I)), 37))
        Next I
        StrInverter(IDToSystem, 37) = Val(SumTotalHours + Val(StrInverter(IDToSystem, 37))).ToString().Replace(",", ".")

        Database.OpenDatabase()
        'Days data first
        Dim StrMsgboxText As String = Translate("RefillDaysTable")
        ' Every stored date in Days is read in turn. For each date, the target's value in each
        ' listed column is read and then updated by date.
        Dim CommandObject As New OleDbCommand("SELECT Dat FROM Days", ConDatabase)
        Dim ReadDataReader As OleDbDataReader = CommandObject.ExecuteReader()
        Try
            Do While ReadDataReader.Read()
                Frm_Splash.TxtBericht.Text = StrMsgboxText & " (" & ReadDataReader(0) & ")"
                Dim StrRevT1 As Double = 0 'Revenue day
                Dim StrRevT2 As Double = 0 'Revenue total
                Dim MaxOperatingHours As Double = 0 'OP YR Pac
                Dim StrPeak As Double = 0 ' Peak power
                ' Both revenue columns and Peak are summed over the sources plus the target, and
                ' they are written only when the sum is above 0, so a date with no data keeps its
                ' stored values.
                For I As Integer = 0 To NumOfSelectedInverters
                    StrRevT1 += Val(GetDataFromDatabase("Days", "DailyrevT1_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrRevT1 += Val(GetDataFromDatabase("Days", "DailyrevT1_" & IDToSystem, "Dat", ReadDataReader(0), True))
                If Val(StrRevT1) > 0 Then
                    UpdateData("Days", "DailyrevT1_" & IDToSystem & "='" & StrRevT1.ToString.Replace(",", ".") & "'",
                                                      "Dat='" & ReadDataReader(0) & "'")
                End If

                For I As Integer = 0 To NumOfSelectedInverters
                    StrRevT2 += Val(GetDataFromDatabase("Days", "DailyrevT2_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrRevT2 += Val(GetDataFromDatabase("Days", "DailyrevT2_" & IDToSystem, "Dat", ReadDataReader(0), True))
                If Val(StrRevT2) > 0 Then
                    UpdateData("Days", "DailyrevT2_" & IDToSystem & "='" & StrRevT2.ToString.Replace(",", ".") & "'",
                                                      "Dat='" & ReadDataReader(0) & "'")
                End If

                ' Operating hours take the largest value, not the sum. Example: sources 5.5 and 7
                ' with the target at 6 gives 7.
                For I As Integer = 0 To NumOfSelectedInverters
                    If Val(GetDataFromDatabase("Days", "OperatingHours_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True)) > MaxOperatingHours Then
                        MaxOperatingHours = Val(GetDataFromDatabase("Days", "OperatingHours_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                    End If
                Next I
                If Val(GetDataFromDatabase("Days", "OperatingHours_" & IDToSystem, "Dat", ReadDataReader(0), True)) > MaxOperatingHours Then
                    MaxOperatingHours = Val(GetDataFromDatabase("Days", "OperatingHours_" & IDToSystem, "Dat", ReadDataReader(0), True))
                End If
                If Val(MaxOperatingHours) > 0 Then
                    UpdateData("Days", "OperatingHours_" & IDToSystem & "='" & MaxOperatingHours.ToString.Replace(",", ".") & "'",
                                                      "Dat='" & ReadDataReader(0) & "'")
                End If

                For I As Integer = 0 To NumOfSelectedInverters
                    StrPeak += Val(GetDataFromDatabase("Days", "Peak_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrPeak += Val(GetDataFromDatabase("Days", "Peak_" & IDToSystem, "Dat", ReadDataReader(0), True))
                If Val(StrPeak) > 0 Then
                    UpdateData("Days", "Peak_" & IDToSystem & "='" & StrPeak.ToString.Replace(",", ".") & "'",
                                                      "Dat='" & ReadDataReader(0) & "'")
                End If
            Loop
        Catch ex As Exception
            ' An error stops the rest of the dates, and the reader is still closed.
            SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            ReadDataReader.Close()
            CommandObject.Dispose()
        End Try
    End Sub

    Private Sub LstFirstInverter_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles LstFirstInverter.SelectedIndexChanged
        CheckButtonRelease()
    End Sub

    Private Sub LstSecondInverter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstSecondInverter.SelectedIndexChanged
        ' A row picked as target is taken out of the source selection, so a system cannot be
        ' merged into itself.
        LstFirstInverter.SetSelected(LstSecondInverter.SelectedIndex, False)
        CheckButtonRelease()
    End Sub

    ''' <summary>
    ''' Called after either list changes; it keeps BtnStartMerging disabled unless there is at least
    ''' one source and a target that is not among them.
    ''' </summary>
    Private Sub CheckButtonRelease()
        ' If either list has no selection, the button is off.
        If LstFirstInverter.SelectedItem IsNot Nothing AndAlso LstSecondInverter.SelectedItem IsNot Nothing Then
            ' Every selected entry of the multi-select list is checked against the target.
            If Not LstFirstInverter.SelectedItems.Contains(LstSecondInverter.SelectedItem) Then
                BtnStartMerging.Enabled = True
            Else
                BtnStartMerging.Enabled = False
            End If
        Else
            BtnStartMerging.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Works like the Days part of MergeSystems, but on the Minutes table, and it writes the
    ''' target's columns for every stored date. Each quantity is read for each source and for the
    ''' target, and then one UpdateData per column is issued, filtered by date.
    ''' </summary>
    Private Sub MergeMinutesTable()
        Database.OpenDatabase()
        'Minutes data second
        Dim StrMsgboxText As String = Translate("RefillMinutesTable")
        Dim CommandObject As New OleDbCommand("SELECT Dat FROM Minutes", ConDatabase)
        Dim ReadDataReader As OleDbDataReader = CommandObject.ExecuteReader()
        Try
            Do While ReadDataReader.Read()
                Frm_Splash.TxtBericht.Text = StrMsgboxText & " (" & ReadDataReader(0) & ")"
                ' All accumulators are reset for each date, so no value carries over from one row
                ' to the next.
                Dim StrVac As Double = 0 'grid voltage
                Dim StrPac As Double = 0 'Active power
                Dim StrIac As Double = 0 'grid current
                Dim StrFac As Double = 0 'grid frequenz
                Dim StrFac1 As Double = 0 'grid frequenz
                Dim StrInverterCount As Integer = 0
                Dim StrV1dc As Double = 0 'Volt dc link 1
                Dim StrV2dc As Double = 0 'Volt dc link 2
                Dim StrV3dc As Double = 0 'Volt dc link 3
                Dim StrP1dc As Double = 0 'pOWER dc link 1
                Dim StrP2dc As Double = 0 'POWER dc link 2
                Dim StrP3dc As Double = 0 'POWER dc link 3
                Dim StrI1dc As Double = 0 'CURRENT dc link 1
                Dim StrI2dc As Double = 0 'CURRENT dc link 2
                Dim StrI3dc As Double = 0 'CURRENT dc link 3
                Dim StrEnergy_3 As Double = 0
                For I As Integer = 0 To NumOfSelectedInverters
                    StrVac += Val(GetDataFromDatabase("Minutes", "Vac_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I

                ' Grid voltage is not summed: if the target has no value, the average of the
                ' sources is written. Example: 230 and 232 give 231. Otherwise the target's own
                ' value is written back unchanged.
                If Val(GetDataFromDatabase("Minutes", "Vac_" & IDToSystem, "Dat", ReadDataReader(0), True)) = 0 Then
                    UpdateData("Minutes", "Vac_" & IDToSystem & "='" & (StrVac / (NumOfSelectedInverters + 1)).ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")
                Else
                    UpdateData("Minutes", "Vac_" & IDToSystem & "='" & GetDataFromDatabase("Minutes", "Vac_" & IDToSystem, "Dat", ReadDataReader(0), True) & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")
                End If

                ' Active power and grid current are summed over the sources plus the target.
                For I As Integer = 0 To NumOfSelectedInverters
                    StrPac += Val(GetDataFromDatabase("Minutes", "Pac_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrPac += Val(GetDataFromDatabase("Minutes", "Pac_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "Pac_" & IDToSystem & "='" & StrPac.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrIac += Val(GetDataFromDatabase("Minutes", "Iac_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrIac += Val(GetDataFromDatabase("Minutes", "Iac_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "Iac_" & IDToSystem & "='" & StrIac.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                ' Frequency is averaged only over systems that report a value above 0. Example:
                ' sources 50.01 and 0 with the target at 49.99 give (50.01 + 49.99) / 2 = 50.00.
                For I As Integer = 0 To NumOfSelectedInverters
                    StrFac = Val(GetDataFromDatabase("Minutes", "Fac_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                    'only if Fac is reported, we hadd the values and increment inverter count
                    If StrFac > 0 Then
                        StrFac1 += StrFac
                        StrInverterCount += 1
                    End If
                Next I
                StrFac = Val(GetDataFromDatabase("Minutes", "Fac_" & IDToSystem, "Dat", ReadDataReader(0), True))
                If StrFac > 0 Then
                    StrFac1 += StrFac
                    StrInverterCount += 1
                End If
                ' StrInverterCount counts only the systems whose Fac was above 0; with none, the
                ' target's column is left as it is.
                If StrInverterCount > 0 Then
                    ' F2 rounds to two decimals before the comma is replaced.
                    UpdateData("Minutes", "Fac_" & IDToSystem & "='" & (StrFac1 / StrInverterCount).ToString("F2").Replace(",", ".") & "'",
                                                      "Dat='" & ReadDataReader(0) & "'")
                End If

                ' Each DC voltage, power and current per link is summed over the sources plus the
                ' target and written even when the total is 0.
                For I As Integer = 0 To NumOfSelectedInverters
                    StrV1dc += Val(GetDataFromDatabase("Minutes", "V1dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrV1dc += Val(GetDataFromDatabase("Minutes", "V1dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "V1dc_" & IDToSystem & "='" & StrV1dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrV2dc += Val(GetDataFromDatabase("Minutes", "V2dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrV2dc += Val(GetDataFromDatabase("Minutes", "V2dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "V2dc_" & IDToSystem & "='" & StrV2dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrV3dc += Val(GetDataFromDatabase("Minutes", "V3dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrV3dc += Val(GetDataFromDatabase("Minutes", "V3dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "V3dc_" & IDToSystem & "='" & StrV3dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrP1dc += Val(GetDataFromDatabase("Minutes", "P1dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrP1dc += Val(GetDataFromDatabase("Minutes", "P1dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "P1dc_" & IDToSystem & "='" & StrP1dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrP2dc += Val(GetDataFromDatabase("Minutes", "P2dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrP2dc += Val(GetDataFromDatabase("Minutes", "P2dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "P2dc_" & IDToSystem & "='" & StrP2dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrP3dc += Val(GetDataFromDatabase("Minutes", "P3dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrP3dc += Val(GetDataFromDatabase("Minutes", "P3dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "P3dc_" & IDToSystem & "='" & StrP3dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrI1dc += Val(GetDataFromDatabase("Minutes", "I1dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrI1dc += Val(GetDataFromDatabase("Minutes", "I1dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "I1dc_" & IDToSystem & "='" & StrI1dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrI2dc += Val(GetDataFromDatabase("Minutes", "I2dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrI2dc += Val(GetDataFromDatabase("Minutes", "I2dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "I2dc_" & IDToSystem & "='" & StrI2dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                For I As Integer = 0 To NumOfSelectedInverters
                    StrI3dc += Val(GetDataFromDatabase("Minutes", "I3dc_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrI3dc += Val(GetDataFromDatabase("Minutes", "I3dc_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "I3dc_" & IDToSystem & "='" & StrI3dc.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")

                ' Daily energy is summed in the same way, so the target holds the combined total
                ' of the merged systems.
                For I As Integer = 0 To NumOfSelectedInverters
                    StrEnergy_3 += Val(GetDataFromDatabase("Minutes", "Eday_" & StrSelectedInverters(I), "Dat", ReadDataReader(0), True))
                Next I
                StrEnergy_3 += Val(GetDataFromDatabase("Minutes", "Eday_" & IDToSystem, "Dat", ReadDataReader(0), True))
                UpdateData("Minutes", "Eday_" & IDToSystem & "='" & StrEnergy_3.ToString.Replace(",", ".") & "'",
                                                  "Dat='" & ReadDataReader(0) & "'")
            Loop
        Catch ex As Exception
            ' As in MergeSystems, an error ends the rest of the loop and is only logged;
            ' BtnStartMerging_Click then carries on with the next step.
            SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            ReadDataReader.Close()
            CommandObject.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same path as closing the window: the lists are rebuilt and the main form is shown again.
    ''' </summary>
    Private Sub BtnCloseForm_Click(sender As Object, e As EventArgs) Handles BtnCloseForm.Click
        CloseForm()
    End Sub
End Class
