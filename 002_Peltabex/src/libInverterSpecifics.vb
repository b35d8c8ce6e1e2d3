''' <summary>
''' Estimates inverter DC input power, answers per-model lookups, and keeps per-inverter connection
''' and error-LED state in the shared StrInverter table and on the main form. CalculatePdc turns an
''' AC power into a DC power through a per-model efficiency curve. The lookup functions lowercase a
''' model name, strip a fixed prefix and map it to a string count, maker labels or rated power;
''' GetMaxPeakPowerInverter builds on GetMaxPowerInverter. CheckConnectionStatus is handed each
''' exchange with an error code, counts consecutive failures in StrInverter column 76, puts the
''' inverter into sleep mode at the third one and may then call CheckMastervoltStatus. That sub,
''' EnableErrorLeds and CheckErrorLedsEnabled share a 16-bit hex mask in column 40: EnableErrorLeds
''' paints the LEDs from it, CheckErrorLedsEnabled rebuilds it from the LED colours and saves it,
''' and CheckMastervoltStatus reports a status bit only when the mask has it set too.
''' </summary>
Module libInverterSpecifics

    ''' <summary>
    ''' Returns the estimated DC power for an AC power Pac, using the eight-point efficiency table
    ''' of the model named in StrInverter(InverterID, 1). At or below 5% of MaxPower, at an exact
    ''' table point, or at or above MaxPower, it divides Pac by that point's efficiency. Strictly
    ''' between two points it starts from the lower point's DC power and adds a per-watt sum whose
    ''' efficiency rises from that point.
    ''' </summary>
    Public Function CalculatePdc(ByVal Pac As Double, ByVal InverterID As Integer) As Double
        '==========================================================================================
        ' Determine the Pdc from the Inverter
        ' Input: Pac
        ' Output: Pdc (gives a floatingpoint number)
        Dim Pdc As Double = 0
        Dim MaxPower As Double = 0
        ' Efficiency(0) to Efficiency(7) hold percent efficiency at 5, 10, 20, 25, 30, 50, 75 and
        ' 100 percent of MaxPower; that is the order in which the Select on Pac below reads them,
        ' so a new model must fill all eight in that order.
        Dim Efficiency(7) As Double  'how many efficiency metingen are known
        Try
            Pdc = 0
            ' ===========================================
            ' Efficiency table per inverter type
            ' ===========================================
            Select Case StrInverter(InverterID, 1)
                Case "CPS SC1.5KTL"
                    MaxPower = 1500
                    Efficiency(0) = 80.89
                    Efficiency(1) = 88.66
                    Efficiency(2) = 92.93
                    Efficiency(3) = 93.75
                    Efficiency(4) = 94.26
                    Efficiency(5) = 95
                    Efficiency(6) = 94.94
                    Efficiency(7) = 94.56

                ' One efficiency curve serves six model strings. Only MaxPower differs between
                ' them, and the If lines below pick it by comparing the same column again.
                Case "CPS SC2.0KTL", "CPS SC2.8KTL", "CPS SC4.0KTL", "CPS SC4.6KTL", "6000x", "G3O-4600/1"
                    If StrInverter(InverterID, 1) = "CPS SC2.0KTL" Then MaxPower = 2000
                    If StrInverter(InverterID, 1) = "CPS SC2.8KTL" Then MaxPower = 2800
                    If StrInverter(InverterID, 1) = "CPS SC4.0KTL" Then MaxPower = 4000
                    If StrInverter(InverterID, 1) = "CPS SC4.6KTL" Then MaxPower = 4600
                    If StrInverter(InverterID, 1) = "6000x" Then MaxPower = 4600
                    If StrInverter(InverterID, 1) = "G3O-4600/1" Then MaxPower = 4600
                    Efficiency(0) = 81.74
                    Efficiency(1) = 89.6
                    Efficiency(2) = 93.91
                    Efficiency(3) = 94.74
                    Efficiency(4) = 95.25
                    Efficiency(5) = 96
                    Efficiency(6) = 95.94
                    Efficiency(7) = 95.55

                Case "CPS SC10KTL"
                    MaxPower = 10000
                    Efficiency(0) = 82.17
                    Efficiency(1) = 90.06
                    Efficiency(2) = 94.4
                    Efficiency(3) = 95.23
                    Efficiency(4) = 95.75
                    Efficiency(5) = 96.5
                    Efficiency(6) = 96.44
                    Efficiency(7) = 96.05

                ' Same curve values as the shared group above and as PV2000; only the model string
                ' selects them.
                Case "CMS 2000"
                    MaxPower = 2000
                    Efficiency(0) = 81.74
                    Efficiency(1) = 89.6
                    Efficiency(2) = 93.91
                    Efficiency(3) = 94.74
                    Efficiency(4) = 95.25
                    Efficiency(5) = 96
                    Efficiency(6) = 95.94
                    Efficiency(7) = 95.55

                Case "SunEzy 2000"
                    MaxPower = 2000
                    Efficiency(0) = 85.2
                    Efficiency(1) = 90.5
                    Efficiency(2) = 94.1
                    Efficiency(3) = 95.11
                    Efficiency(4) = 95.3
                    Efficiency(5) = 96.1
                    Efficiency(6) = 95.9
                    Efficiency(7) = 95.4

                Case "SunEzy 2800"
                    MaxPower = 2800
                    Efficiency(0) = 84.5
                    Efficiency(1) = 90.8
                    Efficiency(2) = 94
                    Efficiency(3) = 94.85
                    Efficiency(4) = 95.1
                    Efficiency(5) = 96.1
                    Efficiency(6) = 96.37
                    Efficiency(7) = 96.4
                ' MaxPower is 3100 for this model, the same figure GetMaxPowerInverter returns for
                ' it.
                Case "SunEzy 3000"
                    MaxPower = 3100
                    Efficiency(0) = 86.3
                    Efficiency(1) = 92.3
                    Efficiency(2) = 94.8
                    Efficiency(3) = 95.43
                    Efficiency(4) = 95.8
                    Efficiency(5) = 96.2
                    Efficiency(6) = 96.2
                    Efficiency(7) = 96

                Case "SunEzy 4000", "SunEzy 400E"
                    MaxPower = 4000
                    Efficiency(0) = 90.7
                    Efficiency(1) = 93.9
                    Efficiency(2) = 95.6
                    Efficiency(3) = 95.78
                    Efficiency(4) = 96.1
                    Efficiency(5) = 96.2
                    Efficiency(6) = 96.16
                    Efficiency(7) = 96

                Case "SunEzy 600E"
                    MaxPower = 4600
                    Efficiency(0) = 84.8
                    Efficiency(1) = 89.8
                    Efficiency(2) = 93.9
                    Efficiency(3) = 94.2
                    Efficiency(4) = 94.3
                    Efficiency(5) = 95.6
                    Efficiency(6) = 95.94
                    Efficiency(7) = 96

                Case "PV1500"
                    MaxPower = 1500
                    Efficiency(0) = 84.4
                    Efficiency(1) = 90.55
                    Efficiency(2) = 93.8
                    Efficiency(3) = 94.4
                    Efficiency(4) = 94.9
                    Efficiency(5) = 95.51
                    Efficiency(6) = 95.68
                    Efficiency(7) = 95.62

                Case "PV2000"
                    MaxPower = 2000
                    Efficiency(0) = 81.74
                    Efficiency(1) = 89.6
                    Efficiency(2) = 93.91
                    Efficiency(3) = 94.74
                    Efficiency(4) = 95.25
                    Efficiency(5) = 96
                    Efficiency(6) = 95.94
                    Efficiency(7) = 95.55

                Case "PV2800"
                    MaxPower = 2800
                    Efficiency(0) = 87.1
                    Efficiency(1) = 91.83
                    Efficiency(2) = 94.7
                    Efficiency(3) = 95.21
                    Efficiency(4) = 95.48
                    Efficiency(5) = 96.12
                    Efficiency(6) = 96.2
                    Efficiency(7) = 96.06
                Case "PV4600"
                    MaxPower = 4600
                    Efficiency(0) = 85.12
                    Efficiency(1) = 90.35
                    Efficiency(2) = 93.64
                    Efficiency(3) = 94.5
                    Efficiency(4) = 94.91
                    Efficiency(5) = 95.66
                    Efficiency(6) = 95.8
                    Efficiency(7) = 95.67


                Case "PV10000"
                    MaxPower = 10000
                    Efficiency(0) = 82.6
                    Efficiency(1) = 90.35
                    Efficiency(2) = 93.89
                    Efficiency(3) = 95.72
                    Efficiency(4) = 96.24
                    Efficiency(5) = 97
                    Efficiency(6) = 96.94
                    Efficiency(7) = 96.55

                ' With MaxPower 100 the 5% point is 5 W and the 10% point 10 W, so the branches
                ' and the per-watt sum below work in single watts for this model.
                Case "OK4-100"
                    MaxPower = 100
                    Efficiency(0) = 83.81
                    Efficiency(1) = 89.36
                    Efficiency(2) = 92.15
                    Efficiency(3) = 92.65
                    Efficiency(4) = 92.87
                    Efficiency(5) = 93.0
                    Efficiency(6) = 92.51
                    Efficiency(7) = 91.8
                ' An unlisted model leaves MaxPower and every Efficiency at 0. A positive Pac then
                ' reaches the last Pac branch and divides by a zero efficiency, which in Double
                ' arithmetic gives infinity rather than an exception.
                Case Else

            End Select

            ' Pdc must be exactly 0 when no Pac branch matches, because the interpolation block
            ' below is entered only on that condition.
            Pdc = 0
            ' The table points are picked by exact Double equality. For MaxPower 1500, only Pac
            ' 150 takes the 10% branch; Pac 151 matches no Case, leaves Pdc at 0 and goes on to
            ' interpolation.
            Select Case Pac
                ' This branch also takes Pac 0 and any negative Pac, not just small positive
                ' values. Example for MaxPower 1500: Pac 50 ≤ 75 gives 50 × 100 / 80.89 ≈ 61.81.
                Case Is <= MaxPower * 0.05 ' Pac is 5% of Pmax
                    ' ===========================================
                    ' Pac is 5% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(0))
                    ' When the estimate truncates to the same whole watt as Pac, one watt is added
                    ' so that Pdc's integer part stays above Pac. For example, Pac 1 at 80.89%
                    ' gives 1.236, Fix is 1 for both, so the result is 2.236. The Fix(Pac) > 0
                    ' test keeps Pac 0 at Pdc 0.
                    If Fix(Pdc) = Fix(Pac) And Fix(Pac) > 0 Then Pdc = Pdc + 1
                Case Is = MaxPower * 0.1 ' Pac is 10% of Pmax
                    ' ===========================================
                    ' Pac is 10% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(1))
                    ' Same whole-watt bump as in the first branch, applied to an exact table
                    ' point.
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
                Case Is = MaxPower * 0.2 ' Pac is 20% of Pmax
                    ' ===========================================
                    ' Pac is 20% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(2))
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
                Case Is = MaxPower * 0.25 ' Pac is 25% of Pmax
                    ' ===========================================
                    ' Pac is 25% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(3))
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
                Case Is = MaxPower * 0.3 'Pac is 30% of Pmax
                    ' ===========================================
                    ' Pac is 30% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(4))
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
                Case Is = MaxPower * 0.5 'Pac is 50% Pmax
                    ' ===========================================
                    ' Pac is 50% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(5))
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
                Case Is = MaxPower * 0.75 'Pac is 75% Pmax
                    ' ===========================================
                    ' Pac is 75% of Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(6))
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
                ' Everything at or above MaxPower uses the 100% efficiency without extrapolating
                ' the curve. For MaxPower 1500, Pac 1600 gives 1600 × 100 / 94.56 ≈ 1692.05.
                Case Is >= MaxPower 'Pac is Pmax
                    ' ===========================================
                    ' Pac > Pmax
                    ' ===========================================
                    Pdc = Pac * (100 / Efficiency(7))
                    If Fix(Pdc) = Fix(Pac) Then Pdc = Pdc + 1
            End Select

            ' ===========================================
            ' When Pac lies between two known points, interpolate linearly
            ' ===========================================

            If Pdc = 0 And Pac > 0 Then
                ' Reached only when Pac lies strictly between two table points. GekendeStap1
                ' becomes the lower point's Efficiency index and GekendeStap2 that point's
                ' fraction of MaxPower. If no range test matches, both keep their initial 0.
                Dim GekendeStap1 As Integer = 0  'which percentile is known
                Dim GekendeStap2 As Double = 0   'when is known
                ' Between 5% and 10%: for MaxPower 1500 that is 75 < Pac < 150, which gives index
                ' 0 and base fraction 0.05.
                If Pac > MaxPower * 0.05 And Pac < MaxPower * 0.1 Then
                    GekendeStap1 = 0
                    GekendeStap2 = 0.05
                End If

                If Pac > MaxPower * 0.1 And Pac < MaxPower * 0.2 Then
                    GekendeStap1 = 1
                    GekendeStap2 = 0.1
                End If

                ' These range tests overlap, and a later block overwrites an earlier one. So
                ' 20–25% keeps index 2, 25–30% ends on index 3 and 30–50% on index 4.
                If Pac > MaxPower * 0.2 And Pac < MaxPower * 0.5 Then
                    GekendeStap1 = 2
                    GekendeStap2 = 0.2
                End If
                If Pac > MaxPower * 0.25 And Pac < MaxPower * 0.3 Then
                    GekendeStap1 = 3
                    GekendeStap2 = 0.25
                End If
                If Pac > MaxPower * 0.3 And Pac < MaxPower * 0.5 Then
                    GekendeStap1 = 4
                    GekendeStap2 = 0.3
                End If
                If Pac > MaxPower * 0.5 And Pac < MaxPower * 0.75 Then
                    GekendeStap1 = 5
                    GekendeStap2 = 0.5
                End If

                ' Above 75% and below MaxPower, index 6 is paired with Efficiency(7) in Increment.
                If Pac > MaxPower * 0.75 And Pac < MaxPower Then
                    GekendeStap1 = 6
                    GekendeStap2 = 0.75
                End If

                ' Efficiency change per watt: the difference to the next table point divided by 1%
                ' of MaxPower. For MaxPower 1500 at index 0 that is (88.66 − 80.89) / 15 ≈ 0.518
                ' percentage points per watt.
                Dim Increment As Double = (Efficiency(GekendeStap1 + 1) - Efficiency(GekendeStap1)) / (MaxPower * 0.01)


                ' Watts above the lower table point. For example, Pac 100 with MaxPower 1500 and
                ' base 0.05 gives 100 − 75 = 25.
                Dim Res As Double = Pac - MaxPower * GekendeStap2
                Dim intStap5 As Double = 0
                Dim intStap As Double = 0
                Frm_Main.OpdrachtenUitvoeren()
                ' Adds the DC cost of each whole watt above the base. Watt k is charged at
                ' efficiency Efficiency(GekendeStap1) + Increment × k. The loop runs k = 1 up to
                ' the whole part of Res; for Res 25 it sums 100 / (80.89 + 0.518k), which comes to
                ' about 28.5.
                For Stap5 As Double = 1 To Res
                    intStap = 100 / (Efficiency(GekendeStap1) + (Increment * Stap5))
                    intStap5 = intStap5 + intStap
                Next
                ' The fractional part of Res is charged at the last whole watt's rate. For Res
                ' below 1 the loop never runs and intStap is still 0, so the fraction adds
                ' nothing.
                If Res - Int(Res) > 0 Then intStap5 = intStap5 + (Res - Int(Res)) * intStap
                ' Lower point's DC power plus the summed increments. Continuing the example: 75 ×
                ' 100 / 80.89 ≈ 92.7, plus about 28.5, gives roughly 121.3 for Pac 100.
                Pdc = MaxPower * GekendeStap2 * (100 / Efficiency(GekendeStap1)) + intStap5
                ' Same whole-watt bump as in the direct branches, again guarded so that a Pac
                ' below 1 is not raised.
                If Fix(Pdc) = Fix(Pac) And Fix(Pac) > 0 Then Pdc = Pdc + 1

            End If
            Return Pdc
        Catch ex As Exception
            ' On any exception the error is logged and the function ends without a Return, so VB
            ' hands the caller the Double default, 0.
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try

    End Function


    ''' <summary>
    ''' Returns, as a string, the count held for the model in StrInverter(inverterID, 1). The name
    ''' is lowercased and a fixed prefix is removed first, so the lowercase Case labels can match
    ''' mixed-case names.
    ''' </summary>
    Public Function GetNumberOfStrings(ByVal inverterID As Integer) As String
        ' =========================================================
        ' Returns for every inverter a connection string
        ' =========================================================
        Dim InverterName As String
        InverterName = StrInverter(inverterID, 1).ToLower
        ' Replace removes the prefix wherever it occurs in the name, not only at its start.
        InverterName = InverterName.Replace("growatt ", "")
        ' The default is set before the Try, so Case Else and any exception inside the Try both
        ' return "1".
        GetNumberOfStrings = "1"
        Try
            ' Every label must be written in lowercase and without the stripped prefix, or it will
            ' never match the normalised name.
            Select Case InverterName

                Case "cps sc1.5ktl"
                    GetNumberOfStrings = "1"
                Case "cps sc2.0ktl"
                    GetNumberOfStrings = "1"
                Case "cps sc2.8ktl"
                    GetNumberOfStrings = "1"
                Case "cps sc4.0ktl"
                    GetNumberOfStrings = "1"
                Case "cps sc4.6ktl"
                    GetNumberOfStrings = "3"
                Case "cps sc10ktl"
                    GetNumberOfStrings = "3"

                Case "cms 2000"
                    GetNumberOfStrings = "1"

                Case "sunezy 2000"
                    GetNumberOfStrings = "1"
                Case "sunezy 2800"
                    GetNumberOfStrings = "1"
                Case "sunezy 3000"
                    GetNumberOfStrings = "2"
                Case "sunezy 4000"
                    GetNumberOfStrings = "2"
                Case "sunezy 400e"
                    GetNumberOfStrings = "3"
                Case "sunezy 600e"
                    GetNumberOfStrings = "3"
                Case "pv1500"
                    GetNumberOfStrings = "1"
                Case "pv2000"
                    GetNumberOfStrings = "1"
                Case "pv2800"
                    GetNumberOfStrings = "1"
                Case "pv4600"
                    GetNumberOfStrings = "3"
                Case "pv10000"
                    GetNumberOfStrings = "3"
                Case "6000x"
                    GetNumberOfStrings = "3"
                Case "g3o-4600/1"
                    GetNumberOfStrings = "3"
                Case "qs-2000", "xs-2000", "xs-3200", "xs-4300", "xs-6500"
                    GetNumberOfStrings = "1"
                Case "qs-3200", "qs-5000"
                    GetNumberOfStrings = "2"
                Case "tls1kts", "tls1.5kts", "tls2kts", "tls3kts", "tls4kts", "tls5kts", "tls6kts", "tls7kts", "tls8kts", "tls9kts", "tls10kts"
                    GetNumberOfStrings = "1"
                ' Labels in this group are stored in StrInverter without the prefix, because the
                ' Replace above has already removed it.
                Case "1000tl", "1500tl", "750-s", "1000-s", "1500-s", "2000-s", "2500-s", "3000-s", "mic 750tl-x", "mic 1000tl-x", "mic 1500tl-x", "mic 2000tl-x", "mic 2500tl-x", "mic 3000tl-x", "mic 3300tl-x"
                    GetNumberOfStrings = "1"
                Case "mod 3000tl3-x", "mod 4000tl3-x", "mod 5000tl3-x", "mod 6000tl3-x", "mod 7000tl3-x", "mod 8000tl3-x", "mod 9000tl3-x", "mod 10ktl3-x", "mod 11ktl3-x", "mod 10ktl2-x", "mod 13ktl3-x" _
                    , "mod 15ktl3-x"
                    GetNumberOfStrings = "2"
                Case "min 2500tl-xe"
                    GetNumberOfStrings = "2"
                Case "min 3000tl-xe"
                    GetNumberOfStrings = "2"
                Case "min 3600tl-xe"
                    GetNumberOfStrings = "2"
                Case "min 4200tl-xe"
                    GetNumberOfStrings = "2"
                Case "min 4600tl-xe"
                    GetNumberOfStrings = "2"
                Case "min 5000tl-xe"
                    GetNumberOfStrings = "2"
                Case "min 6000tl-xe"
                    GetNumberOfStrings = "2"
                Case "3000tl3-s"
                    GetNumberOfStrings = "2"
                Case "4000tl3-s"
                    GetNumberOfStrings = "2"
                Case "5000tl3-s"
                    GetNumberOfStrings = "2"
                Case "6000tl3-s"
                    GetNumberOfStrings = "2"
                Case "7000tl3-s"
                    GetNumberOfStrings = "2"
                Case "8000tl3-s"
                    GetNumberOfStrings = "2"
                Case "9000tl3-s"
                    GetNumberOfStrings = "2"
                Case "10000tl3-s"
                    GetNumberOfStrings = "2"
                Case "11000tl3-s"
                    GetNumberOfStrings = "2"
                Case "8000mtlp-s"
                    GetNumberOfStrings = "2"
                Case "9000mtlp-s"
                    GetNumberOfStrings = "2"
                Case "10500mtlp-s"
                    GetNumberOfStrings = "2"

                Case "se2200"
                    GetNumberOfStrings = "1"

                Case "se3000", "se3500", "se3680"
                    GetNumberOfStrings = "1"
                Case "se4000", "se5000", "se6000"
                    GetNumberOfStrings = "2"
                Case "se4k", "se5k", "se7k", "se8k", "se9k", "se10k", "se12.5k", "se15k", "se16k", "se17k"
                    GetNumberOfStrings = "2"
                Case Else
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns a short maker label for a model name after the same lowercase and prefix
    ''' normalisation. FabrikantKort is never assigned inside the Select, so unlisted names return
    ''' an empty string.
    ''' </summary>
    Public Function GetShortManufacturer(ByVal InverterType As String) As String
        '==========================================================================================
        ' Returns the manifacturer used in the Frm_inverters
        '==========================================================================================
        Dim FabrikantKort As String = ""
        InverterType = InverterType.ToLower
        InverterType = InverterType.Replace("growatt ", "")
        Try
            ' This list covers fewer model names than GetManufacturer. Several names listed there
            ' fall to Case Else here and give an empty short label.
            Select Case InverterType
                Case "cps sc1.5ktl", "cps sc2.0ktl", "cps sc2.8ktl", "cps sc4.0ktl", "cps sc4.6ktl", "cps sc10ktl"
                    Return "CHINT"
                Case "cms 2000"
                    Return "CMS"
                Case "sunezy 2000", "sunezy 2800", "sunezy 3000", "sunezy 4000", "sunezy 400e", "sunezy 600e"
                    Return "SCHNEIDER EL"
                Case "pv1500", "pv2000", "pv2800", "pv4600", "pv10000"
                    Return "AEG"
                Case "6000x"
                    Return "Phoenixtec"
                Case "g3o-4600/1"
                    Return "Eaton Phoenixtec"
                Case "tls1kts", "tls1.5kts", "tls2kts", "tls3kts", "tls4kts", "tls5kts", "tls6kts", "tls7kts", "tls8kts", "tls9kts", "tls10kts"
                    Return "Tress"
                Case "1000tl", "1500tl", "750-s", "1000-s", "1500-s", "2000-s", "2500-s", "3000-s", "mic 750tl-x", "mic 1000tl-x", "mic 1500tl-x", "mic 2000tl-x", "mic 2500tl-x", "mic 3000tl-x", "mic 3300tl-x" _
                , "mod 3000tl3-x", "mod 4000tl3-x", "mod 5000tl3-x", "mod 6000tl3-x", "mod 7000tl3-x", "mod 8000tl3-x", "mod 9000tl3-x", "mod 10ktl3-x", "mod 11ktl3-x", "mod 10ktl2-x", "mod 13ktl3-x", "mod 15ktl3-x" _
                    , "min 2500tl-xe", "min 3000tl-xe", "min 3600tl-xe", "min 4200tl-xe", "min 4600tl-xe", "min 5000tl-xe", "min 6000tl-xe", "3000tl3-s", "4000tl3-s", "5000tl3-s", "6000tl3-s" _
                    , "7000tl3-s", "8000tl3-s", "9000tl3-s", "10000tl3-s", "11000tl3-s", "8000mtlp-s", "9000mtlp-s", "10500mtlp-s"
                    Return "GroWatt"
                Case "se2200", "se3000", "se3500", "se3680", "se4000", "se5000", "se6000", "se4k", "se5k", "se7k", "se8k", "se9k", "se10k", "se12.5k", "se15k", "se16k", "se17k"
                    Return "SolarEdge"
                Case Else
                    ' No Information
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try
        Return FabrikantKort
    End Function

    ''' <summary>
    ''' Returns the full maker name for a model name, or an empty string when the name is unlisted
    ''' or an exception is logged. The argument is lowercased and stripped of the prefix first.
    ''' </summary>
    Public Function GetManufacturer(ByVal InverterType As String) As String
        '==========================================================================================
        ' Gives the Name of the manufacturer
        '==========================================================================================
        Dim Fabrikant As String = ""
        InverterType = InverterType.ToLower
        InverterType = InverterType.Replace("growatt ", "")
        Try
            ' The list includes model names that CalculatePdc has no efficiency table for, so a
            ' maker name can exist without a Pdc estimate.
            Select Case InverterType
                Case "soladin 600", "windmaster 500"
                    Fabrikant = "Mastervolt Solar BV."
                Case "xs-2000", "xs-3200", "xs-4300", "xs-6500", "qs-2000"
                    Fabrikant = "Mastervolt Solar BV."
                Case "ok4-100"
                    Fabrikant = "Optelecom-NKF BV."
                Case "cps sc1.5ktl", "cps sc2.0ktl", "cps sc2.8ktl", "cps sc4.0ktl", "cps sc4.6ktl", "cps sc10ktl"
                    Fabrikant = "Shanghai CHINT Power Systems Co."
                Case "cms 2000"
                    Fabrikant = "Carbon Management Solutions"
                Case "sunezy 2000", "sunezy 2800", "sunezy 3000", "sunezy 4000", "sunezy 400e", "sunezy 600e"
                    Fabrikant = "Schneider Electric InduStries SAS."
                Case "pv1500", "pv2000", "pv2800", "pv4600", "pv10000"
                    Fabrikant = "AEG Power Solutions GmbH."
                Case "tls1kts", "tls1.5kts", "tls2kts", "tls3kts", "tls4kts", "tls5kts", "tls6kts", "tls7kts", "tls8kts", "tls9kts", "tls10kts"
                    Fabrikant = "Zhejiang Tress Electric Technology Co."
                Case "6000x"
                    Fabrikant = "Phoenixtec Sunville"
                Case "g3o-4600/1"
                    Fabrikant = "Eaton Phoenixtec MMPL Co.,LTD."
                Case "1000tl", "1500tl", "750-s", "1000-s", "1500-s", "2000-s", "2500-s", "3000-s", "mic 750tl-x", "mic 1000tl-x", "mic 1500tl-x", "mic 2000tl-x", "mic 2500tl-x", "mic 3000tl-x", "mic 3300tl-x" _
                , "mod 3000tl3-x", "mod 4000tl3-x", "mod 5000tl3-x", "mod 6000tl3-x", "mod 7000tl3-x", "mod 8000tl3-x", "mod 9000tl3-x", "mod 10ktl3-x", "mod 11ktl3-x", "mod 10ktl2-x", "mod 13ktl3-x", "mod 15ktl3-x" _
                    , "min 2500tl-xe", "min 3000tl-xe", "min 3600tl-xe", "min 4200tl-xe", "min 4600tl-xe", "min 5000tl-xe", "min 6000tl-xe", "3000tl3-s", "4000tl3-s", "5000tl3-s", "6000tl3-s" _
                    , "7000tl3-s", "8000tl3-s", "9000tl3-s", "10000tl3-s", "11000tl3-s", "8000mtlp-s", "9000mtlp-s", "10500mtlp-s"
                    Fabrikant = "Growatt New Energy Technology Cö.,LTD"
                Case "se2200", "se3000", "se3500", "se3680", "se4000", "se5000", "se6000", "se4k", "se5k", "se7k", "se8k", "se9k", "se10k", "se12.5k", "se15k", "se16k", "se17k"
                    Fabrikant = "SolarEdge Technologies Inc."
                Case Else
                    ' No Information
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try

        Return Fabrikant
    End Function


    ''' <summary>
    ''' Rated power from GetMaxPowerInverter plus 20 percent, rounded by CInt: "4600" gives 5520 and
    ''' "3680" gives 4416. An unlisted model's empty string makes Val return 0, so the result is 0.
    ''' </summary>
    Public Function GetMaxPeakPowerInverter(ByVal Invertertype As String) As Integer
        '==========================================================================================
        'Determines the highest possible solar power for an inverter
        '==========================================================================================

        GetMaxPeakPowerInverter = CInt(Val(GetMaxPowerInverter(Invertertype)) * 1.2) ' 20% extra
    End Function

    ''' <summary>
    ''' Returns rated power in watts, as a string, for a normalised model name, or an empty string
    ''' when the name is unlisted. For every model also listed in CalculatePdc the figure equals the
    ''' MaxPower used there, so a change to one should be carried over to the other.
    ''' </summary>
    Public Function GetMaxPowerInverter(ByVal Invertertype As String) As String
        '==========================================================================================
        'Determines the Max Power for an inverter on the inverter name.
        '==========================================================================================
        Dim Omvormer As String = ""
        Invertertype = Invertertype.ToLower
        Invertertype = Invertertype.Replace("growatt ", "")
        Try
            ' Several model names share one value through multi-label Cases. A name must be listed
            ' only once, because Select Case takes the first matching label.
            Select Case Invertertype
                Case "ok4-100"
                    Omvormer = "100"
                Case "soladin 600", "windmaster 500"
                    Omvormer = "500"
                Case "xs-2000", "qs-2000"
                    Omvormer = "2000"
                Case "xs-3200"
                    Omvormer = "3200"
                Case "xs-4300"
                    Omvormer = "4300"
                Case "xs-6500"
                    Omvormer = "6500"
                Case "cps sc1.5ktl"
                    Omvormer = "1500"

                Case "cps sc2.0ktl", "cms 2000", "sunezy 2000", "pv2000" _
                    , "tls2kts"
                    Omvormer = "2000"

                Case "cps sc2.8ktl", "sunezy 2800", "pv2800"
                    Omvormer = "2800"
                Case "sunezy 3000"
                    Omvormer = "3100"
                Case "cps sc4.0ktl", "sunezy 4000", "sunezy 400e"
                    Omvormer = "4000"
                Case "sunezy 600e"
                    Omvormer = "4600"
                Case "pv1500"
                    Omvormer = "1500"
                Case "pv4600", "6000x", "g3o-4600/1"
                    Omvormer = "4600"
                Case "pv10000", "cps sc10ktl"
                    Omvormer = "10000"
                Case "tls1kts"
                    Omvormer = "1000"
                Case "tls1.5kts"
                    Omvormer = "1500"
                Case "tls3kts"
                    Omvormer = "3000"
                Case "tls4kts"
                    Omvormer = "4000"
                Case "tls5kts"
                    Omvormer = "5000"
                Case "tls6kts"
                    Omvormer = "6000"
                Case "tls7kts"
                    Omvormer = "7000"
                Case "tls8kts"
                    Omvormer = "8000"
                Case "tls9kts"
                    Omvormer = "9000"
                Case "tls10kts"
                    Omvormer = "10000"
                Case "750-s", "mic 750tl-x"
                    Omvormer = "750"
                Case "1000tl", "1000-s", "mic 1000tl-x"
                    Omvormer = "1000"
                Case "1500tl", "1500-s", "mic 1500tl-x"
                    Omvormer = "1500"
                Case "2000-s", "mic 2000tl-x"
                    Omvormer = "2000"
                Case "2500-s", "mic 2500tl-x", "min 2500tl-xe"
                    Omvormer = "2500"
                Case "3000-s", "mic 3000tl-x", "mod 3000tl3-x", "min 3000tl-xe", "3000tl3-s"
                    Omvormer = "3000"
                Case "mic 3300tl-x"
                    Omvormer = "3300"
                Case "min 3600tl-xe"
                    Omvormer = "3600"
                Case "mod 4000tl3-x", "4000tl3-s"
                    Omvormer = "4000"
                Case "min 4200tl-xe"
                    Omvormer = "4200"
                Case "min 4600tl-xe"
                    Omvormer = "4600"
                Case "5000tl3-s", "mod 5000tl3-x", "min 5000tl-xe"
                    Omvormer = "5000"
                Case "mod 6000tl3-x", "min 6000tl-xe", "6000tl3-s"
                    Omvormer = "6000"
                Case "mod 7000tl3-x" _
                    , "7000tl3-s"
                    Omvormer = "7000"
                Case "mod 8000tl3-x", "8000tl3-s", "8000mtlp-s"
                    Omvormer = "8000"
                Case "mod 9000tl3-x", "9000tl3-s", "9000mtlp-s"
                    Omvormer = "9000"
                Case "mod 10ktl3-x", "mod 10ktl2-x", "10000tl3-s"
                    Omvormer = "10000"
                Case "10500mtlp-s"
                    Omvormer = "10500"
                Case "mod 11ktl3-x", "11000tl3-s"
                    Omvormer = "11000"
                Case "mod 13ktl3-x"
                    Omvormer = "13000"
                Case "mod 15ktl3-x"
                    Omvormer = "15000"
                Case "se2200"
                    Omvormer = "2000"
                Case "se3000"
                    Omvormer = "3000"
                Case "se3500"
                    Omvormer = "3500"
                Case "se3680"
                    Omvormer = "3680"
                Case "se4000", "se4k"
                    Omvormer = "4000"
                Case "se5000", "se5k"
                    Omvormer = "5000"
                Case "se6000"
                    Omvormer = "6000"
                Case "se7k"
                    Omvormer = "7000"
                Case "se8k"
                    Omvormer = "8000"
                Case "se9k"
                    Omvormer = "9000"
                Case "se10k"
                    Omvormer = "10000"
                Case "se12.5k"
                    Omvormer = "12500"
                Case "se15k"
                    Omvormer = "15000"
                Case "se16k"
                    Omvormer = "16000"
                Case "se17k"
                    Omvormer = "17000"
                Case Else
                    ' No Information
            End Select
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try
        Return Omvormer
    End Function

    ''' <summary>
    ''' Handles the outcome of one exchange with an inverter. ErrorCode 0 means a good reply and
    ''' returns Inputstring; every positive code returns Nothing. Consecutive failures are counted
    ''' in StrInverter(InverterID, 76). The third one puts the inverter into sleep mode, and from
    ''' then on each failure keeps NoConnectionInverters positive.
    ''' </summary>
    Public Function CheckConnectionStatus(ByVal InverterID As Integer, ByVal Outputstring As String, ByVal Inputstring As String, ByVal Abbreviation As String, ByVal ErrorCode As Integer) As String
        ' Processes pending window messages before the status bar and log are updated.
        Application.DoEvents()
        ' Two-digit ID for log prefixes, for example 7 becomes "07".
        Dim InverterIDstring As String = Format(InverterID, "00")
        Dim DebugTextlen As String
        ' Column 76 keeps the failure count as text between calls and is converted implicitly, so
        ' it has to hold a number.
        Dim Teller As Integer = StrInverter(InverterID, 76) ' Counter which is counting the number of invalid messages

        CheckConnectionStatus = Inputstring

        ' Every raw exchange goes to SaveInverterData before the error code is examined, so failed
        ' exchanges reach it too.
        SaveInverterData(Outputstring, CheckConnectionStatus, StrInverter(InverterID, 3), True)

        ' Right-aligns the reply length in four characters. Str adds a leading space for
        ' non-negative numbers, so 5 becomes "   5", 42 becomes "  42" and 123 becomes " 123".
        If CheckConnectionStatus.Length < 10 Then
            DebugTextlen = "  " & Str(CheckConnectionStatus.Length)
        ElseIf CheckConnectionStatus.Length < 100 Then
            DebugTextlen = " " & Str(CheckConnectionStatus.Length)
        Else
            DebugTextlen = Str(CheckConnectionStatus.Length)
        End If


        Select Case ErrorCode

            ' Success clears the failure count, the sleep flag in column 77 and
            ' NoConnectionInverters, and stores status "4" in column 66.
            Case 0 ' There is contact with the right inverter ID.
                Teller = 0
                StrInverter(InverterID, 66) = "4" ' Inverter is operational
                SetStatusBar1(InverterID, TrlDataOk)
                PrintCommunication(Abbreviation & InverterIDstring & ":" & DebugTextlen & " " & CheckConnectionStatus, False, False)
                StrInverter(InverterID, 77) = "0"
                NoConnectionInverters(InverterID) = 0 'No Comunication error
            ' Cases 1 to 5 each add one to Teller and log only when it reaches exactly 3. A run of
            ' failures is therefore reported once, not on every exchange.
            Case 1 ' Read error
                SetStatusBar1(InverterID, TrlDataError)
                StrInverter(InverterID, 66) = "5" ' Checksum error
                Teller += 1
                If Teller = 3 Then
                    PrintCommunication(Abbreviation & InverterIDstring & "      " & Translate("NumberOfErrors") & StrInverter(InverterID, 3), True, False)
                    SaveDebugText(Abbreviation & InverterIDstring & ": Read error from inverter ID: " & StrInverter(InverterID, 3) & " Outputstring: " & Outputstring & ", Inputstring: " & CheckConnectionStatus & ", Errorcode: " & ErrorCode, False)
                End If
            ' Port closed: if column 77 already marks the inverter as asleep, the third failure
            ' sets NoConnectionInverters to 60 and logs sleep mode.
            Case 2 ' Port was closed
                StrInverter(InverterID, 66) = "2"
                Teller += 1
                If Teller = 3 Then
                    If StrInverter(InverterID, 77) = "1" Then
                        NoConnectionInverters(InverterID) = 60
                        PrintCommunication(Abbreviation & InverterIDstring & ":     " & Translate("SleepMode") & StrInverter(InverterID, 3), True, False)
                        SaveDebugText(Abbreviation & InverterIDstring & ": Sleepmode inverter ID: " & StrInverter(InverterID, 3) & " Outputstring: " & Outputstring & ", Inputstring: " & CheckConnectionStatus & ", Errorcode: " & ErrorCode, False)
                    End If
                End If
                ' The reply is discarded here; the test after the Selects clears it for every
                ' positive code anyway.
                CheckConnectionStatus = Nothing
            ' TCP closed: the third failure sets NoConnectionInverters to 10 only when it is not
            ' already positive, so a running value is not restarted.
            Case 3 ' Tcp connection is closed
                StrInverter(InverterID, 66) = "3"
                Teller += 1
                If Teller = 3 Then
                    SetStatusBar1(InverterID, Translate("ConnectionLost"))
                    If NoConnectionInverters(InverterID) <= 0 Then
                        NoConnectionInverters(InverterID) = 10
                        PrintCommunication(Abbreviation & InverterIDstring & ":     " & Translate("NoConnectionWithTheServer") & StrInverter(InverterID, 3), True, False)
                        SaveDebugText(Abbreviation & InverterIDstring & ": Error (10060) No TCP connection with inverter ID " & StrInverter(InverterID, 3) & " Outputstring: " & Outputstring & ", Inputstring: " & CheckConnectionStatus & ", Errorcode: " & ErrorCode, False)
                    End If
                End If
            ' Serial port closed: the third failure closes the port named in column 4. If no wait
            ' is running, it sets 60 while BlSunBelowHorizon is True and 10 otherwise.
            Case 4 ' Communication port is closed
                StrInverter(InverterID, 66) = "0"
                Teller += 1
                If Teller = 3 Then
                    CloseComport(StrInverter(InverterID, 4))
                    If NoConnectionInverters(InverterID) <= 0 Then
                        If BlSunBelowHorizon = True Then
                            NoConnectionInverters(InverterID) = 60
                        Else
                            NoConnectionInverters(InverterID) = 10
                        End If
                        SetStatusBar1(InverterID, Translate("ConnectionLost"))
                        PrintCommunication(Abbreviation & InverterIDstring & ":     " & Translate("NoConnectionWith") & StrInverter(InverterID, 3), True, False)
                        SaveDebugText(Abbreviation & InverterIDstring & ": Error (10061) No connection with inverter ID " & StrInverter(InverterID, 3) & "Outputstring: " & Outputstring & ", Inputstring: " & CheckConnectionStatus & ", Errorcode: " & ErrorCode, False)
                    End If
                End If

            ' Checksum error: this stores status "5", as a read error does. An inverter already
            ' flagged asleep gets a wait of 60 at the third failure.
            Case 5 ' Checksum control error 
                StrInverter(InverterID, 66) = "5"
                Teller += 1
                If Teller = 3 Then
                    If StrInverter(InverterID, 77) = "1" Then NoConnectionInverters(InverterID) = 60
                    SetStatusBar1(InverterID, TrlDataError)
                    PrintCommunication(Abbreviation & InverterIDstring & ":     " & TrlDataError & " " & StrInverter(InverterID, 3), True, False)
                    SaveDebugText(Abbreviation & InverterIDstring & ": Checksum error inverter ID: " & StrInverter(InverterID, 3) & " Outputstring: " & Outputstring & ", Inputstring: " & CheckConnectionStatus & ", Errorcode: " & ErrorCode, False)
                End If
        End Select

        ' ======================================================
        ' If there is no contact with the inverter
        ' ======================================================
        Select Case Teller
            ' With fewer than three consecutive failures nothing more happens.
            Case Is < 3
            Case Else
                ' The sleep-mode switch runs once, at exactly 3. It stores status "2", calls
                ' ResetVariabelenOmvormer, sets sleep flag "1" in column 77, clears the status bar
                ' and the inverter's screen, and closes the port named by the ID when column 5 is
                ' "0".
                If Teller = 3 Then
                    StrInverter(InverterID, 66) = "2"
                    ResetVariabelenOmvormer(InverterID, False)
                    StrInverter(InverterID, 77) = "1" ' Sleepmode
                    PrintCommunication(Abbreviation & InverterIDstring & ":     " & StrInverter(InverterID, 3) & " " & TrlSleepMode & ".", True, True)
                    SetStatusBar0(InverterID, "")
                    Frm_Main.OmvormersSchermWissen(InverterID)
                    If StrInverter(InverterID, 5) = "0" Then CloseComport(InverterID.ToString) ' Om de CPU te ontlasten wordt de verbindig verbroken tijdens sleepmode. Alleen bij IP verbinding
                End If
                ' From the third failure on, NoConnectionInverters is reset to 60 whenever it has
                ' run down to zero or below.
                If NoConnectionInverters(InverterID) <= 0 Then NoConnectionInverters(InverterID) = 60
                ' For the two group constants, CheckMastervoltStatus is called with "0000". At
                ' exactly 3, column 66 was just set to "2", so that call only repaints the LEDs
                ' through EnableErrorLeds. On later failures column 66 holds the current case's
                ' status, and unless that is "2" the "0000" path resets every LED.
                If StrInverter(InverterID, 2) = cnstGroupSoladin _
                    Or StrInverter(InverterID, 2) = cnstGroupWindmaster Then ' Use information about the cause of an error.
                    CheckMastervoltStatus(InverterID, "0000")
                End If
        End Select

        ' ======================================================
        ' Save the error counter
        ' ======================================================
        StrInverter(InverterID, 76) = Convert.ToString(Teller)

        ' Only ErrorCode 0 returns the reply. Codes outside 0 to 5 match no Case, so they leave
        ' the count unchanged, but they still return Nothing here.
        If ErrorCode > 0 Then
            CheckConnectionStatus = Nothing
        End If

        Return CheckConnectionStatus
    End Function

    ''' <summary>
    ''' Compares a 16-bit hex status word with the mask in StrInverter(InverterID, 40). It turns a
    ''' main-form LED red for each bit set in both, logs it through SaveDebugText, and prepends it
    ''' to ErrorMessages. The ErrorMessages text is then written to a .err file named after column
    ''' 3. Input "0000" resets every LED and closes a startup episode; status "2" in column 66 only
    ''' repaints LEDs from the mask.
    ''' </summary>
    Public Sub CheckMastervoltStatus(ByVal InverterID As Integer, ByRef StrInput As String)
        '==========================================================================================
        ' Checks the error code of an inverter
        ' Check the macro ModEnableErrorLeds how the enable error led works
        '==========================================================================================
        If StrInverter(InverterID, 40) = Nothing Then
            ' VB's string comparison with Nothing is also true for an empty string, so an empty
            ' mask exits here as well.
            Exit Sub
        End If

        ' Status "2", which CheckConnectionStatus stores on a closed port or on entering sleep
        ' mode, skips the status word and only paints the LEDs from the stored mask.
        If StrInverter(InverterID, 66) = "2" Then
            EnableErrorLeds(InverterID)
        Else
            Try
                Dim NoChangeInError As Boolean = False
                Dim Lengte As Double = Len(ErrorMessages)
                ' Kleur is the armed LED colour, the same OLE value EnableErrorLeds gives an
                ' enabled LED. Each fault check below requires its LED to still hold it.
                Dim Kleur As Integer = 64
                Dim KleurRood As Integer = 255
                Dim KleurGroen As Integer = 65280
                Dim KleurGeel As Integer = 16384
                Dim FoutMelding As String = ""
                ' Timestamp prefix for each line prepended to ErrorMessages, so the newest entry
                ' is always first.
                Dim TijdStip As String = Format(Now, "dd-MM-yy HHmm : ss -> ")
                Dim InverterName As String = StrInverter(InverterID, 3)
                Dim FM As Frm_Main = Frm_Main

                ' Only the exact string "0000" counts as no errors. "0" or "000" take this branch,
                ' convert to no set bits and report nothing, yet still bump the counters and
                ' rewrite the .err file.
                If StrInput <> "0000" Then
                    ' Hex to binary: "8000" becomes "1000000000000000", so Mid position 1 is the
                    ' most significant bit and position 16 the least. Text that is not hex throws
                    ' and is logged by the outer Catch.
                    Dim WrkFoutCodeInverter As String = Convert.ToString(Convert.ToInt32(StrInput, 16), 2)  'convert to Binary
                    Dim WrkFoutCodeOpgeslagen As String = Convert.ToString(Convert.ToInt32(StrInverter(InverterID, 40), 16), 2)  'convert to Binary
                    Dim WrkInverterNaam As String = StrInverter(InverterID, 1) & " " & InverterName & " Error "

                    FoutMeldingenInlezen(InverterID)

                    ' Left-pads to 16 characters, so "0001", which converts to "1", becomes
                    ' fifteen zeros and a 1. A word wider than four hex digits makes the pad
                    ' length negative, Left$ throws, and the outer Catch logs it.
                    WrkFoutCodeInverter = Left$("0000000000000000", 16 - Len(WrkFoutCodeInverter)) & WrkFoutCodeInverter  ' fill up with zeros to have a string of 16 positions
                    WrkFoutCodeOpgeslagen = Left$("0000000000000000", 16 - Len(WrkFoutCodeOpgeslagen)) & WrkFoutCodeOpgeslagen
                    BlFoutmelding = True

                    If StrInverter(InverterID, 1) = "Soladin 600" Then FM.SetSoladin600Timer(InverterID)
                    If StrInverter(InverterID, 1) = "Windmaster 500" Then FM.SetWindmaster500Timer(InverterID)
                    ' The on-screen error counter is bumped here only while this inverter's tab is
                    ' showing.
                    If CurrentTabNumber = InverterID Then FM.TxtInverterErrorsLowerScreen.Text = Val(FM.TxtInverterErrorsLowerScreen.Text) + 1
                    '==========================================================================================
                    ' Check for every error code if it must be reported.
                    '==========================================================================================
                    If Mid(WrkFoutCodeInverter, 1, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 1, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicTemperatureToBig.BackColor) = Kleur Then FM.PicTemperatureToBig.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "Temp > max" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If
                    If Mid(WrkFoutCodeInverter, 2, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 2, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicFacToLow.BackColor) = Kleur Then FM.PicFacToLow.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "fac < min" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If
                    If Mid(WrkFoutCodeInverter, 3, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 3, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicFacToBig.BackColor) = Kleur Then FM.PicFacToBig.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "fac > max" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If
                    If Mid(WrkFoutCodeInverter, 4, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 4, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicUacToLow.BackColor) = Kleur Then FM.PicUacToLow.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "Uac < min" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If

                    If Mid(WrkFoutCodeInverter, 5, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 5, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicUacToBig.BackColor) = Kleur Then FM.PicUacToBig.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "Uac > max" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If

                    If Mid(WrkFoutCodeInverter, 6, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 6, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicNoGrid.BackColor) = Kleur Then FM.PicNoGrid.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "No grid" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If

                    If Mid(WrkFoutCodeInverter, 7, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 7, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicUSolToLow.BackColor) = Kleur Then FM.PicUSolToLow.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "Usol < min" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If
                    If Mid(WrkFoutCodeInverter, 8, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 8, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicUSolToGreat.BackColor) = Kleur Then FM.PicUSolToGreat.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "Usol > max" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If


                    ' Positions 9 to 12 are never examined, and position 15 is handled separately
                    ' below.
                    If Mid(WrkFoutCodeInverter, 13, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 13, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicImax.BackColor) = Kleur Then FM.PicImax.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "I > max" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If
                    If Mid(WrkFoutCodeInverter, 14, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 14, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicPMax.BackColor) = Kleur Then FM.PicPMax.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "P > max" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If
                    If Mid(WrkFoutCodeInverter, 16, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 16, 1) = "1" Then
                        If ColorTranslator.ToOle(FM.PicHardWareFailure.BackColor) = Kleur Then FM.PicHardWareFailure.BackColor = ColorTranslator.FromOle(KleurRood) : FoutMelding = "Hardware failure" : SaveDebugText(WrkInverterNaam & FoutMelding, False) : ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                    End If

                    ' Bit 15 in both words, while BlSoladin600Opstarten is False, shows
                    ' PicStarting in KleurGroen. Unlike the fault LEDs, this check does not test
                    ' the LED's current colour.
                    If Mid(WrkFoutCodeInverter, 15, 1) = "1" And Mid(WrkFoutCodeOpgeslagen, 15, 1) = "1" _
                        And BlSoladin600Opstarten = False Then
                        FM.PicStarting.BackColor = ColorTranslator.FromOle(KleurGroen)
                        ' If bit 7 is also set, the startup is logged as sleep mode and no startup
                        ' flag is set, so the next word with bit 15 is evaluated again.
                        If Mid(WrkFoutCodeInverter, 7, 1) <> "1" Then ' Usol is not below minimum
                            FoutMelding = "Starting"
                            SaveDebugText(WrkInverterNaam & FoutMelding, False)
                            ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                            ' The flag blocks repeat startup reports until the "0000" branch logs
                            ' the system as running and clears it.
                            If StrInverter(InverterID, 1) = "Soladin 600" Then BlSoladin600Opstarten = True
                            If StrInverter(InverterID, 1) = "Windmaster 500" Then BlWindmaster500Opstarten = True

                        Else
                            FoutMelding = TrlSleepMode
                            SaveDebugText(WrkInverterNaam & FoutMelding, False)
                            ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                        End If
                        FM.TxtInverterErrorsLowerScreen.Text = StringToDouble(FM.TxtInverterErrorsLowerScreen.Text) + 1
                        BlFoutmelding = False
                    End If
                    ' Set after any word other than "0000", so the .err file is rewritten even
                    ' when no LED changed.
                    NoChangeInError = True

                Else ' No errors
                    ' Every LED goes back to Kleur, including any that were set to
                    ' InactiveCaption, which rearms all fault checks above for the next word.
                    FM.PicPMax.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicTemperatureToBig.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicFacToLow.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicFacToBig.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicUacToLow.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicUacToBig.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicNoGrid.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicUSolToLow.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicUSolToGreat.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicImax.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicPMax.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicStarting.BackColor = ColorTranslator.FromOle(Kleur)
                    FM.PicHardWareFailure.BackColor = ColorTranslator.FromOle(Kleur)
                    ' When a startup flag is set, the first "0000" logs the system as running,
                    ' clears the flag matching the model in column 1 and shows PicStarting in
                    ' KleurGeel. Without a flag nothing is logged or saved.
                    If BlSoladin600Opstarten = True Or BlWindmaster500Opstarten = True Then
                        FoutMelding = "System Running"
                        SaveDebugText(StrInverter(InverterID, 1) & " " & InverterName & " Error " & FoutMelding, False)
                        ErrorMessages = TijdStip & FoutMelding & vbNewLine & ErrorMessages
                        FM.TxtInverterErrorsLowerScreen.Text = StringToDouble(FM.TxtInverterErrorsLowerScreen.Text) + 1
                        If StrInverter(InverterID, 1) = "Soladin 600" Then BlSoladin600Opstarten = False
                        If StrInverter(InverterID, 1) = "Windmaster 500" Then BlWindmaster500Opstarten = False
                        FM.PicStarting.BackColor = ColorTranslator.FromOle(KleurGeel)
                        NoChangeInError = True
                    End If
                    BlFoutmelding = False
                End If
                ' A StreamWriter opened on a path overwrites the file, so the .err file in the
                ' application folder always holds the whole ErrorMessages text, newest entry
                ' first.
                If NoChangeInError Then
                    Try
                        Using SW As IO.StreamWriter = New IO.StreamWriter(My.Application.Info.DirectoryPath & "\" & InverterName & ".err")
                            SW.Write(ErrorMessages)
                        End Using

                        FoutMeldingenInlezen(InverterID)
                    Catch ex As Exception
                        SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & "  " & InverterName & ": " & ex.Message, False)
                    End Try
                End If
                FM = Nothing
            Catch ex As Exception
                ' Malformed or over-long hex and failures while updating the form end here, with
                ' the inverter ID and input logged.
                SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ".  InverterID = " & InverterID & ", Inputstring = " & StrInput & ". " & ex.ToString, False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Paints the eleven fault LEDs from the hex mask in column 40. A 0 bit gives
    ''' SystemColors.InactiveCaption and a 1 bit gives OLE colour 64, the armed value
    ''' CheckMastervoltStatus tests for. CheckErrorLedsEnabled then rebuilds the mask from those
    ''' colours and saves it.
    ''' </summary>
    Public Sub EnableErrorLeds(ByVal InverterID As Integer)
        '==========================================================================================
        ' Converts the error bytes. This function is used with mastervolt inverters
        '==========================================================================================
        'Station Alarm Flags: Station Alarm Flag 256 bits: Converted in a Hexadecimal string
        ' 1 Temperature to big                                                 Red
        ' 2 Frequency to low                                                   Red
        ' 3 Frequency to big                                                   Red
        ' 4 Uac to low                                                         Red
        ' 5 Uac to big                                                         Red
        ' 6 No grid                                                            Red
        ' 7 USol to low                                                        Red
        ' 8 USol to big                                                        Red
        '13 I max                                                              Red
        '14 P > max                                                            Red
        '16 Hardware failure                                                   Red
        ' 
        'Station OK Flags 256 bits converted to a Hexadecimal string
        '15 Inverter on                                                        Yellow
        '===========================================================================================
        If StrInverter(InverterID, 40) = Nothing Then Exit Sub       ' String is empty

        Try
            Dim FM As Frm_Main = Frm_Main

            ' ===========================================
            ' Lees de foutmelding in.
            ' ===========================================
            Dim WrkFoutCodeInverter As String = Convert.ToString(Convert.ToInt32(StrInverter(InverterID, 40), 16), 2)  'convert to Binary
            ' Same 16-character padding as in CheckMastervoltStatus, with position 1 as the most
            ' significant bit. Bit 15 is not painted here; CheckErrorLedsEnabled derives
            ' PicStarting from the other LEDs.
            WrkFoutCodeInverter = Left$("0000000000000000", 16 - Len(WrkFoutCodeInverter)) & WrkFoutCodeInverter  ' fill up with zeros to have a string of 16 positions

            ' Bit positions map to LEDs here exactly as CheckMastervoltStatus reads them: 16, 14,
            ' 13, 8, 7, 6, 5, 4, 2, 3 and 1. Changing a position on one side requires the same
            ' change on the other.
            FM.PicHardWareFailure.BackColor = If(Mid(WrkFoutCodeInverter, 16, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicPMax.BackColor = If(Mid(WrkFoutCodeInverter, 14, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicImax.BackColor = If(Mid(WrkFoutCodeInverter, 13, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicUSolToGreat.BackColor = If(Mid(WrkFoutCodeInverter, 8, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicUSolToLow.BackColor = If(Mid(WrkFoutCodeInverter, 7, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicNoGrid.BackColor = If(Mid(WrkFoutCodeInverter, 6, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicUacToBig.BackColor = If(Mid(WrkFoutCodeInverter, 5, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicUacToLow.BackColor = If(Mid(WrkFoutCodeInverter, 4, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicFacToLow.BackColor = If(Mid(WrkFoutCodeInverter, 2, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicFacToBig.BackColor = If(Mid(WrkFoutCodeInverter, 3, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))
            FM.PicTemperatureToBig.BackColor = If(Mid(WrkFoutCodeInverter, 1, 1) = "0", SystemColors.InactiveCaption, ColorTranslator.FromOle(64))

            FM = Nothing

            ' Called last so that the stored mask is rebuilt from the LEDs just painted and
            ' written back only if its text differs.
            CheckErrorLedsEnabled(InverterID)

        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the enabled state back from the LED colours: only a BackColor equal to
    ''' SystemColors.InactiveCaption counts as disabled, so red and armed LEDs both count as
    ''' enabled. It builds a 16-bit mask from that and stores it in column 40 and the database when
    ''' it differs.
    ''' </summary>
    Public Sub CheckErrorLedsEnabled(ByVal InverterID As Integer)
        '==========================================================================================
        'Check the bits which are active and save them in the database
        '==========================================================================================
        Try
            Dim FM As Frm_Main = Frm_Main

            ' Color equality also compares known-colour identity, so this matches LEDs that were
            ' assigned SystemColors.InactiveCaption itself. A single disabled fault LED disables
            ' PicStarting and greys its label.
            If FM.PicUSolToGreat.BackColor = SystemColors.InactiveCaption _
                Or FM.PicUSolToLow.BackColor = SystemColors.InactiveCaption _
                Or FM.PicNoGrid.BackColor = SystemColors.InactiveCaption _
                Or FM.PicTemperatureToBig.BackColor = SystemColors.InactiveCaption _
            Or FM.PicUacToBig.BackColor = SystemColors.InactiveCaption _
            Or FM.PicUacToLow.BackColor = SystemColors.InactiveCaption _
            Or FM.PicFacToBig.BackColor = SystemColors.InactiveCaption _
            Or FM.PicFacToLow.BackColor = SystemColors.InactiveCaption _
            Or FM.PicPMax.BackColor = SystemColors.InactiveCaption _
            Or FM.PicImax.BackColor = SystemColors.InactiveCaption _
            Or FM.PicHardWareFailure.BackColor = SystemColors.InactiveCaption _
            Then
                FM.PicStarting.BackColor = SystemColors.InactiveCaption
                FM.LblstartingInverter.ForeColor = SystemColors.InactiveCaption
            Else
                ' An enabled PicStarting gets OLE 16384, the same value CheckMastervoltStatus uses
                ' for KleurGeel.
                FM.PicStarting.BackColor = ColorTranslator.FromOle(16384)
                FM.LblstartingInverter.ForeColor = SystemColors.ControlText
            End If

            ' Built in the bit positions that EnableErrorLeds and CheckMastervoltStatus read;
            ' positions 9 to 12 always stay 0.
            Dim WrkFoutCodeOpslag As String = "0000000000000000"

            If FM.PicHardWareFailure.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 16, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 16, 1) = "1"
            End If

            ' Bit 15 follows PicStarting, so it is 1 only when all eleven fault LEDs are enabled.
            If FM.PicStarting.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 15, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 15, 1) = "1"
            End If

            If FM.PicPMax.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 14, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 14, 1) = "1"
            End If

            If FM.PicImax.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 13, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 13, 1) = "1"
            End If

            If FM.PicUSolToGreat.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 8, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 8, 1) = "1"
            End If

            If FM.PicUSolToLow.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 7, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 7, 1) = "1"
            End If

            If FM.PicNoGrid.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 6, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 6, 1) = "1"
            End If

            If FM.PicUacToBig.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 5, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 5, 1) = "1"
            End If

            If FM.PicUacToLow.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 4, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 4, 1) = "1"
            End If

            If FM.PicFacToLow.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 2, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 2, 1) = "1"
            End If

            If FM.PicFacToBig.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 3, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 3, 1) = "1"
            End If

            If FM.PicTemperatureToBig.BackColor = SystemColors.InactiveCaption Then
                Mid(WrkFoutCodeOpslag, 1, 1) = "0"
            Else
                Mid(WrkFoutCodeOpslag, 1, 1) = "1"
            End If

            ' Compared in lowercase and without padding, because Convert.ToString drops leading
            ' zeros. With every LED enabled the mask is binary 1111111100001111, hex "ff0f". A
            ' stored "0FFF" would differ from the computed "fff" and be rewritten as "FFF".
            If Convert.ToString(Convert.ToInt32(WrkFoutCodeOpslag, 2), 16).ToLower <> StrInverter(InverterID, 40).ToLower Then
                StrInverter(InverterID, 40) = Convert.ToString(Convert.ToInt32(WrkFoutCodeOpslag, 2), 16).ToUpper
                ' The new mask goes to CollectErrorData in the Inverter row with this ID, in the
                ' same uppercase form kept in column 40.
                Database.UpdateData("Inverter", "CollectErrorData='" & StrInverter(InverterID, 40) & "'", "ID = '" & InverterID & "'")
            End If

            FM = Nothing

        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodBase.GetCurrentMethod.Name & ". " & ex.ToString, False)
        End Try
    End Sub

End Module
