' Computes EK-EU fire damper values for one width-by-height size: free area, loss coefficient,
' pressure drop, sound levels, octave spectrum and weight. The constructor loads the EK-EU
' coefficient records, copies K1–K7 and the profile heights from the single "LwA" record, and
' derives A_Frei, Zeta and A_Anstroem, which the Calculate overrides then read. Weight comes from
' a weight table, is interpolated, and stays cached until the data's depth flag changes.
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class EkEuTechnicalData
    Inherits FKEuAirtransferTechnicalData

    Private ReadOnly _serviceKoeff1 As ISmokeDamper_TechnicalDataRepository
    ''' <summary>
    ''' Deferred filter keeping serie "EK-EU"; every lookup uses Single, so each Usage key ("LwA" or
    ''' a band label) must occur exactly once.
    ''' </summary>
    Private Property EKEU_TechnicalData As IEnumerable(Of SmokeDamper_TechnicalDataLegacy)
    ''' <summary>
    ''' Depth flag seen at the last weight lookup.
    ''' </summary>
    Private currentDepth As Boolean

    ''' <summary>
    ''' Cached weight; NaN means not computed or no interpolation case matched, so CalculateWeight
    ''' retries.
    ''' </summary>
    Private _fdweight As Double



    Public Sub New(ByVal height As Integer, ByVal width As Integer, ByVal isLipSealRegion As Boolean, data As DampersEUData)

        MyBase.New(height, width, isLipSealRegion, data)
        _serviceKoeff1 = ServiceLocator.Current.GetInstance(Of ISmokeDamper_TechnicalDataRepository)()
        _fdweight = Double.NaN

        ' set dependend variables without input

        vFree = Volumeflow / A_Frei / 3600 'in m/s
        DLwges = Double.NaN

        currentDepth = data.GetDepth()

        EKEU_TechnicalData = _serviceKoeff1.GetAll().Where(Function(k) k.Serie = "EK-EU")
        Dim dataRecord As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = "LwA")
        K1 = dataRecord.K1.Value
        K2 = dataRecord.K2.Value
        K3 = dataRecord.K3.Value
        K4 = dataRecord.K4.Value
        K5 = dataRecord.K5.Value
        K6 = dataRecord.K6.Value
        K7 = dataRecord.K7.Value

        H_Anschlagprofil = dataRecord.H_Anschlagprofil.Value
        H_Klappenblatt = dataRecord.H_KlappenBlatt.Value
        ' Sizes are in mm and profile heights in m. Example: 400 × 300 with H_Anschlagprofil 0.02
        ' and H_Klappenblatt 0.03 gives blade area 0.012 and A_Frei = 0.36 × 0.26 − 0.012 = 0.0816
        ' m².
        A_KlappenBlatt = (width / 1000) * H_Klappenblatt
        A_Frei = ((width / 1000) - (2 * H_Anschlagprofil)) * ((height / 1000) - (2 * H_Anschlagprofil)) - A_KlappenBlatt
        ' Needs A_Frei first; pressure drop and CalculateLwa read it.
        Zeta = 1 / (K1 + K2 * A_Frei ^ (K3 - 1))
        ' Gross face area in m², e.g. 0.12 for the example.
        A_Anstroem = (height * width) / 1000 ^ 2

        CalculateSoundPowerLevel()
        ' vFree for a 5 m/s face velocity: 0.12 × 5 × 3600 = 2160 m³/h, then 2160 / 0.0816 / 3600
        ' ≈ 7.35 m/s.
        Dim vAnstroem As Double = 5 'in m/s
        Dim volume As Double = A_Anstroem * vAnstroem * 3600
        vFree = volume / A_Frei / 3600 'in m/s
    End Sub

    Public Overrides ReadOnly Property Context As TechnicalContext
        Get
            Return TechnicalContext.Standard
        End Get
    End Property

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        Return A_Frei
    End Function

    ''' <summary>
    ''' Inverse of CalculateDuctVelocity, in l/s: 5 × 0.12 × 1000 = 600.
    ''' </summary>
    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        Return ductVelocity * A_Anstroem * 1000
    End Function
    Protected Overrides Function CalculatePressureDrop() As Double
        Return GetPressureDrop(Zeta, UpStreamVelocity)
    End Function

    Protected Overrides Function CalculateSoundPowerLevel() As Double

        ' Free-area velocity in m/s: 600 / 0.0816 / 1000 ≈ 7.35, as in the constructor.
        Dim vStrich As Double = (Volumeflow / A_Frei) / 1000


        Dim kurveLwa As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = "LwA")
        Dim lwa1 As Double = CalculateLwa(kurveLwa, vStrich)

        Return lwa1
    End Function

    Protected Overrides Function CalculateGeneratedOctave() As Double()
        Dim list As New List(Of Double)
        Dim sum, L1 As Double


        ' Each label is also a Usage key needing its own EK-EU record; the order matches dLp.
        Dim bands As List(Of String) = New List(Of String)(New String() {"0063", "0125", "0250", "0500", "1000", "2000", "4000", "8000"})

        Dim dLp() As Double = {-26.2, -16.1, -8.6, -3.2, 0.0, 1.2, 1.0, -1.1}

        Dim vStrich As Double = (Volumeflow / A_Frei) / 1000

        Dim kurveLwa As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = "LwA")
        Dim lwa1 As Double = Me.CalculateLwa(kurveLwa, vStrich)
        ' Side effect: the overall LwA goes to the shared data object.
        _data.GeneratedNoise = lwa1

        ' First pass: band level minus overall LwA plus the band's offset, summed as energy
        ' starting from 0.
        For Each item In bands
            Dim technicalDataCurve As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = item)

            'Calculate Sound Power Level
            L1 = CalculateLwa(technicalDataCurve, vStrich) - lwa1 + dLp(bands.IndexOf(item))
            sum += 10 ^ (L1 / 10)
        Next


        ' E.g. eight bands at 0 dB give 10 × log10(8) ≈ 9.03, which the second pass subtracts from
        ' every band.
        DLwges = 10.0 * Math.Log10(sum)

        For Each item In bands
            Dim technicalDataCurve As SmokeDamper_TechnicalDataLegacy = EKEU_TechnicalData.Single(Function(k) k.Usage = item)

            'Calculate Sound Power Level
            L1 = CalculateLwa(technicalDataCurve, vStrich) - DLwges
            list.Add(L1)
        Next

        Return list.ToArray()
    End Function

    Protected Overrides Function CalculateWeight() As Double
        ' Or does not short-circuit, so DepthChanged runs on every call and keeps currentDepth
        ' current.
        If (Double.IsNaN(_fdweight)) Or DepthChanged() Then
            GetFdWeights()
        End If
        Return _fdweight
    End Function

    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        Return volumeflow / A_Anstroem * 0.001
    End Function
    Private Sub GetFdWeights()
        ' Width up to 800 queries depths 49/49, 801 to 849 gives 49/99, 850 and above gives 99/99.
        Dim depthLow As Integer = 49
        Dim depthHigh As Integer = 49

        If Width > 800 Then depthHigh = 99
        If Width > 849 Then depthLow = 99

        'Initialize value with not a number
        _fdweight = Double.NaN

        ' Actuator text comes from the new order code, while the serie below comes from OrderCode.
        Dim actuatorType As String = _data.NewOrdercode.GetPart(2).GetOption(2).CurrentPresentation

        Dim allMatches As IEnumerable(Of FireDamper_GewichtLegacy) = FireDamperTechnicalData._service.GetWeightsInRangeOfSizeAndConfiguration(_data.OrderCode.Serie, Height,
                                                                                                                   Width, 49, 49, depthLow, depthHigh, actuatorType)

        If (allMatches.Count() = 1) Then
            _fdweight = Convert.ToDouble(GetWeightForDepth(allMatches(0)))
        Else
            ' Rows at exactly the selected height are interpolated across width, rows at exactly
            ' the selected width across height.
            Dim heightLow As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = allMatches.Where(Function(h) h.Hoehe.Value = Height.Value).OrderBy(Function(h) h.Hoehe.Value)
            Dim widthLow As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = allMatches.Where(Function(w) w.Breite.Value = Width.Value).OrderBy(Function(w) w.Breite.Value)

            If heightLow.Count() = 2 Then
                Dim row1 As FireDamper_GewichtLegacy = heightLow(0)
                Dim row2 As FireDamper_GewichtLegacy = heightLow(1)
                Dim weight1 As Decimal = GetWeightForDepth(row1)
                Dim weight2 As Decimal = GetWeightForDepth(row2)

                _fdweight = GetMeanValue(Convert.ToDouble(weight1), Convert.ToDouble(weight2), Width.Value, row1.Breite.Value, row2.Breite.Value)
            End If

            ' If both pairs exist, this result replaces the one above.
            If widthLow.Count() = 2 Then
                Dim row1 As FireDamper_GewichtLegacy = widthLow(0)
                Dim row2 As FireDamper_GewichtLegacy = widthLow(1)
                Dim weight1 As Decimal = GetWeightForDepth(row1)
                Dim weight2 As Decimal = GetWeightForDepth(row2)

                _fdweight = GetMeanValue(Convert.ToDouble(weight1), Convert.ToDouble(weight2), Height.Value, row1.Hoehe.Value, row2.Hoehe.Value)
            End If


            ' Bilinear case: interpolate width within the two rows below and the two above the
            ' selected height, then height between them; the indexing assumes two rows strictly on
            ' each side.
            If allMatches.Count() = 4 Then
                Dim heightLower As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = allMatches.Where(Function(s) s.Hoehe.Value < Height.Value).OrderBy(Function(s) s.Breite.Value)
                Dim heightHigher As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = allMatches.Where(Function(s) s.Hoehe.Value > Height.Value).OrderBy(Function(s) s.Breite.Value)

                Dim weightHeigthLowerHeight As Double

                Dim hRow1 As FireDamper_GewichtLegacy = heightLower(0)
                Dim hRow2 As FireDamper_GewichtLegacy = heightLower(1)
                Dim hWeight1 As Decimal = GetWeightForDepth(hRow1)
                Dim hWeight2 As Decimal = GetWeightForDepth(hRow2)

                weightHeigthLowerHeight = GetMeanValue(Convert.ToDouble(hWeight1), Convert.ToDouble(hWeight2), Width.Value, hRow1.Breite.Value, hRow2.Breite.Value)

                Dim weightHeigthHigherHeight As Double

                hRow1 = heightHigher(0)
                hRow2 = heightHigher(1)
                hWeight1 = GetWeightForDepth(hRow1)
                hWeight2 = GetWeightForDepth(hRow2)

                weightHeigthHigherHeight = GetMeanValue(Convert.ToDouble(hWeight1), Convert.ToDouble(hWeight2), Width.Value, hRow1.Breite.Value, hRow2.Breite.Value)

                _fdweight = GetMeanValue(weightHeigthLowerHeight, weightHeigthHigherHeight, Height.Value, heightLower(0).Hoehe.Value, heightHigher(0).Hoehe.Value)
            End If


        End If
    End Sub
    ''' <summary>
    ''' E.g. 10 and 20 at 400 and 500 give 15 at 450; swapping the ends gives the same. Integer /
    ''' yields Double, so equal bounds give NaN or Infinity, not an exception.
    ''' </summary>
    Private Function GetMeanValue(weightLow As Double,
                                  weightHigh As Double,
                                  dimensionSelected As Integer,
                                  dimensionLow As Integer,
                                  dimensionHigh As Integer) As Double

        Return weightLow + (weightHigh - weightLow) * (dimensionSelected - dimensionLow) / (dimensionHigh - dimensionLow)
    End Function
    Private Function GetWeightForDepth(Gewicht As FireDamper_GewichtLegacy) As Decimal
        Return Gewicht.Gewicht
    End Function
    ''' <summary>
    ''' Uses the record's K4–K7 with this instance's Zeta and A_Frei; a zero velocity makes Log10
    ''' return −Infinity. The vFree parameter hides the field.
    ''' </summary>
    Private Function CalculateLwa(technicalData As SmokeDamper_TechnicalDataLegacy,
                                    vFree As Double) As Double
        Return technicalData.K4.Value * Math.Log10(vFree) + technicalData.K5.Value * Math.Log10(Zeta) + technicalData.K6.Value * Math.Log10(A_Frei) + technicalData.K7.Value

    End Function

    ''' <summary>
    ''' Reports True once per depth-flag change, storing the new value.
    ''' </summary>
    Private Function DepthChanged() As Boolean
        Dim retVal As Boolean = False
        If currentDepth <> _data.GetDepth() Then
            currentDepth = _data.GetDepth()
            retVal = True
        End If
        Return retVal
    End Function

End Class
