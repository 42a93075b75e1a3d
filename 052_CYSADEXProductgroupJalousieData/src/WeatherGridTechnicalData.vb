' Holds the calculated values for one weather grid cell and keeps them consistent with each other.
' The constructor stores size, limits, flow and the chosen coefficient and technical data rows,
' then derives splitting, duct velocity, pressure drop, sound power level and weight in that
' order. Splitting must come first, because the face area behind every velocity, volumeflow and
' sound figure deducts 100 from the split side. Each setter overwrites one input and recomputes
' the fields that depend on it; where a setter changes velocity, it does so before pressure drop
' and sound, since those read the base duct velocity. Shared helpers pick the catalog width and
' height a cell is looked up by, and compute face area and split sizes.
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model.IOC

Public Class WeatherGridTechnicalData
    Inherits BaseTechnicalData(Of ConstructionType, WG_BerechnungLegacy, WG_TechnischeDatenLegacy)
    Implements IWeatherGridTechnicalData

#Region "Properties"

    Public Overrides ReadOnly Property Area As Double
        Get
            ' The split side loses 100 before multiplying; e.g. 1200 wide, 800 high, split by
            ' width gives 1100 × 800 = 880,000. Unsplit cells use the full rectangle.
            Select Case _Splitting
                Case SplitDirection.Width
                    Return (Width - 100) * Height
                Case SplitDirection.Height
                    Return (Height - 100) * Width
                Case Else
                    Return Width * Height
            End Select
        End Get
    End Property
#End Region

