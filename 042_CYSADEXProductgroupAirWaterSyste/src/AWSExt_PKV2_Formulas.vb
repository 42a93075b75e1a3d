''' <summary>
''' Supplies polynomial fits in temperature t for air quantities (RhoL, EtaL, cL, LambL) and water
''' quantities (RhoW, EtaW, CW, LambW). Built on these are flow velocity, Reynolds number,
''' pressure-drop and heat-flow formulas for pipe flow. A second group works on moist air:
''' saturation pressure from a reduced-temperature series, water content, density, and two
''' temperatures found by bisection. AWSExt_PKV2_Calculator calls ReW, DPturbW, DPlamW, CW and RhoW.
''' The functions keep no state between calls, so each result depends only on its arguments.
''' </summary>
Public Module AWSExt_PKV2_Formulas

    Private Const pi As Double = 3.141592653589793

    ''' <summary>
    ''' Cubic in t; nueL divides EtaL by it, and Qluft evaluates it at the mean air temperature.
    ''' </summary>
    Public Function RhoL(ByVal t As Double) As Double
        RhoL = 1.29229 - 0.0046259 * t + 1.3684000000000001E-05 * t ^ 2 - 2.1146500000000003E-08 * t ^ 3
    End Function

    ''' <summary>
    ''' The cubic is scaled down by 100000 at the end.
    ''' </summary>
    Public Function EtaL(ByVal t As Double) As Double
        EtaL = (1.71912 + 0.00525167 * t - 9.28176E-06 * t ^ 2 + 2.3723E-08 * t ^ 3) / 100000
    End Function

    Public Function cL(ByVal t As Double) As Double
        cL = 1.00377 + 5.1447500000000005E-05 * t + 3.05944E-08 * t ^ 2
    End Function

    Public Function nueL(ByVal t As Double) As Double
        nueL = EtaL(t) / RhoL(t)
    End Function

    Public Function LambL(ByVal t As Double) As Double
        LambL = 0.024284910000000003 + 7.009670000000001E-05 * t + 1.0198130000000001E-08 * t ^ 2
    End Function

    ''' <summary>
    ''' Quartic in t; the pressure-drop formulas use it as the density in ρ/2·v², and the calculator
    ''' multiplies it by CW.
    ''' </summary>
    Public Function RhoW(ByVal t As Double) As Double
        RhoW = 999.845 + 0.04905657 * t - 0.007422799999999999 * t ^ 2 + 4.0430400000000005E-05 * t ^ 3 - 1.2615099999999998E-07 * t ^ 4
    End Function

    ''' <summary>
    ''' Fifth-degree polynomial scaled by 1/10000; nueW divides it by RhoW to give the value ReW
    ''' divides by.
    ''' </summary>
    Public Function EtaW(ByVal t As Double) As Double
        EtaW = (17.86225 - 0.61018 * t + 0.014451 * t ^ 2 - 0.00021935 * t ^ 3 + 1.80699E-06 * t ^ 4 - 6.007100000000001E-09 * t ^ 5) / 10000
    End Function

    Public Function CW(ByVal t As Double) As Double
        CW = 4.2168 - 0.0027299000000000004 * t + 6.708400000000001E-05 * t ^ 2 - 6.80497E-07 * t ^ 3 + 2.8497E-09 * t ^ 4
    End Function

    Public Function nueW(ByVal t As Double) As Double
        nueW = EtaW(t) / RhoW(t)
    End Function

    Public Function LambW(ByVal t As Double) As Double
        LambW = 0.5506 + 0.00276877 * t - 2.3929E-05 * t ^ 2 + 9.577400000000001E-08 * t ^ 3
    End Function

    ''' <summary>
    ''' Pressure drop (friction term·l/di + Zeta)·RhoW/2·v² with friction term 0.3164/Re^0.25. Zeta
    ''' is an Object converted with CDbl, so a numeric string is accepted and a non-numeric value
    ''' throws.
    ''' </summary>
    Public Function DPturbW(ByVal di As Double, ByVal l As Double, ByVal VolFlow As Double, ByVal t As Double, ByVal Zeta As Object, ByVal Ai As Double) As Double
        DPturbW = (0.3164 / ReW(VolFlow, di, t, Ai) ^ 0.25 * l / di + CDbl(Zeta)) * (RhoW(t) / 2) * Wassergesch(VolFlow, di, Ai) ^ 2
    End Function

    ''' <summary>
    ''' Same structure with the friction term 64/Re; the caller chooses between the two by Reynolds
    ''' number.
    ''' </summary>
    Public Function DPlamW(ByVal di As Double, ByVal l As Double, ByVal VolFlow As Double, ByVal t As Double, ByVal Zeta As Object, ByVal Ai As Double) As Double
        DPlamW = (64 / ReW(VolFlow, di, t, Ai) * l / di + CDbl(Zeta)) * (RhoW(t) / 2) * Wassergesch(VolFlow, di, Ai) ^ 2
    End Function

    ''' <summary>
    ''' Ai 0 falls back to the circular area di²·π/4; Ai is ByVal, so the caller's value is
    ''' unchanged. E.g. VolFlow 100 with di 0.0118 gives Ai ≈ 1.0936e-4, 100/3600/1000 ≈ 2.778e-5,
    ''' velocity ≈ 0.254.
    ''' </summary>
    Public Function Wassergesch(ByVal VolFlow As Double, ByVal di As Double, ByVal Ai As Double) As Double
        If Ai = 0 Then
            Ai = di ^ 2 * pi / 4
        End If
        Wassergesch = VolFlow / 3600 / 1000 / Ai
    End Function

    ''' <summary>
    ''' Computes the fallback area before calling Wassergesch, which then uses it unchanged; the
    ''' velocity times di is divided by nueW(t).
    ''' </summary>
    Public Function ReW(ByVal VolFlow As Double, ByVal di As Double, ByVal t As Double, ByVal Ai As Double) As Double
        If Ai = 0 Then
            Ai = di ^ 2 * pi / 4
        End If
        ReW = Wassergesch(VolFlow, di, Ai) * di / nueW(t)
    End Function

    ''' <summary>
    ''' Properties are taken at the mean of tvor and trueck, and the result is positive when trueck
    ''' exceeds tvor; Qvwasser evaluates the same expression.
    ''' </summary>
    Public Function Qwasser(ByVal VolFlow As Double, ByVal tvor As Double, ByVal trueck As Double) As Double
        Qwasser = VolFlow * RhoW((trueck + tvor) / 2) / 3600 / 1000 * CW((trueck + tvor) / 2) * 1000 * (trueck - tvor)
    End Function

    Public Function Qvwasser(ByVal VolFlow As Double, ByVal tvor As Double, ByVal trueck As Double) As Double
        Qvwasser = VolFlow * RhoW((trueck + tvor) / 2) / 3600 / 1000 * CW((trueck + tvor) / 2) * 1000 * (trueck - tvor)
    End Function

    ''' <summary>
    ''' Mass-flow variant: no density factor, only CW at the mean temperature.
    ''' </summary>
    Public Function Qmwasser(ByVal MassFlow As Double, ByVal tvor As Double, ByVal trueck As Double) As Double
        Qmwasser = MassFlow / 3600 * CW((trueck + tvor) / 2) * 1000 * (trueck - tvor)
    End Function

    ''' <summary>
    ''' Uses RhoL at the mean temperature and a fixed factor 1004, with VolFlowL divided only by
    ''' 3600.
    ''' </summary>
    Public Function Qluft(ByVal VolFlowL As Double, ByVal tzu As Double, ByVal tabl As Double) As Double
        Qluft = VolFlowL * RhoL((tzu + tabl) / 2) * 1004 * (tabl - tzu) / 3600
    End Function

    ''' <summary>
    ''' Unlike Wassergesch there is no division by 1000.
    ''' </summary>
    Public Function Luftgesch(ByVal VolFlowL As Double, ByVal di As Double, ByVal Ai As Double) As Double
        If Ai = 0 Then
            Ai = di ^ 2 * pi / 4
        End If
        Luftgesch = VolFlowL / 3600 / Ai
    End Function

    Public Function ReL(ByVal VolFlowL As Double, ByVal di As Double, ByVal t As Double, ByVal Ai As Double) As Double
        If Ai = 0 Then
            Ai = di ^ 2 * pi / 4
        End If
        ReL = Luftgesch(VolFlowL, di, Ai) * di / nueL(t)
    End Function

    ''' <summary>
    ''' Reduced temperature is (t + 273.15)/647.25. The eight coefficients are multiplied by (1 −
    ''' Tr)^(i/2 + 1), where / is floating division so exponents run 1, 1.5 … 4.5. The result is
    ''' 22090000·exp(sum/Tr)/100; psaettigung evaluates the same series from a reduced temperature.
    ''' </summary>
    Public Function Saettigungsdruck(ByVal Trockentemp As Double) As Double
        Dim coefficients(7) As Double
        coefficients(0) = -7.8889166
        coefficients(1) = 2.5514255
        coefficients(2) = -6.716169
        coefficients(3) = 33.239459
        coefficients(4) = -105.38479
        coefficients(5) = 174.35319
        coefficients(6) = -148.39348
        coefficients(7) = 48.631602
        Dim tCritical As Double = 647.25
        Dim pCritical As Double = 22090000.0
        Dim tReduced As Double = (Trockentemp + 273.15) / tCritical
        Dim sum As Double = 0
        For index As Integer = 0 To 7
            sum += coefficients(index) * (1 - tReduced) ^ (index / 2 + 1)
        Next
        Saettigungsdruck = pCritical * Math.Exp(sum / tReduced) / 100
    End Function

    Public Function RhoLuftfeucht(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        ' The saturation pressure scaled by phi/100 is combined with Luftdruck directly, so both
        ' are taken in the unit Saettigungsdruck returns.
        RhoLuftfeucht = 0.348 * Luftdruck / (Trockentemp + 273.15) - 0.132 * (Saettigungsdruck(Trockentemp) * phi / 100) / (Trockentemp + 273.15)
    End Function

    Public Function Tauppunkttemp(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        Dim tCritical As Double
        Dim rWater As Double
        Dim rAir As Double
        Dim tMin As Double
        Dim pPartial As Double
        Dim pSat As Double
        Dim tReduced As Double
        Dim pSatValues(3) As Double
        Dim deviations(3) As Double
        Dim temperatures(3) As Double

        tCritical = 647.25
        rWater = 0.4615
        rAir = 0.2872
        tMin = -40
        ' Partial pressure recovered from the water content x as Luftdruck/(rAir/rWater/x + 1).
        pPartial = Luftdruck / (rAir / rWater / Wassergehalt_X(Trockentemp, phi, Luftdruck) + 1)

        ' At phi 100, or when the dry temperature lies within 0.01 of Feuchttemp's result, the dry
        ' temperature is returned without searching.
        If phi / 100 = 1 Then
            Tauppunkttemp = Trockentemp
        ElseIf Math.Abs(Trockentemp - Feuchttemp(Trockentemp, phi, Luftdruck)) < 0.01 Then
            Tauppunkttemp = Trockentemp
        Else
            ' Bisects between Feuchttemp's result and −40 for the temperature whose saturation
            ' pressure equals pPartial.
            temperatures(1) = Feuchttemp(Trockentemp, phi, Luftdruck)
            temperatures(2) = tMin
            ' Slots 1 and 2 hold the interval ends and slot 3 the midpoint. Each round, every end
            ' whose deviation has the midpoint's sign moves to the midpoint, until the ends are
            ' within 0.01. The last midpoint is the result.
            Do While Math.Abs(temperatures(1) - temperatures(2)) > 0.01
                temperatures(3) = (temperatures(1) + temperatures(2)) / 2
                For index As Integer = 1 To 3
                    tReduced = (temperatures(index) + 273.15) / tCritical
                    ' psaettigung receives the reduced temperature, not the temperature in
                    ' degrees.
                    psaettigung(tReduced, pSat)
                    pSatValues(index) = pSat
                    deviations(index) = pSat - pPartial
                Next
                If deviations(3) < 0 And deviations(1) < 0 Then
                    temperatures(1) = temperatures(3)
                End If
                If deviations(3) > 0 And deviations(1) > 0 Then
                    temperatures(1) = temperatures(3)
                End If
                If deviations(3) < 0 And deviations(2) < 0 Then
                    temperatures(2) = temperatures(3)
                End If
                If deviations(3) > 0 And deviations(2) > 0 Then
                    temperatures(2) = temperatures(3)
                End If
            Loop
            Tauppunkttemp = temperatures(3)
        End If
    End Function

    Public Function Wassergehalt_X(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        Dim rAir As Double = 0.2872
        Dim rWater As Double = 0.4615
        ' x = (rAir/rWater)·pv/(Luftdruck − pv) with pv = phi/100·Saettigungsdruck; pv equal to
        ' Luftdruck makes the denominator zero.
        Wassergehalt_X = rAir / rWater * phi / 100 * Saettigungsdruck(Trockentemp) / (Luftdruck - phi / 100 * Saettigungsdruck(Trockentemp))
    End Function

    Public Function Feuchttemp(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        Dim tCritical As Double
        Dim rWater As Double
        Dim rAir As Double
        Dim r0 As Double
        Dim cWater As Double
        Dim cpAir As Double
        Dim cpSteam As Double
        Dim tMin As Double
        Dim xCalc As Double
        Dim xSat As Double
        Dim tReduced As Double
        Dim pSat As Double
        Dim index As Integer
        Dim deviations(3) As Double
        Dim temperatures(3) As Double

        tCritical = 647.25
        rWater = 0.4615
        rAir = 0.2872
        r0 = 2500
        cWater = 4.19
        cpAir = 1.0043
        cpSteam = 1.86
        tMin = -40

        ' At phi 100 the dry temperature is returned. Otherwise it bisects between the dry
        ' temperature and −40 for the temperature where xCalc equals xSat, with the same
        ' interval-update rule as Tauppunkttemp.
        If phi / 100 = 1 Then
            Feuchttemp = Trockentemp
        Else
            temperatures(1) = Trockentemp
            temperatures(2) = tMin
            Do While Math.Abs(temperatures(1) - temperatures(2)) > 0.01
                temperatures(3) = (temperatures(1) + temperatures(2)) / 2
                For index = 1 To 3
                    ' Balance: air and vapour terms at the dry temperature, minus (cpAir +
                    ' cWater·x)·t at the candidate t, then divided by r0 + t·(cpSteam − cWater).
                    xCalc = cpAir * Trockentemp + Wassergehalt_X(Trockentemp, phi, Luftdruck) * (r0 + cpSteam * Trockentemp) + temperatures(index) * (-cpAir - cWater * Wassergehalt_X(Trockentemp, phi, Luftdruck))
                    xCalc /= r0 + temperatures(index) * (cpSteam - cWater)
                    tReduced = (temperatures(index) + 273.15) / tCritical
                    psaettigung(tReduced, pSat)
                    ' pSat and Luftdruck are both multiplied by 100, so the scale cancels and xSat
                    ' has the same form as Wassergehalt_X.
                    xSat = rAir / rWater * (pSat * 100) / (Luftdruck * 100 - pSat * 100)
                    deviations(index) = xCalc - xSat
                Next
                If deviations(3) < 0 And deviations(1) < 0 Then
                    temperatures(1) = temperatures(3)
                End If
                If deviations(3) > 0 And deviations(1) > 0 Then
                    temperatures(1) = temperatures(3)
                End If
                If deviations(3) < 0 And deviations(2) < 0 Then
                    temperatures(2) = temperatures(3)
                End If
                If deviations(3) > 0 And deviations(2) > 0 Then
                    temperatures(2) = temperatures(3)
                End If
            Loop
            Feuchttemp = temperatures(3)
        End If
    End Function

    ''' <summary>
    ''' TV is a reduced temperature; both parameters are ByRef, TV is only read and Psatt receives
    ''' the result.
    ''' </summary>
    Public Sub psaettigung(ByRef TV As Double, ByRef Psatt As Double)
        Dim coefficients(7) As Double
        coefficients(0) = -7.8889166
        coefficients(1) = 2.5514255
        coefficients(2) = -6.716169
        coefficients(3) = 33.239459
        coefficients(4) = -105.38479
        coefficients(5) = 174.35319
        coefficients(6) = -148.39348
        coefficients(7) = 48.631602
        Dim pCritical As Double = 22090000.0
        Dim sum As Double = 0
        For index As Integer = 0 To 7
            sum += coefficients(index) * (1 - TV) ^ (index / 2 + 1)
        Next
        Psatt = pCritical * Math.Exp(sum / TV) / 100
    End Sub

End Module
