' Computes technical data for a fire damper from its height and width. The constructor derives an
' inflow area, two free cross sections and two zeta values: one set for sizes without a lip seal
' and one for sizes with one, and the overrides choose between them with _data.HasLipSealAtSize.
' When CalcData is present, pressure drop and sound power instead come from the base overloads,
' fed with Volumeflow * 3.6 and then adjusted for the cover grille. Weight is read from table rows
' returned by _service and interpolated linearly over width and height; it is cached in _fdweight
' and reloaded only when it is NaN or the depth or attachment of _data has changed.
Imports CYSADEX.Data.Models

Public Class FkEuTechnicalData
    Inherits FKEuAirtransferTechnicalData

    Sub New(height As Integer, width As Integer, isLipSealRegion As Boolean, data As DampersEUData)
        MyBase.New(height, width, isLipSealRegion, data)
        ' Seeding the depth and attachment snapshots here means the first CalculateWeight call
        ' reports no change, so the first load is triggered only by _fdweight still being NaN.
        currentDepth = data.GetDepth()
        currentAttachment = data.GetAttachment()
        ' Example: height 500 and width 400 give A_anstroem = 500 * 400 / 1000000 = 0.2.
        A_anstroem = _height * _width / 1000000
        ' Width and height are divided by 1000 so they match the scale of the frame constants.
        ' With 500 x 400 this gives (0.4 - 0.06) * (0.5 - 0.06 - 0.04) = 0.34 * 0.4 = 0.136.
        A_frei_without = ((_width / 1000) - 2 * h_anschlagprofil_without) * ((_height / 1000) - 2 * h_anschlagprofil_without - h_klappe_without)
        Dim x_without As Double = A_anstroem / A_frei_without
        ' With x = 0.2 / 0.136 ≈ 1.4706, zeta_without ≈ 0.99847 * 1.4706 * 0.4706 + 0.00324 *
        ' 0.2215 ≈ 0.6917.
        zeta_without = K1_without * x_without * (x_without - 1) + K2_without * (x_without - 1) ^ 2

        ' For 500 x 400 this gives 0.38 * 0.44 - Aa = 0.1672 - 0.005 = 0.1622.
        A_frei_with = ((_width / 1000) - 2 * h_anschlagprofil_with) * ((_height / 1000) - 2 * h_anschlagprofil_with - h_klappe_with) - Aa
        ' For A_frei_with = 0.1622, the power is 0.1622 ^ 0.537 ≈ 0.3765. So zeta_with ≈ 1 /
        ' (-0.401 + 9.852 * 0.3765) ≈ 1 / 3.308 ≈ 0.302.
        zeta_with = (K1_with + K2_with * A_frei_with ^ (K3_with - 1)) ^ -1

    End Sub
    Public Overrides ReadOnly Property Context() As TechnicalContext
        Get
            Return TechnicalContext.Standard
        End Get
    End Property
    ''' <summary>
    ''' This is the inverse of CalculateDuctVelocity. A velocity of 5 over A_anstroem 0.2 gives 5 *
    ''' 0.2 * 1000 = 1000, and that function turns 1000 back into 5.
    ''' </summary>
    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        Return ductVelocity * A_anstroem * 1000
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        ' A cover grille takes precedence over the lip seal choice and defers to the base class.
        If _data.HasCoverGrille() Then
            Return MyBase.CalculateEffectiveFreeCrossSection()
        ElseIf Not _data.HasLipSealAtSize(Width.Value, Height.Value) Then
            Return A_frei_without
        Else
            Return A_frei_with
        End If
    End Function
    Protected Overrides Function CalculatePressureDrop() As Double
        If Not IsNothing(CalcData) Then
            Dim dp As Double = CalculatePressureDrop(Volumeflow * 3.6, CalcData)
            ' The base result is scaled by a factor from CalcData chosen by
            ' CoverGrilleInstallationEnd. Any enum value outside the three handled ones throws
            ' instead of returning an unscaled value.
            Select Case CoverGrilleInstallationEnd
                Case KindOfCoverGrille.supply
                    Return dp * CalcData.X_End_Sup
                Case KindOfCoverGrille.extract
                    Return dp * CalcData.X_End_Ret
                Case KindOfCoverGrille.none
                    Return dp
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        End If

        ' Without CalcData, the zeta chosen by the lip seal check is combined with
        ' UpStreamVelocity.
        If Not _data.HasLipSealAtSize(Width.Value, Height.Value) Then
            Return GetPressureDrop(zeta_without, UpStreamVelocity)
        Else
            Return GetPressureDrop(zeta_with, UpStreamVelocity)
        End If
    End Function
    Protected Overrides Function CalculateSoundPowerLevel() As Double
        If Not IsNothing(CalcData) Then
            Dim lwa As Double = CalculateSoundPowerLevel(Volumeflow * 3.6, CalcData)
            ' Unlike the pressure drop, the case here is chosen by _data.KindOfCoverGrille(). Each
            ' grille kind adds its CalcData correction plus 1 to the level.
            Select Case _data.KindOfCoverGrille()
                Case KindOfCoverGrille.supply
                    Return lwa + CalcData.K_End_Sup + 1
                Case KindOfCoverGrille.extract
                    Return lwa + CalcData.K_End_Ret + 1
                Case KindOfCoverGrille.none
                    Return lwa
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        End If
        ' The fallback passes the set of constants that matches the lip seal state, together with
        ' the areas and zeta computed in the constructor.
        If Not _data.HasLipSealAtSize(Width.Value, Height.Value) Then
            Return GetSoundPowerLevel(K4_without, A_frei_without, A_anstroem, K5_without, zeta_without, K6_without, K7_without)
        Else
            Return GetSoundPowerLevel(K4_with, A_frei_with, A_anstroem, K5_with, zeta_with, K6_with, K7_with)
        End If
    End Function
    Private currentDepth As Integer
    Private currentAttachment As String
    Protected Overrides Function CalculateWeight() As Double
        Try
            ' Or, not OrElse, evaluates both change checks on every call. This keeps both
            ' snapshots current even when the depth check already returned True.
            If Double.IsNaN(_fdweight) Or DepthChanged() Or AttachmentChanged() Then
                GetFdWeights()
            End If
            ' The fixed SRAWeight is added only for a spring return actuator on an attachment that
            ' does not count for weight.
            If _data.HasSpringReturnActuator And Not _data.IsWeightRelevantAttachment Then
                Return _fdweight + SRAWeight
            End If
            Return _fdweight
        Catch
            _fdweight = Double.NaN
            Return Double.NaN
        End Try
    End Function
    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        Return volumeflow / A_anstroem * 0.001
    End Function
    Private _fdweight As Double = Double.NaN

    Private Sub GetFdWeights()
        Const btt As Integer = 49
        Const htt As Integer = 49
        Dim hMin As Integer = 49
        Dim bMin As Integer = 49

        ' The minimum values switch from 49 to 99 above these widths. hMin also follows Width, not
        ' Height.
        If Width > 800 Then bMin = 99
        If Width > 849 Then hMin = 99

        Dim weights As IEnumerable(Of CYSADEX.Data.Models.FireDamper_GewichtLegacy)
        If _data.IsWeightRelevantAttachment() Then
            Dim computedAttachment = String.Empty
            ' Attachment variants are collapsed into one group key for the query. Any other
            ' weight-relevant attachment leaves computedAttachment as String.Empty.
            Select Case _data.GetAttachment()
                Case "ZEX1", "ZEX2", "ZEX3", "ZEX4"
                    computedAttachment = "ZEX"
                Case "Z43", "Z45"
                    computedAttachment = "Z4_"
                Case "Z43RM", "Z45RM"
                    computedAttachment = "Z4_RM"
            End Select
            weights = _service.GetWeightsInRangeOfSizeAndConfiguration(_data.OrderCode.Serie, Height, Width, btt, htt, hMin, bMin, computedAttachment)
        Else
            weights = _service.GetWeightsInRangeOfSizeAndConfiguration(_data.OrderCode.Serie, Height, Width, btt, htt, hMin, bMin, InstallationBlock.None.ToString)
        End If

        ' A single row means the size is in the table. Two rows at the same height are
        ' interpolated over width, and two at the same width over height. Four rows are
        ' interpolated first over width, then over height. With any other count, _fdweight
        ' stays NaN.
        _fdweight = Double.NaN
        If weights.Count = 1 Then
            _fdweight = Convert.ToDouble(GetWeightForDepth(weights(0)))
        Else
            Dim weightsForHeight = weights.Where(Function(h) h.Hoehe.Value = Height.Value) _
               .OrderBy(Function(h) h.Hoehe.Value)
            Dim weightsForWidth = weights.Where(Function(w) w.Breite.Value = Width.Value) _
                .OrderBy(Function(w) w.Breite.Value)
            If weightsForHeight.Count = 2 Then
                Dim weightRowLow = weightsForHeight(0)
                Dim weightRowHigh = weightsForHeight(1)
                Dim weightHeightLow As Decimal = GetWeightForDepth(weightRowLow)
                Dim weightHeightHigh As Decimal = GetWeightForDepth(weightRowHigh)
                _fdweight = GetMeanValue(weightHeightLow, weightHeightHigh, Width.Value, weightRowLow.Breite.Value, weightRowHigh.Breite.Value)
            End If
            If weightsForWidth.Count = 2 Then
                Dim weightRowLow = weightsForWidth(0)
                Dim weightRowHigh = weightsForWidth(1)
                Dim weightWidthLow As Decimal = GetWeightForDepth(weightRowLow)
                Dim weightWidthHigh As Decimal = GetWeightForDepth(weightRowHigh)
                _fdweight = GetMeanValue(weightWidthLow, weightWidthHigh, Height.Value, weightRowLow.Hoehe.Value, weightRowHigh.Hoehe.Value)
            End If
            ' When four rows are returned, this result overwrites anything the two-row branches
            ' set. It relies on two rows lying below the selected height and two above it, each
            ' pair ordered by width.
            If weights.Count = 4 Then
                Dim weightRowLowForHeight = weights.Where(Function(s) s.Hoehe.Value < Height.Value) _
                   .OrderBy(Function(s) s.Breite.Value)
                Dim weightRowHighForHeight = weights.Where(Function(s) s.Hoehe.Value > Height.Value) _
               .OrderBy(Function(s) s.Breite.Value)

                Dim widthWeightLower As Double = GetMeanValue(GetWeightForDepth(weightRowLowForHeight(0)), GetWeightForDepth(weightRowLowForHeight(1)), Width.Value, weightRowLowForHeight(0).Breite.Value, weightRowLowForHeight(1).Breite.Value)
                Dim widthWeightHigher As Double = GetMeanValue(GetWeightForDepth(weightRowHighForHeight(0)), GetWeightForDepth(weightRowHighForHeight(1)), Width.Value, weightRowHighForHeight(0).Breite.Value, weightRowHighForHeight(1).Breite.Value)
                _fdweight = GetMeanValue(widthWeightLower, widthWeightHigher, Height.Value, weightRowLowForHeight(0).Hoehe.Value, weightRowHighForHeight(0).Hoehe.Value)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Linear interpolation. Weights 20 and 30 at widths 400 and 600 give 20 + 10 * (500 - 400) /
    ''' 200 = 25 for width 500.
    ''' </summary>
    Private Function GetMeanValue(weightLow As Double, weightHigh As Double, dimensionSelected As Integer, dimensionLow As Integer, dimensionHigh As Integer) As Double
        Return weightLow + (weightHigh - weightLow) * (dimensionSelected - dimensionLow) / (dimensionHigh - dimensionLow)
    End Function
    Private Function GetWeightForDepth(Gewicht As CYSADEX.Data.Models.FireDamper_GewichtLegacy) As Decimal
        ' Only a depth of exactly 500 uses the full Gewicht column; every other depth uses
        ' ReduziertesGewicht.
        If _data.GetDepth = 500 Then
            Return Gewicht.Gewicht
        Else
            Return Gewicht.ReduziertesGewicht
        End If
    End Function

    ''' <summary>
    ''' Besides reporting a change, this stores the new depth, so a second call with the same data
    ''' returns False.
    ''' </summary>
    Private Function DepthChanged() As Boolean
        Dim hasChanged = False
        If currentDepth <> _data.GetDepth() Then
            currentDepth = _data.GetDepth()
            hasChanged = True
        End If
        Return hasChanged
    End Function
    Private Function AttachmentChanged() As Boolean
        Dim hasChanged = False
        If currentAttachment <> _data.GetAttachment() Then
            currentAttachment = _data.GetAttachment()
            hasChanged = True
        End If
        Return hasChanged
    End Function

    Protected Overrides Function CalculateGeneratedOctave() As Double()
        ' This class supplies no generated octave values.
        Return Nothing
    End Function

    Protected Overrides ReadOnly Property HasCalcData As Boolean
        Get
            Return Not IsNothing(CalcData)
        End Get
    End Property

    Protected Overrides ReadOnly Property HasSmokeDetector As Boolean
        Get
            Return False
        End Get
    End Property