#Region "Setter"

    ''' <summary>
    ''' Used when flow drives the calculation: actual and base flow become equal, so both duct
    ''' velocities come out the same.
    ''' </summary>
    Public Overrides Sub SetVolumeflow(volumeflow As Double)
        _Volumeflow = volumeflow
        _VolumeflowBase = volumeflow

        'Ductvelocity
        _DuctVelocity = CalculateDuctVelocity(_Volumeflow)
        _DuctVelocityBase = CalculateDuctVelocity(_VolumeflowBase)

        ' Must follow the velocity lines, because pressure drop and sound read _DuctVelocityBase.
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

    ''' <summary>
    ''' Velocity drives the calculation here: volumeflow is derived from it through the face area,
    ''' and the base velocity is taken from that derived flow, so it matches ductVelocity apart from
    ''' floating-point rounding; the passed base flow is stored but feeds no velocity.
    ''' </summary>
    Public Overrides Sub SetDuctVelocity(ductVelocity As Double, volumeflowBase As Double)
        _DuctVelocity = ductVelocity
        _VolumeflowBase = volumeflowBase

        'Volumeflow
        _Volumeflow = CalculateVolumeflow()
        _DuctVelocityBase = CalculateDuctVelocity(_Volumeflow)

        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

    ''' <summary>
    ''' Always throws; the construction type comes with the coefficient and technical data rows, so
    ''' callers must go through SetVariant.
    ''' </summary>
    Public Overrides Sub SetConstructionType(constructionType As ConstructionType)
        Throw New InvalidOperationException("Construction type is part of variant. Please set variant instead.")
    End Sub

    ''' <summary>
    ''' Only stores the option; pressure drop picks it up at the next recomputing call, such as
    ''' SetVariant or SetVolumeflow.
    ''' </summary>
    Public Overrides Sub SetConstruction(construction As IOrderCodeOption)
        _Construction = construction
    End Sub

    ''' <summary>
    ''' Swaps the catalog rows and recomputes pressure drop and sound from the existing base
    ''' velocity; splitting, velocities and weight keep their values.
    ''' </summary>
    Public Sub SetVariant(coefficients As WG_BerechnungLegacy, technicalData As WG_TechnischeDatenLegacy) Implements IWeatherGridTechnicalData.SetVariant
        _Coefficients = coefficients
        _TechnicalData = technicalData
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevel = CalculateSoundPowerLevel()
    End Sub

#End Region

#Region "Constructor"

    Sub New(height As Integer, width As Integer, maxHeight As Integer, maxWidth As Integer, volumeflow As Double, coefficients As WG_BerechnungLegacy, technicalData As WG_TechnischeDatenLegacy)
        _Height = height
        _Width = width
        _MaxHeight = maxHeight
        _MaxWidth = maxWidth
        _Volumeflow = volumeflow
        _VolumeflowBase = volumeflow
        _Coefficients = coefficients
        _TechnicalData = technicalData

        'Splitting
        _Splitting = CalculateSplitting()

        'Ductvelocity
        _DuctVelocity = CalculateDuctVelocity(_Volumeflow)
        _DuctVelocityBase = CalculateDuctVelocity(_VolumeflowBase)

        ' Order matters: splitting feeds the face area used by the velocity calls, velocity feeds
        ' pressure drop and sound, and weight needs splitting.
        _PressureDrop = CalculatePressureDrop()
        _SoundPowerLevel = CalculateSoundPowerLevel()
        _Weight = CalculateWeight()
    End Sub
#End Region

#Region "Calculations"

    Private Function CalculateVolumeflow() As Double
        ' Inverse of CalculateDuctVelocity: velocity × face area × 1000.
        Return _DuctVelocity * CalculateFaceArea(_Width, _Height, _Coefficients.X, _Splitting) * 1000
    End Function

    Private Function CalculateDuctVelocity(volumeflow As Double) As Double
        ' Example: a flow of 950 over a face area of 0.95 gives 950 / 0.95 / 1000 = 1.
        Return volumeflow / CalculateFaceArea(_Width, _Height, _Coefficients.X, _Splitting) / 1000
    End Function

    Private Function CalculatePressureDrop() As Double
        ' Base pressure drop a·v^b from the base velocity; e.g. a = 2, b = 2, v = 3 gives 18.
        Dim dpt As Double = _Coefficients.a * Math.Pow(_DuctVelocityBase, _Coefficients.b)

        ' No construction, an empty presentation or presentation "2" keep the plain value; any
        ' other presentation adds the insect screen term.
        If _Construction Is Nothing OrElse _Construction.CurrentPresentation = "" OrElse _Construction.CurrentPresentation = "2" Then
            Return dpt
        End If

        Return CalculatePressureDropWithInsectScreen(dpt)
    End Function

    Private Function CalculatePressureDropWithInsectScreen(dpt As Double) As Double
        ' Simplifies to dpt + 1.2·v²; with dpt 18 and v 3 that is 18 + 10.8 = 28.8.
        Return (dpt / (0.6 * Math.Pow(_DuctVelocityBase, 2)) + 2) * 0.6 * Math.Pow(_DuctVelocityBase, 2)
    End Function

    Private Function CalculateSoundPowerLevel() As Double
        ' Sound uses the plain dpt, never the insect-screen value, plus 10·log10 of the face area,
        ' so halving the face area lowers the level by about 3.
        Dim dpt As Double = _Coefficients.a * Math.Pow(_DuctVelocityBase, _Coefficients.b)
        Dim lop As Double = _Coefficients.K1 * Math.Log10(dpt) + _Coefficients.K2 + 10 * Math.Log10(CalculateFaceArea(_Width, _Height, _Coefficients.X, _Splitting))

        Return lop
    End Function

    Private Function CalculateWeight() As Double
        ' Any split doubles the row weight.
        If _Splitting <> SplitDirection.None Then
            Return _TechnicalData.Gewicht * 2
        End If

        Return _TechnicalData.Gewicht
    End Function

    Private Function CalculateSplitting() As SplitDirection
        Return CalculateSplitting(_Width, _Height, _MaxWidth, _MaxHeight)
    End Function

    Friend Shared Function CalculateBestFitWidth(width As Integer, height As Integer, allWidths As IEnumerable(Of Integer), allHeights As IEnumerable(Of Integer), isWGK As Boolean) As Integer
        ' WGK variants skip splitting; VB's If evaluates only the chosen branch, so the list
        ' maxima are computed only for other variants, where the largest listed width and height
        ' serve as the limits.
        Dim splitting As SplitDirection = If(isWgk, SplitDirection.None, CalculateSplitting(width, height, allWidths.Max(), allHeights.Max()))
        Return CalculateBestFit(width, allWidths, splitting, SplitDirection.Width)
    End Function

    Friend Shared Function CalculateBestFitHeight(width As Integer, height As Integer, allWidths As IEnumerable(Of Integer), allHeights As IEnumerable(Of Integer), isWgk As Boolean) As Integer
        Dim splitting As SplitDirection = If(isWgk, SplitDirection.None, CalculateSplitting(width, height, allWidths.Max(), allHeights.Max()))
        Return CalculateBestFit(height, allHeights, splitting, SplitDirection.Height)
    End Function

    ''' <summary>
    ''' Checks run in order: width over its limit, height over its limit, then an area above
    ''' 4,000,000 split across the longer side, with ties going to width. E.g. 2500 wide by 1800
    ''' high under 3000 limits: 4,500,000 exceeds the threshold and height is not larger, so Width.
    ''' </summary>
    Private Shared Function CalculateSplitting(width As Integer, height As Integer, maxWidth As Integer, maxHeight As Integer) As SplitDirection
        If width > maxWidth Then
            Return SplitDirection.Width
        End If

        If height > maxHeight Then
            Return SplitDirection.Height
        End If

        If height * width > 4000000 Then
            Return If(height > width, SplitDirection.Height, SplitDirection.Width)
        End If

        Return SplitDirection.None
    End Function

    Private Shared Function CalculateBestFit(value As Integer, allValues As IEnumerable(Of Integer), splitting As SplitDirection, preferredSplitting As SplitDirection) As Integer
        ' An empty list yields 0.
        If allValues.Count = 0 Then
            Return 0
        End If

        If splitting = preferredSplitting Then
            ' A split side is fitted at half its length after deducting 100; CInt rounds halves to
            ' even, so 2101 gives 1000.5, then 1000.
            value = CInt((value - 100) / 2)
        End If

        ' Walks the list assuming ascending order, returning the first entry that rises above its
        ' predecessor and is at least value. Entry 0 matches only through the equality check, so
        ' with {500, 600, 700}, 550 gives 600 and 400 also gives 600.
        Dim lastValue As Integer = allValues(0)

        If lastValue = value Then
            Return value
        End If

        For i As Integer = 0 To allValues.Count - 1
            If lastValue < allValues(i) And value <= allValues(i) Then ' Achtung: Der Schlüsselwert muss größer als Höhe sein!
                Return allValues(i)
            End If
            lastValue = allValues(i)
        Next

        ' When value exceeds every entry, it is returned itself, and it need not be a table key.
        Return value
    End Function

    Public Shared Function CalculateFaceArea(width As Double, height As Double, coeffX As Double, splitting As SplitDirection) As Double
        ' The split side loses 100, matching Area.
        Dim defZo As Integer = 0
        Dim defZu As Integer = 0
        Select Case splitting
            Case SplitDirection.Width
                defZu = 100
            Case SplitDirection.Height
                defZo = 100
        End Select

        ' The two divisions by 1000 cancel to floor(height / X) − 1; e.g. height 1000, X 50 gives
        ' 19.
        Dim spoiler_qty As Integer = CInt(Math.Floor((height - defZo) / 1000 / (coeffX / 1000))) - 1
        ' Continuing the example: X rounded to 0.050 × 19 × 1000 / 1000 × 1000 / 1000 = 0.95 for
        ' width 1000; the × 1000 / 1000 pair cancels.
        Dim area As Double = Math.Round(coeffX / 1000, 3, MidpointRounding.AwayFromZero) * spoiler_qty * 1000 / 1000 * (width - defZu) / 1000
        Return area
    End Function

    ''' <summary>
    ''' Be careful:
    ''' This method can't split a width or height to a value under 100,
    ''' so you have to check the result against a legit min-value and return
    ''' the original value if the result isn't legit.
    ''' </summary>
    Public Shared Function CalculateSplitValue(ByVal value As Integer, width As Integer, height As Integer, Splitting As SplitDirection) As Integer
        ' Same halving as CalculateBestFit: 1100 gives 500, and 1101 gives 500.5, which CInt
        ' rounds to even, 500.
        Dim aabzug = 100
        value = CInt((value - aabzug) / 2)
        Return value
    End Function

#End Region

End Class
