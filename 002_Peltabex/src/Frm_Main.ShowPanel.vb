' Switches the main window's display to match the selected tab. It runs the pending commands and
' records the new tab's index and name. When the inverter group changes, it turns off the old
' group's screen, then shows the inverter, solar boiler, smart meter or total panel and turns on
' the new group's screen. CurrentInverterType carries the shown group from one call to the next,
' so it decides whether screens are switched at all; it is set only at the end. The DoEvents flag
' is saved and cleared for the whole call and restored on both exits.
Imports System.IO.Ports
Imports ZedGraph
Imports System.Math

Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

#Region "Declaration of Variables"
#End Region


#Region "Show Panels Sub"
    Public Sub ShowPanel()
        stbStatusBar.Items(0).Text = "" : stbStatusBar.Items(1).Text = "" ' remove the inverter and system size from the header if we start with other than inverters
        ' Saved so both exits can restore it; DoEvents handling stays off while panels are
        ' rebuilt.
        DummyblDoEventsEnabled = blDoEventsEnabled
        blDoEventsEnabled = False
        stbLedDataOut.Image = My.Resources.Led_Off ' switch dataout led off
        ' perform all commands from string array: "OpdrachtenUitvoeren()"
        OpdrachtenUitvoeren()
        If TabMain.TabCount = 0 Then
            ' With no tabs there is nothing to index, so the saved flag is restored before
            ' leaving; without this, DoEvents handling would stay off.
            blDoEventsEnabled = DummyblDoEventsEnabled
            Exit Sub
        End If
        Dim OldTabnumber As Integer
        ' The previous tab's index is needed below to find the group whose screen may have to be
        ' switched off.
        OldTabnumber = CurrentTabNumber  ' backup old tabnumber
        CurrentTabNumber = TabMain.SelectedIndex  ' set the focus to the current tab with the raw data 
        If CurrentTabNumber >= 0 Then CurrentTabName = TabMain.SelectedTab.Name
        ' SelectedIndex is -1 when no tab is selected; both statements after Then belong to this
        ' single-line If, so index 0 and an empty name are used only in that case.
        If CurrentTabNumber < 0 Then CurrentTabNumber = 0 : CurrentTabName = ""
        MnuStatusMessages.Enabled = False ' force a reload of possible new statusmessages
        ShowCollectedDataOnScreen(False)
        ' The old group's screen is switched off only when the new tab belongs to another group.
        ' For example, moving from a Soladin tab to a Chint tab calls Soladin600ScreenOff, while
        ' moving between two Soladin tabs calls nothing here.
        Select Case StrInverter(OldTabnumber, 2)
            Case cnstGroupSoladin
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupSoladin Then
                    Soladin600ScreenOff()
                End If
            Case cnstGroupWindmaster
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupWindmaster Then
                    Windmaster500ScreenOff()
                End If
            Case cnstGroupChint
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupChint Then
                    ChintScreenOff()
                End If
            ' Mastervolt XS and QS share one screen, so moving from XS to QS or back does not
            ' switch it off.
            Case cnstGroupMastervoltXS, cnstGroupMastervoltQS
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupMastervoltXS And StrInverter(CurrentTabNumber, 2) <> cnstGroupMastervoltQS Then
                    MastervoltScreenOff()
                End If
            Case cnstGroupOK4
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupOK4 Then
                    OK4ScreenOff()
                End If
            Case cnstGroupTress
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupTress Then
                    TressScreenOff()
                End If
            Case cnstGroupGroWatt
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupGroWatt Then
                    GroWattScreenOff()
                End If
            Case cnstGroupSolarEdge
                If StrInverter(CurrentTabNumber, 2) <> cnstGroupSolarEdge Then
                    SolarEdgeScreenOff()
                End If
        End Select

        ' Panels are reworked only when the group differs from the one shown last, or the tab is a
        ' solar boiler, overview or smart meter tab. Two tabs of the same inverter group leave the
        ' shown panel and screen as they are.
        If CurrentInverterType <> StrInverter(CurrentTabNumber, 2) Or TabMain.TabPages(CurrentTabNumber).Text = cnstSolarBoiler Or TabMain.TabPages(CurrentTabNumber).Text = TrlOverview Or TabMain.TabPages(CurrentTabNumber).Text = cnstSmartMeter Then ' Soladin 600 
            If StrInverter(CurrentTabNumber, 2) = cnstGroupSoladin Then
                If CurrentInverterType <> cnstGroupSoladin Then Soladin600ScreenOn(CurrentTabNumber)
                ' The other panels are hidden only when the inverter panel is not yet visible.
                ' Moving from one inverter group to another keeps the panel and only swaps the
                ' screen contents through the ScreenOn call above.
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False : pnlSmartMeter.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupWindmaster Then
                If CurrentInverterType <> cnstGroupWindmaster Then Windmaster500ScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False : pnlSmartMeter.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupOK4 Then
                If CurrentInverterType <> cnstGroupOK4 Then OK4ScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlSmartMeter.Visible = False : pnlTotal.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupChint Then
                If CurrentInverterType <> cnstGroupChint Then ChintScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False : pnlSmartMeter.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupTress Then
                If CurrentInverterType <> cnstGroupTress Then TressScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False
                    pnlSolarboiler.Visible = False : pnlSmartMeter.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupGroWatt Then
                If CurrentInverterType <> cnstGroupGroWatt Then GroWattScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False
                    pnlSolarboiler.Visible = False : pnlSmartMeter.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupMastervoltXS Or StrInverter(CurrentTabNumber, 2) = cnstGroupMastervoltQS Then
                stbLedDataOut.Visible = True
                ' Unlike the other groups, the LED is shown before the check. When coming from XS
                ' to QS or back, the screen is already on and MastervoltScreenOn is not called
                ' again.
                If CurrentInverterType <> cnstGroupMastervoltXS And CurrentInverterType <> cnstGroupMastervoltQS Then MastervoltScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False
                    pnlTotal.Visible = False
                    pnlSolarboiler.Visible = False
                    pnlSmartMeter.Visible = False
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf StrInverter(CurrentTabNumber, 2) = cnstGroupSolarEdge Then
                If CurrentInverterType <> cnstGroupSolarEdge Then SolarEdgeScreenOn(CurrentTabNumber)
                If pnlInverters.Visible = False Then
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False
                    pnlSolarboiler.Visible = False : pnlSmartMeter.Visible = False
                    stbLedDataOut.Visible = True
                    pnlInverters.Visible = True : pnlInverters.BringToFront()
                End If
            ElseIf TabMain.TabPages(CurrentTabNumber).Text = cnstSolarBoiler Then
                pnlInverters.Visible = False : pnlTotal.Visible = False : pnlSmartMeter.Visible = False
                stbLedDataOut.Visible = True
                pnlSolarboiler.Visible = True
                ' The boiler panel is made visible every time, but it is brought to the front only
                ' when the previously shown type was not the boiler.
                If CurrentInverterType <> cnstSolarBoiler Then pnlSolarboiler.BringToFront()
                ' The connection state comes from element 21 of StrSolarboiler; only the exact
                ' string "4" shows as connected, and anything else shows as not connected.
                If StrSolarboiler(21) = "4" Then SetStatusBar0(99, TrlConnected) Else SetStatusBar0(99, TrlNotConnected)
            ElseIf TabMain.TabPages(CurrentTabNumber).Text = cnstSmartMeter Then
                ' Translations are applied on every visit to this tab, even when the panel is
                ' already showing.
                MultipleTranslations()
                stbLedDataOut.Visible = True
                If pnlSmartMeter.Visible = False Then ' not yet displayed
                    pnlSolarboiler.Visible = False : pnlTotal.Visible = False
                    pnlSolarboiler.Visible = False : pnlInverters.Visible = False
                    pnlSmartMeter.Visible = True : pnlSmartMeter.BringToFront()
                    ' The status bar is set only when the panel is first shown. Element 66 equal
                    ' to "1" shows as connected; any other value shows as not connected.
                    If StrSmartMeter(66) = "1" Then SetStatusBar0(99, TrlConnected) Else SetStatusBar0(99, TrlNotConnected)
                End If
            Else
                ' Any tab not matched above, such as the overview, gets the total panel with the
                ' data-out LED hidden.
                pnlSolarboiler.Visible = False : pnlInverters.Visible = False : stbLedDataOut.Visible = False : pnlSmartMeter.Visible = False
                ' This is the only path that re-enables the status messages menu, which was
                ' disabled for every tab near the start.
                MnuStatusMessages.Enabled = True
                ShowTotalCollectedDataOnScreen()
                pnlTotal.Visible = True : pnlTotal.BringToFront()
            End If
        End If

        ' Stored after the panel choice so the next call compares against this tab's group. For a
        ' boiler, overview or smart meter tab, it holds whatever column 2 of StrInverter has for
        ' that index.
        CurrentInverterType = StrInverter(CurrentTabNumber, 2)
        ' Only tabs with an index up to FORPvSys get their status bar entry cleared and their
        ' collected data drawn a second time after the panel switch.
        If CurrentTabNumber <= FORPvSys Then SetStatusBar0(CurrentTabNumber, "") : ShowCollectedDataOnScreen(False) ' remove trouble led from display
        ' Restores the flag saved on entry.
        blDoEventsEnabled = DummyblDoEventsEnabled
    End Sub
#End Region

End Class
