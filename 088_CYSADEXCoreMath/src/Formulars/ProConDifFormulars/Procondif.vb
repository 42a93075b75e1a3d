' Estimates, for a point air outlet, jet velocity, jet-to-room temperature difference, pressure
' drop, sound power level and a near-zone radius. Most functions are standalone formulas over
' volume flow and type constants. NahzohnenradiusL020 chains the rest: IsovelenRadius gives a base
' radius, the jet spread over the outlet-to-ceiling height widens it, a power of
' Strahlgeschwindigkeit scales it, and an optional wall factor finishes it.
' NahzohnenRadiusL020Input carries every value that chain reads.
Namespace Formulars.ProConDifFormulars
    ''' <summary>
    ''' Input bundle for NahzohnenradiusL020. C01–C06 feed Strahlgeschwindigkeit, C09–C12 feed
    ''' IsovelenRadius, and F01, F03 and F04 shape the radius and wall factor.
    ''' </summary>
    Public Class NahzohnenRadiusL020Input
        Public Property Volumenstrom As Double
        Public Property Ausblashoehe As Double
        Public Property Durchlassbreite As Double
        Public Property DeltaTemperatur As Double
        Public Property Deckenabstand As Double
        Public Property WinkelStrahlverbreiterung As Double
        Public Property C01 As Double
        Public Property C02 As Double
        Public Property C03 As Double
        Public Property C04 As Double
        Public Property C05 As Double
        Public Property C06 As Double
        Public Property C09 As Double
        Public Property C10 As Double
        Public Property C11 As Double
        Public Property C12 As Double
        Public Property C13 As Double
        Public Property C14 As Double
        Public Property F01 As Double
        Public Property F02 As Double
        Public Property F03 As Double
        Public Property F04 As Double
        Public Property Wandabstand As Double
        Public Property MitWandeinfluss As Boolean
        Public Property Durchlassabstand As Double
        Public Property KorrekturfaktorDurchlassabstand As Double

    End Class


    <HideModuleName()>
    Public Module Procondif

        Private Const LUFTDICHTE As Double = 1.2

        ''' <summary>
        ''' Strahlgeschwindigkeit in m/s nach Procondif 
        ''' Einheit von Volumenstrom = m3/h
        ''' </summary>
        ''' <param name="c1"></param>
        ''' <param name="c2"></param>
        ''' <param name="c3"></param>
        ''' <param name="c4"></param>
        ''' <param name="c5"></param>
        ''' <param name="c6"></param>
        ''' <param name="korrekturfaktorDurchlassabstand"></param>
        ''' <param name="temperaturDifferenz"></param>
        ''' <param name="volumenStrom">In m3/s</param>
        ''' <returns></returns>
        Function Strahlgeschwindigkeit(c1 As Double, c2 As Double, c3 As Double, c4 As Double, c5 As Double, c6 As Double, korrekturfaktorDurchlassabstand As Double,
                                       temperaturDifferenz As Double, volumenStrom As Double) As Double
            ' Quadratic in q = volumenStrom*3.6/100, with each coefficient linear in the
            ' temperature difference, then scaled by the spacing factor. Example: c2=1, c6=0.5,
            ' all other c=0, volumenStrom=100/3.6 gives q=1, so the result is 1.5 times
            ' korrekturfaktorDurchlassabstand.
            Return ((c1 * temperaturDifferenz + c2) * ((volumenStrom * 3.6 / 100) ^ 2) + (c3 * temperaturDifferenz + c4) * (volumenStrom * 3.6 / 100) + (c5 * temperaturDifferenz + c6)) * korrekturfaktorDurchlassabstand
        End Function

        Function MinimalGrenzwertVolumenStrom(c7 As Double, c8 As Double, temperaturDifferenz As Double) As Double
            ' Linear in the temperature difference, divided by 3.6, the inverse of the *3.6
            ' scaling used by the flow-based formulas here.
            Return (c7 * temperaturDifferenz + c8) / 3.6
        End Function
        ''' <summary>
        ''' Temperaturdifferenz vom Strahl zum Raum
        ''' </summary>
        ''' <param name="BasisTemperaturdifferenzFix">Faktor C13 des Punktluftauslasses</param>
        ''' <param name="BasisTemperaturdifferenz">Basistemperaturdifferenz = Faktor C14 des Punktluftauslasses</param>
        ''' <param name="basisVolumenstrom">Basisvolumenstrom aus Ausgewähltem Typ 50% Nenngröße</param>
        ''' <param name="volumenStrom">Volumenstrom in m3/h</param>
        ''' <param name="temperaturDifferenz"></param>
        ''' <param name="ausblasHoehe">in m</param>
        ''' <param name="basisAusblasHoehe">le_V20_27_Ausblashoehe,.AsDoubleValue()</param>
        ''' <param name="exponentVolumenstrom">FormulaCollections:0.76</param>
        ''' <param name="exponentTemperaturdifferenz">FormulaCollections:0.57</param>
        ''' <param name="exponentAusblashoehe">FormulaCollections:0.5</param>
        ''' <returns></returns>
        Function TemperaturdifferenzVomStrahlZumRaum(
        BasisTemperaturdifferenzFix As Double, BasisTemperaturdifferenz As Double,
        basisVolumenstrom As Double, volumenStrom As Double,
        temperaturDifferenz As Double,
        ausblasHoehe As Double, basisAusblasHoehe As Double,
        exponentVolumenstrom As Double, exponentTemperaturdifferenz As Double, exponentAusblashoehe As Double) As Double

            ' Each factor is a ratio of base to actual value raised to its exponent, so when all
            ' inputs equal their base values the result is exactly BasisTemperaturdifferenzFix.
            ' Example: doubling the volume flow with exponent 0.76 gives 0.5^0.76 ≈ 0.59. A zero
            ' volume flow, ausblasHoehe or BasisTemperaturdifferenz yields an infinite or NaN
            ' Double rather than an exception.
            Dim korrekturfaktorVolumenstrom As Double = (basisVolumenstrom / volumenStrom) ^ exponentVolumenstrom
            Dim korrekturfaktorTemperaturdifferenz As Double = (temperaturDifferenz / BasisTemperaturdifferenz) ^ exponentTemperaturdifferenz
            Dim korrekturfaktorAusblashöhe As Double = (basisAusblasHoehe / ausblasHoehe) ^ exponentAusblashoehe
            Return (BasisTemperaturdifferenzFix * korrekturfaktorVolumenstrom * korrekturfaktorTemperaturdifferenz * korrekturfaktorAusblashöhe)

        End Function

        ''' <summary>
        ''' Druckabfall
        ''' </summary>
        ''' <param name="druckAbfallKonstante1">ductDiffs.Druckabfall_Konstante_1_of_Type</param>
        ''' <param name="druckAbfallKonstante2">ductDiffs.Druckabfall_Konstante_2_of_Type</param>
        ''' <param name="volumenStrom">in m3/h</param>
        ''' <param name="standardDurchmesser">wantedDuctDiffs.AnschlussDurchmesser_of_le_V20_27_Anschlussstutzen.AsDoubleValue</param>
        ''' <returns></returns>
        Function Druckabfall(druckAbfallKonstante1 As Double, druckAbfallKonstante2 As Double, volumenStrom As Double, standardDurchmesser As Double) As Double
            Dim druckabfallWert As Double = druckAbfallKonstante1 * (volumenStrom * 3.6) ^ druckAbfallKonstante2
            ' Velocity in the connection spigot: volumenStrom/1000 over the circle area of
            ' standardDurchmesser minus 0.002. Example: d=0.102 gives area ≈ 0.00785, so
            ' volumenStrom=10 gives about 1.27.
            Dim referenzGeschwindigkeit As Double = ((volumenStrom / 1000 / (((standardDurchmesser - 0.002) ^ 2 * System.Math.PI) / 4)))
            ' The spigot term is 0.6*v², so 1.27 adds about 0.97 to the constant-based value.
            Return druckabfallWert + ((referenzGeschwindigkeit) ^ 2) * 0.6
        End Function


        Function Schallleistungspegel(schallleistungsKonstante1 As Double, schallleistungsKonstante2 As Double, volumenStrom As Double) As Double
            ' Natural logarithm, so a zero or negative volume flow gives -Infinity or NaN.
            Return schallleistungsKonstante1 * System.Math.Log(volumenStrom * 3.6) + schallleistungsKonstante2
        End Function
        Function SchallleistungspegelImOktavband(schallLeistungspegel As Double, korrekturWertFrequenz As Double) As Double
            ' The octave-band level is the overall level plus a per-frequency correction passed in
            ' by the caller.
            Return schallLeistungspegel + korrekturWertFrequenz
        End Function

        Function NahzohnenradiusL020(input As NahzohnenRadiusL020Input) As Double

            Dim dl As Double = IsovelenRadius(input)
            Dim tanAlpha As Double = System.Math.Tan(input.WinkelStrahlverbreiterung * (System.Math.PI / 180))
            ' Widens the base radius by the spread angle over the height difference. Example: 45°
            ' gives tan 1, so Ausblashoehe 3 and Deckenabstand 1 add 2.
            Dim isoverseMischZahl As Double = (dl + (tanAlpha * (input.Ausblashoehe - input.Deckenabstand)))

            ' Volumenstrom is divided by 3.6 here and multiplied back by 3.6 inside
            ' Strahlgeschwindigkeit, so the polynomial sees Volumenstrom/100.
            Dim c As Double = Strahlgeschwindigkeit(input.C01, input.C02, input.C03,
                                               input.C04, input.C05, input.C06,
                                               input.KorrekturfaktorDurchlassabstand,
                                               input.DeltaTemperatur, input.Volumenstrom / 3.6)

            ' When c*5 equals 1 (c=0.2), the power is 1 for any F01 and the radius equals
            ' isoverseMischZahl.
            Dim nahzonenradiusL020 As Double = (isoverseMischZahl * ((c * 5) ^ (1 / input.F01)))
            Dim WandeinflussFaktorF As Double = 1
            If input.MitWandeinfluss Then
                ' Wall-distance-to-radius ratio picks the factor. Below 0.3 it is fixed at 1.3,
                ' above 1.0 it is 1.0, and in between it is linear in F03 and F04. Example: ratio
                ' 0.5 gives 0.5*F03+F04.
                Dim verhältnis_ls_Mischzahl As Double = input.Wandabstand / isoverseMischZahl
                If verhältnis_ls_Mischzahl < 0.3 Then
                    WandeinflussFaktorF = 1.3
                ElseIf verhältnis_ls_Mischzahl > 1.0 Then
                    WandeinflussFaktorF = 1.0
                Else
                    WandeinflussFaktorF = input.F03 * (input.Wandabstand / isoverseMischZahl) + input.F04
                End If
            End If

            Return WandeinflussFaktorF * nahzonenradiusL020

        End Function

        ''' <summary>
        ''' Sums four terms: C09*ln(Volumenstrom)+C10, half the outlet width, and 1.5 times
        ''' Deckenabstand times the tangent of an angle of C11*DeltaTemperatur+C12 degrees. Unlike
        ''' the velocity step, Volumenstrom enters the logarithm undivided.
        ''' </summary>
        Private Function IsovelenRadius(input As NahzohnenRadiusL020Input) As Double

            Dim deltaBDurchlass As Double = input.Durchlassbreite / 2
            Dim tanAlphaTemp As Double = System.Math.Tan((input.C11 * input.DeltaTemperatur + input.C12) * (System.Math.PI / 180))
            Dim always1And5 As Double = tanAlphaTemp * input.Deckenabstand
            Return (input.C09 * System.Math.Log(input.Volumenstrom) + input.C10 + deltaBDurchlass + always1And5 * 1.5)
        End Function

    End Module
End Namespace
