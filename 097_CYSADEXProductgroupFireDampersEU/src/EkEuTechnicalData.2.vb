' Computes technical figures for the EK-EU damper series: free area, pressure-loss coefficient,
' A-weighted and octave sound power, and weight. The constructor loads the EK-EU coefficient rows
' from a repository resolved through the service locator, then reads the "LwA" row to derive
' A_Frei, Zeta and A_Anstroem. The sound and pressure overrides reuse those stored areas and rows.
' Weight comes from the fire-damper weight service on first use and is cached until the data's
' depth changes.
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class EkEuTechnicalData
    Inherits FKEuAirtransferTechnicalData

    Private ReadOnly _serviceKoeff1 As ISmokeDamper_TechnicalDataRepository = ServiceLocator.Current.GetInstance(Of ISmokeDamper_TechnicalDataRepository)()
    ''' <summary>
    ''' NaN means no weight has been computed yet. CalculateWeight treats it as a cache miss.
    ''' </summary>
    Private _fdweight As Double = Double.NaN
    ''' <summary>
    ''' The depth seen at the last weight lookup. DepthChanged compares against it and updates it.
    ''' </summary>
    Private currentDepth As Integer

    Sub New(height As Integer, width As Integer, isLipSealRegion As Boolean, data As DampersEUData)
        MyBase.New(height, width, isLipSealRegion, data)

        ' This is a provisional value, since A_Frei has not been set here yet. It is replaced at
        ' the end of the constructor.
        vFree = Volumeflow / A_Frei / 3600.0

        DLwges = Double.NaN

        currentDepth = data.GetDepth()

        EKEU_TechnicalData = _serviceKoeff1.GetAll().Where(Function(k) k.Serie = "EK-EU")

        ' Single throws if the EK-EU rows contain no "LwA" row or more than one.
        Dim EKEU_Tech_Data As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = "LwA")
        K1 = EKEU_Tech_Data.K1.Value
        K2 = EKEU_Tech_Data.K2.Value
        K3 = EKEU_Tech_Data.K3.Value
        K4 = EKEU_Tech_Data.K4.Value
        K5 = EKEU_Tech_Data.K5.Value
        K6 = EKEU_Tech_Data.K6.Value
        K7 = EKEU_Tech_Data.K7.Value
        H_Anschlagprofil = EKEU_Tech_Data.H_Anschlagprofil.Value
        H_Klappenblatt = EKEU_Tech_Data.H_KlappenBlatt.Value
        ' Millimetre sizes become metres. Example: width 600, height 400, H_Anschlagprofil 0.02,
        ' H_Klappenblatt 0.05 gives A_KlappenBlatt 0.03 and A_Frei 0.56*0.36-0.03 = 0.1716 m².
        A_KlappenBlatt = (width / 1000.0) * H_Klappenblatt
        A_Frei = ((width / 1000.0 - 2.0 * H_Anschlagprofil) * (height / 1000.0 - 2.0 * H_Anschlagprofil)) - A_KlappenBlatt
        ' Zeta must be set before sound is calculated, because CalculateLwa takes log10(Zeta) and
        ' the pressure drop also uses it.
        Zeta = 1.0 / (K1 + K2 * A_Frei ^ (K3 - 1.0))
        ' Converts mm² to m², so 400*600 gives 0.24.
        A_Anstroem = height * width / 1.0E+06
        ' The return value is discarded here.
        CalculateSoundPowerLevel()

        ' This uses a fixed 5 m/s duct velocity. With the example sizes: 0.24*5*3600 = 4320 m³/h,
        ' so vFree = 4320/0.1716/3600 ≈ 29.1 m/s.
        Dim v_Duct As Double = 5.0
        Dim Volymstroem_Duct As Double = A_Anstroem * v_Duct * 3600
        vFree = Volymstroem_Duct / A_Frei / 3600.0
    End Sub

    Public Overrides ReadOnly Property Context() As TechnicalContext
        Get
            Return TechnicalContext.Standard
        End Get
    End Property

    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        ' Velocity in m/s times area in m² times 1000 gives l/s. For example, 5*0.24*1000 = 1200.
        Return ductVelocity * A_Anstroem * 1000
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        Return A_Frei
    End Function

    Protected Overrides Function CalculatePressureDrop() As Double
        Return GetPressureDrop(Zeta, UpStreamVelocity)
    End Function

    Protected Overrides Function CalculateSoundPowerLevel() As Double
        ' This turns volume flow in l/s into m/s through the free area. For example,
        ' 1200/0.1716/1000 ≈ 6.99.
        Dim vwsk As Double = Volumeflow / A_Frei / 1000.0

        Dim Tabellenwert As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = "LwA")
        Return CalculateLwa(Tabellenwert, vwsk)
    End Function

    Protected Overrides Function CalculateGeneratedOctave() As Double()
        Dim DLw As New List(Of Double)
        Dim Lwi As Double = Double.NaN
        Dim DLwZus As Double = 0
        Dim Frequenz As New List(Of String)

        Frequenz.AddRange({"0063", "0125", "0250", "0500", "1000", "2000", "4000", "8000"})

        ' Per-band corrections, in the same order as Frequenz, that are added to each band's
        ' offset from LwA.
        Dim DLWTab As Double() = {-26.2, -16.1, -8.6, -3.2, 0.0, 1.2, 1.0, -1.1}
        Dim vWsk As Double = Volumeflow / A_Frei / 1000.0
        Dim Tabellenwert As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = "LwA")
        Dim LWA As Double = CalculateLwa(Tabellenwert, vWsk)
        _data.GeneratedNoise = LWA
        Dim Tabellenwert2 As SmokeDamper_TechnicalDataLegacy

        For Each Tabellenfrequenz As String In Frequenz
            Tabellenwert2 = EKEU_TechnicalData.Single(Function(k) k.Usage = Tabellenfrequenz)
            ' Each band's level relative to the overall LwA, plus that band's table correction.
            Lwi = CalculateLwa(Tabellenwert2, vWsk) - LWA + DLWTab(Frequenz.IndexOf(Tabellenfrequenz))
            DLwZus = 10.0 ^ (Lwi / 10.0) + DLwZus
        Next
        ' This sums the eight corrected bands on an energy basis. The DLw results are then each
        ' band's raw level minus this total.
        DLwges = 10.0 * Math.Log10(DLwZus)
        For Each Tabellenfrequenz As String In Frequenz
            Tabellenwert2 = EKEU_TechnicalData.Single(Function(k) k.Usage = Tabellenfrequenz)
            DLw.Add(CalculateLwa(Tabellenwert2, vWsk) - DLwges)
        Next
        Return DLw.ToArray

    End Function

    Protected Overrides Function CalculateWeight() As Double
        ' Or does not short-circuit, so DepthChanged always runs and refreshes currentDepth, even
        ' when the weight is still NaN.
        If Double.IsNaN(_fdweight) Or DepthChanged() Then
            GetFdWeights()
        End If
        Return _fdweight
    End Function


    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double


        Return volumeflow / A_Anstroem * 0.001

    End Function


    Private Sub GetFdWeights()
        ' Depth bounds passed to the weight query depend on width. For example, width 820 gives
        ' d1=49 and d2=99, while width 900 gives both 99.
        Dim d1 As Integer = 49
        Dim d2 As Integer = 49

        If Width > 800 Then
            d2 = 99
        End If

        If Width > 849 Then
            d1 = 99
        End If

        ' This resets the weight. If no branch below matches, the result stays NaN and the next
        ' call queries again.
        Me._fdweight = Double.NaN

        Dim presentation = _data.NewOrdercode.GetPart(2).GetOption(2).CurrentPresentation

        Dim fdWeights = FireDamperTechnicalData._service.GetWeightsInRangeOfSizeAndConfiguration(_data.OrderCode.Serie, Height, Width, 49, 49, d1, d2, presentation)
        If (fdWeights.Count = 1) Then
            _fdweight = GetWeightForDepth(fdWeights(0))
        Else

            ' These rows have the exact height, so they differ only in width. Two of them allow
            ' linear interpolation in width.
            Dim lowWidthGewichtOrdered = (From Gewicht As FireDamper_GewichtLegacy In fdWeights Where Gewicht.Hoehe.Value = Height.Value Order By Gewicht.Hoehe.Value)

            Dim highWidthGewichtOrdered = (From Gewicht As FireDamper_GewichtLegacy In fdWeights Where Gewicht.Breite.Value = Width.Value Order By Gewicht.Breite.Value)


            If lowWidthGewichtOrdered.Count = 2 Then
                Dim low_low_Gewicht = lowWidthGewichtOrdered(0)
                Dim low_high_Gewicht = lowWidthGewichtOrdered(1)

                Dim weight_low_low = GetWeightForDepth(low_low_Gewicht)
                Dim weight_low_high = GetWeightForDepth(low_high_Gewicht)

                Me._fdweight = GetMeanValue(weight_low_low, weight_low_high, Width.Value, low_low_Gewicht.Breite.Value, low_high_Gewicht.Breite.Value)
            End If

            ' These rows have the exact width, so they interpolate in height. If both cases match,
            ' this result replaces the width one.
            If highWidthGewichtOrdered.Count = 2 Then
                Dim high_low_Gewicht = highWidthGewichtOrdered(0)
                Dim high_high_Gewicht = highWidthGewichtOrdered(1)

                Dim weight_high_low = GetWeightForDepth(high_low_Gewicht)
                Dim weight_high_high = GetWeightForDepth(high_high_Gewicht)

                Me._fdweight = GetMeanValue(weight_high_low, weight_high_high, Height.Value, high_low_Gewicht.Hoehe.Value, high_high_Gewicht.Hoehe.Value)
            End If

            ' Four rows mean neither dimension matched. The code interpolates width at the lower
            ' height and at the higher height, then interpolates those two results by height.
            If fdWeights.Count = 4 Then

                Dim low_h_weights = (From Gewicht As FireDamper_GewichtLegacy In fdWeights Where Gewicht.Hoehe.Value < Height.Value Order By Gewicht.Breite.Value)
                Dim high_h_weights = (From Gewicht As FireDamper_GewichtLegacy In fdWeights Where Gewicht.Hoehe.Value > Height.Value Order By Gewicht.Breite.Value)


                Dim _low_low_Gewicht = low_h_weights(0)
                Dim _low_high_Gewicht = low_h_weights(1)

                Dim _weight_low_low = GetWeightForDepth(_low_low_Gewicht)
                Dim _weight_low_high = GetWeightForDepth(_low_high_Gewicht)

                Dim mean_h_low = GetMeanValue(_weight_low_low, _weight_low_high, Width.Value, _low_low_Gewicht.Breite.Value, _low_high_Gewicht.Breite.Value)

                _low_low_Gewicht = high_h_weights(0)
                _low_high_Gewicht = high_h_weights(1)

                _weight_low_low = GetWeightForDepth(_low_low_Gewicht)
                _weight_low_high = GetWeightForDepth(_low_high_Gewicht)

                Dim mean_h_high = GetMeanValue(_weight_low_low, _weight_low_high, Width.Value, _low_low_Gewicht.Breite.Value, _low_high_Gewicht.Breite.Value)
                Me._fdweight = GetMeanValue(mean_h_low, mean_h_high, Height.Value, low_h_weights(0).Hoehe.Value, high_h_weights(0).Hoehe.Value)

            End If
        End If

    End Sub

    Private Function GetMeanValue(weightLow As Double, weightHigh As Double, dimensionSelected As Integer, dimensionLow As Integer, dimensionHigh As Integer) As Double
        ' Linear interpolation. For example, weights 20 at 500 and 30 at 700, with 600 selected,
        ' give 25.
        Dim WG = weightLow + ((weightHigh - weightLow) * (dimensionSelected - dimensionLow)) / (dimensionHigh - dimensionLow)

        Return WG
    End Function

    Private Function GetWeightForDepth(Gewicht As FireDamper_GewichtLegacy) As Decimal
        Return Gewicht.Gewicht
    End Function


    Private Function CalculateLwa(technicalData As SmokeDamper_TechnicalDataLegacy, vFree As Double) As Double
        ' Level = K4·log10(velocity) + K5·log10(Zeta) + K6·log10(A_Frei) + K7. The K values come
        ' from the given row, so each band has its own coefficients.
        Dim FdValue As Double = technicalData.K4.Value * Math.Log10(vFree) + technicalData.K5.Value * Math.Log10(Zeta) + technicalData.K6.Value * Math.Log10(A_Frei) + technicalData.K7.Value
        Return FdValue
    End Function

    Private Function DepthChanged() As Boolean
        Dim _changed As Boolean = False
        ' The stored depth is updated as a side effect, so a second call without a depth change
        ' returns False.
        If currentDepth <> _data.GetDepth() Then
            currentDepth = _data.GetDepth()
            _changed = True
        End If
        Return _changed
    End Function
End Class
