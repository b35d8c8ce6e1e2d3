' Polls each supported inverter brand from its own form timer. Each tick handler walks the shared
' StrInverter table from index 0 through FORPvSys and picks the rows whose column 2 holds its
' group constant. It drives that brand's communication routine with action strings, then reads the
' results back from the same table. Column 66 holds the status, and "4" gates the online work.
' Column 70 marks whether the first online pass has been handled, and column 23 carries a
' peak-reset request. Each handler has its own Active flag, set on entry and cleared in Finally,
' so passes for one brand never overlap.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO.Ports
Imports ZedGraph
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports System.Reflection

Partial Friend Class Frm_Main
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Each Tress row goes through a fixed sequence: reconnect if not online, an optional debug
	''' sweep, then the measurement reads. Next comes a one-time first-online block, and totals and
	''' averages are calculated only at status "4".
	''' </summary>
	Private Sub TmrTress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrTress.Tick
		
		' Skips this tick while a previous pass is still running. The Finally block clears the
		' flag again, so an exception cannot leave the timer blocked for good.
		If TmrTressActive Then Exit Sub
		TmrTressActive = True
		
		Try
			
			Dim InverterCount As Integer
			Dim iCount As Integer
			
			Dim strAction As String
			Dim intValue As Integer
			
			' FORPvSys is used as the highest index, not as a count, because the loop includes it;
			' a value of 3 visits rows 0, 1, 2 and 3.
			InverterCount = FORPvSys
			
			For iCount = 0 To InverterCount
				
				' A row is polled only when all of these hold: it is in the Tress group, its
				' NoConnectionInverters value is zero or less, the Tress search is not cancelled
				' and column 4 is not "-1".
				If StrInverter(iCount, 2) = cnstGroupTress And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchTress And StrInverter(iCount, 4) <> "-1" Then

                    ' Any status other than "4" counts as not connected, so the connection check
                    ' is repeated on every tick until the status reaches "4".
                    If StrInverter(iCount, 66) <> "4" Then
						' When column 5 is "0", the address in column 6 is pinged before the
						' connection check is sent.
						If StrInverter(iCount, 5) = "0" Then PingIPAddress(StrInverter(iCount, 6), 5, False, True)
						
						strAction = "CheckConnection"
						intValue = 0
						Tress.CommunicationTress(strAction, iCount, intValue)
						
						StrInverter(iCount, 59) = "0" 'Reset the "READ" Check
						
					End If
					
					
					' Debug sweep: runs each action once in a fixed order and leaves the loop as
					' soon as column 66 is no longer "4". If the status drops after step 2, allOk
					' becomes True, the loop exits and the debug flag stays set, so the sweep
					' repeats next tick. The flag is cleared only when all six steps ran at status
					' "4".
					If GetInverterDebugData(iCount) = True Then
						' SaveInverterData gets the values of columns 1 and 3; the last argument
						' is False here, while the Chint handler passes True.
						SaveInverterData(Nothing, StrInverter(iCount, 1), StrInverter(iCount, 3), False)
						
						Dim allOk As Boolean
						Dim iLoop As Integer
						
						For iLoop = 0 To 5
							If iLoop = 0 Then
								strAction = "CheckConnection"
								intValue = 0
								Tress.CommunicationTress(strAction, iCount, intValue)
							End If
							
							If iLoop = 1 Then
								strAction = "ReadPeakPower"
								intValue = 0
								Tress.CommunicationTress(strAction, iCount, intValue)
							End If
							
							If iLoop = 2 Then
								strAction = "ReadPanelData"
								intValue = 0
								Tress.CommunicationTress(strAction, iCount, intValue)
							End If
							
							If iLoop = 3 Then
								strAction = "ReadMainsVoltage"
								intValue = 0
								Tress.CommunicationTress(strAction, iCount, intValue)
							End If
							
							If iLoop = 4 Then
								strAction = "ReadMainsCurrent"
								intValue = 0
								Tress.CommunicationTress(strAction, iCount, intValue)
							End If
							
							If iLoop = 5 Then
								strAction = "ReadTotalDeliveredPower"
								intValue = 0
								Tress.CommunicationTress(strAction, iCount, intValue)
							End If
							
							If StrInverter(iCount, 66) <> "4" Then ' Controleren of de connectie nog actief is
								allOk = True
								Exit For
							End If
							
						Next iLoop
						
						If allOk = False Then
							GetInverterDebugData(iCount) = False
						End If
						
					End If
					
					' These four reads run on every tick after the optional sweep, whether or not
					' the connection check succeeded.
					strAction = "ReadPanelData"
					intValue = 0
					Tress.CommunicationTress(strAction, iCount, intValue)

					strAction = "ReadMainsVoltage"
					intValue = 0
					Tress.CommunicationTress(strAction, iCount, intValue)

					strAction = "ReadMainsCurrent"
					intValue = 0
					Tress.CommunicationTress(strAction, iCount, intValue)

					strAction = "ReadTotalDeliveredPower"
					intValue = 0
					Tress.CommunicationTress(strAction, iCount, intValue)

					' While column 70 is "0", the first online pass is still pending, so peak
					' power is read on each tick until that pass completes.
					If StrInverter(iCount, 70) = "0" Then
						
						strAction = "ReadPeakPower"
						intValue = 0
						Tress.CommunicationTress(strAction, iCount, intValue)
						
						
						' If the peak read leaves the status at something other than "4", column
						' 70 stays "0" and the whole block is tried again next tick.
						If StrInverter(iCount, 66) = "4" Then
							
							MnuCharts.Enabled = True 'Now enable the menu - Is usefull to check if the first measurement is taken
							
							' The database row is matched on ID using the array index iCount.
							StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time
							
							StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen
							
						End If
						
					End If
					
					' These run in this fixed order and only for online rows: total, then
					' averages, then SetTressTimer, then the maximum.
					If StrInverter(iCount, 66) = "4" Then 'Bereken totale vermogen alleen indien status 4
						CalculateTotalDeliveredPower(iCount)
						
						BerekenGemiddelde(iCount)
						
						SetTressTimer(iCount)
						
						Call CalculateMaxMeasuredPower(iCount)
						
						' The peak-reset request in column 23 is cleared only once the row is
						' online; no reset command is sent to the Tress inverter in this handler.
						If StrInverter(iCount, 23) = "1" Then StrInverter(iCount, 23) = "0"
						
                    End If

                    ' The status tab is refreshed for each polled Tress row, online or not.
                    Call ShowCurrentStatusInTab(iCount)
                    
                End If

                ' This line sits outside the group test, so it zeroes average slot 16 for any row
                ' with status "2", whatever its group.
                If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#

            Next iCount
        Catch ex As Exception
            ' One Try covers the whole loop. An exception on one row logs the message with this
            ' method's name, and the remaining rows are skipped until the next tick.
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrTressActive = False
        End Try
    End Sub
    ''' <summary>
    ''' Polls Windmaster rows in the same shape as the Tress handler. Its steady path reads power
    ''' and peak power and sends a peak reset while column 23 is "1". It also reads history, and
    ''' firmware on the first online pass.
    ''' </summary>
    Private Sub TmrWindmaster500_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrWindmaster500.Tick
		
		If TmrWindmaster500Active Then Exit Sub
		TmrWindmaster500Active = True
		
		Try
			
			Dim InverterCount As Integer
			Dim iCount As Integer
			
			Dim strAction As String
			Dim intValue As Integer
			
			InverterCount = FORPvSys
			
			For iCount = 0 To InverterCount
				
				' Same gating as the Tress handler, applied to the Windmaster group constant.
				If StrInverter(iCount, 2) = cnstGroupWindmaster And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchSoladin And StrInverter(iCount, 4) <> "-1" Then

                    If StrInverter(iCount, 66) <> "4" Then
						If StrInverter(iCount, 5) = "0" Then PingIPAddress(StrInverter(iCount, 6), 5, False, True)
						
						strAction = "CheckConnection"
						intValue = 0
						Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
						
						StrInverter(iCount, 59) = "0" 'Reset the "READ" Check
						
					End If
					
					If GetInverterDebugData(iCount) = True Then
						SaveInverterData(Nothing, StrInverter(iCount, 1), StrInverter(iCount, 3), False)
						
						Dim allOk As Boolean
						Dim iLoop As Integer
						
						' Five-step debug sweep with the same exit rule: if the status leaves "4"
						' at any step, the sweep stops and the debug flag stays set for the next
						' tick.
						For iLoop = 0 To 4
							If iLoop = 0 Then
								strAction = "CheckConnection"
								intValue = 0
								Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
							End If
							
							If iLoop = 1 Then
								strAction = "ReadFirmware"
								intValue = 0
								Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
							End If

                            If iLoop = 2 Then
                                strAction = "ReadPower"
                                intValue = 0
                                Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
                            End If
                            
							If iLoop = 3 Then
								
								strAction = "ReadPeakPower"
								intValue = 0
								Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
							End If
							
							If iLoop = 4 Then
								strAction = "ReadHistory"
								' ReadHistory is the only action in this handler given -1 as its
								' value instead of 0.
								intValue = - 1
								Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
                            End If
                            
                            If StrInverter(iCount, 66) <> "4" Then ' Controleren of de connectie nog actief is
                                allOk = True
                                Exit For
                            End If
                            
                        Next iLoop
                        
                        If allOk = False Then
                            
                            GetInverterDebugData(iCount) = False
                            
                        End If
                        
                    End If
					
					' The steady path passes lower-case action names while the sweep uses mixed
					' case; both go to the same routine.
					strAction = "readpower"
					intValue = 0
					Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
					
					strAction = "readpeakpower"
					intValue = 0
					Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)

                    ' The reset command is sent on every tick for which column 23 is "1"; this
                    ' handler never changes column 23.
                    If StrInverter(iCount, 23) = "1" Then
					    strAction = "resetpeakpower"
                        intValue = 0
                        Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
					    
                    End If
                    ' History is read on each tick until the row has been online once; firmware is
                    ' read only in that first online pass.
                    If StrInverter(iCount, 70) = "0" Then
						
						strAction = "readhistory"
						intValue = - 1
						Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
						
						If StrInverter(iCount, 66) = "4" Then
							
							MnuCharts.Enabled = True 'Now enable the menu - Is usefull to check if the first measurement is taken
							
							strAction = "readfirmware"
							intValue = 0
							Windmaster500.CommunicationWindmaster500(strAction, iCount, intValue)
							
							StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time to use as filter
							StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen
							
						End If
						
					End If
					
					If StrInverter(iCount, 66) = "4" Then 'Bereken totale vermogen alleen indien status 4
						CalculateTotalDeliveredPower(iCount)
						BerekenGemiddelde(iCount)
                        ' The Windmaster timer step runs here, after the averages and before the
                        ' maximum, only for online rows.
                        SetWindmaster500Timer(iCount)
                        CalculateMaxMeasuredPower(iCount)
                    End If
                    
                    Call ShowCurrentStatusInTab(iCount)

                    ' Here the status-"2" reset sits inside the group test, so it only affects
                    ' Windmaster rows.
                    If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#

                End If

            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrWindmaster500Active = False
        End Try
	End Sub
	
	''' <summary>
	''' Chint rows are driven through CommunicationChint using only an action name. While a row is
	''' offline, each tick sends the connection check, firmware read and parameter read. Power is
	''' then read on every tick.
	''' </summary>
	Private Sub TmrChint_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrChint.Tick
		
		If TmrChintActive Then Exit Sub
		TmrChintActive = True
		
		Try
			
			Dim InverterCount As Integer
			Dim iCount As Integer
			
			InverterCount = FORPvSys
			
			For iCount = 0 To InverterCount
				
				If StrInverter(iCount, 2) = cnstGroupChint And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchChint And StrInverter(iCount, 4) <> "-1" Then

                    If StrInverter(iCount, 66) <> "4" Then
						CommunicationChint("CheckConnection", iCount)
						CommunicationChint("ReadFirmware", iCount)
						CommunicationChint("ReadInverterParameters", iCount)
						StrInverter(iCount, 59) = "0" 'Reset de READ Check
						
					End If
					
					If GetInverterDebugData(iCount) = True Then
						' Here SaveInverterData gets True as its last argument, unlike the other
						' handlers.
						SaveInverterData(Nothing, StrInverter(iCount, 1), StrInverter(iCount, 3), True)
						
						Dim allOk As Boolean
						Dim iLoop As Integer
						
						' Four-step sweep ending with ReadPower. The debug flag is cleared only
						' when all four steps ran at status "4".
						For iLoop = 0 To 3
							If iLoop = 0 Then CommunicationChint("CheckConnection", iCount)
							If iLoop = 1 Then CommunicationChint("ReadFirmware", iCount)
							If iLoop = 2 Then CommunicationChint("ReadInverterParameters", iCount)
							If iLoop = 3 Then CommunicationChint("ReadPower", iCount)
							
							If StrInverter(iCount, 66) <> "4" Then ' Controleren of de connectie nog actief is
								allOk = True
								Exit For
							End If
							
						Next iLoop
						
						If allOk = False Then
							GetInverterDebugData(iCount) = False
                           
                        End If
                        
                    End If
                    
                    ' Power is read on every tick, even right after a failed connection attempt;
                    ' all later steps depend on the status this leaves behind.
                    CommunicationChint("ReadPower", iCount)
					
					If StrInverter(iCount, 66) = "4" Then
						
						' Unlike Tress, the first-online block sits inside the status-"4" check,
						' so column 70 changes to "1" on the first tick the row is online.
						If StrInverter(iCount, 70) = "0" Then
							
							MnuCharts.Enabled = True
							
							StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time to use as filter
							
							StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen
							
						End If
						
						CalculateTotalDeliveredPower(iCount)
						
						BerekenGemiddelde(iCount)
						
						SetChintTimer(iCount)
						
						Call CalculateMaxMeasuredPower(iCount)
						
						' Column 23 is cleared without any reset command being sent from this
						' handler.
						If StrInverter(iCount, 23) = "1" Then StrInverter(iCount, 23) = "0"
						
					End If

                    Call ShowCurrentStatusInTab(iCount)

                    If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#

                End If

            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrChintActive = False
        End Try
	End Sub
	
	''' <summary>
	''' SolarEdge rows need no debug sweep. Current data is fetched on every tick, and status "2"
	''' counts as reachable as well as "4".
	''' </summary>
	Private Sub TmrSolarEdge_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrSolarEdge.Tick
		
		If TmrSolarEdgeActive Then Exit Sub
		TmrSolarEdgeActive = True
		
		Try
			
			Dim InverterCount As Integer
			Dim iCount As Integer
			
			Dim strAction As String
			
			InverterCount = FORPvSys
			
			For iCount = 0 To InverterCount
				
				If StrInverter(iCount, 2) = cnstGroupSolarEdge And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchSolarEdge And StrInverter(iCount, 4) <> "-1" Then

                    ' The connection check is skipped for status "2" as well as "4", so only other
                    ' states trigger a reconnect.
                    If StrInverter(iCount, 66) <> "4" And StrInverter(iCount, 66) <> "2" Then
						strAction = "CheckConnection"
						SolarEdge.CommunicationSolarEdge(strAction, iCount)
						
						StrInverter(iCount, 59) = "0" 'Reset the "READ" Check
						
					End If

                    ' Current data is fetched on every tick, whatever the status.
                    strAction = "getcurrentdata"
					SolarEdge.CommunicationSolarEdge(strAction, iCount)
					
					' The peak reset comes before any status test, so ResetDailyPeak runs and
					' column 23 is cleared even when the row is offline.
					If StrInverter(iCount, 23) = "1" Then
						ResetDailyPeak(iCount)
						StrInverter(iCount, 23) = "0"
						
					End If

                    ' Totals and averages run for status "2" as well as "4". For status "2",
                    ' average slot 16 is calculated here, then set back to 0 after the status
                    ' display below.
                    If StrInverter(iCount, 66) = "2" Or StrInverter(iCount, 66) = "4" Then
						If StrInverter(iCount, 70) = "0" Then
							
							MnuCharts.Enabled = True 'Now enable the menu - Is usefull to check if the first measurement is taken
							' Column 70 is set before the database read here, the reverse of the
							' other handlers; the block still runs only once.
							StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen
							
							StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time
							
						End If
						
						CalculateTotalDeliveredPower(iCount)
						
						BerekenGemiddelde(iCount)
						
						SetSolarEdgeTimer(iCount)
						
						Call CalculateMaxMeasuredPower(iCount)
						
					End If
					
                End If

                ' The status display and the status-"2" reset sit outside the group test, so they
                ' run for every row in the table on each SolarEdge tick.
                Call ShowCurrentStatusInTab(iCount)

                If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#
                
            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrSolarEdgeActive = False
        End Try
	End Sub
	
	''' <summary>
	''' Soladin 600 rows follow the Windmaster pattern: power and peak power every tick, a reset
	''' command while column 23 is "1", and history until the first online pass. Firmware is read
	''' once when that pass succeeds.
	''' </summary>
	Private Sub TmrSoladin600_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrSoladin600.Tick
		
		If TmrSoladin600Active Then Exit Sub
		TmrSoladin600Active = True
		
		Try
			
			Dim InverterCount As Integer
			Dim iCount As Integer
			
			Dim strAction As String
			Dim intValue As Integer
			
			InverterCount = FORPvSys
			
			For iCount = 0 To InverterCount
				
				If StrInverter(iCount, 2) = cnstGroupSoladin And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchSoladin And StrInverter(iCount, 4) <> "-1" Then

                    'IF NOT CONNECTION ESTABLISHED - Make the connection
                    If StrInverter(iCount, 66) <> "4" Then
						strAction = "CheckConnection"
						intValue = 0
						Soladin600.CommunicationSoladin(strAction, iCount, intValue)
						
						StrInverter(iCount, 59) = "0" 'Reset the "READ" Check
						
					End If
					
					If GetInverterDebugData(iCount) = True Then
						SaveInverterData(Nothing, StrInverter(iCount, 1), StrInverter(iCount, 3), False)
						
						Dim allOk As Boolean
						Dim iLoop As Integer
						
						' Five-step debug sweep. Leaving status "4" at any step stops it and keeps
						' the debug flag set for a retry next tick.
						For iLoop = 0 To 4
							If iLoop = 0 Then
								strAction = "CheckConnection"
								intValue = 0
								Soladin600.CommunicationSoladin(strAction, iCount, intValue)
							End If
							
							If iLoop = 1 Then
								strAction = "ReadFirmware"
								intValue = 0
								Soladin600.CommunicationSoladin(strAction, iCount, intValue)
							End If
							
							If iLoop = 2 Then
								strAction = "ReadPower"
								intValue = 0
								Soladin600.CommunicationSoladin(strAction, iCount, intValue)
							End If
							
							If iLoop = 3 Then
								strAction = "ReadPeakPower"
								intValue = 0
								Soladin600.CommunicationSoladin(strAction, iCount, intValue)
							End If
							
							If iLoop = 4 Then
                                strAction = "ReadHistory"
								intValue = - 1
								Soladin600.CommunicationSoladin(strAction, iCount, intValue)

                            End If

                            If StrInverter(iCount, 66) <> "4" Then ' Controleren of de connectie nog actief is
                                allOk = True
                                Exit For
                            End If

                        Next iLoop

                        If allOk = False Then
                            GetInverterDebugData(iCount) = False
                        End If

                    End If

                    strAction = "readpower"
                    intValue = 0
                    Soladin600.CommunicationSoladin(strAction, iCount, intValue)

                    strAction = "readpeakpower"
                    intValue = 0
                    Soladin600.CommunicationSoladin(strAction, iCount, intValue)

                    ' Sent on every tick while column 23 is "1"; this handler leaves column 23 as
                    ' it is.
                    If StrInverter(iCount, 23) = "1" Then
                        strAction = "resetpeakpower"
                        intValue = 0
                        Soladin600.CommunicationSoladin(strAction, iCount, intValue)
                    End If
                    If StrInverter(iCount, 70) = "0" Then

                        ' History is read with -1 on each tick until the row has been online once.
                        strAction = "readhistory"
                        intValue = -1
                        Soladin600.CommunicationSoladin(strAction, iCount, intValue)

                        If StrInverter(iCount, 66) = "4" Then

                            MnuCharts.Enabled = True 'Now enable the menu - Is usefull to check if the first measurement is taken

                            strAction = "readfirmware"
                            intValue = 0
                            Soladin600.CommunicationSoladin(strAction, iCount, intValue)

                            StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time
                            StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen

                        End If

                    End If

                    If StrInverter(iCount, 66) = "4" Then 'Bereken totale vermogen alleen indien status 4
                        CalculateTotalDeliveredPower(iCount)
                        BerekenGemiddelde(iCount)
                        ' The Soladin timer step runs after the averages and before the maximum,
                        ' only for online rows.
                        SetSoladin600Timer(iCount)
                        Call CalculateMaxMeasuredPower(iCount)
                    End If
                    

                End If

                ' The display and the status-"2" reset are outside the group test here, so they
                ' run for every row on each Soladin tick.
                Call ShowCurrentStatusInTab(iCount)

                If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#
                
            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrSoladin600Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Mastervolt XS and QS rows share one routine and one cancel flag, and there is no debug
    ''' sweep. Current data is read every tick, and extra data is read until the first online pass.
    ''' </summary>
    Private Sub TmrMastervolt_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrMastervolt.Tick

        If TmrMastervoltActive Then Exit Sub
        TmrMastervoltActive = True

        Try

            Dim InverterCount As Integer
            Dim iCount As Integer

            InverterCount = FORPvSys

            For iCount = 0 To InverterCount

                ' The group test accepts either Mastervolt constant; the parentheses keep the Or
                ' from binding with the following And terms.
                If (StrInverter(iCount, 2) = cnstGroupMastervoltXS Or StrInverter(iCount, 2) = cnstGroupMastervoltQS) And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchMastervolt And StrInverter(iCount, 4) <> "-1" Then

                    If StrInverter(iCount, 66) <> "4" Then
                        CommunicationMastervolt("CheckConnection", iCount)
                        StrInverter(iCount, 59) = "0" 'Reset de READ Check
                    End If

                    ' Current data is read on every tick, including after a failed connection
                    ' check.
                    CommunicationMastervolt("GetCurrentData", iCount)


                    ' GetOtherData is repeated on each tick until the row has been online once.
                    If StrInverter(iCount, 70) = "0" Then
                        CommunicationMastervolt("GetOtherData", iCount)

                        If StrInverter(iCount, 66) = "4" Then

                            MnuCharts.Enabled = True

                            StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time to use as filter

                            StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen

                        End If

                    End If

                    If StrInverter(iCount, 66) = "4" Then
                        CalculateTotalDeliveredPower(iCount)

                        BerekenGemiddelde(iCount)

                        SetMastervoltTimer(iCount)

                        Call CalculateMaxMeasuredPower(iCount)

                    End If

                End If

                ' Outside the group test, so this runs for every row on each Mastervolt tick.
                Call ShowCurrentStatusInTab(iCount)

                If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#

            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrMastervoltActive = False
        End Try
    End Sub


    ''' <summary>
    ''' GroWatt rows get a connection check while offline and an optional four-step debug sweep.
    ''' Delivered energy and current data are read on every tick, and inverter parameters are read
    ''' until the first online pass.
    ''' </summary>
    Private Sub TmrGroWatt_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrGroWatt.Tick

        If TmrGroWattActive Then Exit Sub
        TmrGroWattActive = True

        Try

            Dim InverterCount As Integer
            Dim iCount As Integer

            InverterCount = FORPvSys

            For iCount = 0 To InverterCount

                If StrInverter(iCount, 2) = cnstGroupGroWatt And NoConnectionInverters(iCount) <= 0 And Not BlCancelSearchGroWatt And StrInverter(iCount, 4) <> "-1" Then

                    If StrInverter(iCount, 66) <> "4" Then

                        CommunicationGroWatt("CheckConnection", iCount)

                        StrInverter(iCount, 59) = "0" 'Reset the "READ" Check
                    End If

                    ' The debug flag is cleared only if all four steps finish at status "4"; an
                    ' earlier drop keeps it set for the next tick.
                    If GetInverterDebugData(iCount) = True Then
                        SaveInverterData(Nothing, StrInverter(iCount, 1), StrInverter(iCount, 3), False)

                        Dim allOk As Boolean
                        Dim iLoop As Integer

                        For iLoop = 0 To 3
                            If iLoop = 0 Then CommunicationGroWatt("CheckConnection", iCount)
                            If iLoop = 1 Then CommunicationGroWatt("GetInverterParameters", iCount)
                            If iLoop = 2 Then CommunicationGroWatt("GetDeliveredEnergy", iCount)
                            If iLoop = 3 Then CommunicationGroWatt("GetCurrentData", iCount)

                            If StrInverter(iCount, 66) <> "4" Then ' Controleren of de connectie nog actief is
                                allOk = True
                                Exit For
                            End If
                        Next iLoop

                        If allOk = False Then
                            GetInverterDebugData(iCount) = False
                        End If

                    End If


                    ' Delivered energy is read before current data on every tick, whatever the
                    ' status.
                    CommunicationGroWatt("GetDeliveredEnergy", iCount)

                    CommunicationGroWatt("GetCurrentData", iCount)


                    ' Inverter parameters are re-read on each tick until the first online pass
                    ' completes and column 70 becomes "1".
                    If StrInverter(iCount, 70) = "0" Then
                        CommunicationGroWatt("GetInverterParameters", iCount)

                        If StrInverter(iCount, 66) = "4" Then

                            MnuCharts.Enabled = True

                            StrInverter(iCount, 38) = GetDataFromDatabase("Inverter", "DateLastRun", "ID", iCount, True) 'Read datelastrun only first time to use as filter

                            StrInverter(iCount, 70) = "1" 'Omdat we nu online kunnen is de huidige waarde niet juist. Deze wordt dan ook overgeslagen

                        End If

                    End If

                    If StrInverter(iCount, 66) = "4" Then
                        CalculateTotalDeliveredPower(iCount)

                        BerekenGemiddelde(iCount)

                        SetGroWattTimer(iCount)

                        Call CalculateMaxMeasuredPower(iCount)

                    End If

                    ' The display and the status-"2" reset are inside the group test here, so only
                    ' GroWatt rows are affected.
                    Call ShowCurrentStatusInTab(iCount)

                    If StrInverter(iCount, 66) = "2" Then dblAverage(iCount, 16) = 0.0#

                End If

            Next iCount
        Catch ex As Exception
            SaveDebugText("Error in " & MethodBase.GetCurrentMethod().Name & ": " & ex.Message, False)
        Finally
            TmrGroWattActive = False
        End Try
    End Sub


End Class
