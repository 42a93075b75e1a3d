' Models one jalousie (louvre) product variant and derives its airflow, pressure drop, sound
' power, weight and split layout from the selected coefficient, technical-data and torque records.
' The constructor computes every derived field once, and each Set method recomputes only the
' fields that depend on its input, in dependency order: splitting, then face area and velocity,
' then pressure drop, then the base sound level, then the final sound level. The shared methods
' work without an instance: they choose a split direction and snap a requested dimension to a
' catalogue size before an instance is built.
Imports CYSADEX.Data.Models

Public Class JalousieTechnicalData
    Inherits BaseTechnicalData(Of JZConstructionType, JZ_BerechnungLegacy, JZ_TechnischeDatenLegacy)
    Implements IJalousieTechnicalData

#Region "Fields"

    Private _MinTorque As Double
    Private _NumberOfBlades As Integer
    Private _Angle As Double
    Private _Torque As JZ_DrehmomentLegacy
    ''' <summary>
    ''' Effective angle used in the formulas: equals _Angle except that an angle of 0 becomes 10.
    ''' </summary>
    Private _Alpha As Double
    ''' <summary>
    ''' Number of units the opening is divided into (1, 2 or 4); multiplies the per-unit weight.
    ''' </summary>
    Private _JalousieCount As Double
    Private _K10 As Double
    ''' <summary>
    ''' Copies of _K10/_K11 for types other than A, and neutral values (1 and 0) for type A, so the
    ''' pressure-drop power term drops out for A.
    ''' </summary>
    Private _K10WithoutA As Double
    Private _K11 As Double
    Private _K11WithoutA As Double
    Private _PressureDropModificator As Double
    ''' <summary>
    ''' Sound power level before the face-area correction is added in CalculateSoundPowerLevel.
    ''' </summary>
    Private _SoundPowerLevelZero As Double

#End Region ' Fields

#Region "Properties"

    Public Overrides ReadOnly Property Area As Double
        Get
            ' Subtracts the gap between split units from the split dimension, e.g. Width 2000,
            ' Height 1000, split by width gives (2000-150)*1000 = 1,850,000.
            Select Case _Splitting
                Case SplitDirection.Width : Return (Width - 150) * Height
                Case SplitDirection.Height : Return (Height - 76) * Width
                Case Else : Return Width * Height
            End Select
        End Get
    End Property

    Public ReadOnly Property MinTorque As Double Implements IJalousieTechnicalData.MinTorque
        Get
            Return _MinTorque
        End Get
    End Property

    Public ReadOnly Property NumberOfBlades As Integer Implements IJalousieTechnicalData.NumberOfBlades
        Get
            Return _NumberOfBlades
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' Sets the actual and base flow to the same value. Pressure drop must be computed before the
    ''' base sound level, because at 90 degrees that level is derived from the pressure drop.
    ''' </summary>
    Public Overrides Sub SetVolumeflow(volumeflow As Double)
        _Volumeflow = volumeflow
        _VolumeflowBase = volumeflow
        _DuctVelocity = CalculateDuctVelocity(_Volumeflow)
        _DuctVelocityBase = CalculateDuctVelocity(_VolumeflowBase)
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevelZero = CalculateSoundPowerLevelZero()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

    ''' <summary>
    ''' Works backwards from a velocity: the flow is velocity times face area, and the base velocity
    ''' is then recomputed from that flow rather than from volumeflowBase.
    ''' </summary>
    Public Overrides Sub SetDuctVelocity(ductVelocity As Double, volumeflowBase As Double)
        _DuctVelocity = ductVelocity
        _VolumeflowBase = volumeflowBase
        _Volumeflow = CalculateVolumeflow()
        _DuctVelocityBase = CalculateDuctVelocity(_Volumeflow)
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevelZero = CalculateSoundPowerLevelZero()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

    ''' <summary>
    ''' Alpha and the 0.7 modifier depend only on the angle, so both are refreshed before the
    ''' pressure drop that uses them.
    ''' </summary>
    Public Sub SetAngle(angle As Double) Implements IJalousieTechnicalData.SetAngle
        _Angle = angle
        _Alpha = CalculateAlpha()
        _PressureDropModificator = CalculatePressureDropModificator()
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevelZero = CalculateSoundPowerLevelZero()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

    ''' <summary>
    ''' _K10 and _K11 must be set before the WithoutA values, which copy them. Splitting, velocity
    ''' and weight do not depend on the construction type and are left unchanged.
    ''' </summary>
    Public Overrides Sub SetConstructionType(constructionType As JZConstructionType)
        _ConstructionType = constructionType
        _K10 = CalculateK10()
        _K11 = CalculateK11()
        _K10WithoutA = CalculateK10WithoutA()
        _K11WithoutA = CalculateK11WithoutA()
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevelZero = CalculateSoundPowerLevelZero()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

    ''' <summary>
    ''' Swaps the coefficient, technical-data and torque records and recomputes everything that
    ''' reads them; face area depends on blade count and variant, so both velocities are refreshed
    ''' before the pressure drop.
    ''' </summary>
    Public Sub SetVariant(coefficients As JZ_BerechnungLegacy, technicalData As JZ_TechnischeDatenLegacy, torque As JZ_DrehmomentLegacy) Implements IJalousieTechnicalData.SetVariant
        _Coefficients = coefficients
        _TechnicalData = technicalData
        _Torque = torque

        _K10 = CalculateK10()
        _K11 = CalculateK11()
        _K10WithoutA = CalculateK10WithoutA()
        _K11WithoutA = CalculateK11WithoutA()
        _DuctVelocity = CalculateDuctVelocity(_Volumeflow)
        _DuctVelocityBase = CalculateDuctVelocity(_VolumeflowBase)
        _PressureDrop = CalculatePressureDrop()
        _MinTorque = _Torque.Drehmoment
        _NumberOfBlades = _TechnicalData.Lamellenanzahl
        _SoundPowerLevelZero = CalculateSoundPowerLevelZero()
        _Splitting = CalculateSplitting()
        _JalousieCount = CalculateJalousieCount()
        _SoundPowerLevel = CalculateSoundPowerLevel()
        _Weight = CalculateWeight()
    End Sub

    ''' <summary>
    ''' The order matters: _Splitting feeds the face area used by both velocities, _Torque must be
    ''' assigned before MinTorque is read, the K values come before their WithoutA copies, pressure
    ''' drop comes before the sound levels, and the unit count comes before the weight.
    ''' </summary>
    Public Sub New(height As Integer, width As Integer, maxHeight As Integer, maxWidth As Integer,
                   volumeflow As Double, angle As Double, constructionType As JZConstructionType,
                   coefficients As JZ_BerechnungLegacy, technicalData As JZ_TechnischeDatenLegacy,
                   torque As JZ_DrehmomentLegacy)
        Me._Height = height
        Me._Width = width
        Me._MaxHeight = maxHeight
        Me._MaxWidth = maxWidth
        Me._Volumeflow = volumeflow
        Me._VolumeflowBase = volumeflow
        Me._Angle = angle
        Me._ConstructionType = constructionType
        Me._Coefficients = coefficients
        Me._TechnicalData = technicalData
        Me._Splitting = CalculateSplitting()
        Me._DuctVelocity = CalculateDuctVelocity(_Volumeflow)
        Me._DuctVelocityBase = CalculateDuctVelocity(_VolumeflowBase)
        Me._Torque = torque
        Me._Alpha = CalculateAlpha()
        Me._PressureDropModificator = CalculatePressureDropModificator()
        Me._K10 = CalculateK10()
        Me._K10WithoutA = CalculateK10WithoutA()
        Me._K11 = CalculateK11()
        Me._K11WithoutA = CalculateK11WithoutA()
        Me._JalousieCount = CalculateJalousieCount()
        Me._PressureDrop = CalculatePressureDrop()
        Me._SoundPowerLevelZero = CalculateSoundPowerLevelZero()
        Me._SoundPowerLevel = CalculateSoundPowerLevel()
        Me._Weight = CalculateWeight()
        Me._MinTorque = _Torque.Drehmoment
        Me._NumberOfBlades = _TechnicalData.Lamellenanzahl
    End Sub

    Private Function CalculateVolumeflow() As Double
        ' Face area ignores the height argument, so the flow depends only on width, split, blade
        ' count and variant.
        Dim objFaceArea As Double = JalousieTechnicalData.CalculateFaceArea(_Width, _TechnicalData.Hmax, _Splitting, _TechnicalData.Lamellenanzahl, _TechnicalData.Variante)
        Return 1000 * _DuctVelocity * objFaceArea
    End Function
    Private Function CalculateDuctVelocity(volumeflow As Double) As Double
        Dim objFaceArea As Double = JalousieTechnicalData.CalculateFaceArea(_Width, _TechnicalData.Hmax, _Splitting, _TechnicalData.Lamellenanzahl, _TechnicalData.Variante)
        ' Inverse of CalculateVolumeflow, so velocity to flow and back gives the original value;
        ' e.g. 1650 with a face area of 1.65 gives 1650 / 1650 = 1.
        Return volumeflow / (objFaceArea * 1000)
    End Function

    Private Function CalculatePressureDrop() As Double
        ' For construction type A the factor is 1 * x^0 = 1, so only the K1..K3 term applies,
        ' scaled by 0.7 at an angle of 0. Alpha is never 0, so 1 / _Alpha stays finite.
        Dim ActualCoefficient As Double = _K10WithoutA * (1 / _Alpha) ^ _K11WithoutA
        ' The term 1.2 / 2 * v^2 is the dynamic pressure with a density of 1.2, e.g. v = 2 gives
        ' 2.4, which is multiplied by the loss coefficient and the angle modifier.
        Return (_Coefficients.K1 + _Coefficients.K2 * Math.E ^ (_Coefficients.K3 * _Alpha)) * ActualCoefficient * _PressureDropModificator * 1.2 / 2 * _DuctVelocity ^ 2
    End Function

    Private Function CalculateSoundPowerLevel() As Double
        ' Adding 10*log10(A*10^6) and subtracting 60 amounts to adding 10*log10(A), e.g. A = 0.5
        ' lowers the level by about 3.01.
        Return _SoundPowerLevelZero + 10 * Math.Log10(JalousieTechnicalData.CalculateFaceArea(_Width, _TechnicalData.Hmax, _Splitting, _TechnicalData.Lamellenanzahl, _TechnicalData.Variante) * 1000 * 1000) - 60
    End Function

    Private Function CalculateWeight() As Double
        ' Gewicht is per unit, so a 4-way split quadruples the weight.
        Return _TechnicalData.Gewicht * _JalousieCount
    End Function

    ''' <summary>
    ''' Uses only the maximum limits, with no area rule, unlike the shared overload. Width wins when
    ''' both limits are exceeded.
    ''' </summary>
    Private Function CalculateSplitting() As SplitDirection
        If _Width > _MaxWidth Then Return SplitDirection.Width
        If _Height > _MaxHeight Then Return SplitDirection.Height
        Return SplitDirection.None
    End Function

    Private Function CalculateAlpha() As Double
        If (_Angle <> 0) Then
            Return _Angle
        End If
        Return 10
    End Function

    ''' <summary>
    ''' Both limits exceeded gives 4 units, none gives 1, and exactly one gives 2.
    ''' </summary>
    Private Function CalculateJalousieCount() As Integer
        If _Width > _MaxWidth AndAlso _Height > _MaxHeight Then
            Return 4
        ElseIf _Width <= _MaxWidth AndAlso _Height <= _MaxHeight Then
            Return 1
        Else
            Return 2
        End If
    End Function

    Private Function CalculateK10() As Double
        ' Any type other than B, C or D, including A, falls through to the _A coefficients.
        Return If(_ConstructionType = JZConstructionType.B, _Coefficients.K10_B, If(_ConstructionType = JZConstructionType.C, _Coefficients.K10_C, If(_ConstructionType = JZConstructionType.D, _Coefficients.K10_D, _Coefficients.K10_A)))
    End Function

    Private Function CalculateK11() As Double
        Return If(_ConstructionType = JZConstructionType.B, _Coefficients.K11_B, If(_ConstructionType = JZConstructionType.C, _Coefficients.K11_C, If(_ConstructionType = JZConstructionType.D, _Coefficients.K11_D, _Coefficients.K11_A)))
    End Function

    Private Function CalculateK10WithoutA() As Double
        If _ConstructionType <> JZConstructionType.A Then
            Return _K10
        End If

        Return 1.0
    End Function

    Private Function CalculateK11WithoutA() As Double
        If _ConstructionType <> JZConstructionType.A Then
            Return _K11
        End If

        Return 0
    End Function

    Private Function CalculatePressureDropModificator() As Double
        If _Angle <> 0 Then Return 1
        Return 0.7
    End Function

    Private Function CalculateSoundPowerLevelZero() As Double
        ' At 90 degrees the level comes from the pressure drop instead. Math.Log10 returns
        ' negative infinity for a drop of 0 and NaN for a negative drop.
        If _Angle = 90 Then Return _K10 * Math.Log10(_PressureDrop) + _K11
        ' Otherwise it is a log-linear fit in the base velocity, the exponential loss term of
        ' CalculatePressureDrop and alpha, plus the constant K7.
        Return _Coefficients.K4 * Math.Log10(_DuctVelocityBase) + _Coefficients.K5 * Math.Log10(_Coefficients.K1 + _Coefficients.K2 * Math.E ^ (_Coefficients.K3 * _Alpha)) + _Coefficients.K6 * Math.Log10(_Alpha) + _Coefficients.K7
    End Function

    ''' <summary>
    ''' The largest catalogue width and height act as the split limits. Then CalculateBestFit halves
    ''' the width if the split is by width and rounds it up to a catalogue width.
    ''' </summary>
    Public Shared Function CalculateBestFitWidth(width As Integer, height As Integer, allWidths As IEnumerable(Of Integer), allHeights As IEnumerable(Of Integer), Optional allowSplitting As Boolean = True) As Integer
        Return CalculateBestFit(width, allWidths,
                                CalculateSplitting(width, height, allWidths.Max(), allHeights.Max(), allowSplitting),
                                SplitDirection.Width)
    End Function

    Public Shared Function CalculateBestFitHeight(width As Integer, height As Integer, allWidths As IEnumerable(Of Integer), allHeights As IEnumerable(Of Integer), Optional allowSplitting As Boolean = True) As Integer
        Return CalculateBestFit(height, allHeights,
                                CalculateSplitting(width, height, allWidths.Max(), allHeights.Max(), allowSplitting),
                                SplitDirection.Height)
    End Function

    ''' <summary>
    ''' Unlike CalculateBestFitHeight, which rounds down, this rounds the height up to the next
    ''' catalogue height, so the weight is looked up for a unit at least as tall.
    ''' </summary>
    Public Shared Function CalculateBestFitHeightForWeight(width As Integer, height As Integer, allWidths As IEnumerable(Of Integer), allHeights As IEnumerable(Of Integer), Optional allowSplitting As Boolean = True) As Integer
        Return CalculateBestFitForWeight(height, allHeights,
                                CalculateSplitting(width, height, allWidths.Max(), allHeights.Max(), allowSplitting),
                                SplitDirection.Height)
    End Function

    Public Shared Function CalculateSplitting(width As Integer, height As Integer, maxWidth As Integer, maxHeight As Integer, allowSplitting As Boolean) As SplitDirection
        Dim splitting As SplitDirection

        ' Above 4,000,000 of area, a unit within both limits is still split across its longer
        ' side, with ties going to Width; e.g. 2100 x 2000 gives 4,200,000 and is split by height.
        If allowSplitting Then
            If width > maxWidth Then
                splitting = SplitDirection.Width
            ElseIf height > maxHeight Then
                splitting = SplitDirection.Height
            ElseIf height * width > 4000000 Then
                splitting = If(height > width, SplitDirection.Height, SplitDirection.Width)
            Else
                splitting = SplitDirection.None
            End If
        Else
            splitting = SplitDirection.None
        End If

        Return splitting
    End Function

    Private Shared Function CalculateBestFit(value As Integer, allValues As IEnumerable(Of Integer), splitting As SplitDirection, preferredSplitting As SplitDirection) As Integer

        ' An empty list or a zero dimension yields 0, meaning no fit.
        If allValues.Count = 0 OrElse value = 0 Then
            Return 0
        End If

        If splitting = preferredSplitting Then
            ' The 150 or 76 gap is removed before halving; e.g. height 2000 split by height gives
            ' (2000-76)/2 = 962. CInt rounds halves to even, so 462.5 becomes 462.
            Dim dimensionSplit As Integer = If(splitting = SplitDirection.Width, 150, 76)
            value = CInt((value - dimensionSplit) / 2)
        End If

        Select Case preferredSplitting
            Case SplitDirection.Height
                ' Height snaps down to the largest catalogue value not above it, or stays as is if
                ' every value is larger.
                Dim orderedHeights = allValues.Where(Function(i) i <= value).OrderBy(Function(i) i)
                Return If(orderedHeights.Count > 0, orderedHeights.Max(), value)
            Case SplitDirection.Width
                ' Width snaps up to the smallest catalogue value not below it.
                Return allValues.Where(Function(i) i >= value).Min()
            Case SplitDirection.None
                Return value
        End Select
        Return value
    End Function
    Private Shared Function CalculateBestFitForWeight(value As Integer, allValues As IEnumerable(Of Integer), splitting As SplitDirection, preferredSplitting As SplitDirection) As Integer

        If allValues.Count = 0 OrElse value = 0 Then
            Return 0
        End If

        If splitting = preferredSplitting Then
            Dim dimensionSplit As Integer = If(splitting = SplitDirection.Width, 150, 76)
            value = CInt((value - dimensionSplit) / 2)
        End If

        Select Case preferredSplitting
            Case SplitDirection.Height
                ' The rounding directions are mirrored from CalculateBestFit: height snaps up to
                ' the smallest value at or above it, or stays as is if none exists.
                Dim orderedHeights = allValues.Where(Function(i) i >= value).OrderBy(Function(i) i)
                Return If(orderedHeights.Count > 0, orderedHeights.First(), value)
            Case SplitDirection.Width
                ' Width snaps down to the largest catalogue value not above it.
                Return allValues.Where(Function(i) i <= value).Max()
            Case SplitDirection.None
                Return value
        End Select
        Return value
    End Function

    ''' <summary>
    ''' Returns width times the total blade length with both divided by 1000; e.g. width 1000, 10
    ''' blades, 165 each gives 1 * 1.65 = 1.65. The height argument is not used.
    ''' </summary>
    Public Shared Function CalculateFaceArea(width As Double, height As Double, splitting As SplitDirection, numberBlades As Integer, jalousieVariant As String) As Double
        Dim lamellaLength As Integer = 165  'variant note AL indicates 100 mm for lamella
        Dim splitFactor As Integer = 1
        Dim splitReduction As Integer = 0

        ' The match is case-sensitive, so only an uppercase "AL" selects the shorter blade.
        If (jalousieVariant.Contains("AL")) Then
            lamellaLength = 100
        End If

        ' A width split removes the 150 gap, e.g. 2000 becomes 1.85 * 1.65 = 3.0525. A height
        ' split doubles the area because two units are stacked.
        Select Case splitting
            Case SplitDirection.Width
                splitReduction = 150
            Case SplitDirection.Height
                splitFactor = 2
        End Select

        Dim totalLamellaLength As Integer = numberBlades * lamellaLength

        Return (width - splitReduction) / 1000 * totalLamellaLength / 1000 * splitFactor
    End Function

    ''' <summary>
    ''' The width and height arguments are not used. It applies the same halving as
    ''' CalculateBestFit, e.g. 1500 split by width gives (1500-150)/2 = 675, and any direction other
    ''' than Width uses the 76 gap.
    ''' </summary>
    Public Shared Function CalculateSplitValue(value As Integer, width As Integer, height As Integer, Splitting As SplitDirection) As Integer
        Dim dimensionSplit As Integer = If(Splitting = SplitDirection.Width, 150, 76)
        value = CInt((value - dimensionSplit) / 2)

        Return value
    End Function

#End Region ' Methods

End Class
