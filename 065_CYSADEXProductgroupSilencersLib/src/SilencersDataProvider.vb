' Answers catalogue questions about attenuator series by querying Tools.Zalnero legacy tables
' (specifications, aerodynamic data, measured values, order-code options) with
' AndCondition/EqualCondition filters, then taking either the first match or the whole set. The
' series code is the common key. GetSerieByAttenuatorType turns an AttenuatorType into a series
' code, GetTypeBySerie and GetCategoryBySerie map back, so the type-based overloads and the
' Min/Max helpers all route through the string-based lookups. Order-code options are stored per
' series and attribute letter (H, L, O, S, T, W) as semicolon-separated text, which is split into
' arrays and, for the Min/Max helpers, parsed as integers and divided by 1000. All members are
' Shared, and the class keeps no state beyond its two constants.
Imports CYSADEX.Core
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations

Public Class SilencersDataProvider


#Region "Constants"
    Public Const MIN_Attenuation As Double = 0.0R
    Public Const MAX_Attenuation As Double = 50.0R
#End Region

#Region "public Const-Functions"

    ''' <summary>
    ''' Reads PressureDropFactor from the first specification row whose Serie equals sSerie. An
    ''' unknown series yields NaN instead of throwing, so callers must test with Double.IsNaN.
    ''' </summary>
    Public Shared Function ConstDPFaktor(ByVal sSerie As String) As Double
        Dim specs As SIL_SpecificationsLegacy = Tools.Zalnero.GetLegacy_SIL_Specifications(New AndCondition(New EqualCondition(SIL_SpecificationsLegacy.Column.Serie, sSerie))).FirstOrDefault()

        If (Not specs Is Nothing) Then
            Return specs.PressureDropFactor
        Else
            Return Double.NaN
        End If
    End Function

    Public Shared Function ConstVFaktor(ByVal sSerie As String) As Double
        Dim specs As SIL_SpecificationsLegacy = Tools.Zalnero.GetLegacy_SIL_Specifications(New AndCondition(New EqualCondition(SIL_SpecificationsLegacy.Column.Serie, sSerie))).FirstOrDefault()

        If (Not specs Is Nothing) Then
            ' The result is the reciprocal of AreaFactor: an AreaFactor of 4 gives 0.25, and an
            ' AreaFactor of 0 gives positive infinity under Double division rather than an error.
            Return 1.0R / specs.AreaFactor
        Else
            Return Double.NaN
        End If
    End Function

    ''' <summary>
    ''' Multiplies the tabulated Zeta by its ZetaFactor for the given series, width and length,
    ''' always at thickness "0"; for example, 2.5 × 0.8 gives 2.0.
    ''' </summary>
    Public Shared Function ConstZeta(ByVal sSerie As String, ByVal nWidth As Integer, ByVal nLength As Integer) As Double
        ' Width and length are passed as their decimal text, because GetSIL_AeroDynamicData
        ' filters on string values.
        Dim data As SIL_AeroDynamicDataLegacy = GetSIL_AeroDynamicData(sSerie, "0", nWidth.ToString(), nLength.ToString())
        Dim zeta As Double

        If (Not data Is Nothing) Then
            zeta = data.Zeta.Value * data.ZetaFactor.Value
        End If

        ' When no aerodynamic row matches, zeta keeps its default of 0 instead of the NaN that the
        ' other Const functions return.
        Return zeta
    End Function

#End Region


