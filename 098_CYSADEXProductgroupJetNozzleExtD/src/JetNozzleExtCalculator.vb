''' <summary>
''' Stateless set of jet formulas on Doubles. No input is checked, so a zero divisor or a negative
''' root yields Infinity or NaN rather than an exception.
''' </summary>
Public Class JetNozzleExtCalculator

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Blasengeschwindigkeit veff (m/s) 
    ''' </summary>
    ''' <param name="Volumeflow">Volumenstrom</param>
    ''' <param name="aEff">Effektive Geschwindigkeit</param>
    ''' <returns></returns>
    Public Function CalculateVelocityFromVolumeFlow(ByVal Volumeflow As Double, ByVal aEff As Double) As Double
        ' The factors 3.6 and 3600 together divide by 1000: a flow of 100 with aEff 0.01 gives 10.
        Return (Volumeflow * 3.6 / aEff) / 3600
    End Function

    ''' <summary>
    ''' Lufgeschwindigkeit vL (m/s)
    ''' </summary>
    ''' <param name="vEff">Blasengeschwindigkeit vEff (m/s)</param>
    ''' <param name="volumeflow">Volumenstrom (m³/s)</param>
    ''' <param name="aEff">Mittelachsentemperaturdifferenz ΔtL entspricht</param>
    ''' <param name="L">Strahlweite (m)</param>
    ''' <returns>Lufgeschwindigkeit vL (m/s)</returns>
    Public Function CalculateVelocityAtLength(ByVal vEff As Double, ByVal volumeflow As Double, ByVal aEff As Double, ByVal L As Double) As Double
        ' Falls off as 1/L: vEff 10, aEff 0.01 and L 5 give 1.49; L = 0 gives Infinity.
        Return 7.45 * vEff * Math.Sqrt(aEff) / L
    End Function

    ''' <summary>
    ''' Temperaturdifferenz Mittelachse ΔtL (K) Am Erreichung Strahlweite l (m)
    ''' </summary>
    ''' <param name="DeltaTZ"> Temperaturdifferenz ΔtZ (K)</param>
    ''' <param name="aEff">Effektiver Durchmess de (m)</param>
    ''' <param name="L">Strahlweite l (m)</param>
    ''' <returns></returns>
    Public Function DeltaTL(ByVal DeltaTZ As Double, ByVal aEff As Double, ByVal L As Double) As Double
        ' Decays as 1/L: DeltaTZ 6, aEff 0.01 and L 5 give about 0.67.
        Return DeltaTZ * 5.585 * Math.Sqrt(aEff) / L
    End Function

    ''' <summary>
    ''' Temperaturdifferenz Mittelachse ΔtL (K) Am Erreichung Strahlhohe h1
    ''' </summary>
    ''' <param name="DeltaTZ">Temperaturdifferenz ΔtZ (K)</param>
    ''' <param name="aEff">Effektiver Durchmess de (m)</param>
    ''' <param name="L">Strahlweite l (m)</param>
    ''' <param name="H1">Strahlhohe h1 (m)</param>
    ''' <returns></returns>
    Public Function DeltaTH1(ByVal DeltaTZ As Double, ByVal aEff As Double, ByVal L As Double, ByVal H1 As Double) As Double
        ' Same decay as DeltaTL, but over the total path L + H1.
        Return DeltaTZ * 5.585 * Math.Sqrt(aEff) / (L + H1)
    End Function

    ''' <summary>
    ''' Sinkwurf y (m)
    ''' </summary>
    ''' <param name="DeltaTZ"></param>
    ''' <param name="dEff"></param>
    ''' <param name="L"></param>
    ''' <param name="tRaum"></param>
    ''' <param name="VolumeFlow">Volumenstrom (m³/s)</param>
    ''' <returns></returns>
    Public Function CalculateThermalRatio(ByVal DeltaTZ As Double, ByVal dEff As Double, ByVal L As Double, ByVal tRaum As Double, ByVal VolumeFlow As Double) As Double
        ' Grows with L cubed, so doubling L multiplies the drop by 8 and doubling the flow
        ' quarters it. EvaluateL and EvaluateLZenith repeat this expression, so change all three
        ' together.
        Return ((4442614 * ((DeltaTZ * (dEff ^ 3) * L ^ 3) / ((273 + tRaum) * (VolumeFlow * 3.6) ^ 2))))
    End Function

    ''' <summary>
    ''' Lufgeschwindigkeit vH1 (m/s)
    ''' </summary>
    ''' <param name="H1">Strahlhohe h1 (m)</param>
    ''' <param name="vL">Lufgeschwindigkeit vL (m/s)</param>
    ''' <returns></returns>
    Public Function CalculateVelocityAtHeightH1(ByVal H1 As Double, ByVal vL As Double) As Double
        ' H1 = 0 gives Infinity. With vL 1 and H1 2 the result is 0.24.
        Return 0.48 / H1 * vL ^ 1.184
    End Function

    ''' <summary>
    ''' Düse regelbar: Strahlweite l (m) 
    ''' </summary>
    ''' <param name="lengthA">Länge a (m) von Angabe</param>
    ''' <param name="alpha">Neigung a (°) von Angabe</param>
    ''' <returns></returns>
    Public Function CalculateInclinedLength(ByVal lengthA As Double, ByVal alpha As Double) As Double
        ' Alpha is in degrees. 60° doubles lengthA. At 90° the cosine is tiny but not zero, so the
        ' result is huge but finite.
        Return lengthA / Math.Cos(alpha * Math.PI / 180)
    End Function

    Public Function Lmax(ByVal VolumeFlow As Double, ByVal aEff As Double, ByVal deltaTZ As Double, ByVal BobcupFactor As Double) As Double
        ' The F suffix makes the constant a Single, which is widened to Double with a small
        ' rounding. A deltaTZ of zero gives Infinity and a negative one gives NaN. BobcupFactor
        ' scales the final length linearly.
        Return ((((0.0058765F * VolumeFlow * 3.6) / (aEff ^ 0.6275 * Math.Sqrt(deltaTZ))) ^ 0.816) * BobcupFactor)
    End Function

    ''' <summary>
    ''' Austrittsgeschwindigkeit vD (m/s) 
    ''' </summary>
    ''' <param name="Volumenstrom">Volumenstrom maximal (m³/s)</param>
    ''' <param name="d5">Durchmesser d5 (mm)</param>
    ''' <returns></returns>
    Public Function vDuese(ByVal Volumenstrom As Double, ByVal d5 As Double) As Double

        ' d5 is in mm and is converted to m for the area πd²/4. A flow of 100 with d5 100 gives
        ' about 12.73.
        Return ((((Volumenstrom * 3.6) / ((d5 / 1000) * (d5 / 1000) * Math.PI / 4)) / 3600))

    End Function

    Public Function Vstutzen(ByVal volumenstrom As Double, ByVal d4 As Double) As Double
        ' Same formula as vDuese, using the connection diameter d4.
        Return (volumenstrom * 3.6 / ((d4 / 1000) ^ 2 * Math.PI / 4)) / 3600
    End Function

    Public Function deltaPtAxial(ByVal k1 As Double, ByVal k2 As Double, ByVal k3 As Double, ByVal vstutzen As Double, ByVal vduese As Double, ByVal dpKorrektur As Double) As Double
        ' k3 is added inside the bracket, so dpKorrektur scales the whole loss.
        Return (0.6 * ((k1 * vduese ^ 2) + (k2 * vstutzen ^ 2)) + k3) * dpKorrektur
    End Function

    Public Function deltaPtseitlich(ByVal d3 As Double, ByVal d5 As Double, ByVal vduese As Double, ByVal vk1 As Double, ByVal dpKorrektur As Double) As Double
        ' vk2 scales vduese by the ratio d5² / (d3 − 10)². A d3 of exactly 10 divides by zero.
        Dim vk2 As Double = vduese * (d5 ^ 2 / (d3 - 10) ^ 2)
        ' The exponent is negative, so k9 falls as vk2/vk1 rises. A ratio of 1 gives 0.844.
        Dim k9 As Double = 0.844 * (vk2 / vk1) ^ (-1.9109)
        Return (0.6 * (vduese ^ 2 + k9 * vk2 ^ 2)) * dpKorrektur
    End Function

    Public Function Lwaaxial(ByVal ageo As Double, ByVal k4 As Double, ByVal k5 As Double, ByVal k6 As Double, ByVal k7 As Double, ByVal k8 As Double, ByVal deltapt As Double, ByVal vduese As Double, ByVal vstutzen As Double, ByVal lwakorrektur As Double) As Double
        ' Every Log10 argument must be positive. Zero gives -Infinity and a negative value gives
        ' NaN.
        Return k4 * Math.Log10(ageo) + k5 * Math.Log10(deltapt) + k6 * Math.Log10(vduese) + k7 * Math.Log10(vstutzen) + k8 + lwakorrektur
    End Function

    Public Function Lwaseitlich(ByVal lwaaxial As Double, ByVal vduese As Double, ByVal vk1 As Double, ByVal vk2 As Double, ByVal lwakorrektur As Double) As Double
        Dim deltaLw1 As Double = -0.7196 * (vduese * (vk1 / vk2)) + 24.957
        ' Net effect is lwaaxial − lwakorrektur + Max(deltaLw1, lwakorrektur). The Else branch
        ' returns lwaaxial unchanged.
        If deltaLw1 > lwakorrektur Then
            Return lwaaxial - lwakorrektur + deltaLw1
        Else
            Return lwaaxial - lwakorrektur + lwakorrektur
        End If

    End Function


    Public Function LwaSeitlichRange(lwaaxial As Double, vDuese As Double, lwakorrektur As Double) As String
        ' Ratio factors 2 and 1 bound the range. Because the slope is negative, the first value is
        ' the lower or equal one.
        Dim deltaLw1 As Double = -0.7196 * (vDuese * 2) + 24.957
        Dim deltaLw2 As Double = -0.7196 * (vDuese * 1) + 24.957
        ' Clamped at 0 here, whereas Lwaseitlich clamps at lwakorrektur.
        If deltaLw1 < 0 Then
            deltaLw1 = 0
        End If
        If deltaLw2 < 0 Then
            deltaLw2 = 0
        End If
        ' vDuese 10, lwaaxial 40 and lwakorrektur 0 give "(51-58)". F0 rounds to whole numbers.
        Return String.Format("({0:F0}-{1:F0})", lwaaxial - lwakorrektur + deltaLw1, lwaaxial - lwakorrektur + deltaLw2)
    End Function
