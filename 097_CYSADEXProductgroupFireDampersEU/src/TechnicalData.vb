' Computes flow, pressure-drop, sound and weight figures for two damper shapes: a round one sized
' by diameter, a rectangular one sized by height and width, and an empty variant that returns
' zeros. Each constructor first works out the inflow area A_anstroem and the free area A_frei from
' the size, then asks a service for size-specific CalcData. When CalcData is found, pressure drop
' and sound come from base-class overloads, scaled by cover-grille end factors. Otherwise they
' come from fitted formulas built into each class. Weight is looked up by series, size and
' installation block, then adjusted for attachments or a spring-return actuator.
Imports CYSADEX.Data.Models

''' <summary>
''' Round variant: every area is derived from diameterEff, which is the diameter minus 2.
''' </summary>
Public Class FkrsEuTechnicalData
    Inherits FireDamperTechnicalData

    ''' <summary>
    ''' Areas must be set before GetFireDamperSpecificData runs, because the fallback formulas read
    ''' them whenever no CalcData is found.
    ''' </summary>
    Public Sub New(diameter As Integer, isLipSealRegion As Boolean, ByVal data As DampersEUData)
        MyBase.New(diameter, data)
        diameterEff = diameter - 2
        ' Example: diameter 200 gives diameterEff 198, so A_anstroem = 0.198^2·π/4 ≈ 0.030791.
        A_anstroem = ((diameterEff / 1000.0) ^ 2 * Math.PI) / 4
        ' Sizes up to and including 200 use the smaller blade height and stop-angle area; sizes
        ' above 200 use the larger pair.
        If diameter <= 200 Then
            h_klappe = 19.5
            A_anschlagwinkel = 0.0003
        Else
            h_klappe = 25.0
            A_anschlagwinkel = 0.00044
        End If

        ' Example for diameter 200: 0.030791 − 0.0003 − 198·19.5/1e6 (0.003861) ≈ 0.02663.
        A_frei = A_anstroem - A_anschlagwinkel - diameterEff * h_klappe / 1000000.0

        _context = TechnicalContext.Standard

        GetFireDamperSpecificData(diameter, isLipSealRegion)

    End Sub

    ''' <summary>
    ''' This is the inverse of CalculateVolumeflow. Example: volume flow 100 through 0.030791 gives
    ''' about 3.248, and 3.248·0.030791·1000 gives back 100.
    ''' </summary>
    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        CalculateDuctVelocity = volumeflow / A_anstroem * 0.001
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        CalculateEffectiveFreeCrossSection = A_frei
    End Function

    Protected Overrides Function CalculatePressureDrop() As Double
        ' CalcData is Nothing when the size lookup found no row; the analytic fallback further
        ' down then applies.
        If Not IsNothing(CalcData) Then
            Dim baseValue = CalculatePressureDrop(Volumeflow * 3.6, CalcData)
            ' The grille kind chooses the multiplier. Any enum value other than these three throws
            ' rather than returning an unscaled value.
            Select Case CoverGrilleInstallationEnd
                Case KindOfCoverGrille.supply
                    CalculatePressureDrop = baseValue * CalcData.X_End_Sup
                Case KindOfCoverGrille.extract
                    CalculatePressureDrop = baseValue * CalcData.X_End_Ret
                Case KindOfCoverGrille.none
                    CalculatePressureDrop = baseValue
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        Else
            ' K1 weights the duct velocity and K2 weights the velocity through the free area
            ' (UpStreamVelocity·A_anstroem/A_frei); K3 is a fixed offset. With diameter 200 the
            ' area ratio is about 1.156.
            CalculatePressureDrop = dichte / 2 * (K1 * UpStreamVelocity ^ 2 + K2 * (UpStreamVelocity * A_anstroem / A_frei) ^ 2) + K3
        End If
    End Function

    Protected Overrides Function CalculateSoundPowerLevel() As Double
        If Not IsNothing(CalcData) Then
            Dim baseValue = CalculateSoundPowerLevel(Volumeflow * 3.6, CalcData)
            ' The grille kind here is read from _data.KindOfCoverGrille(), whereas
            ' CalculatePressureDrop reads CoverGrilleInstallationEnd.
            Select Case _data.KindOfCoverGrille()
                Case KindOfCoverGrille.supply
                    ' The end correction and a further 1.0 are added to the base level, because
                    ' sound levels combine additively.
                    CalculateSoundPowerLevel = baseValue + CalcData.K_End_Sup + 1.0
                Case KindOfCoverGrille.extract
                    CalculateSoundPowerLevel = baseValue + CalcData.K_End_Ret + 1.0
                Case KindOfCoverGrille.none
                    CalculateSoundPowerLevel = baseValue
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        Else
            CalculateSoundPowerLevel = CalculateSoundPowerLevel_Legacy()
        End If
    End Function

    ''' <summary>
    ''' Builds one level per octave band from coefficient rows, then combines the eight bands into a
    ''' single value.
    ''' </summary>
    Private Function CalculateSoundPowerLevel_Legacy() As Double
        Dim fdCoeffs = GetFdCoefficients()

        ' Only coefficient rows whose Serie equals this literal are used, whatever the Serie
        ' property returns.
        Dim srv = fdCoeffs.Where(Function(s) s.Serie = "FKRS-EU")
        Dim octaveVals = New Dictionary(Of Double, Double)
        For Each fdCoeff In srv
            Dim pOctave As Decimal = fdCoeff.Frequency
            Dim MR = CalcMuendReflexKorrOctave(pOctave, diameterEff)
            ' VB names are case-insensitive, so these locals hide the shared K4..K8 fields. The
            ' values come from the coefficient row.
            Dim k4 As Decimal = fdCoeff.K4
            Dim k5 As Decimal = fdCoeff.K5
            Dim k6 As Decimal = fdCoeff.K6
            Dim k7 As Decimal = fdCoeff.K7
            Dim k8 As Decimal = fdCoeff.K8
            ' This path runs only when CalcData is Nothing, so the call takes the analytic
            ' fallback branch. It is recomputed on every row.
            Dim Dp As Double = CalculatePressureDrop()
            ' Dividing by the area ratio A_frei/A_anstroem turns the duct velocity into the
            ' velocity through the free area.
            Dim v_a_frei As Double = UpStreamVelocity / (A_frei / A_anstroem)
            Dim LwOctave = CalculateLwOctave(k4, k5, Dp, k6, k7, v_a_frei, k8, MR, UpStreamVelocity, A_anstroem)
            ' Dictionary.Add throws if two filtered rows share a frequency.
            octaveVals.Add(pOctave, LwOctave)
        Next
        ' The indexer throws KeyNotFoundException if any of the eight bands has no row.
        Return CalculateLwaWithMR(octaveVals(63), octaveVals(125), octaveVals(250), octaveVals(500),
                               octaveVals(1000), octaveVals(2000), octaveVals(4000), octaveVals(8000))
    End Function

    ''' <summary>
    ''' Multiplies by 1000 to reverse the 0.001 factor in CalculateDuctVelocity.
    ''' </summary>
    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        CalculateVolumeflow = ductVelocity * A_anstroem * 1000.0
    End Function

    Protected Overrides Function CalculateWeight() As Double
        ' Fills _fdweight before it is read. Every call reloads it, so earlier results are not
        ' carried over.
        Call GetFdWeight()

        If _data.IsWeightRelevantAttachment() Then
            Dim attachmentWeightData As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, Diameter, _data.GetAttachment.ToString())
            Dim baseWeightData As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, Diameter, InstallationBlock.None.ToString())
            ' The base weight is swapped for the attachment weight by difference. Example: base
            ' 10, attachment row 13, row for None 9 gives 10 + 13 − 9 = 14. The actuator weight is
            ' not added in this branch.
            _fdweight = _fdweight + attachmentWeightData.Gewicht - baseWeightData.Gewicht
            CalculateWeight = _fdweight
        Else
            If _data.HasSpringReturnActuator Then
                ' In this class the actuator weight is added only to the result; _fdweight is left
                ' unchanged.
                CalculateWeight = _fdweight + SRAWeight
            Else
                CalculateWeight = _fdweight
            End If
        End If
    End Function

    Public Overrides ReadOnly Property Context As TechnicalContext
        Get
            Return _context
        End Get
    End Property

    Private Sub GetFdWeight()
        Dim instBlock = _data.InstallationBlock
        Dim fdWeightData = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, Diameter, instBlock.ToString())
        _fdweight = fdWeightData.Gewicht
    End Sub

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

    Private Function GetFdCoefficients() As IEnumerable(Of FireDamper_KoeffLegacy)
        GetFdCoefficients = _serviceKoeff.GetAll()
    End Function


    ''' <summary>
    ''' Adds 2 back to diameterEff, so both the log term and the second term use the area of the
    ''' nominal diameter.
    ''' </summary>
    Private Shared Function CalcMuendReflexKorrOctave(octave As Double, p_diameterEff As Double) As Double
        CalcMuendReflexKorrOctave = 10.0 * Math.Log10(1.0 + (27.05634032562221 / octave) ^
                                                      2 * (Math.PI / (((p_diameterEff + 2) / 1000.0) ^ 2 * Math.PI / 4))) + 1.0 *
                                    (0.04283 * Math.Log10(octave * (((p_diameterEff + 2) / 1000.0) ^ 2 * Math.PI / 4.0) ^ 0.5) - 0.0303)
    End Function

    Private Shared Function CalculateLwOctave(k4 As Double, k5 As Double, Dp As Double, k6 As Double, k7 As Double, v_a_frei As Double, k8 As Double, mR As Double, pDuctVelocity As Double, pA_anstroem As Double) As Double
        CalculateLwOctave = k4 * Math.Log10(pA_anstroem) + k5 * Math.Log10(Dp) + k6 * Math.Log10(pDuctVelocity) + k7 * Math.Log10(v_a_frei) + k8 + mR
    End Function

    Private Shared Function CalculateLwaWithMR(lW63 As Double, lW125 As Double, lW250 As Double, lW500 As Double, lW1k As Double, lW2k As Double, lW4k As Double, lW8k As Double) As Double
        ' Sums the eight bands energetically after shifting each by a fixed offset. If all bands
        ' equal L, the result is about L + 7.0 (10·log10 of roughly 4.997).
        CalculateLwaWithMR = 10.0 * Math.Log10(10 ^ ((lW63 - 26.2) / 10.0) + 10 ^ ((lW125 - 16.1) / 10.0) + 10 ^
                                               ((lW250 - 8.6) / 10.0) + 10 ^ ((lW500 - 3.2) / 10.0) + 10 ^ (lW1k / 10.0) + 10 ^
                                               ((lW2k + 1.2) / 10.0) + 10 ^ ((lW4k + 1.0) / 10.0) + 10 ^ ((lW8k - 1.1) / 10.0))
    End Function


    Protected Overrides Function CalculateGeneratedOctave() As Double()
        Return Nothing
    End Function

    Protected Overrides ReadOnly Property Serie As String
        Get
            Return _data.OrderCode.Serie
        End Get
    End Property

    Private Sub GetFireDamperSpecificData(ByVal diameter As Integer, ByVal isLipSealRegion As Boolean)
        ' Passes the diameter and leaves height and width as Nothing; a Nothing result selects the
        ' fallback formulas.
        CalcData = _serviceFireDampersData.GetCalcDataBySize(Serie, diameter, Nothing, Nothing, isLipSealRegion)
    End Sub

    ''' <summary>
    ''' Stays NaN until CalculateWeight has run GetFdWeight.
    ''' </summary>
    Private _fdweight As Double = Double.NaN

    Private Shared ReadOnly SRAWeight As Double = 1.2

    Private ReadOnly A_anschlagwinkel As Double

    'constants for PressureDrop
    Private Shared ReadOnly K1 As Double = -2.1185843029966
    Private Shared ReadOnly K2 As Double = 1.91155680465842
    Private Shared ReadOnly K3 As Double = 0.0610227463856309

    Private ReadOnly Property diameterEff As Double

    Private ReadOnly h_klappe As Double

    'constants for SoundLevel
    Private Shared ReadOnly K4 As Double = 6.25195636667997
    Private Shared ReadOnly K5 As Double = 4.33864225795429
    Private Shared ReadOnly K6 As Double = -24.6774813397764
    Private Shared ReadOnly K7 As Double = 82.857883663222
    Private Shared ReadOnly K8 As Double = -15.0781258138924
    Private ReadOnly _context As TechnicalContext

End Class

''' <summary>
''' Rectangular variant: areas come from height and width, and a zeta derived from the area ratio
''' feeds both fallback formulas.
''' </summary>
Public Class FksEuTechnicalData
    Inherits FireDamperTechnicalData

    Public Sub New(height As Integer, width As Integer, isLipSealRegion As Boolean, ByVal data As DampersEUData)
        MyBase.New(height, width, isLipSealRegion, data)
        ' Example: 200 × 200 gives A_anstroem = 0.04.
        A_anstroem = (_height * _width) * 0.000001
        ' Example for 200 × 200: 194·194·1e-6 (0.037636) − (4·0.00015487 + 0.0005055) −
        ' 0.025·200/1000 ≈ 0.031511.
        A_frei = (_height - 6) * (_width - 6) * 0.000001 - (4 * A_ecke + A_antrieb) - 0.025 * _width / 1000
        ' Example: the ratio 0.031511/0.04 ≈ 0.7878, so 1 − ratio ≈ 0.2122, raised to K2 ≈ 0.0479,
        ' times K1 gives zeta ≈ 0.433. Zeta must be positive for the Log10 in the sound fallback.
        zeta = K1 * (1 - A_frei / A_anstroem) ^ K2

        _context = TechnicalContext.Standard

        GetFireDamperSpecificData(height, width, isLipSealRegion)
    End Sub

    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        CalculateDuctVelocity = volumeflow / A_anstroem * 0.001
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        CalculateEffectiveFreeCrossSection = A_frei
    End Function

    Protected Overrides Function CalculatePressureDrop() As Double
        If Not IsNothing(CalcData) Then
            Dim baseValue = CalculatePressureDrop(Volumeflow * 3.6, CalcData)
            Select Case CoverGrilleInstallationEnd
                Case KindOfCoverGrille.supply
                    ' With a smoke detector fitted, the end factor is also multiplied by the
                    ' smoke-detector pressure factor; without one it is multiplied by 1. Grille
                    ' kind none skips both factors.
                    CalculatePressureDrop = baseValue * CalcData.X_End_Sup *
                                            If(HasSmokeDetector, CalcData.D_factor_X_SmokeDet_DP, 1)
                Case KindOfCoverGrille.extract
                    CalculatePressureDrop = baseValue * CalcData.X_End_Ret *
                                            If(HasSmokeDetector, CalcData.D_factor_X_SmokeDet_DP, 1)
                Case KindOfCoverGrille.none
                    CalculatePressureDrop = baseValue
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        Else
            ' The fallback is a single loss coefficient: zeta·ρ/2·v², using the duct velocity.
            CalculatePressureDrop = zeta * dichte / 2 * UpStreamVelocity ^ 2
        End If
    End Function

    Protected Overrides Function CalculateSoundPowerLevel() As Double
        If Not IsNothing(CalcData) Then
            Dim baseValue = CalculateSoundPowerLevel(Volumeflow * 3.6, CalcData)
            Select Case _data.KindOfCoverGrille()
                Case KindOfCoverGrille.supply
                    ' Multiplication binds tighter than addition, so this adds the end correction
                    ' plus either the smoke-detector addon or 1.
                    CalculateSoundPowerLevel = baseValue + CalcData.K_End_Sup + 1.0 *
                                               If(HasSmokeDetector, CalcData.D_addon_SmokeDet_LWA_K, 1)
                Case KindOfCoverGrille.extract
                    CalculateSoundPowerLevel = baseValue + CalcData.K_End_Ret + 1.0 *
                                               If(HasSmokeDetector, CalcData.D_addon_SmokeDet_LWA_K, 1)
                Case KindOfCoverGrille.none
                    CalculateSoundPowerLevel = baseValue
                Case Else
                    Throw New NotSupportedException("Not supported kind of cover grille")
            End Select
        Else
            ' Log-linear fit in velocity, zeta, width and height. The height and width are divided
            ' by 1000 before taking the logarithm.
            CalculateSoundPowerLevel = K4 * Math.Log10(UpStreamVelocity) +
                                       K5 * Math.Log10(zeta) +
                                       K6 * Math.Log10(_width / 1000) +
                                       K7 * Math.Log10(_height / 1000.0) +
                                       K8
        End If
    End Function

    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        CalculateVolumeflow = ductVelocity * A_anstroem * 1000.0
    End Function

    Protected Overrides Function CalculateWeight() As Double
        Call GetFdWeight()

        If _data.IsWeightRelevantAttachment() Then
            ' Only Z43/Z45 and their RM forms map to a weight key. Any other attachment code
            ' leaves this as String.Empty.
            Dim attachmentString As String = String.Empty

            Select Case _data.GetAttachment()
                Case "Z43", "Z45"
                    attachmentString = "Z4_"
                Case "Z43RM", "Z45RM"
                    attachmentString = "Z4_RM"
            End Select

            Dim attachmentWeightData As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, _height, _width, attachmentString)
            Dim baseWeightData As FireDamper_GewichtLegacy = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, _height, _width, InstallationBlock.None.ToString())
            _fdweight = _fdweight + attachmentWeightData.Gewicht - baseWeightData.Gewicht
            CalculateWeight = _fdweight
        Else
            If _data.HasSpringReturnActuator Then
                ' Adding to _fdweight here does not pile up across calls, because GetFdWeight
                ' reassigns it at the start of each call.
                _fdweight += SRAWeight
            End If
            CalculateWeight = _fdweight
        End If
    End Function

    Public Overrides ReadOnly Property Context As TechnicalContext
        Get
            Return _context
        End Get
    End Property

    Private Sub GetFdWeight()
        Dim instBlock = _data.InstallationBlock
        Dim fdWeightData = _service.GetWeightBySizeAndConfiguration(_data.OrderCode.Serie, _height, _width, instBlock.ToString())
        _fdweight = fdWeightData.Gewicht

    End Sub

    Protected Overrides ReadOnly Property HasCalcData As Boolean
        Get
            Return Not IsNothing(CalcData)
        End Get
    End Property

    Protected Overrides ReadOnly Property HasSmokeDetector As Boolean
        Get
            ' True only when option 01 of order-code part 06 is one of the RM attachments. It
            ' affects only the supply and extract branches that use CalcData.
            Return New String() {"Z43RM", "Z45RM"}.Contains(_data.NewOrdercode.GetPart("06").GetOption("01").CurrentPresentation)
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

    Private Sub GetFireDamperSpecificData(ByVal height As Integer, ByVal width As Integer, ByVal isLipSealRegion As Boolean)
        ' Passes height and width with diameter as Nothing, mirroring the lookup in the round
        ' variant.
        CalcData = _serviceFireDampersData.GetCalcDataBySize(Serie, Nothing, height, width, isLipSealRegion)
    End Sub

#Region "Fields"

    Private _fdweight As Double = Double.NaN

    Private ReadOnly SRAWeight As Double = 2.0

    Private Shared ReadOnly A_ecke As Double = 0.00015487
    Private Shared ReadOnly A_antrieb As Double = 0.0005055
    Private A_frei As Double

    'constants for PressureDrop
    Private Shared ReadOnly K1 As Double = 9.03720625781984
    Private Shared ReadOnly K2 As Double = 1.96070545545154

    'constants for SoundLevel
    Private Shared ReadOnly K4 As Double = 68.2609940426423
    Private Shared ReadOnly K5 As Double = 12.189795617304
    Private Shared ReadOnly K6 As Double = -5.5461449179428
    Private Shared ReadOnly K7 As Double = -2.35106119203596
    Private Shared ReadOnly K8 As Double = -15.7581922078563
    Private zeta As Double
    Private ReadOnly _context As TechnicalContext

#End Region

End Class

''' <summary>
''' Placeholder with no damper data: every calculation returns zero or Nothing, and only Context
''' carries information.
''' </summary>
Public Class EmptyTechnicalData
    Inherits FireDamperTechnicalData

    Public Sub New(height As Integer, width As Integer, isLipSealRegion As Boolean, context As TechnicalContext)
        ' The data argument is Nothing, so members that read _data cannot be evaluated on this
        ' type.
        MyBase.New(height, width, isLipSealRegion, Nothing)
        _context = context
    End Sub

    Protected Overrides Function CalculateDuctVelocity(volumeflow As Double) As Double
        Return 0.0
    End Function

    Protected Overrides Function CalculateEffectiveFreeCrossSection() As Double
        Return 0.0
    End Function

    Protected Overrides Function CalculatePressureDrop() As Double
        Return 0.0
    End Function


    Protected Overrides Function CalculateSoundPowerLevel() As Double
        Return 0.0
    End Function

    Protected Overrides Function CalculateVolumeflow(ductVelocity As Double) As Double
        Return 0.0
    End Function

    Protected Overrides Function CalculateWeight() As Double
        Return 0
    End Function

    Public Overrides ReadOnly Property Context As TechnicalContext
        Get
            Return Me._context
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

    Protected Overrides ReadOnly Property HasCalcData As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property HasSmokeDetector As Boolean
        Get
            Return False
        End Get
    End Property

    Private ReadOnly _context As TechnicalContext
End Class
