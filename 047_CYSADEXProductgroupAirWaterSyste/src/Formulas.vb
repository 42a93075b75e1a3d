''' <summary>
''' Water and air property correlations in temperature t, plus the quantities built from them. Pipe
''' pressure drop chains Wassergesch (velocity), ReW (velocity times di over nueW, where nueW is
''' EtaW divided by RhoW) and RhoW. Air humidity chains Saettigungsdruck and Wassergehalt_X into
''' Feuchttemp, which Tauppunkttemp uses as its upper search bound. Nothing is cached or shared
''' between calls, so every call recomputes its whole chain.
''' </summary>
Public Module Formulas
    ''' <summary>
    ''' Quartic in t. At t = 0 it gives 4.2168.
    ''' </summary>
    Friend Function CW(ByVal t As Double) As Double
        CW = 4.2168 - 2.7299000000000004E-03 * t + 6.708400000000001E-05 * t ^ 2 - 6.80497E-07 * t ^ 3 + 2.8497E-09 * t ^ 4
    End Function

    ''' <summary>
    ''' Pressure drop is (lambda * l / di + Zeta) * rho / 2 * v², with the laminar friction factor
    ''' lambda = 64 / Re (Re = 2000 gives 0.032). Neither this function nor DPturbW checks the flow
    ''' regime, so the caller must pick the right one. An Ai of 0 makes ReW and Wassergesch use the
    ''' circular area of di.
    ''' </summary>
    Friend Function DPlamW(ByVal di As Double, ByVal l As Double, ByVal VolFlow As Double, ByVal t As Double, ByVal Zeta As Double, Optional ByVal Ai As Double = 0) As Double
        DPlamW = (64 / ReW(VolFlow, di, t, Ai) * l / di + Zeta) * (RhoW(t) / 2) * Wassergesch(VolFlow, di, Ai) ^ 2
    End Function

    ''' <summary>
    ''' Same form as DPlamW, but with the Blasius factor 0.3164 / Re^0.25; Re = 10000 gives 0.03164.
    ''' </summary>
    Friend Function DPturbW(ByVal di As Double, ByVal l As Double, ByVal VolFlow As Double, ByVal t As Double, ByVal Zeta As Double, Optional ByVal Ai As Double = 0) As Double
        DPturbW = (0.3164 / (ReW(VolFlow, di, t, Ai) ^ 0.25) * l / di + Zeta) * (RhoW(t) / 2) * Wassergesch(VolFlow, di, Ai) ^ 2
    End Function

    ''' <summary>
    ''' Air heat flow from volume flow, density at the mean of the two temperatures, and a specific
    ''' heat of 1004, divided by 3600. The sign follows tabl - tzu. Example: (3600, 20, 30) uses
    ''' RhoL(25) ≈ 1.1849 and returns about 11896.
    ''' </summary>
    Friend Function dQluft(ByVal VolFlowL As Double, ByVal tzu As Double, ByVal tabl As Double) As Double
        dQluft = VolFlowL * RhoL((tzu + tabl) / 2) * 1004 * (tabl - tzu) / 3600
    End Function

    ''' <summary>
    ''' Quintic in t divided by 10000. At t = 20 it gives about 9.954E-04.
    ''' </summary>
    Private Function EtaW(ByVal t As Double) As Double
        EtaW = (17.86225 - 0.61018 * t + 1.4451E-02 * t ^ 2 - 2.1935E-04 * t ^ 3 + 1.80699E-06 * t ^ 4 - 6.007100000000001E-09 * t ^ 5) / 10000
    End Function

    ''' <summary>
    ''' Finds by bisection the temperature between Trockentemp and -40 where the moisture content
    ''' from the energy balance (W) equals the saturation moisture content (rst). It assumes the
    ''' root lies inside that interval.
    ''' </summary>
    Private Function Feuchttemp(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        Dim TK As Double
        Dim rst As Double
        Dim tsdp As Double
        Dim EPS As Double
        Dim rl As Double
        Dim R As Double
        Dim CPL As Double
        Dim CPD As Double
        Dim CPDM As Double
        Dim W As Double
        Dim Y As Double
        Dim i As Integer
        Dim F(3) As Double
        Dim TF(3) As Double
        TK = 647.25 'Kritische Temp. in Kelvin
        EPS = 0.4615 'Verhältnis von molarer Masse des Wassers zu der der trockenen Luft = 18,015 / 28,9512
        R = 0.2872 'Gaskonstante für trockene (feuchte) Luft
        rl = 2500 'Verdampfungswärme in kJ/kg
        CPD = 4.19 'Spez. Wärmekapazität des Wassers in kJ/kg/K
        CPDM = 1.0043 'Spez. Wärmekapazität der trockenen Luft in kJ/kg/K
        CPL = 1.86 'Spez. Wärmekapazität des Wasserdampfes in kJ/kg/K

        tsdp = -40
        ' At 100 % relative humidity the air is saturated, so no search is done.
        If (phi / 100 = 1) Then
            Feuchttemp = Trockentemp
        Else
            TF(1) = Trockentemp
            TF(2) = tsdp

            Do While Math.Abs(TF(1) - TF(2)) > 0.01
                TF(3) = (TF(1) + TF(2)) / 2

                For i = 1 To 3
                    ' Moisture content that air of Trockentemp and phi would reach after cooling
                    ' to TF(i), taken from the enthalpy balance with the constants above.
                    W = CPDM * Trockentemp + Wassergehalt_X(Trockentemp, phi, Luftdruck) * (rl + CPL * Trockentemp) + TF(i) * (-CPDM - CPD * Wassergehalt_X(Trockentemp, phi, Luftdruck))
                    W = W / (rl + TF(i) * (CPL - CPD))

                    Y = psaettigung((TF(i) + 273.15) / TK)
                    rst = R / EPS * (Y * 100) / (Luftdruck * 100 - Y * 100)
                    F(i) = W - rst
                Next i

                ' Each endpoint whose F has the same sign as the midpoint is moved to the
                ' midpoint, which keeps the sign change inside the interval. The loop stops once
                ' the endpoints are within 0.01.
                If (F(3) < 0 And F(1) < 0) Then
                    TF(1) = TF(3)
                End If

                If (F(3) > 0 And F(1) > 0) Then
                    TF(1) = TF(3)
                End If

                If (F(3) < 0 And F(2) < 0) Then
                    TF(2) = TF(3)
                End If

                If (F(3) > 0 And F(2) > 0) Then
                    TF(2) = TF(3)
                End If
            Loop
            ' The result is the last midpoint, so it is accurate to about 0.01.
            Feuchttemp = TF(3)
        End If
    End Function

    ''' <summary>
    ''' Kinematic viscosity. At t = 20 it is about 9.954E-04 / 998.16 ≈ 9.97E-07.
    ''' </summary>
    Private Function nueW(ByVal t As Double) As Double
        nueW = EtaW(t) / RhoW(t)
    End Function

    ''' <summary>
    ''' TV is the reduced temperature (T in K divided by 647.25). 22090000 is the critical pressure
    ''' of water in Pa, and dividing by 100 makes the result match the Luftdruck that callers
    ''' subtract it from.
    ''' </summary>
    Private Function psaettigung(ByVal TV As Double) As Double
        '' TV= T / 647,25
        Dim A(7) As Double
        A(0) = -7.8889166
        A(1) = 2.5514255
        A(2) = -6.716169
        A(3) = 33.239459
        A(4) = -105.38479
        A(5) = 174.35319
        A(6) = -148.39348
        A(7) = 48.631602

        Dim Druck As Double
        Dim exp As Double
        Dim i As Integer

        Druck = 22090000.0#
        exp = 0

        For i = 0 To 7
            exp = exp + A(i) * (1 - TV) ^ (i / 2 + 1)
        Next i

        psaettigung = Druck * Math.E ^ (exp / TV) / 100
    End Function

    ''' <summary>
    ''' Reynolds number = velocity * di / nueW(t). An Ai of 0 is replaced by the circular area of
    ''' di.
    ''' </summary>
    Friend Function ReW(ByVal VolFlow As Double, ByVal di As Double, ByVal t As Double, ByVal Ai As Double) As Double
        If (Ai = 0) Then
            Ai = di ^ 2 * Math.PI / 4
        End If
        ReW = Wassergesch(VolFlow, di, Ai) * di / nueW(t)
    End Function

    Private Function RhoL(ByVal t As Double) As Double
        RhoL = 1.29229 - 4.6259E-03 * t + 1.3684000000000001E-05 * t ^ 2 - 2.1146500000000003E-08 * t ^ 3
    End Function

    ''' <summary>
    ''' Quartic in t. It gives 999.845 at t = 0 and about 998.16 at t = 20.
    ''' </summary>
    Friend Function RhoW(ByVal t As Double) As Double
        RhoW = 999.845 + 4.905657E-02 * t - 7.422799999999999E-03 * t ^ 2 + 4.0430400000000005E-05 * t ^ 3 - 1.2615099999999998E-07 * t ^ 4
    End Function

    ''' <summary>
    ''' Same correlation as psaettigung, but it takes degrees Celsius and converts to reduced
    ''' temperature itself. Tv first holds the critical temperature, then the reduced value.
    ''' </summary>
    Private Function Saettigungsdruck(ByVal Trockentemp As Double) As Double
        Dim A(7) As Double
        A(0) = -7.8889166
        A(1) = 2.5514255
        A(2) = -6.716169
        A(3) = 33.239459
        A(4) = -105.38479
        A(5) = 174.35319
        A(6) = -148.39348
        A(7) = 48.631602

        Dim Tv As Double
        Dim Druck As Double
        Dim exp As Double
        Dim i As Integer

        Tv = 647.25 'Kritische Temp. in Kelvin
        Druck = 22090000.0#
        exp = 0

        Tv = (Trockentemp + 273.15) / Tv
        For i = 0 To 7
            exp = exp + A(i) * (1 - Tv) ^ (i / 2 + 1)
        Next i

        Saettigungsdruck = Druck * Math.E ^ (exp / Tv) / 100
    End Function

    Friend Function Tauppunkttemp(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        Dim TK As Double
        Dim PSD As Double
        Dim Y(3) As Double
        Dim ATD As Double
        Dim EPS As Double
        Dim R As Double
        Dim tsdp As Double
        Dim F(3) As Double
        Dim TD(3) As Double
        Dim i As Integer
        TK = 647.25 'Kritische Temp. in Kelvin
        EPS = 0.4615 'Verhältnis von molarer Masse des Wassers zu der der trockenen Luft = 18,015 / 28,9512
        R = 0.2872 'Gaskonstante für trockene (feuchte) Luft
        tsdp = -40

        ' Vapour partial pressure found by solving x = (R / EPS) * pv / (p - pv) for pv, which
        ' gives pv = p / (R / EPS / x + 1).
        ATD = Luftdruck / (R / EPS / Wassergehalt_X(Trockentemp, phi, Luftdruck) + 1)

        If (phi / 100 = 1) Then
            Tauppunkttemp = Trockentemp
        ElseIf (Math.Abs(Trockentemp - Feuchttemp(Trockentemp, phi, Luftdruck)) < 0.01) Then
            Tauppunkttemp = Trockentemp
        Else
            ' The dew point lies at or below the wet-bulb temperature, so the search runs from
            ' there down to -40 until psaettigung matches ATD.
            TD(1) = Feuchttemp(Trockentemp, phi, Luftdruck)
            TD(2) = tsdp

            Do While Math.Abs(TD(1) - TD(2)) > 0.01
                TD(3) = (TD(1) + TD(2)) / 2
                For i = 1 To 3
                    PSD = psaettigung((TD(i) + 273.15) / TK)
                    Y(i) = PSD
                    F(i) = PSD - ATD
                Next i
                If (F(3) < 0 And F(1) < 0) Then
                    TD(1) = TD(3)
                End If

                If (F(3) > 0 And F(1) > 0) Then
                    TD(1) = TD(3)
                End If

                If (F(3) < 0 And F(2) < 0) Then
                    TD(2) = TD(3)
                End If

                If (F(3) > 0 And F(2) > 0) Then
                    TD(2) = TD(3)
                End If
            Loop
            Tauppunkttemp = TD(3)
        End If
    End Function

    ''' <summary>
    ''' Moisture content = (R / EPS ≈ 0.6223) * pv / (p - pv), with pv = phi / 100 *
    ''' Saettigungsdruck. Luftdruck must use the same pressure units as Saettigungsdruck.
    ''' </summary>
    Private Function Wassergehalt_X(ByVal Trockentemp As Double, ByVal phi As Double, ByVal Luftdruck As Double) As Double
        Dim R As Double
        Dim EPS As Double
        R = 0.2872
        EPS = 0.4615

        Wassergehalt_X = R / EPS * phi / 100 * Saettigungsdruck(Trockentemp) / (Luftdruck - phi / 100 * Saettigungsdruck(Trockentemp))
    End Function

    ''' <summary>
    ''' Divides VolFlow by 3600 and by 1000, then by the area. Example: VolFlow 3600 with di 0.1 and
    ''' Ai 0 gives 0.001 / 0.007854 ≈ 0.127.
    ''' </summary>
    Private Function Wassergesch(ByVal VolFlow As Double, ByVal di As Double, ByVal Ai As Double) As Double
        If (Ai = 0) Then
            Ai = di ^ 2 * Math.PI / 4
        End If
        Wassergesch = VolFlow / 3600 / 1000 / Ai
    End Function
End Module