#Region "Kühlung/Heizung"

    ''' <summary>
    ''' Strahlhöhe h2 (m)
    ''' Wenn die Strahlhöhe h2 größer ist  als die allgemeine Angebaute Höhe, wird die H2 Wert aufgerechnet.
    ''' ||H1<=H2
    ''' </summary>
    ''' <param name="distanceA">Abstand a (m)</param>
    ''' <param name="distanceL">Strahlweite l (m)</param>
    ''' <returns></returns>
    Public Function getDistanceH2Cool(ByVal distanceA As Double, ByVal distanceL As Double) As Double
        ' Pythagoras: L 5 and a 3 give 4. When L ≤ a the result is 0, never NaN.
        Return If(distanceL > distanceA, Math.Sqrt(distanceL ^ 2 - distanceA ^ 2), 0)
    End Function

    ''' <summary>
    ''' Strahlhohe h1 (m) 
    ''' </summary>
    ''' <param name="y" >Sinkwurf y (m)</param>
    ''' <param name="h">Montagehohe h (m)</param>
    ''' <returns></returns>
    Public Function getDistanceH1Cool(ByVal blowingAgainstEachOther As Boolean, ByVal y As Double, ByVal h As Double) As Double

        ' Blowing against each other always gives h + y. Otherwise the result is h + y only while
        ' |y| < h: y −1.5 and h 3 give 1.5.
        Return If(True = blowingAgainstEachOther, (h + y), (If(Math.Abs(y) < h, (h + y), 0)))
    End Function

    ''' <summary>
    ''' Die effektive Strahllänge L
    ''' </summary>
    ''' <param name="DeltaTZ">Temperaturdifferenz ΔtZ (K)</param>
    ''' <param name="dEff">Effektiver Durchmess de (m)</param>
    ''' <param name="tRaum">Raumtemperatur tR (°C)</param>
    ''' <param name="VolumeFlow">Volumenstrom (m³/s)</param>
    ''' <param name="alpha">Neigung a (°) aus Ordercode</param>
    ''' <param name="h">Montagehohe h (m) aus Ordercode</param>
    ''' <returns></returns>
    Public Function EvaluateL(ByVal DeltaTZ As Double, ByVal dEff As Double, ByVal tRaum As Double, ByVal VolumeFlow As Double, ByVal alpha As Double, ByVal h As Double) As Double
        Dim L As Double = 0
        Dim i As Integer = 0
        ' At L = 0 the drop term is 0, so the starting residual equals h.
        Dim vergleich As Double = ((4442614 * ((DeltaTZ * (dEff ^ 3) * L ^ 3) / ((273 + tRaum) * (VolumeFlow * 3.6) ^ 2))))
        ' cos(90° − alpha) equals sin(alpha). The residual is drop minus the jet's vertical rise
        ' less h.
        vergleich -= ((Math.Cos((90 - alpha) * Math.PI / 180) * L) - h)
        Dim increment As Double = 10

        Dim result As Double

        ' Every pass raises i unless it exits, so the loop ends after about 1000 passes at most.
        Do
            L += increment
            result = ((4442614 * ((DeltaTZ * (dEff ^ 3) * L ^ 3) / ((273 + tRaum) * (VolumeFlow * 3.6) ^ 2))))
            result -= ((Math.Cos((90 - alpha) * Math.PI / 180) * L) - h)
            If result > 0 Then
                ' A rising residual means the root was passed. Step back and halve the step.
                If vergleich < result Then
                    ' Nachkomma erarbeiten
                    L -= increment
                    increment /= 2
                    i += 1
                Else
                    If vergleich = result Then
                        ' Es kann richtig gestoppt werden
                        L = Double.NaN
                        Exit Do
                    End If
                    i += 1
                    vergleich = result
                End If
                ' Accepts only a small positive residual, so the result lies just short of the
                ' root.
                If (result > 0) And (result < 0.001) Then
                    Exit Do
                End If
                If (i > 1000) Then
                    Exit Do
                End If
            Else

                ' Negativer Wert, und somit zu weit weggelaufen
                ' Zurück 
                L -= increment
                increment /= 2
                i += 1
                If i > 1000 Then
                    Exit Do
                End If
            End If

        Loop

        ' After 1000 passes L is returned as it stands, without convergence.
        Return L

    End Function


    ''' <summary>
    ''' Starts from the given l with step 1. Approach returns the last residual, unscaled.
    ''' </summary>
    Public Function EvaluateLZenith(ByVal DeltaTZ As Double, ByVal dEff As Double, ByVal tRaum As Double, ByVal VolumeFlow As Double, ByVal alpha As Double, h As Double, bobcupFactorAirVelocity As Double, l As Double, ByRef approach As Double) As Double
        Dim increment As Double = 1
        Dim i As Integer = 0
        Dim vergleich As Double = ((4442614 * ((DeltaTZ * (dEff ^ 3) * l ^ 3) / ((273 + tRaum) * (VolumeFlow * 3.6) ^ 2))))
        vergleich -= ((Math.Cos((90 - alpha) * Math.PI / 180) * l) - h)
        Do
            l += increment
            approach = ((4442614 * ((DeltaTZ * (dEff ^ 3) * l ^ 3) / ((273 + tRaum) * (VolumeFlow * 3.6) ^ 2))))
            approach -= ((Math.Cos((90 - alpha) * Math.PI / 180) * l) - h)

            ' There is no separate negative branch, so a negative residual is accepted as the new
            ' comparison value.
            If vergleich < approach Then
                l -= increment
                increment /= 2
                i += 1
            Else
                If vergleich = approach Then
                    ' Unlike EvaluateL, l is kept here rather than set to NaN.
                    Exit Do
                End If
                i += 1
                vergleich = approach
            End If
        Loop While Not ((approach > 0) And (approach < 0.001)) AndAlso i <= 1000
        ' Only the length is scaled by bobcupFactorAirVelocity.
        Return l * bobcupFactorAirVelocity
    End Function
#End Region

End Class