#Region "Public to retrieve Minimum and Maximum available Lengths and Widths"

    Public Shared Function GetValidDiameters(ByVal type As AttenuatorType) As Object()
        Return GetValidDiameters(GetSerieByAttenuatorType(type))
    End Function

    ''' <summary>
    ''' Splits the series into a one-letter product type and the remaining construction, so "CF"
    ''' gives "C"/"F" and "CAK" gives "C"/"AK". The series therefore needs at least one character.
    ''' </summary>
    Public Shared Function GetValidDiameters(ByVal serie As String) As Object()
        Dim measuredvalues = Tools.Zalnero.GetLegacy_SIL_MeasuredValues(New AndCondition(New EqualCondition(SIL_MeasuredValuesLegacy.Column.ProductType, serie.Substring(0, 1).ToUpperInvariant), New EqualCondition(SIL_MeasuredValuesLegacy.Column.Construction, serie.Substring(1).ToUpperInvariant())))

        Dim result As New List(Of Double)

        If (Not measuredvalues Is Nothing AndAlso measuredvalues.Count > 0) Then
            Dim d As Double

            For Each item As SIL_MeasuredValuesLegacy In measuredvalues
                d = item.SlotWidth

                ' Values above 10 are taken as thousandths and scaled down, so a slot width of 125
                ' becomes 0.125. Values of 10 or less are kept unchanged.
                If (d > 10) Then
                    d = d / 1000.0R
                End If

                ' Duplicates are skipped while the list is built, so the distinct values keep the
                ' order in which they were first seen.
                If (result.Contains(d) = False) Then
                    result.Add(d)
                End If
            Next

        End If

        Return result.Distinct.Cast(Of Object).ToArray()
    End Function

    ''' <summary>
    ''' Unlike the other option lookups, this one does not add "A" to two-letter M/X series. It
    ''' returns Nothing when no "H" row exists, and returns a single empty string when Options is
    ''' null.
    ''' </summary>
    Public Shared Function GetValidHeights(ByVal sSerie As String) As String()
        Dim p As OrdercodeOptionsLegacy = Tools.Zalnero.GetLegacy_OrdercodeOptions(New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, sSerie), New EqualCondition(OrdercodeOptionsLegacy.Column.Attribute, "H"))).FirstOrDefault()

        If (Not p Is Nothing) Then
            Return (If(p.Options, String.Empty).Split(";"c))
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetValidLengths(ByVal type As AttenuatorType, ByVal diameter As Double) As Object()
        Return GetValidLengths(GetSerieByAttenuatorType(type), diameter)
    End Function

    Public Shared Function GetValidLengths(ByVal serie As String, ByVal diameterInMeter As Double) As Object()
        If (Double.IsNaN(diameterInMeter)) Then Return Nothing

        ' The implicit Double-to-Integer conversion rounds, so 0.125 becomes 125, and a value like
        ' 0.1004 also lands on 100.
        Dim slotwidht As Integer = diameterInMeter * 1000

        ' Adds a SlotWidth filter to the type/construction split used by GetValidDiameters, so
        ' only lengths measured for that slot width are returned.
        Dim measuredvalues = Tools.Zalnero.GetLegacy_SIL_MeasuredValues(New AndCondition(New EqualCondition(SIL_MeasuredValuesLegacy.Column.ProductType, serie.Substring(0, 1).ToUpperInvariant), New EqualCondition(SIL_MeasuredValuesLegacy.Column.Construction, serie.Substring(1).ToUpperInvariant()), New EqualCondition(SIL_MeasuredValuesLegacy.Column.SlotWidth, slotwidht)))

        Dim result As New List(Of Double)

        If (Not measuredvalues Is Nothing AndAlso measuredvalues.Count > 0) Then
            Dim d As Double

            For Each item As SIL_MeasuredValuesLegacy In measuredvalues
                d = item.Length

                ' Uses the same thousandths rule as the diameters: a stored length of 1500 becomes
                ' 1.5.
                If (d > 10) Then
                    d = d / 1000.0R
                End If

                If (result.Contains(d) = False) Then
                    result.Add(d)
                End If
            Next

        End If

        Return result.Cast(Of Object).ToArray()
    End Function

    Public Shared Function GetValidLengths(ByVal sSerie As String) As String()
        ' Two-letter series starting with M or X are padded with "A" (for example "MS" becomes
        ' "MSA") to match the order-code table. Other series, such as "CF", are looked up as
        ' given.
        If (sSerie.Length = 2) Then
            If (sSerie.StartsWith("M") OrElse sSerie.StartsWith("X")) Then
                sSerie &= "A"
            End If
        End If

        Dim p As OrdercodeOptionsLegacy = Tools.Zalnero.GetLegacy_OrdercodeOptions(New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, sSerie), New EqualCondition(OrdercodeOptionsLegacy.Column.Attribute, "L"))).FirstOrDefault()
        If (Not p Is Nothing) Then
            Return (If(p.Options, String.Empty).Split(";"c))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the options of attribute "O". With no row it returns a one-element array holding an
    ''' empty string rather than Nothing, so callers can always iterate the result.
    ''' </summary>
    Public Shared Function GetValidSpecifications(ByVal sSerie As String) As String()
        If (sSerie.Length = 2) Then
            If (sSerie.StartsWith("M") OrElse sSerie.StartsWith("X")) Then
                sSerie &= "A"
            End If
        End If

        Dim p As OrdercodeOptionsLegacy = Tools.Zalnero.GetLegacy_OrdercodeOptions(New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, sSerie), New EqualCondition(OrdercodeOptionsLegacy.Column.Attribute, "O"))).FirstOrDefault()

        If (Not p Is Nothing) Then
            Return (If(p.Options, String.Empty).Split(";"c))
        Else
            Return {""}
        End If
    End Function

    ''' <summary>
    ''' Returns the "S" options allowed for a thickness. Restriction and Options are parallel
    ''' semicolon lists, and each option is kept only if the restriction at its position contains
    ''' sThickness.
    ''' </summary>
    Public Shared Function GetValidSlotWidths(ByVal sSerie As String, ByVal sThickness As String) As String()
        If (sSerie.Length = 2) Then
            If (sSerie.StartsWith("M") OrElse sSerie.StartsWith("X")) Then
                sSerie &= "A"
            End If
        End If

        Dim p As OrdercodeOptionsLegacy = Tools.Zalnero.GetLegacy_OrdercodeOptions(New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, sSerie), New EqualCondition(OrdercodeOptionsLegacy.Column.Attribute, "S"))).FirstOrDefault()
        If (Not p Is Nothing) Then
            Dim restrictions() As String = (If(p.Restriction, String.Empty).Split(";"c))
            Dim options() As String = (If(p.Options, String.Empty).Split(";"c))
            If (Not restrictions Is Nothing AndAlso Not options Is Nothing AndAlso restrictions.Length = options.Length) Then
                ' Array.IndexOf finds the first occurrence, so a repeated option is judged by the
                ' first restriction. Contains is a substring test: with options "50;100",
                ' restrictions "100;100,200" and thickness "200", only "100" is kept.
                Return options.Where(Function(s) restrictions(Array.IndexOf(options, s)).Contains(sThickness)).ToArray()
            Else
                ' When the two lists differ in length, the restrictions are ignored and every
                ' option is returned.
                Return options
            End If
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetValidThicknesses(ByVal sSerie As String) As String()
        If (sSerie.Length = 2) Then
            If (sSerie.StartsWith("M") OrElse sSerie.StartsWith("X")) Then
                sSerie &= "A"
            End If
        End If

        Dim p As OrdercodeOptionsLegacy = Tools.Zalnero.GetLegacy_OrdercodeOptions(New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, sSerie), New EqualCondition(OrdercodeOptionsLegacy.Column.Attribute, "T"))).FirstOrDefault()
        If (Not p Is Nothing) Then
            Return (If(p.Options, String.Empty).Split(";"c))
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetValidWidths(ByVal sSerie As String, ByVal sThickness As String) As String()
        If (sSerie.Length = 2) Then
            If (sSerie.StartsWith("M") OrElse sSerie.StartsWith("X")) Then
                sSerie &= "A"
            End If
        End If

        Dim p As OrdercodeOptionsLegacy

        p = Tools.Zalnero.GetLegacy_OrdercodeOptions(New AndCondition(New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, sSerie), New EqualCondition(OrdercodeOptionsLegacy.Column.Attribute, "W"))).FirstOrDefault()
        If (Not p Is Nothing) Then
            Dim Range As String = If(p.Range, String.Empty)
            ' The "T" placeholder in the stored range is replaced with the requested thickness
            ' before the range is handed to the order-code helper.
            Range = Tools.OrderCode.OrdercodeHelper.CalculateRangeAndQuerySubItems(Range, Range.Replace("T", sThickness), 0)
            ' After the helper runs, "..." becomes the split separator and surrounding brackets
            ' are removed. For example, "[0;200...2000]" becomes "0;200%2000".
            Range = Range.Replace("...", "%").Trim("["c, "]"c)
            ' A leading "0;" is dropped, so the example above becomes "200%2000" and splits into
            ' {"200","2000"}.
            If (Range.StartsWith("0;")) Then
                Range = Range.Substring(2)
            End If
            Return Range.Split("%"c)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetMeasuredAttenuationValues(ByVal sKeyType As String, ByVal sKeySplThickness As String, ByVal sKeyConstruction As String) As IEnumerable(Of SIL_MeasuredValuesLegacy)
        ' The three key parts are joined into one string, so several constructions can share one
        ' measured data set. For example, M100 with V, L or F all read the "VLF" rows.
        Select Case sKeyType & sKeySplThickness & sKeyConstruction
            Case "M100V", "M100L", "M100F"
                Return GetSIL_MeasuredValues("M", "100", "VLF")
            Case "M200V", "M200L"
                Return GetSIL_MeasuredValues("M", "200", "VL")
            Case "M200F"
                Return GetSIL_MeasuredValues("M", "200", "F")
            Case "X100V", "X100L", "X100F"
                Return GetSIL_MeasuredValues("X", "100", "VLF")
            Case "X200V", "X200L"
                Return GetSIL_MeasuredValues("X", "200", "VL")
            Case "X200F"
                Return GetSIL_MeasuredValues("X", "200", "F")
            Case "X300V", "X300L", "X300F"
                Return GetSIL_MeasuredValues("X", "300", "VLF")
            ' The key matches only when the construction is a single space, and then the query
            ' uses an empty construction.
            Case "T200 "
                Return GetSIL_MeasuredValues("T", "200", "")
            ' A "%" thickness for the C/AK key is narrowed to the fixed thickness "50".
            Case "C%AK"
                Return GetSIL_MeasuredValues("C", "50", "AK")
            ' Any other combination is queried with the caller's values unchanged.
            Case Else
                Return GetSIL_MeasuredValues(sKeyType, sKeySplThickness, sKeyConstruction)
        End Select

    End Function

    ''' <summary>
    ''' Weight values use the raw key without the remapping applied to attenuation values.
    ''' </summary>
    Public Shared Function GetMeasuredWeightValues(ByVal sKeyType As String, ByVal sKeySplThickness As String, ByVal sKeyConstruction As String) As IEnumerable(Of SIL_MeasuredValuesLegacy)
        Return GetSIL_MeasuredValues(sKeyType, sKeySplThickness, sKeyConstruction)
    End Function

#End Region

#Region "Public to retrieve AirVolumeFlow default values, min and max"
    Public Shared Function MinSplitterHeight(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As Double
        ' Each "H" option is parsed with CInt and the smallest is scaled by 1/1000, so the options
        ' "300;500;1000" give 0.3. The isResonator flag only changes the series for
        ' SplitterWithoutCasing.
        Return GetValidHeights(GetSerieByAttenuatorType(type, isResonator)).Min(Function(s As String) CInt(s)) / 1000.0
    End Function

    Public Shared Function MaxSplitterHeight(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As Double
        Return GetValidHeights(GetSerieByAttenuatorType(type, isResonator)).Max(Function(s As String) CInt(s)) / 1000.0
    End Function

    Public Shared Function MinSplitterLength(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As Double
        Return GetValidLengths(GetSerieByAttenuatorType(type, isResonator)).Min(Function(s As String) CInt(s)) / 1000.0
    End Function

    Public Shared Function MaxSplitterLength(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As Double
        Return GetValidLengths(GetSerieByAttenuatorType(type, isResonator)).Max(Function(s As String) CInt(s)) / 1000.0
    End Function

    Public Shared Function MinSplitterWidth(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As Double
        ' Widths are evaluated at thickness "100" for the minimum, while MaxSplitterWidth uses
        ' "200", so the two ends of the range can come from different thicknesses.
        Return GetValidWidths(GetSerieByAttenuatorType(type, isResonator), "100").Min(Function(s As String) CInt(s)) / 1000.0
    End Function

    Public Shared Function MaxSplitterWidth(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As Double
        Return GetValidWidths(GetSerieByAttenuatorType(type, isResonator), "200").Max(Function(s As String) CInt(s)) / 1000.0
    End Function

    ''' <summary>
    ''' Fixed lower bounds in the same metre scale as GetValidLengths' diameterInMeter. Types not
    ''' listed fall through to 0.
    ''' </summary>
    Public Shared Function MinDiameter(ByVal type As AttenuatorType) As Double
        Select Case type
            Case AttenuatorType.CircularFlexible, AttenuatorType.CircularStiff
                Return 0.08
            Case AttenuatorType.CircularFreeCrossSection
                Return 0.1
            Case AttenuatorType.CircularWithCenterPod
                Return 0.25
            Case AttenuatorType.CircularPlastic
                Return 0.11
            Case AttenuatorType.CircularWithSplitter
                Return 0.08
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Fixed upper bounds matching the MinDiameter cases. Types not listed also return 0.
    ''' </summary>
    Public Shared Function MaxDiameter(ByVal type As AttenuatorType) As Double
        Select Case type
            Case AttenuatorType.CircularFlexible, AttenuatorType.CircularStiff
                Return 0.4
            Case AttenuatorType.CircularFreeCrossSection
                Return 0.8
            Case AttenuatorType.CircularWithCenterPod
                Return 1.0
            Case AttenuatorType.CircularPlastic
                Return 0.4
            Case AttenuatorType.CircularWithSplitter
                Return 1.0
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' The type is ignored, and every circular type starts at 0.5.
    ''' </summary>
    Public Shared Function MinCircularLength(ByVal type As AttenuatorType) As Double
        Return 0.5
    End Function

    ''' <summary>
    ''' Only CircularFlexible allows 2.0; every other type, including non-circular ones, gets 1.5.
    ''' </summary>
    Public Shared Function MaxCircularLength(ByVal type As AttenuatorType) As Double
        Select Case type
            Case AttenuatorType.CircularFlexible
                Return 2.0
            Case Else
                Return 1.5
        End Select
    End Function

    ''' <summary>
    ''' Returns 0.0 for every type, which becomes the default flow used below.
    ''' </summary>
    Public Shared Function DefaultAirVolumeFlow(ByVal type As AttenuatorType) As Double
        Return 0.0
    End Function

    Public Shared Function DefaultAirVolumeFlowMinMaxValue(ByVal serie As String) As MinMaxValue
        Dim t As AttenuatorType = GetTypeBySerie(serie)
        Dim specs As SIL_SpecificationsLegacy = Tools.Zalnero.GetLegacy_SIL_Specifications(New AndCondition(New EqualCondition(SIL_SpecificationsLegacy.Column.Serie, serie))).FirstOrDefault()
        ' The default flow (0.0) is passed as the first and last argument, and the minimum and
        ' maximum come from the first specification row of the series.
        Return New MinMaxValue(DefaultAirVolumeFlow(t), specs.MinAirVolumeFlow, specs.MaxAirVolumeFlow, DefaultAirVolumeFlow(t))
    End Function
#End Region

    Public Shared Function GetSIL_SpecificationsByType(ByVal type As AttenuatorType) As SIL_SpecificationsLegacy
        ' Matches the AttenuatorType column against the enum member's name from ToString and
        ' returns the first row, or Nothing.
        Return Tools.Zalnero.GetLegacy_SIL_Specifications(New AndCondition(New EqualCondition(SIL_SpecificationsLegacy.Column.AttenuatorType, type.ToString()))).FirstOrDefault()
    End Function

    Public Shared Function GetSIL_SpecificationsBySerie(ByVal serie As String) As SIL_SpecificationsLegacy
        Return Tools.Zalnero.GetLegacy_SIL_Specifications(New AndCondition(New EqualCondition(SIL_SpecificationsLegacy.Column.Serie, serie))).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Maps a type to the series code used by the order-code and measured-value queries. Unlisted
    ''' types default to "CF", and isResonator matters only for SplitterWithoutCasing ("RKA" instead
    ''' of "MKA").
    ''' </summary>
    Private Shared Function GetSerieByAttenuatorType(ByVal type As AttenuatorType, Optional ByVal isResonator As Boolean = False) As String
        Select Case type
            Case AttenuatorType.CircularFlexible
                Return "CF"
            Case AttenuatorType.CircularStiff
                Return "CS"
            Case AttenuatorType.CircularFreeCrossSection
                Return "CA"
            Case AttenuatorType.CircularWithSplitter
                Return "CK"
            Case AttenuatorType.CircularWithCenterPod
                Return "CB"
            Case AttenuatorType.CircularPlastic
                Return "CAK"
            Case AttenuatorType.SplitterWithCasing
                Return "MSA"
            Case AttenuatorType.SplitterWithoutCasing
                If isResonator = True Then
                    Return "RKA"
                Else
                    Return "MKA"
                End If
            Case Else
                Return "CF"
        End Select
    End Function

    ''' <summary>
    ''' Accepts plain, "-2014" and "_CZ" series spellings. Any series not listed, including empty
    ''' text, is treated as SplitterWithCasing.
    ''' </summary>
    Public Shared Function GetTypeBySerie(ByVal serie As String) As AttenuatorType
        Select Case serie
            Case "MSA", "MSA-2014", "XSA", "XSA-2014", "MS", "MS-2014", "XS", "XS-2014"
                Return AttenuatorType.SplitterWithCasing

            Case "MKA", "MKA-2014", "XKA", "XKA-2014", "MK", "MK-2014", "XK", "XK-2014"
                Return AttenuatorType.SplitterWithoutCasing

            Case "RKA", "RKA-2014", "RK", "RK-2014"
                Return AttenuatorType.SplitterWithoutCasing

            Case "CF", "CF-2014"
                Return AttenuatorType.CircularFlexible
            Case "CS", "CS-2014"
                Return AttenuatorType.CircularStiff
            Case "CA", "CA-2014", "CA-2014_CZ", "CAH-2014"
                Return AttenuatorType.CircularFreeCrossSection
            Case "CK-2014_CZ"
                Return AttenuatorType.CircularWithSplitter
            Case "CB", "CB-2014"
                Return AttenuatorType.CircularWithCenterPod
            Case "CAK", "CAK-2014"
                Return AttenuatorType.CircularPlastic
            Case Else
                Return AttenuatorType.SplitterWithCasing
        End Select
    End Function

    Public Shared Function GetCategoryBySerie(ByVal serie As String) As AttenuatorCategory
        Dim category As AttenuatorCategory
        ' Suffixes are stripped before matching, so "CA-2014_CZ" and "CAH-2014" reduce to "CA" and
        ' "CAH". Unknown series fall back to the splitter category.
        Select Case serie.Replace("-2014", "").Replace("_CZ", "")
            Case "MSA", "XSA", "MKA", "XKA", "RKA", "MS", "XS", "MK", "XK", "RK"
                category = AttenuatorCategory.SplitterAttenuator
            Case "CF", "CS", "CA", "CB", "CAK", "CAH", "CK"
                category = AttenuatorCategory.CircularAttenuator
            Case Else
                category = AttenuatorCategory.SplitterAttenuator
        End Select
        Return category
    End Function

    ''' <summary>
    ''' All four keys are matched as text, and only the first matching aerodynamic row is returned
    ''' (Nothing when none match).
    ''' </summary>
    Friend Shared Function GetSIL_AeroDynamicData(ByVal sSerie As String, ByVal sThickness As String, ByVal sWidth As String, ByVal sLength As String) As SIL_AeroDynamicDataLegacy
        Dim p As SIL_AeroDynamicDataLegacy

        p = Tools.Zalnero.GetLegacy_SIL_AeroDynamicData(New AndCondition(New EqualCondition(SIL_AeroDynamicDataLegacy.Column.Serie, sSerie), New EqualCondition(SIL_AeroDynamicDataLegacy.Column.Thickness, sThickness), New EqualCondition(SIL_AeroDynamicDataLegacy.Column.Width, sWidth), New EqualCondition(SIL_AeroDynamicDataLegacy.Column.Length, sLength))).FirstOrDefault()

        Return p

    End Function

    Friend Shared Function GetSIL_MeasuredValues(ByVal sType As String, ByVal sThickness As String, ByVal sConstruction As String) As IEnumerable(Of SIL_MeasuredValuesLegacy)
        ' A thickness of "%" switches to a LikeCondition with empty text and placeholders before
        ' and after, instead of a like-match on the given thickness. Product type and construction
        ' are always matched exactly.
        Return Tools.Zalnero.GetLegacy_SIL_MeasuredValues(New AndCondition(New EqualCondition(SIL_MeasuredValuesLegacy.Column.ProductType, sType), If(sThickness <> "%", New LikeCondition(SIL_MeasuredValuesLegacy.Column.Thickness, sThickness, LikePlaceholder.None), New LikeCondition(SIL_MeasuredValuesLegacy.Column.Thickness, String.Empty, LikePlaceholder.BeforeAndAfter)), New EqualCondition(SIL_MeasuredValuesLegacy.Column.Construction, sConstruction)))
    End Function

End Class