#Region "Deprecated field from epcad, don't use"
    ''' <summary>
    ''' The _without constants serve sizes where _data reports no lip seal and the _with constants
    ''' serve sizes with one. Aa is subtracted only from A_frei_with, and SRAWeight is used only by
    ''' CalculateWeight.
    ''' </summary>
    Private Shared ReadOnly K1_without As Double = 0.9984653
    Private Shared ReadOnly K2_without As Double = 0.0032449
    Private Shared ReadOnly K4_without As Double = 65.452033

    Private Shared ReadOnly K5_without As Double = -4.012725
    Private Shared ReadOnly K6_without As Double = 0.348957
    Private Shared ReadOnly K7_without As Double = -15.98495

    Private Shared ReadOnly h_anschlagprofil_without As Double = 0.03
    Private Shared ReadOnly h_klappe_without As Double = 0.04

    Private Shared ReadOnly K1_with As Double = -0.401
    Private Shared ReadOnly K2_with As Double = 9.852
    Private Shared ReadOnly K3_with As Double = 1.537
    Private Shared ReadOnly K4_with As Double = 68.6787
    Private Shared ReadOnly K5_with As Double = -4.3052
    Private Shared ReadOnly K6_with As Double = 5.5585
    Private Shared ReadOnly K7_with As Double = -21.1168

    Private Shared ReadOnly h_anschlagprofil_with As Double = 0.01
    Private Shared ReadOnly h_klappe_with As Double = 0.04

    Private Shared ReadOnly Aa As Double = 0.005
    Private Shared ReadOnly SRAWeight As Double = 3
#End Region

End Class
