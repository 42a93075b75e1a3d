' Computes technical data for a rectangular fire damper from height and width in mm: face area,
' free cross-section, pressure drop, sound power and weight. The constructor derives the face area
' and two free-area/zeta pairs, one for lip-seal sizes and one without, then loads tabulated
' calculation data, rounding the size and retrying when the exact size has none. Pressure drop and
' sound power use the tabulated data with cover-grille corrections when it exists. Otherwise they
' fall back to empirical formulas, picking the pair that matches whether the data reports a lip
' seal at the current size. Weight comes from a weight table, is interpolated between neighbouring
' sizes, and is cached in _fdweight until the depth or attachment in the shared data changes.
Imports CYSADEX.Core.ProductData.Entities
Imports CYSADEX.Data.Models

Public Class FKEuAirtransferTechnicalData
    Inherits FireDamperTechnicalData

    ''' <summary>
    ''' Coefficients for sizes without lip seal: K1 and K2 give zeta = K1 × A^K2, and K4 to K7 feed
    ''' GetSoundPowerLevel; the two h_ values are in metres and are cut from the clear opening when
    ''' the free area is formed.
    ''' </summary>
    Protected Shared K1_without As Double = 1.22438379191175
    Protected Shared K2_without As Double = -0.410137878053509
    Protected Shared K4_without As Double = 69.7285385396154
    Protected Shared K5_without As Double = 106.050394572233
    Protected Shared K6_without As Double = 52.761854857114
    Protected Shared K7_without As Double = -18.4678825788927
    Protected Shared h_anschlagprofil_without As Double = 0.03
    Protected Shared h_klappe_without As Double = 0.04
    ''' <summary>
    ''' Same set for sizes with lip seal; the constructor precomputes both sets and each calculation
    ''' picks one per call.
    ''' </summary>
    Protected Shared K1_with As Double = 1.40385109359059
    Protected Shared K2_with As Double = -0.23
    Protected Shared K4_with As Double = 67.1701021803878
    Protected Shared K5_with As Double = 119.258457428105
    Protected Shared K6_with As Double = 40.4039941034762
    Protected Shared K7_with As Double = -21.0222935530151
    Protected Shared h_anschlagprofil_with As Double = 0.01
    Protected Shared h_klappe_with As Double = 0.04
    ''' <summary>
    ''' Areas in m² subtracted from the opening: Arm in both cases, Aa only in the lip-seal case.
    ''' </summary>
    Protected Shared Aa As Double = 0.005
    Protected Shared Arm As Double = 0.00754
    Protected Shared SRAWeight As Double = 3 'kg

    Protected A_frei_without As Double
    Protected zeta_without As Double
    Protected A_frei_with As Double
    Protected zeta_with As Double

    ''' <summary>
    ''' NaN marks the weight as not yet loaded, so the first CalculateWeight call fetches it.
    ''' </summary>
    Protected _fdweight As Double = Double.NaN
    ''' <summary>
    ''' Depth and attachment seen at the last weight lookup; DepthChanged and AttachmentChanged
    ''' compare against these to invalidate _fdweight.
    ''' </summary>
    Protected currentDepth As Integer
    Protected currentAttachment As String

    Public Sub New(height As Integer, width As Integer, isLipSealRegion As Boolean, data As DampersEUData)
        MyBase.New(height, width, isLipSealRegion, data)
        currentDepth = data.GetDepth()
        currentAttachment = data.GetAttachment()

        ' Face area in m² from mm dimensions, e.g. 400 × 300 mm gives 0.12 m².
        Me.A_anstroem = (_height * _width) / 1000000

        ' Width less two profiles, times height less two profiles and the blade, less Arm: for
        ' width 400 and height 300, (0.4 − 0.06) × (0.3 − 0.06 − 0.04) − 0.00754 = 0.06046 m²,
        ' giving zeta ≈ 1.224 × 0.06046^−0.41 ≈ 3.87.
        A_frei_without = (_width.Value / 1000 - 2 * h_anschlagprofil_without) * (_height.Value / 1000 - 2 * h_anschlagprofil_without - h_klappe_without) - Arm
        zeta_without = K1_without * A_frei_without ^ K2_without
        ' Lip-seal variant with thinner profiles and the extra Aa: the same 400 × 300 size gives
        ' 0.38 × 0.24 − 0.00754 − 0.005 = 0.07866 m².
        A_frei_with = (_width.Value / 1000 - 2 * h_anschlagprofil_with) * (_height.Value / 1000 - 2 * h_anschlagprofil_with - h_klappe_with) - Arm - Aa
        zeta_with = K1_with * A_frei_with ^ K2_with

        ' When CalcData stays Nothing after this lookup, pressure drop and sound power use the
        ' zeta formulas instead.
        GetFireDamperSpecificData(height, width, isLipSealRegion)
    End Sub

    Public Overrides ReadOnly Property Context As TechnicalContext
        Get
            Return TechnicalContext.Standard
        End Get
    End Property

    ''' <summary>
    ''' Velocity times area in m² gives m³/s if the velocity is in m/s; × 1000 gives l/s, which
    ''' CalculateDuctVelocity inverts.
    ''' </summary>
    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        Return ductVelocity * A_anstroem * 1000
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        If (_data.HasLipSealAtSize(Width.Value, Height.Value)) Then
            Return A_frei_with
        Else
            Return A_frei_without
        End If
    End Function

    Protected Overrides Function CalculatePressureDrop() As Double
        If Not IsNothing(CalcData) Then
            ' volumeflow × 3.6 converts l/s to m³/h for the tabulated calculation in the base
            ' class.
            Dim deltaPStandard As Double = CalculatePressureDrop(volumeflow * 3.6, CalcData)

            ' The standard value is scaled by the factor for the grille installation end; with no
            ' grille the X_2Grilles factor still applies, and any other enum value throws.
            Select Case CoverGrilleInstallationEnd
                Case KindOfCoverGrille.supply
                    Return deltaPStandard * CalcData.X_End_Sup
                Case KindOfCoverGrille.extract
                    Return deltaPStandard * CalcData.X_End_Ret
                Case KindOfCoverGrille.none
                    Return deltaPStandard * CalcData.X_2Grilles
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        End If

        ' Without tabulated data, the zeta matching the lip-seal state at the current width and
        ' height is used with the upstream velocity.
        If (_data.HasLipSealAtSize(Width.Value, Height.Value)) Then
            Return GetPressureDrop(zeta_with, UpStreamVelocity)
        Else
            Return GetPressureDrop(zeta_without, UpStreamVelocity)
        End If
    End Function

    Protected Overrides Function CalculateSoundPowerLevel() As Double
        If Not IsNothing(CalcData) Then
            Dim soundPowerStandard As Double = CalculateSoundPowerLevel(volumeflow * 3.6, CalcData)

            ' Grille kind is read from _data here rather than from CoverGrilleInstallationEnd, and
            ' each case adds its correction plus 1.
            Select Case _data.KindOfCoverGrille()
                Case KindOfCoverGrille.supply
                    Return soundPowerStandard + CalcData.K_End_Sup + 1
                Case KindOfCoverGrille.extract
                    Return soundPowerStandard + CalcData.K_End_Ret + 1
                Case KindOfCoverGrille.none
                    Return soundPowerStandard + CalcData.K_T2Grilles + 1
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        End If

        If (_data.HasLipSealAtSize(Width.Value, Height.Value)) Then
            Return GetSoundPowerLevel(K4_with, A_frei_with, A_anstroem, K5_with, zeta_with, K6_with, K7_with)
        Else
            Return GetSoundPowerLevel(K4_without, A_frei_without, A_anstroem, K5_without, zeta_without, K6_without, K7_without)
        End If
    End Function

    Protected Overrides Function CalculateWeight() As Double
        Try
            ' Or evaluates both calls, so DepthChanged and AttachmentChanged each refresh their
            ' cached value every time; with OrElse a depth change would leave the attachment cache
            ' stale for the next call.
            If Double.IsNaN(_fdweight) Or DepthChanged() Or AttachmentChanged() Then
                GetFdWeights()
            End If

            ' The 3 kg spring-return actuator weight is added only when the attachment is not
            ' itself weight-relevant.
            If (_data.HasSpringReturnActuator And Not _data.IsWeightRelevantAttachment()) Then
                Return _fdweight + SRAWeight
            Else
                Return _fdweight
            End If
        Catch
            ' Any failure in the lookup or interpolation, such as indexing an empty filtered list,
            ' yields NaN instead of an exception.
            Return Double.NaN
        End Try
    End Function

    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        ' Inverse of CalculateVolumeflow: l/s divided by m² and multiplied by 0.001 gives m/s.
        Return volumeflow / A_anstroem * 0.001
    End Function

    Protected Function GetSoundPowerLevel(k4 As Double, a_f As Double, a_an As Double, k5 As Double, zeta As Double, k6 As Double, k7 As Double) As Double
        ' Combines the velocity through the free area (upstream velocity × a_an / a_f), zeta and
        ' the free area, each on a log10 scale, plus the offset k7; a zero or negative a_f or zeta
        ' makes Log10 return −Infinity or NaN.
        Return k4 * Math.Log10((a_an / a_f) * UpStreamVelocity) + k5 * Math.Log10(zeta) + k6 * Math.Log10(a_f) + k7
    End Function

    Private Sub GetFdWeights()
        Dim result As IEnumerable(Of FireDamper_GewichtLegacy)

        ' Range arguments for the weight query: both start at 49; the high one widens to 99 above
        ' 800 mm and the low one above 849 mm, while the other two arguments stay 49.
        Dim maxWidthLow As Integer = 49
        Dim maxWidthHigh As Integer = 49

        If (Width > 800) Then
            maxWidthHigh = 99
        End If

        If (Width > 849) Then
            maxWidthLow = 99
        End If

        If _data.IsWeightRelevantAttachment() Then
            Dim attachmentPlane As String = String.Empty

            ' Z43RM and Z45RM share the rows of plane Z4_RM; any other weight-relevant attachment
            ' queries with an empty plane string.
            Select Case _data.GetAttachment()
                Case "Z43RM", "Z45RM"
                    attachmentPlane = "Z4_RM"
            End Select

            result = _service.GetWeightsInRangeOfSizeAndConfiguration(_data.OrderCode.Serie, Height, Width, 49, 49, maxWidthLow, maxWidthHigh, attachmentPlane)
        Else
            result = _service.GetWeightsInRangeOfSizeAndConfiguration(_data.OrderCode.Serie, Height, Width, 49, 49, maxWidthLow, maxWidthHigh, InstallationBlock.None.ToString)
        End If

        ' An exact size match needs no interpolation. With no rows, or a count that none of
        ' the branches below handles, _fdweight stays NaN.
        _fdweight = Double.NaN
        If (result.Count = 1) Then
            _fdweight = CDbl(GetWeightForDepth(result(0)))
            Return
        End If

        ' Rows at the requested height differ only in width, and rows at the requested width
        ' differ only in height; two such rows allow a one-dimensional interpolation.
        Dim orderedHeightGewichtsListMin As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = result.Where(Function(h) h.Hoehe.Value = Height.Value).OrderBy(Function(h) h.Hoehe.Value)
        Dim orderedHeightGewichtsListMax As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = result.Where(Function(w) w.Breite.Value = Width.Value).OrderBy(Function(w) w.Breite.Value)

        If orderedHeightGewichtsListMin.Count = 2 Then
            Dim gewichtLow As FireDamper_GewichtLegacy = orderedHeightGewichtsListMin(0)
            Dim gewichtHigh As FireDamper_GewichtLegacy = orderedHeightGewichtsListMin(1)

            Dim gewichtMin As Decimal = GetWeightForDepth(gewichtLow)
            Dim gewichtMax As Decimal = GetWeightForDepth(gewichtHigh)

            _fdweight = GetMeanValue(CDbl(gewichtMin), CDbl(gewichtMax), Width.Value, gewichtLow.Breite.Value, gewichtHigh.Breite.Value)
        End If

        ' If both lists hold two rows, this height interpolation replaces the width result above.
        If orderedHeightGewichtsListMax.Count = 2 Then
            Dim gewichtLow As FireDamper_GewichtLegacy = orderedHeightGewichtsListMax(0)
            Dim gewichtHigh As FireDamper_GewichtLegacy = orderedHeightGewichtsListMax(1)

            Dim gewichtMin As Decimal = GetWeightForDepth(gewichtLow)
            Dim gewichtMax As Decimal = GetWeightForDepth(gewichtHigh)

            _fdweight = GetMeanValue(CDbl(gewichtMin), CDbl(gewichtMax), Height.Value, gewichtLow.Hoehe.Value, gewichtHigh.Hoehe.Value)
        End If

        ' Four rows are taken as the corners around the size: each height pair is interpolated
        ' along width, then the two results along height, and this result replaces any earlier
        ' one.
        If result.Count = 4 Then
            Dim orderedHeightGewichtsListLower As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = result.Where(Function(s) s.Hoehe.Value < Height.Value).OrderBy(Function(s) s.Breite.Value)
            Dim orderedHeightGewichtsListHigher As IOrderedEnumerable(Of FireDamper_GewichtLegacy) = result.Where(Function(s) s.Hoehe.Value > Height.Value).OrderBy(Function(s) s.Breite.Value)

            Dim gewichtLow As FireDamper_GewichtLegacy = orderedHeightGewichtsListLower(0)
            Dim gewichtHigh As FireDamper_GewichtLegacy = orderedHeightGewichtsListLower(1)

            Dim gewichtMin As Decimal = GetWeightForDepth(gewichtLow)
            Dim gewichtMax As Decimal = GetWeightForDepth(gewichtHigh)

            Dim hoehelowerMean As Double = GetMeanValue(CDbl(gewichtMin), CDbl(gewichtMax), Width.Value, gewichtLow.Breite.Value, gewichtHigh.Breite.Value)

            gewichtLow = orderedHeightGewichtsListHigher(0)
            gewichtHigh = orderedHeightGewichtsListHigher(1)

            gewichtMin = GetWeightForDepth(gewichtLow)
            gewichtMax = GetWeightForDepth(gewichtHigh)

            Dim hoehehigherMean As Double = GetMeanValue(CDbl(gewichtMin), CDbl(gewichtMax), Width.Value, gewichtLow.Breite.Value, gewichtHigh.Breite.Value)

            _fdweight = GetMeanValue(hoehelowerMean, hoehehigherMean, Height.Value, orderedHeightGewichtsListLower(0).Hoehe.Value, orderedHeightGewichtsListHigher(0).Hoehe.Value)
        End If
    End Sub

    Private Function GetMeanValue(weightLow As Double, weightHigh As Double, dimensionSelected As Integer, dimensionLow As Integer, dimensionHigh As Integer) As Double
        ' Straight-line interpolation: 10 and 14 kg at 800 and 900 mm give 10 + 4 × 50 / 100 = 12
        ' kg at 850 mm; swapping the two points gives the same line, so pair order does not
        ' matter.
        Return weightLow + (weightHigh - weightLow) * (dimensionSelected - dimensionLow) / (dimensionHigh - dimensionLow)
    End Function

    Private Function GetWeightForDepth(Gewicht As FireDamper_GewichtLegacy) As Decimal
        Return Gewicht.Gewicht
    End Function

    Private Function DepthChanged() As Boolean
        Dim result As Boolean = False
        ' The comparison also stores the new depth, so each change is reported once.
        If currentDepth <> _data.GetDepth() Then
            currentDepth = _data.GetDepth()
            result = True
        End If
        Return result
    End Function

    Private Function AttachmentChanged() As Boolean
        Dim result As Boolean = False
        If currentAttachment <> _data.GetAttachment() Then
            currentAttachment = _data.GetAttachment()
            result = True
        End If
        Return result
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

    Protected Overrides Function CalculateGeneratedOctave() As Double()
        Return Nothing
    End Function

    Protected Overrides ReadOnly Property Serie As String
        Get
            Return _data.OrderCode.Serie
        End Get
    End Property

    Protected Sub GetFireDamperSpecificData(height As Integer, width As Integer, isLipSealRegion As Boolean)
        ' EvaluateSize takes height and width ByRef, so the retry uses the rounded values; the
        ' caller's variables and the object's own size stay unchanged.
        CalcData = _serviceFireDampersData.GetCalcDataBySize(Serie, Nothing, height, width, isLipSealRegion)

        If CalcData Is Nothing Then
            EvaluateSize(height, width, isLipSealRegion)
            CalcData = _serviceFireDampersData.GetCalcDataBySize(Serie, Nothing, height, width, isLipSealRegion)
        End If
    End Sub

    Protected Sub EvaluateSize(ByRef height As Integer, ByRef width As Integer, isLipSealRegion As Boolean)
        Select Case isLipSealRegion
            Case True
                ' Lip-seal sizes snap to the nearest 10 mm; Math.Round sends halves to the even
                ' value, so 347 becomes 350 but 345 becomes 340.
                Dim heightC As Integer = (height \ 10) * 10
                height = CInt(Math.Round((height Mod 10) / 10) * 10) + heightC
                Dim widthC As Integer = (width \ 10) * 10
                width = Math.Round((width Mod 10) / 10) * 10 + widthC
            Case Else
                ' Other sizes snap to the nearest 25 mm, e.g. 612 becomes 600 and 613 becomes 625
                ' (13 / 25 = 0.52).
                Dim heightC As Integer = (height \ 25) * 25
                height = Math.Round((height Mod 25) / 25) * 25 + heightC
                ' If the rounded size lands in the other seal region, the next 25 mm step up is
                ' used instead; the width check below already sees the rounded height.
                If (_data.IsLipSealRegion(width, height) <> isLipSealRegion) Then
                    height = heightC + 25
                End If
                Dim widthC As Integer = (width \ 25) * 25
                width = Math.Round((width Mod 25) / 25) * 25 + widthC
                If (_data.IsLipSealRegion(width, height) <> isLipSealRegion) Then
                    width = widthC + 25
                End If
        End Select
    End Sub
End Class
