' Builds VFC result tables that list, for each series and size, the volume flow limits and
' single-number generated and radiated noise levels for a requested volume flow and pressure drop.
' There are two ways in. One builds product objects through the service locator, steps through
' their order code variants with OCIterator, and reads the noise technical properties after
' switching each product to Activated. The other reads legacy series rows and interpolates octave
' spectra from the shared in-memory spectral table: calculateNoise calls getBounds and
' getNoiseBounds, then standardCalculation or zeroValueCalculation, and optionally
' ApplyWidthCorrection. getAverageNoise then folds the eight bands into one level after
' subtracting the summed system attenuation. Series containing "Silenzio" skip the table and use
' SilenzioAcousticCalculator. CurrentMetric must be assigned before the product-based paths run,
' because SetTarget converts through it.
Imports System.Globalization
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CommonServiceLocator

''' <summary>
''' Each instance holds only the summed attenuation, the source unit system and the current metric,
''' while the spectral table is shared by the type. Callers reach the instance through getInstance
''' because the constructor is private.
''' </summary>
Public Class VFCCalculator
    Implements IVFCCalculator

#Region "Constants for select"

    Private Const TBL_SERIES As String = "VFC_Series"
    Private Const SORT_SERIES As String = COL_SERIES_SERIES & ", " & COL_SERIES_DIMENSION
    Private Const COL_SERIES_SERIES As String = "Series"
    Private Const COL_SERIES_DIMENSION As String = "Size"
    Private Const COL_SERIES_VMIN As String = "Volume1"
    Private Const COL_SERIES_VMAX As String = "Volume5"
    Private Const COL_SERIES_CVALUE As String = "CValue"
    Private Const COL_SERIES_DEFAULT_PA As String = "DeltaPaDefault"
    Private Const FLT_SERIES_BY_VOLUME_FLOW As String = "(Valid = 'TRUE') AND (Series IN ({2})) AND (" & COL_SERIES_VMIN & " <= {1}) AND (" & COL_SERIES_VMAX & " >= {0})"

    Private Const TBL_SPECTRAL As String = "VFC_Spectral"
    ''' <summary>
    ''' Describes the two table points that enclose a requested value on one axis, plus the divisor
    ''' used for linear interpolation between them. Example: with lower 100, upper 200 and requested
    ''' 150, getBounds stores factor 2, so a value halfway between the two rows' band levels is
    ''' produced.
    ''' </summary>
    Private Structure Bounds
        Public lower As Double
        Public upper As Double
        Public factor As Double

        ''' <summary>
        ''' True when neither side found anything but a 0 row, or when both sides resolved to 0.
        ''' calculateNoise then switches to zeroValueCalculation.
        ''' </summary>
        Public Function IsZero() As Boolean
            Return lower = 0 AndAlso upper = 0
        End Function

        ''' <summary>
        ''' NaN survives getBounds only when neither the lower nor the upper search matched a row;
        ''' one NaN side is otherwise copied from the other. calculateNoise then returns Nothing
        ''' instead of interpolating.
        ''' </summary>
        Public Function IsUndefined() As Boolean
            Return Double.IsNaN(lower) OrElse Double.IsNaN(upper) OrElse Double.IsNaN(factor)
        End Function
    End Structure

    Private Const COL_SPECTRAL_SERIES As String = "Series"
    Private Const COL_SPECTRAL_DIMENSION As String = "Size"
    Private Const COL_SPECTRAL_TYPE As String = "Type"
    Private Const COL_SPECTRAL_VOLUME_FLOW As String = "VolumeFlow"
    Private Const COL_SPECTRAL_PA_VALUE As String = "PAValue"
    Private Const COL_SPECTRAL_F63Hz As String = "F63Hz"

    ''' <summary>
    ''' These strings are placed into the Type condition of the spectral filters. They are also
    ''' compared with the type argument that flows through calculateNoise, getBounds and
    ''' getAverageNoise to choose branches.
    ''' </summary>
    Private Const TYPE_RADIATED As String = "radiated"
    Private Const TYPE_GENERATED As String = "generated"
    Private Const TYPE_CORRECTION As String = "widthcorrection"

    ''' <summary>
    ''' Upper pressure search for width-correction rows: {3} is the volume flow and {4} the
    ''' pressure. The pressure comparison is strictly greater, so a pressure that hits a row exactly
    ''' still gets the next row above as its upper bound.
    ''' </summary>
    Private Const FLT_SPECTRAL_FOR_BOUNDS_CORRECTION As String =
     "Series = '{0}' AND {1} AND Type = '{2}' AND VolumeFlow = {3} AND PAValue > {4}"
    ''' <summary>
    ''' {3} is one comparator applied to both VolumeFlow and PAValue. A lower-bound search therefore
    ''' only sees rows at or below both the requested flow and pressure, and an upper-bound search
    ''' only rows at or above both.
    ''' </summary>
    Private Const FLT_SPECTRAL_FOR_BOUNDS As String =
                "Series = '{0}' AND {1} AND Type = '{2}'" &
                " AND VolumeFlow {3} {4} AND PAValue {3} {5}"
    ''' <summary>
    ''' Exact-match filter that fetches one corner row of the interpolation grid. The volume flow is
    ''' formatted with the invariant culture so a decimal point, not a comma, reaches the filter
    ''' parser.
    ''' </summary>
    Private Const FLT_SPECTRAL_FOR_NOISE As String =
                "Series = '{0}' AND {1} AND Type = '{2}' AND VolumeFlow = {3} AND PAValue = {4}"
    ''' <summary>
    ''' Size condition inserted as {1} in the spectral filters. The IS NULL form is used whenever
    ''' the query dimension is empty or Nothing, as it is for TVJ radiated noise.
    ''' </summary>
    Private Const FLT_SPECTRAL_SIZE As String = "Size = '{0}'"
    Private Const FLT_SPECTRAL_SIZE_NULL As String = "Size IS NULL"

    Private Const TBL_ATTENUATION As String = "VFC_SystemAttenuation"

    Private Const TBL_COMPONENTS As String = "VFC_COMPONENTS"
    Private Const FLT_COMPONENTS As String = "(Valid = 'TRUE') AND (ControlComponent like '{0}') AND (Usage like '%{1};%' OR Usage like '%{2};%')"

    Private Structure Component
        Public ControlComponent As String
        Public Controller As String
        Public Actuator As String
        Public MinmalMin As Integer
        Public MaximalMin As Integer
        Public MinmalMax As Integer
        Public MaximalMax As Integer
        Public DeltaPMin As Integer
        Public DeltaPMax As Integer
        Public VMinBasedOn As String
    End Structure

    ''' <summary>
    ''' Aggregate expressions for DataTable.Compute. The MAX forms find the lower bound (largest
    ''' value not above the request), and the MIN forms find the upper bound (smallest value not
    ''' below it).
    ''' </summary>
    Private Const EXP_MAX_V As String = "MAX(Volumeflow)"
    Private Const EXP_MAX_PA As String = "MAX(PAValue)"
    Private Const EXP_MIN_V As String = "MIN(Volumeflow)"
    Private Const EXP_MIN_PA As String = "MIN(PAValue)"

    Private Const EXP_LESS_EQUAL As String = "<="
    Private Const EXP_GREATER_EQUAL As String = ">="

    ''' <summary>
    ''' Column names of the result table created in InitVFCSet and filled by both CalculateVFCSet
    ''' and CalculateVaryVFCSet.
    ''' </summary>
    Private Const COL_CALC_SERIES As String = "Series"
    Private Const COL_CALC_SERIES_ALIAS As String = "SeriesAlias"
    Private Const COL_CALC_SERIES_SORT As String = "SeriesSort"
    Private Const COL_CALC_DIMENSION As String = "Dimension"
    Private Const COL_CALC_DIMENSION_SORT As String = "DimensionSort"
    Private Const COL_CALC_OMIT_PRICE As String = "OmitPrice"
    Private Const COL_CALC_VMIN As String = "Vmin"
    Private Const COL_CALC_VMAX As String = "Vmax"
    Private Const COL_CALC_RADIATED As String = "RadiatedNoise"
    Private Const COL_CALC_GENERATED As String = "GeneratedNoise"
    Private Const COL_CALC_PRICE As String = "Price"
    Private Const COL_CALC_DEFAULT_ORDERCODE_TEXT As String = "DefaultOrdercodeText"
    Private Const COL_CALC_VMINMIN As String = "Vminmin"
    Private Const COL_CALC_VMAXMIN As String = "Vmaxmin"
    Private Const COL_CALC_VMINMAX As String = "Vminmax"
    Private Const COL_CALC_VMAXMAX As String = "Vmaxmax"
    Private Const COL_CALC_VOLUME_FLOW As String = "VolumeFlow"
    Private Const COL_CALC_PRESSURE_DROP As String = "PressureDrop"
    Private Const COL_CALC_SERIES_SORT_INTEGER As String = "SeriesSortInteger"
    Private Const COL_CALC_S As String = "S"
    Private Const COL_CALC_SD As String = "SD"

#End Region

#Region "Declarations"

    ''' <summary> Singleton </summary>
    Private Shared INSTANCE As VFCCalculator = Nothing

    ''' <summary>
    ''' Eight octave-band attenuation sums, from index 0 for F63Hz up to index 7 for F8kHz. The
    ''' constructor fills it once, and getAverageNoise subtracts it from every table-based spectrum.
    ''' </summary>
    Private _AttenuationOctave As Double() = New Double(7) {}

    ''' <summary>
    ''' Source unit system passed to every UnitValue written into the result. Range values are taken
    ''' as metric and converted to the caller's display system.
    ''' </summary>
    Private _SystemOfUnits As SystemOfUnits
    ''' <summary>
    ''' Converter that SetTarget uses to turn a value in a given unit into the product's property
    ''' value. Nothing assigns it inside this class.
    ''' </summary>
    Private _CurrentMetric As Tools.Interchange.clsUnits

    ''' <summary>Internal filter for the calculation of overall noises</summary>
    ''' <remarks>This filter converts the octavebands according to Octavebands-standard in hearable noise, because low and high frequence are hearly damped for humen ear</remarks>
    Private Shared ReadOnly NoiseFilter() As Double = {-26.1, -16.1, -8.6, -3.2, 0, 1.2, 1, -1.1}

    ''' <summary>VFC spectral Datentabelle im Speicher</summary>
    Private Shared ReadOnly _SpectralTable As DataTable =
        ServiceLocator.Current.GetInstance(Of IVFC_SpectralRepository)().GetAll().ToTable()

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Private so that instances come only from getInstance. The attenuation sum is therefore read
    ''' from the legacy source once per instance.
    ''' </summary>
    Private Sub New()

        ' Every attenuation row contributes. With no rows the array stays all zeros, and
        ' getAverageNoise then subtracts nothing.
        Dim tblMod As IEnumerable(Of VFC_SystemAttenuationLegacy) =
            Tools.Zalnero.GetLegacy_VFC_SystemAttenuation()

        ' Band values are added rather than replaced, so the attenuation of all rows stacks. For
        ' example, two rows with F63Hz 2 and 3 give _AttenuationOctave(0) = 5.
        For Each mod_VFC_SystemAttenuation As VFC_SystemAttenuationLegacy In tblMod
            _AttenuationOctave(0) += mod_VFC_SystemAttenuation.F63Hz
            _AttenuationOctave(1) += mod_VFC_SystemAttenuation.F125Hz
            _AttenuationOctave(2) += mod_VFC_SystemAttenuation.F250Hz
            _AttenuationOctave(3) += mod_VFC_SystemAttenuation.F500Hz
            _AttenuationOctave(4) += mod_VFC_SystemAttenuation.F1kHz
            _AttenuationOctave(5) += mod_VFC_SystemAttenuation.F2kHz
            _AttenuationOctave(6) += mod_VFC_SystemAttenuation.F4kHz
            _AttenuationOctave(7) += mod_VFC_SystemAttenuation.F8kHz
        Next

        ' Marks range values in the result rows as metric source values for UnitValue conversion.
        _SystemOfUnits = New SystemOfUnits() With {.CYSADEXSystemOfUnits = CYSADEXSystemOfUnits.Metric}

    End Sub

#End Region

#Region "IVFCCalculator"

    ''' <summary>
    ''' The first call creates the instance and later calls return the same one, so the attenuation
    ''' sum and CurrentMetric are shared by all callers.
    ''' </summary>
    Public Shared Function getInstance() As IVFCCalculator
        If INSTANCE Is Nothing Then
            INSTANCE = New VFCCalculator()
        End If
        Return INSTANCE
    End Function

    ''' <summary>
    ''' Must be assigned before CalculateVFCSet with isGeneric True or CalculateVaryVFCSet runs,
    ''' because both call SetTarget, which converts through this object.
    ''' </summary>
    Public Property CurrentMetric As Tools.Interchange.clsUnits Implements IVFCCalculator.CurrentMetric
        Get
            Return _CurrentMetric
        End Get
        Set(value As Tools.Interchange.clsUnits)
            _CurrentMetric = value
        End Set

    End Property


    ''' <summary>
    ''' Returns one row per matching series and size, sorted by series position and then by
    ''' dimension. With isGeneric it uses product order codes and their noise properties; otherwise
    ''' it uses legacy series rows and the spectral table. returnWholeResult keeps every variant
    ''' regardless of the volume flow check, and seriesIndex overrides the sort position when
    ''' exactly one series is passed.
    ''' </summary>
    Public Function CalculateVFCSet(seriesList As String(), volumeFlowMinLitersPerSecond As Double, volumeFlowMaxLitersPerSecond As Double, volumeFlowAcousticLitersPerSecond As Double, paValue As Integer, displaySystemOfUnits As SystemOfUnits, displayCulture As Globalization.CultureInfo, isGeneric As Boolean, Optional seriesIndex As Integer = -1, Optional returnWholeResult As Boolean = False) As DataTable Implements IVFCCalculator.CalculateVFCSet

        Dim result = InitVFCSet()

        ' The litre-per-second inputs are multiplied by 3.6, which turns l/s into m³/h, and
        ' rounded to whole numbers. Example: 12.5 l/s gives 45. These rounded values drive the
        ' range checks and the acoustic lookups below.
        Dim vFlowMinLPH = System.Math.Round(volumeFlowMinLitersPerSecond * 3.6)
        Dim vFlowMaxLPH = System.Math.Round(volumeFlowMaxLitersPerSecond * 3.6)
        Dim vFlowAcousticLPH = System.Math.Round(volumeFlowAcousticLitersPerSecond * 3.6)

        Dim VolumeCorrectionFactor As Double = 1.0
        ' For this display system the order code limits are also scaled by 3.6 before being
        ' compared with the rounded flows, and again when written into the Vmin and Vmax cells.
        If displaySystemOfUnits.ShortCut = "DE_lps" Then VolumeCorrectionFactor = 3.6

        ' Product path: only the order code options listed below that exist on the product and are
        ' freely selectable are varied. The iterator then yields every combination of those
        ' options.
        If isGeneric Then
            ' Moment mal 01=00-02=01,02,03
            Dim tmpOCOR = New List(Of OC.OrderCodeOptionReference) From {
                    New OC.OrderCodeOptionReference("01", "00"),
                    New OC.OrderCodeOptionReference("02", "01"),
                    New OC.OrderCodeOptionReference("02", "02"),
                    New OC.OrderCodeOptionReference("02", "03")}

            ' Each series name is resolved through the repository. First() requires at least one
            ' matching record for every entry in seriesList.
            Dim SerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()

            For Each serie As String In seriesList

                Dim pRoduct As IProduct = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(SerieRepository.Where(New EqualCondition(SerieLegacy.Column.Serie, serie)).First().SerieID, systemOfUnits:=CYSADEXSystemOfUnits.Internal)

                ' Filled per product, so a series whose product lacks an option, or has it locked,
                ' simply varies over fewer positions.
                Dim tmpAccessibleOption = New List(Of OC.OrderCodeOptionReference)

                ' Kursor auf alle Positionen die geändert werden können
                For Each item In tmpOCOR
                    Dim [option] = pRoduct.Ordercode.GetOptionByReference(item)

                    ' Prüfen, ob Produkt für alle Kürzel einen Wert/Kürzel hat, filtern von den zu iterierenden Positionen
                    ' Sitaution mgl. "RCPA" oder bei Einstieg ins Tool "LTCA"
                    If (([option] IsNot Nothing) AndAlso ([option].AccessState = Core.Model.Enumeration.AccessState.Free)) Then
                        ' Only options with AccessState Free are handed to the iterator. Fixed
                        ' options keep their current value for every variant.
                        tmpAccessibleOption.Add(item)
                    End If
                Next
                ' The product stays Deactivated while the iterator switches options. Both
                ' targets are set before it is made Activated, and the noise properties are
                ' read afterwards.
                pRoduct.SetCalculationState(CalculationState.Deactivated)

                ' The iterator changes the listed options on the product's own order code. Reads
                ' from pRoduct inside the loop therefore see the current variant.
                Dim variantIterator As OCIterator = New OCIterator(pRoduct.Ordercode, tmpAccessibleOption)

                ' One pass per variant. All work for a variant sits in a Try whose Catch is empty,
                ' so a variant that throws adds no row and the loop moves on to the next.
                While variantIterator.NextVariant()

                    ' The variant is kept when returnWholeResult is set, or when the parsed
                    ' presentation of part 08 option 01, after scaling, is at most the requested
                    ' minimum and that of option 02 is at least the requested maximum. Example:
                    ' limits 40 and 900 accept a request of 45 to 800.
                    Try
                        ' Minimaler Volumenstrom (erste Stelle) muss kleiner sein als gefragter Volumenstrom und maximaler Volumstrom (zweite Stelle)
                        ' muss größer sein als gefragter Volumenstrom, RefActual in Tabelle eigentlich immer '2', siehe Exception
                        If returnWholeResult OrElse (Double.Parse(pRoduct.Ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation) * VolumeCorrectionFactor <= vFlowMinLPH AndAlso
                            Double.Parse(pRoduct.Ordercode.GetPart("08").GetOption("02").CurrentSignature.Presentation) * VolumeCorrectionFactor >= vFlowMaxLPH) Then

                            ' 1 = m³/h; 39 = Pa
                            SetTarget(volumeFlowAcousticLitersPerSecond, Tools.Interchange.clsUnits.eUnit.m_h, pRoduct.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")))
                            ' The acoustic flow and the pressure are written into the product's
                            ' technical properties before activation. The noise properties read
                            ' below are therefore based on this operating point.
                            SetTarget(paValue, Tools.Interchange.clsUnits.eUnit.Pa, pRoduct.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")))
                            ' Noise properties are read only after this switch, and the state is
                            ' set back to Deactivated at the end of the variant.
                            pRoduct.SetCalculationState(CalculationState.Activated)

                            Dim row2 = result.NewRow()

                            Dim m_serie As String = pRoduct.Ordercode.Serie
                            ' For alias RN, the presentation of part 01 option 00 is appended, so
                            ' variants of that alias get distinct alias text in the result.
                            Dim m_serieAlias As String = If(pRoduct.Ordercode.SerieAlias = "RN", pRoduct.Ordercode.SerieAlias & pRoduct.Ordercode.GetPart("01").GetOption("00").CurrentPresentation, pRoduct.Ordercode.SerieAlias)

                            Dim m_dim As String = String.Empty
                            ' For these aliases the sort dimension joins option 01, the
                            ' pre-character of option 02 and option 02 itself, giving for example
                            ' "400x300". Other aliases use option 01 alone. This value feeds only
                            ' the dimension sort key.
                            If {"TVJ", "TVT", "EN", "EN-Ex"}.Contains(pRoduct.Ordercode.SerieAlias) Then
                                Dim part = pRoduct.Ordercode.GetPart("02")
                                m_dim = $"{part.GetOption("01").CurrentPresentation}{part.GetOption("02").PreCharacter}{part.GetOption("02").CurrentPresentation}"
                            Else
                                m_dim = pRoduct.Ordercode.GetPart("02").GetOption("01").CurrentPresentation
                            End If

                            ' Get Volumeflow for current combination
                            Dim m_Vmin = pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Min
                            Dim m_Vmax = pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Max

                            ' The range holds the lower and upper limits of both the minimum-flow
                            ' option (01) and the maximum-flow option (02). Only MinmalMin and
                            ' MaximalMax reach the row in this path.
                            Dim m_vRange As IVolumeFlowRange = New VolumeFlowRange() With {
                                        .MinmalMin = pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Min,
                                        .MinmalMax = pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Max,
                                        .MaximalMin = pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Min,
                                        .MaximalMax = pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Max
                                    }

                            Dim radiatedNoise As Double = Double.NaN
                            Dim pTechPropItem As TechnicalProperty = Nothing
                            ' A property that is missing or holds NaN leaves the value as NaN. The
                            ' row then receives 0, which getIntegerOrEmptyString turns into an
                            ' empty string.
                            If pRoduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"), pTechPropItem) AndAlso Not Double.IsNaN(pTechPropItem.Value) Then
                                radiatedNoise = pTechPropItem.Value
                            End If

                            Dim generatedNoise As Double = Double.NaN
                            Dim gTechPropItem As TechnicalProperty = Nothing
                            If pRoduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"), gTechPropItem) AndAlso Not Double.IsNaN(gTechPropItem.Value) Then
                                generatedNoise = gTechPropItem.Value
                            End If

                            row2(COL_CALC_SERIES) = m_serie
                            row2(COL_CALC_SERIES_ALIAS) = m_serieAlias
                            row2(COL_CALC_DIMENSION) = pRoduct.Ordercode.GetPart("02").CurrentPresentation
                            ' The limits are scaled by the same correction factor used in the
                            ' check above and wrapped as unit values with no unit, converted from
                            ' metric to the display system.
                            row2(COL_CALC_VMIN) = New UnitValue(m_vRange.MinmalMin * VolumeCorrectionFactor, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                            row2(COL_CALC_VMAX) = New UnitValue(m_vRange.MaximalMax * VolumeCorrectionFactor, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                            row2(COL_CALC_VMINMIN) = Nothing
                            row2(COL_CALC_VMAXMIN) = Nothing
                            row2(COL_CALC_VMINMAX) = Nothing
                            row2(COL_CALC_VMAXMAX) = Nothing
                            row2(COL_CALC_GENERATED) = getIntegerOrEmptyString(If(Double.IsNaN(radiatedNoise), 0, radiatedNoise))
                            row2(COL_CALC_RADIATED) = getIntegerOrEmptyString(If(Double.IsNaN(generatedNoise), 0, generatedNoise))
                            ' The sort key is a zero-padded three-digit string, so text ordering
                            ' matches numeric ordering: index 7 becomes "007", which sorts before
                            ' "012".
                            If seriesList.Length = 1 AndAlso seriesIndex >= 0 Then
                                row2(COL_CALC_SERIES_SORT) = seriesIndex.ToString.PadLeft(3, "0"c)
                            Else
                                row2(COL_CALC_SERIES_SORT) = Array.IndexOf(seriesList, m_serie).ToString.PadLeft(3, "0"c)
                            End If
                            ' Uses the joined dimension from above, not the Dimension column text,
                            ' so that multi-part sizes sort by their numeric parts.
                            row2(COL_CALC_DIMENSION_SORT) = getDimensionSortString(m_dim)
                            row2(COL_CALC_OMIT_PRICE) = False
                            row2(COL_CALC_VOLUME_FLOW) = volumeFlowAcousticLitersPerSecond
                            row2(COL_CALC_PRESSURE_DROP) = paValue
                            result.Rows.Add(row2)
                        End If

                        ' Returns the product to Deactivated, the state the iterator started in,
                        ' before the next variant.
                        pRoduct.SetCalculationState(CalculationState.Deactivated)
                    Catch ex As Exception
                    End Try
                End While

            Next

        Else

            ' A placeholder series returns a single fixed row with zero limits and noise, and
            ' OmitPrice set to True. seriesList must hold at least one entry for this check.
            If seriesList(0).Equals("DummySerieLab") Then
                Dim row = result.NewRow()

                row(COL_CALC_SERIES) = seriesList(0)
                row(COL_CALC_SERIES_ALIAS) = seriesList(0)
                row(COL_CALC_DIMENSION) = 125
                row(COL_CALC_VMIN) = New UnitValue(0, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                row(COL_CALC_VMAX) = New UnitValue(0, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                row(COL_CALC_VMINMIN) = Nothing
                row(COL_CALC_VMAXMIN) = Nothing
                row(COL_CALC_VMINMAX) = Nothing
                row(COL_CALC_VMAXMAX) = Nothing
                row(COL_CALC_GENERATED) = 0
                row(COL_CALC_RADIATED) = 0
                row(COL_CALC_SERIES_SORT) = seriesList(0)
                row(COL_CALC_DIMENSION_SORT) = 0
                row(COL_CALC_OMIT_PRICE) = True
                result.Rows.Add(row)

            Else

                ' Legacy series rows are selected by comparing Volume5 with the rounded maximum,
                ' Volume1 with the rounded minimum, and by Series being one of the requested
                ' names.
                Dim tblSeries As IEnumerable(Of VFC_SeriesLegacy) =
                    Tools.Zalnero.GetLegacy_VFC_Series(
                    New AndCondition(
                    {
                        New GreaterThanCondition(VFC_SeriesLegacy.Column.Volume5, vFlowMaxLPH.ToString, True),
                        New LessThanCondition(VFC_SeriesLegacy.Column.Volume1, vFlowMinLPH.ToString, True),
                        New InCondition(VFC_SeriesLegacy.Column.Series, seriesList)
                    }))

                For Each mod_VFC_Series As VFC_SeriesLegacy In tblSeries


                    Dim row = result.NewRow()

                    ' Alle Variablen initialisieren damit die nur einmalig aus dem TableMod bezogen werden.

                    Dim m_currentSeries As String = mod_VFC_Series.Series
                    ' The alias drops "-Lab" and "-Vari", so for example "RN-Vari" looks up
                    ' spectra under "RN".
                    Dim m_seriesAlias As String = getSeriesAlias(m_currentSeries)

                    Dim m_dimension As String = mod_VFC_Series.Size
                    Dim m_Vmin As Double = mod_VFC_Series.Volume1
                    Dim m_Vmax As Double = mod_VFC_Series.Volume5
                    ' A pressure of 0 means the request carries none, so the row's DeltaPaDefault
                    ' is used for both spectral lookups.
                    Dim m_PaValue As Integer = If(paValue = 0, mod_VFC_Series.DeltaPaDefault, paValue)
                    ' Spectra for alias RNS are stored under RN; every other alias is used as is.
                    Dim m_seriesQuery As String = getSpectralQuerySeries(m_seriesAlias)
                    ' For TVJ series the flow is turned into a clamped per-area value; other
                    ' series keep the rounded acoustic flow.
                    Dim m_VolumeFlowQuery As Double = getSpectralQueryVolumeflow(m_currentSeries, m_dimension, vFlowAcousticLPH)

                    ' Each call returns an eight-band spectrum, or Nothing when the table has no
                    ' rows around the operating point.
                    Dim arrGeneratedNoise As Double() = CalculateGeneratedNoise(m_seriesQuery, m_dimension, m_VolumeFlowQuery, m_PaValue)
                    Dim arrRadiatedNoise As Double() = CalculateRadiatedNoise(m_seriesQuery, m_dimension, m_VolumeFlowQuery, m_PaValue)
                    ' getAverageNoise subtracts attenuation from these arrays in place, so
                    ' arrGeneratedNoise and arrRadiatedNoise no longer hold the raw spectra after
                    ' these calls.
                    Dim ivGeneratedNoise As Integer = getAverageNoise(m_currentSeries, m_dimension, arrGeneratedNoise, vFlowAcousticLPH, TYPE_GENERATED)
                    Dim ivRadiatedNoise As Integer = getAverageNoise(m_currentSeries, m_dimension, arrRadiatedNoise, vFlowAcousticLPH, TYPE_RADIATED)

                    ' Alle Abhängigkeiten in Werte setzen, um Abhängigkeitsprobleme zu minimieren.
                    ' INI:min=0...

                    row(COL_CALC_SERIES) = m_currentSeries
                    row(COL_CALC_SERIES_ALIAS) = m_seriesAlias
                    row(COL_CALC_DIMENSION) = m_dimension
                    row(COL_CALC_VMIN) = New UnitValue(m_Vmin, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                    row(COL_CALC_VMAX) = New UnitValue(m_Vmax, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                    row(COL_CALC_VMINMIN) = Nothing
                    row(COL_CALC_VMAXMIN) = Nothing
                    row(COL_CALC_VMINMAX) = Nothing
                    row(COL_CALC_VMAXMAX) = Nothing
                    ' A level of 0, including the case of a missing spectrum, is shown as an empty
                    ' cell.
                    row(COL_CALC_GENERATED) = getIntegerOrEmptyString(ivGeneratedNoise)
                    row(COL_CALC_RADIATED) = getIntegerOrEmptyString(ivRadiatedNoise)
                    If seriesList.Length = 1 AndAlso seriesIndex >= 0 Then
                        row(COL_CALC_SERIES_SORT) = seriesIndex.ToString.PadLeft(3, "0"c)
                    Else
                        row(COL_CALC_SERIES_SORT) = Array.IndexOf(seriesList, m_currentSeries).ToString.PadLeft(3, "0"c)
                    End If

                    row(COL_CALC_DIMENSION_SORT) = getDimensionSortString(m_dimension)
                    row(COL_CALC_OMIT_PRICE) = False
                    result.Rows.Add(row)
                Next
            End If

        End If

        ' The view sorts the string keys SeriesSort and then DimensionSort. ToTable returns a new
        ' table in that order rather than the unsorted original.
        result.DefaultView.Sort = String.Format("{0}, {1}", COL_CALC_SERIES_SORT, COL_CALC_DIMENSION_SORT)
        Return result.DefaultView.ToTable()
    End Function

    ''' <summary>
    ''' Works on the product for the first entry of seriesList only. When isVariable is True, the
    ''' requested minimum and maximum must fit options 01 and 02 of part 08 and are written into
    ''' them. Otherwise the maximum must fit option 09 and is written there. Noise values come from
    ''' the activated product's technical properties.
    ''' </summary>
    Public Function CalculateVaryVFCSet(seriesList As String(), component As String, isVariable As Boolean, volumeFlowMinLitersPerSecond As Double, volumeFlowMaxLitersPerSecond As Double, volumeFlowAcousticLitersPerSecond As Double, paValue As Integer, displaySystemOfUnits As SystemOfUnits, displayCulture As Globalization.CultureInfo, Optional seriesIndex As Integer = -1, Optional returnWholeResult As Boolean = False) As DataTable Implements IVFCCalculator.CalculateVaryVFCSet

        Dim result = InitVFCSet()

        Dim vFlowMinLPH = System.Math.Round(volumeFlowMinLitersPerSecond * 3.6)
        Dim vFlowMaxLPH = System.Math.Round(volumeFlowMaxLitersPerSecond * 3.6)
        Dim vFlowAcousticLPH = System.Math.Round(volumeFlowAcousticLitersPerSecond * 3.6)

        ' Moment mal 01=00-02=01,02,03
        Dim tmpOCOR = New List(Of OC.OrderCodeOptionReference) From {
                New OC.OrderCodeOptionReference("01", "00"),
                New OC.OrderCodeOptionReference("02", "01"),
                New OC.OrderCodeOptionReference("02", "02"),
                New OC.OrderCodeOptionReference("02", "03")}

        Dim SerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()
        Dim serieID As String = seriesList(0)
        ' SingleOrDefault expects at most one repository record for the series; a missing record
        ' leaves Nothing, and reading SerieID from it would fail before any variant is tried.
        Dim pRoduct As IProduct = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(SerieRepository.Where(New EqualCondition(SerieLegacy.Column.Serie, serieID)).SingleOrDefault().SerieID, systemOfUnits:=CYSADEXSystemOfUnits.Internal)

        Dim tmpAccessibleOption = New List(Of OC.OrderCodeOptionReference)

        ' Kursor auf alle Positionen die geändert werden können
        For Each item In tmpOCOR
            Dim [option] = pRoduct.Ordercode.GetOptionByReference(item)

            ' Prüfen, ob Produkt für alle Kürzel einen Wert/Kürzel hat, filtern von den zu iterierenden Positionen
            ' Sitaution mgl. "RCPA" oder bei Einstieg ins Tool "LTCA"
            If (([option] IsNot Nothing) AndAlso ([option].AccessState = Core.Model.Enumeration.AccessState.Free)) Then
                tmpAccessibleOption.Add(item)
            End If
        Next
        ' The product is deactivated once before iterating, so the iterator can switch options
        ' without triggering a calculation.
        pRoduct.SetCalculationState(CalculationState.Deactivated)

        Dim variantIterator As OCIterator = New OCIterator(pRoduct.Ordercode, tmpAccessibleOption)

        ' Every variant runs inside a Try with an empty Catch, so any failure for one variant
        ' drops only that variant.
        While variantIterator.NextVariant()

            Try
                ' Variable case: the rounded minimum must lie within option 01's range and the
                ' rounded maximum within option 02's range. Example: ranges 30..60 and 500..900
                ' accept 45 to 800. The empty Then branch keeps the variant, and Else skips it.
                If isVariable Then
                    If (pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Min <= vFlowMinLPH AndAlso
                    pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Max >= vFlowMinLPH AndAlso
                    pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Max >= vFlowMaxLPH AndAlso
                    pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Min <= vFlowMaxLPH) OrElse
                    returnWholeResult Then
                    Else
                        Continue While
                    End If
                Else
                    ' Non-variable case: the rounded maximum must lie within option 09's range.
                    ' Because AndAlso binds tighter than OrElse, returnWholeResult alone also
                    ' keeps the variant.
                    If (pRoduct.Ordercode.GetPart("08").GetOption("09").Range.Min <= vFlowMaxLPH) AndAlso
                    (pRoduct.Ordercode.GetPart("08").GetOption("09").Range.Max >= vFlowMaxLPH) OrElse
                    returnWholeResult Then
                    Else
                        Continue While
                    End If
                End If

                ' 1 = m³/h; 39 = Pa
                SetTarget(volumeFlowMaxLitersPerSecond, Tools.Interchange.clsUnits.eUnit.m_h, pRoduct.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")))
                ' Unlike CalculateVFCSet, the flow target here is the maximum flow, not the
                ' acoustic flow.
                SetTarget(paValue, Tools.Interchange.clsUnits.eUnit.Pa, pRoduct.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")))

                If isVariable Then
                    ' The requested limits are written into the order code before the product
                    ' is made Activated.
                    pRoduct.Ordercode.GetPart("08").GetOption("01").SetCurrentSignatureValue(vFlowMinLPH, False)
                    pRoduct.Ordercode.GetPart("08").GetOption("02").SetCurrentSignatureValue(vFlowMaxLPH, False)
                Else
                    Try
                        ' A failure while writing option 09 is ignored, so the variant still
                        ' proceeds with whatever value option 09 already held.
                        pRoduct.Ordercode.GetPart("08").GetOption("09").SetCurrentSignatureValue(vFlowMaxLPH, False)
                    Catch ex As Exception
                    End Try
                    ' Bei der variablen Serie immer stark gedrosselte Druchführung nehmen, da Geometrie an- und abströmseitig senkrecht steht.
                    pRoduct.Ordercode.GetPart("05").GetOption("01").SetCurrent("F")
                    pRoduct.Ordercode.GetPart("05").GetOption("02").SetCurrent("0")
                End If

                ' Activation happens after both targets and the order code values are set, so the
                ' noise properties read next reflect them.
                pRoduct.SetCalculationState(CalculationState.Activated)

                ' Laden der Datensatzfelder in Variablen
                Dim row2 = result.NewRow()

                Dim m_serie As String = pRoduct.Ordercode.Serie
                Dim m_serieAlias As String = pRoduct.Ordercode.SerieAlias
                Dim m_dim As String = pRoduct.Ordercode.GetPart("02").CurrentPresentation

                ' Get Volumeflow for current combination
                Dim m_Vmin = pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Min
                Dim m_Vmax = pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Max

                ' Non-variable products take all four limits from option 09, so minimum and
                ' maximum share one range.
                Dim m_vRange As IVolumeFlowRange = New VolumeFlowRange()

                If isVariable Then

                    m_vRange.MinmalMin = pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Min
                    m_vRange.MinmalMax = pRoduct.Ordercode.GetPart("08").GetOption("01").Range.Max

                    m_vRange.MaximalMin = pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Min
                    m_vRange.MaximalMax = pRoduct.Ordercode.GetPart("08").GetOption("02").Range.Max

                Else

                    m_vRange.MinmalMin = pRoduct.Ordercode.GetPart("08").GetOption("09").Range.Min
                    m_vRange.MinmalMax = pRoduct.Ordercode.GetPart("08").GetOption("09").Range.Max

                    m_vRange.MaximalMin = pRoduct.Ordercode.GetPart("08").GetOption("09").Range.Min
                    m_vRange.MaximalMax = pRoduct.Ordercode.GetPart("08").GetOption("09").Range.Max

                    ' The minimum is set equal to the maximum for the non-variable case. This
                    ' value carries into later variants of the loop, where it is only read in the
                    ' variable branches.
                    vFlowMinLPH = vFlowMaxLPH

                End If

                ' Variable check: the minimum must lie between MinmalMin and MaximalMin, and the
                ' maximum between MinmalMax and MaximalMax. For non-variable products both checks
                ' pass automatically.
                Dim ismin As Boolean = Not isVariable OrElse (m_vRange.MinmalMin <= CDbl(vFlowMinLPH) AndAlso CDbl(vFlowMinLPH) <= m_vRange.MaximalMin)
                Dim ismax As Boolean = Not isVariable OrElse (m_vRange.MinmalMax <= CDbl(vFlowMaxLPH) AndAlso CDbl(vFlowMaxLPH) <= m_vRange.MaximalMax)

                ' returnWholeResult keeps the row even when the limit checks above fail.
                If returnWholeResult OrElse (ismin AndAlso ismax) Then

                    Dim radiatedNoise As Double = Double.NaN
                    Dim pTechPropItem As TechnicalProperty = Nothing
                    ' The property value is taken as found, so NaN can reach the If below, where
                    ' it becomes 0 and then an empty cell.
                    If pRoduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"), pTechPropItem) Then
                        radiatedNoise = pTechPropItem.Value
                    End If

                    Dim generatedNoise As Double = Double.NaN
                    Dim gTechPropItem As TechnicalProperty = Nothing
                    If pRoduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"), gTechPropItem) Then
                        generatedNoise = gTechPropItem.Value
                    End If

                    row2(COL_CALC_SERIES) = m_serie
                    row2(COL_CALC_SERIES_ALIAS) = m_serieAlias
                    row2(COL_CALC_DIMENSION) = pRoduct.Ordercode.GetPart("02").CurrentPresentation
                    row2(COL_CALC_VMIN) = New UnitValue(m_vRange.MinmalMin, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                    row2(COL_CALC_VMAX) = New UnitValue(m_vRange.MaximalMax, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False)
                    row2(COL_CALC_VMINMIN) = If(isVariable, New UnitValue(m_vRange.MinmalMin, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False), Nothing)
                    row2(COL_CALC_VMAXMIN) = If(isVariable, New UnitValue(m_vRange.MaximalMin, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False), Nothing)
                    row2(COL_CALC_VMINMAX) = If(isVariable, New UnitValue(m_vRange.MinmalMax, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False), Nothing)
                    row2(COL_CALC_VMAXMAX) = If(isVariable, New UnitValue(m_vRange.MaximalMax, Tools.Interchange.clsUnits.eUnit.NOUNIT, _SystemOfUnits, displaySystemOfUnits, displayCulture, False), Nothing)
                    row2(COL_CALC_GENERATED) = getIntegerOrEmptyString(If(Double.IsNaN(radiatedNoise), 0, radiatedNoise))
                    row2(COL_CALC_RADIATED) = getIntegerOrEmptyString(If(Double.IsNaN(generatedNoise), 0, generatedNoise))
                    If seriesList.Length = 1 AndAlso seriesIndex >= 0 Then
                        ' Here the sort keys are unpadded integers. SeriesSortInteger carries the
                        ' same index in an Integer column.
                        row2(COL_CALC_SERIES_SORT) = seriesIndex
                        row2(COL_CALC_SERIES_SORT_INTEGER) = seriesIndex
                    Else
                        row2(COL_CALC_SERIES_SORT) = Array.IndexOf(seriesList, m_serie)
                        row2(COL_CALC_SERIES_SORT_INTEGER) = Array.IndexOf(seriesList, m_serie)
                    End If
                    row2(COL_CALC_DIMENSION_SORT) = getDimensionSortString(m_dim)
                    row2(COL_CALC_OMIT_PRICE) = False
                    ' CInt rounds halves to even, so 2.5 l/s is stored as 2 and 3.5 l/s as 4.
                    row2(COL_CALC_VOLUME_FLOW) = CInt(volumeFlowMaxLitersPerSecond)
                    row2(COL_CALC_PRESSURE_DROP) = paValue
                    result.Rows.Add(row2)

                End If

            Catch ex As Exception
            End Try

        End While

        ' Same ordering as in CalculateVFCSet, returned as a new sorted table.
        result.DefaultView.Sort = String.Format("{0}, {1}", COL_CALC_SERIES_SORT, COL_CALC_DIMENSION_SORT)
        Return result.DefaultView.ToTable()
    End Function

    ''' <summary>
    ''' Thin wrapper that fixes the spectral type to radiated. It returns eight bands or Nothing.
    ''' </summary>
    Public Function CalculateRadiatedNoise(series As String, dimension As String, volumeFlow As Double, paValue As Integer) As Double() Implements IVFCCalculator.CalculateRadiatedNoise
        Return calculateNoise(series, dimension, volumeFlow, paValue, TYPE_RADIATED)
    End Function

    ''' <summary>
    ''' Thin wrapper that fixes the spectral type to generated. zeroValueCalculation also calls it
    ''' to get the generated spectrum it subtracts from.
    ''' </summary>
    Public Function CalculateGeneratedNoise(series As String, dimension As String, volumeFlow As Double, paValue As Integer) As Double() Implements IVFCCalculator.CalculateGeneratedNoise
        Return calculateNoise(series, dimension, volumeFlow, paValue, TYPE_GENERATED)
    End Function

    ''' <summary>
    ''' For series containing "Silenzio" the result comes from SilenzioAcousticCalculator. Every
    ''' other series gets the constant 9, and average and octave are not read on either path.
    ''' </summary>
    Function CalculateAverageInsertionLossRadiated(series As String, hasCladding As Boolean, average As Double, octave As Double(), vol As Double, size As String, _pValue As Double) As Double Implements IVFCCalculator.CalculateAverageInsertionLossRadiated

        If series.Contains("Silenzio") Then
            Dim calc As IAcousticCalculator = New SilenzioAcousticCalculator(series, ServiceLocator.Current.GetInstance(Of IAcousticVFCParamRepository)())
            Return calc.GetAverageInsertionLossRadiated_TZTA(hasCladding, size, vol, _pValue, size)
        Else
            Return 9

        End If


    End Function

    Function CalculateAverageInsertionLossGenerated(series As String, average As Double, octave As Double(), volumeFlow As Double) As Double Implements IVFCCalculator.CalculateAverageInsertionLossGenerated

    End Function

    ''' <summary>
    ''' Creates the empty result schema. Columns added without a type are String columns, which lets
    ''' RadiatedNoise and GeneratedNoise hold either a number or the empty string.
    ''' </summary>
    Public Function InitVFCSet() As DataTable Implements IVFCCalculator.InitVFCSet

        Dim result As New DataTable("VFCCalculationResult")
        With result
            ' Literal "Series", the same name as COL_CALC_SERIES, which the row writers use.
            .Columns.Add("Series")
            .Columns.Add(COL_CALC_SERIES_ALIAS)
            .Columns.Add(COL_CALC_DIMENSION)
            .Columns.Add(COL_CALC_VMIN, GetType(UnitValue))
            .Columns.Add(COL_CALC_VMAX, GetType(UnitValue))
            .Columns.Add(COL_CALC_VMINMIN, GetType(UnitValue))
            .Columns.Add(COL_CALC_VMAXMIN, GetType(UnitValue))
            .Columns.Add(COL_CALC_VMINMAX, GetType(UnitValue))
            .Columns.Add(COL_CALC_VMAXMAX, GetType(UnitValue))
            .Columns.Add(COL_CALC_RADIATED)
            .Columns.Add(COL_CALC_GENERATED)
            .Columns.Add(COL_CALC_PRICE)
            .Columns.Add(COL_CALC_DEFAULT_ORDERCODE_TEXT)
            .Columns.Add(COL_CALC_SERIES_SORT)
            .Columns.Add(COL_CALC_DIMENSION_SORT)
            .Columns.Add(COL_CALC_OMIT_PRICE, GetType(Boolean))
            .Columns.Add(COL_CALC_VOLUME_FLOW, GetType(Integer))
            .Columns.Add(COL_CALC_PRESSURE_DROP, GetType(Integer))
            .Columns.Add(COL_CALC_SERIES_SORT_INTEGER, GetType(Integer))
            .Columns.Add(COL_CALC_S, GetType(Integer))
            .Columns.Add(COL_CALC_SD, GetType(Integer))
        End With

        Return result

    End Function

#End Region

#Region "Local methods"

    ''' <summary>
    ''' Removes the suffixes anywhere in the name. Example: "XY-Lab" becomes "XY" and "XY-Vari-Lab"
    ''' becomes "XY".
    ''' </summary>
    Private Function getSeriesAlias(series As String) As String
        Return series.Replace("-Lab", "").Replace("-Vari", "")
    End Function

    ''' <summary>
    ''' Maps a series alias to the name under which its spectra are stored. Only RNS is redirected.
    ''' </summary>
    Private Function getSpectralQuerySeries(seriesAlias As String) As String
        Select Case seriesAlias
            Case "RNS"
                Return "RN"
            Case Else
                Return seriesAlias
        End Select
    End Function

    ''' <summary>
    ''' Returns the Size value used to query the spectral table. For series starting with TVJ the
    ''' size is rebuilt per type; every other series passes the dimension unchanged.
    ''' </summary>
    Private Function getSpectralQueryDimension(series As String, dimension As String, type As String) As String

        Dim query As String = String.Empty

        ' The dimension must contain "x" or "X" with integers on both sides, for example
        ' "400x500". Otherwise IndexOf returns -1 and the conversions that follow throw.
        If series.StartsWith("TVJ") Then
            Dim idx As Integer = dimension.IndexOf("x", StringComparison.InvariantCultureIgnoreCase)
            Dim width As Integer = dimension.Substring(0, idx)
            Dim height As Integer = dimension.Substring(idx + 1)
            ' Heights up to 600 map to 600, taller ones to 1000. Example: "400x500" gives width
            ' 400, height 500 and the value 600.
            Dim cuboid As Integer = If(height <= 600, 600, 1000)

            If type = TYPE_GENERATED Then
                ' Generated spectra are looked up by that value and the height, so "400x500"
                ' queries "600x500".
                query = String.Format("{0}x{1}", cuboid, height)
            ElseIf type = TYPE_RADIATED Then
                ' Nothing makes the filter use Size IS NULL, so TVJ radiated spectra come from
                ' rows with no size.
                query = Nothing
            ElseIf type = TYPE_CORRECTION Then
                ' Width-correction rows are keyed as value>width, so "400x500" queries "600>400".
                query = String.Format("{0}>{1}", cuboid, width)
            End If
        Else
            query = dimension
        End If

        Return query

    End Function

    ''' <summary>
    ''' For TVJ series the flow is divided by 3600 and by the face area in square metres taken from
    ''' the dimension, then clamped to 2..10. Example: 2880 and "400x500" give 2880 / (3600 × 0.4 ×
    ''' 0.5) = 4. Other series return the flow unchanged.
    ''' </summary>
    Private Function getSpectralQueryVolumeflow(series As String, dimension As String, volumeflow As Double) As Double
        Dim result As Double = volumeflow
        If series.StartsWith("TVJ") Then
            Dim acousticArea() As String = dimension.Split(New Char() {"x"c, "X"c}, StringSplitOptions.RemoveEmptyEntries)
            result = result / (3600 * (CDbl(acousticArea(0)) / 1000) * (CDbl(acousticArea(1)) / 1000))
            ' Clamping keeps the lookup value inside 2..10. Example: 9000 for "400x500" gives
            ' 12.5, which becomes 10.
            If result > 10 Then
                result = 10
            ElseIf result < 2 Then
                result = 2
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds a text key that sorts sizes numerically. Numbers are padded to five digits, and "WxH"
    ''' becomes padded H, then "x", then padded W. Example: "400x500" gives "00500x00400", so sizes
    ''' order by their second part first.
    ''' </summary>
    Private Function getDimensionSortString(dimension As String) As String

        Dim output As String = String.Empty

        ' Padding makes text order match numeric order: "125" becomes "00125", which sorts before
        ' "00315".
        If VBLang.IsNumeric(dimension) Then
            output = dimension.PadLeft(5, "0"c)
        ElseIf dimension.Contains("x") Then
            Dim parts() As String = dimension.Split("x"c)
            For i As Integer = 0 To parts.Length - 1
                parts(i) = getDimensionSortString(parts(i))
            Next
            output = String.Join("x", parts.Reverse())
        Else
            output = dimension
        End If

        Return output

    End Function

    ''' <summary>
    ''' Returns the eight-band spectrum for one operating point, or Nothing when the table holds no
    ''' rows around it. Silenzio series are computed analytically; other series are normalized, and
    ''' bilinear interpolation runs over the volume flow and pressure axes.
    ''' </summary>
    Private Function calculateNoise(series As String, dimension As String, volumeFlow As Double, paValue As Integer, type As String) As Double()
        ' Silenzio series skip the table lookup and the later TVJ width correction entirely.
        If series.Contains("Silenzio") Then
            Return CalculateNoiseAnalytical(series, dimension, volumeFlow, paValue, type)
        End If

        Dim result As Double()
        Dim spectralData As DataTable = _SpectralTable
        Dim octaveIndex As Integer = spectralData.Columns.IndexOf(COL_SPECTRAL_F63Hz)

        ' TVT shares TVJ spectra, and the "-Ex" and "-Easy" variants share the spectra of their
        ' base series, so the names are reduced before any lookup.
        If series.StartsWith("TVT") Then
            series = series.Replace("TVT", "TVJ")
        End If
        If series.EndsWith("-Ex") Then
            series = series.Substring(0, series.Length - 3)
        End If
        If series.EndsWith("-Easy") Then
            series = series.Substring(0, series.Length - 5)
        End If

        ' For TVJ this is built from the original dimension and the type, and it may be Nothing
        ' for radiated noise.
        Dim spectralQueryDimension As String = getSpectralQueryDimension(series, dimension, type)

        ' The flow bounds search also limits the pressure to the same side as the flow, and the
        ' pressure bounds search limits the flow the same way. Both therefore find grid corners
        ' that bracket the request on both axes.
        Dim vfBounds As Bounds = getBounds(spectralData, series, spectralQueryDimension, type, volumeFlow, paValue, EXP_MIN_V, EXP_MAX_V, volumeFlow)
        Dim paBounds As Bounds = getBounds(spectralData, series, spectralQueryDimension, type, volumeFlow, paValue, EXP_MIN_PA, EXP_MAX_PA, paValue)

        ' If either axis found nothing on both sides, no spectrum can be formed and Nothing is
        ' returned.
        If vfBounds.IsUndefined() OrElse paBounds.IsUndefined() Then
            result = Nothing
        ElseIf vfBounds.IsZero() AndAlso paBounds.IsZero() Then
            result = zeroValueCalculation(series, dimension, spectralQueryDimension, volumeFlow, paValue, spectralData, octaveIndex, vfBounds, paBounds)
        Else
            result = standardCalculation(series, spectralQueryDimension, type, spectralData, octaveIndex, vfBounds, paBounds)
        End If

        ' TVJ generated spectra get an extra per-band correction that depends on the width,
        ' interpolated over pressure only.
        If series.StartsWith("TVJ") AndAlso type = TYPE_GENERATED AndAlso result IsNot Nothing Then
            Dim coSpectralQueryDimension As String = getSpectralQueryDimension(series, dimension, TYPE_CORRECTION)
            ' Volume flow 0 is passed, so only correction rows at VolumeFlow 0 take part: the
            ' lower search uses VolumeFlow <= 0 and the upper search uses VolumeFlow = 0.
            Dim paBoundsCorrection As Bounds = getBounds(spectralData, series, coSpectralQueryDimension, TYPE_CORRECTION, 0, paValue, EXP_MIN_PA, EXP_MAX_PA, paValue)
            ApplyWidthCorrection(spectralData, series, coSpectralQueryDimension, paBoundsCorrection, result)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Delegates to SilenzioAcousticCalculator. The dimension must convert to an integer with CInt.
    ''' Types other than generated and radiated return the insertion loss octave.
    ''' </summary>
    Private Function CalculateNoiseAnalytical(serie As String, dimension As String, volumeFlow As Double, paValue As Integer, type As String) As Double()
        Dim result As Double()
        Dim calc As IAcousticCalculator = New SilenzioAcousticCalculator(serie, ServiceLocator.Current.GetInstance(Of IAcousticVFCParamRepository)())

        If type = TYPE_GENERATED Then
            result = calc.GetGeneratedOctaveSoundPowerLevel(CInt(dimension), paValue, volumeFlow, False, 0)
        ElseIf type = TYPE_RADIATED Then
            result = calc.GetRadiatedOctaveSoundPowerLevel(CInt(dimension), paValue, volumeFlow, False, 0)
        Else
            result = calc.GetInsertionLossOctave(CInt(dimension))
        End If


        Return result
    End Function

    ''' <summary>
    ''' Averages a spectrum through SilenzioAcousticCalculator. Any type other than generated or
    ''' radiated yields 0, which the result row shows as an empty cell.
    ''' </summary>
    Private Function CalculateAverageNoiseAnalytical(serie As String, dimension As String, octave As Double(), volumeFlow As Double, type As String) As Integer
        Dim result As Integer
        Dim calc As IAcousticCalculator = New SilenzioAcousticCalculator(serie, ServiceLocator.Current.GetInstance(Of IAcousticVFCParamRepository)())

        If type = TYPE_GENERATED Then
            ' Math.Round with 0 digits rounds halves to even, so 62.5 becomes 62 and 63.5 becomes
            ' 64.
            result = System.Math.Round(calc.GetAverageGeneratedSoundLevel(CInt(dimension), volumeFlow, octave, 0), 0)
        ElseIf type = TYPE_RADIATED Then
            result = System.Math.Round(calc.GetAverageRadiatedSoundLevel(False, octave), 0)
        Else
            result = 0
        End If

        Return result
    End Function



    ''' <summary>
    ''' Returns the generated spectrum minus the radiated row at the lower corner of both axes,
    ''' rounded per band. Example: generated 70 and radiated 48.6 in a band give 21.
    ''' </summary>
    Private Function zeroValueCalculation(series As String, originalDimension As String, queryDimension As String, volumeFlow As Double, paValue As Integer, spectralTable As DataTable, octaveIndex As Integer, vfBounds As Bounds, paBounds As Bounds) As Double()
        'Diese Sonderbehandlung ist nötig, da die Abfrage des Schnittpunkts der Spektren sonst zu ungenau würde

        Dim dimensionQuery As String = If(String.IsNullOrEmpty(queryDimension), FLT_SPECTRAL_SIZE_NULL, String.Format(FLT_SPECTRAL_SIZE, queryDimension))
        ' A radiated row matching the series, size, lower flow and lower pressure must exist,
        ' because First() throws on an empty match.
        Dim barrierDetail() As DataRow = spectralTable.Select(String.Format(FLT_SPECTRAL_FOR_NOISE, series, dimensionQuery, TYPE_RADIATED, vfBounds.lower.ToString(CultureInfo.InvariantCulture), paBounds.lower))
        ' The generated spectrum is computed afresh from the original dimension, so its own lookup
        ' goes through calculateNoise again.
        Dim resultGeneratedValues() As Double = CalculateGeneratedNoise(series, originalDimension, volumeFlow, paValue)
        Dim result(7) As Double
        For index As Integer = 0 To 7
            Dim value As Double = CDbl(barrierDetail.First()(octaveIndex + index))
            ' The subtraction is rounded to whole decibels per band, and the generated array must
            ' have at least eight entries.
            result(index) = System.Math.Round(resultGeneratedValues(index) - value)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Looks up the four corner rows around the operating point and interpolates each band first
    ''' along volume flow and then along pressure. Each corner must exist, since First() throws on
    ''' an empty match.
    ''' </summary>
    Private Function standardCalculation(series As String, dimension As String, type As String, spectralTable As DataTable, octaveIndex As Integer, vfBounds As Bounds, paBounds As Bounds) As Double()

        Dim dimensionQuery As String = If(String.IsNullOrEmpty(dimension), FLT_SPECTRAL_SIZE_NULL, String.Format(FLT_SPECTRAL_SIZE, dimension))

        ' The corners are lower flow with lower pressure, lower flow with upper pressure, upper
        ' flow with lower pressure, and upper flow with both upper.
        Dim barrierMinMin() As DataRow = spectralTable.Select(String.Format(FLT_SPECTRAL_FOR_NOISE, series, dimensionQuery, type, vfBounds.lower.ToString(CultureInfo.InvariantCulture), paBounds.lower))
        Dim barrierMinMax() As DataRow = spectralTable.Select(String.Format(FLT_SPECTRAL_FOR_NOISE, series, dimensionQuery, type, vfBounds.lower.ToString(CultureInfo.InvariantCulture), paBounds.upper))
        Dim barrierMaxMin() As DataRow = spectralTable.Select(String.Format(FLT_SPECTRAL_FOR_NOISE, series, dimensionQuery, type, vfBounds.upper.ToString(CultureInfo.InvariantCulture), paBounds.lower))
        Dim barrierMaxMax() As DataRow = spectralTable.Select(String.Format(FLT_SPECTRAL_FOR_NOISE, series, dimensionQuery, type, vfBounds.upper.ToString(CultureInfo.InvariantCulture), paBounds.upper))

        Dim result(7) As Double
        ' Example with both factors 2: minMin 50 and maxMin 60 give avgMin 55; minMax 54 and
        ' maxMax 64 give avgMax 59; the result is (59 − 55) / 2 + 55 = 57. Intermediate values are
        ' rounded to 5 decimals and the final value to a whole number.
        For index As Integer = 0 To 7
            Dim minMin As Double = CDbl(barrierMinMin.First()(octaveIndex + index))
            Dim minMax As Double = CDbl(barrierMinMax.First()(octaveIndex + index))
            Dim maxMin As Double = CDbl(barrierMaxMin.First()(octaveIndex + index))
            Dim maxMax As Double = CDbl(barrierMaxMax.First()(octaveIndex + index))

            'Mittelung über Luftmengendifferenz
            Dim avgMin As Double = System.Math.Round((maxMin - minMin) / vfBounds.factor + minMin, 5)
            ' Dividing by the factor equals multiplying by (requested − lower) / (upper − lower),
            ' which is plain linear interpolation.
            Dim avgMax As Double = System.Math.Round((maxMax - minMax) / vfBounds.factor + minMax, 5)

            'Mittelung über Druckdifferenz
            result(index) = System.Math.Round((avgMax - avgMin) / paBounds.factor + avgMin)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Finds the nearest table values at or below and at or above relevantValue, then derives the
    ''' interpolation factor. For the correction type the upper search uses the strict-greater
    ''' filter instead of a comparator.
    ''' </summary>
    Private Function getBounds(table As DataTable, series As String, dimension As String, type As String, volumeFlow As Double, paValue As Double, minFunction As String, maxFunction As String, relevantValue As Double) As Bounds
        Dim result As New Bounds

        ' Lower bound: the largest value among rows on the lower side of both flow and pressure.
        result.lower = getNoiseBounds(table, maxFunction, EXP_LESS_EQUAL, series, dimension, type, False, volumeFlow, paValue)
        If type = TYPE_CORRECTION Then
            ' The correction filter takes no comparator, so an empty string is passed and the
            ' strict-greater correction filter is used.
            result.upper = getNoiseBounds(table, minFunction, String.Empty, series, dimension, type, True, volumeFlow, paValue)
        Else
            result.upper = getNoiseBounds(table, minFunction, EXP_GREATER_EQUAL, series, dimension, type, True, volumeFlow, paValue)
        End If

        ' When only one side is found, both bounds take that side's value, so the interpolation
        ' returns that row unchanged.
        result.lower = If(Double.IsNaN(result.lower), result.upper, result.lower)
        result.upper = If(Double.IsNaN(result.upper), result.lower, result.upper)
        ' Equal bounds give factor 1. Otherwise the span is divided by the distance from lower to
        ' the requested value. Example: lower 100, upper 200, requested 150 gives 2. If the
        ' requested value equals lower but upper differs, the division by zero yields infinity,
        ' and the interpolations then return the lower row's value.
        result.factor = If(result.upper = result.lower, 1, System.Math.Round((result.upper - result.lower) / (relevantValue - result.lower), 6))

        Return result
    End Function

    ''' <summary>
    ''' Subtracts band by band in place over exactly eight entries, so both arrays need at least
    ''' eight elements.
    ''' </summary>
    Private Sub subtractFromOctave(octave1 As Double(), octave2 As Double())
        For i As Integer = 0 To 7
            octave1(i) -= octave2(i)
        Next
    End Sub

    ''' <summary>
    ''' Subtracts one value from each of the first eight bands, in place.
    ''' </summary>
    Private Sub subtractFromOctave(octave As Double(), value As Double)
        For i As Integer = 0 To 7
            octave(i) -= value
        Next
    End Sub

    ''' <summary>
    ''' Folds an eight-band spectrum into one rounded level. The spectrum is modified in place: the
    ''' system attenuation is subtracted, then for generated noise a flow-dependent correction, then
    ''' the band weights are applied and the energies summed.
    ''' </summary>
    Private Function getAverageNoise(serie As String, dimension As String, octave As Double(), volumeFlow As Double, type As String) As Integer
        If serie.Contains("Silenzio") Then
            Return CalculateAverageNoiseAnalytical(serie, dimension, octave, volumeFlow, type)
        End If

        ' A missing spectrum becomes 0, which the result row shows as an empty cell.
        If octave Is Nothing Then
            Return 0
        End If

        ' Changes the caller's array, so the same array must not be passed twice or it would be
        ' attenuated twice.
        subtractFromOctave(octave, _AttenuationOctave)
        Dim overall As Double

        'Additionaly substact correction value for empty channels
        If type = TYPE_GENERATED Then
            ' Example: 5000 gives 10 × log10(10) = 10, subtracted from every band; 250 gives about
            ' −3, which the check below skips.
            Dim emptinessCorrection As Double = (System.Math.Log10(volumeFlow / 500) * 10)
            ' Only flows of 500 or more produce a correction, so lower flows never raise the
            ' bands.
            If emptinessCorrection >= 0 Then
                subtractFromOctave(octave, emptinessCorrection)
            End If
        End If

        'Apply frequence filter and add energy
        Dim pressure As Double = 0
        ' Each band is weighted by NoiseFilter and turned into an energy term. Example: two bands
        ' at 60 after weighting add 2 × 10^6.
        For i As Integer = 0 To 7
            pressure += 10 ^ ((octave(i) + NoiseFilter(i)) / 10)
        Next

        'Convert to watt
        If pressure > 0 Then
            ' Dividing by Log10(10), which is 1, leaves the value unchanged. Example: 2 × 10^6
            ' gives 10 × 6.301 = 63.01.
            overall = 10 * (System.Math.Log10(pressure) / System.Math.Log10(10))
        Else
            overall = 0
        End If
        ' The level is rounded to a whole number with halves going to even, for example 63.01
        ' gives 63.
        Return System.Math.Round(overall)
    End Function

    ''' <summary>
    ''' Runs one aggregate over the spectral table and returns NaN when no row matches. For upper
    ''' correction searches the strict-greater filter replaces the comparator filter.
    ''' </summary>
    Private Function getNoiseBounds(table As DataTable, aggregation As String, comparator As String, series As String, dimension As String, type As String, isUpper As Boolean, volumeFlow As Double, paValue As Double) As Double
        Dim result As Double
        Dim query As String
        Dim dimensionQuery As String = If(String.IsNullOrEmpty(dimension), FLT_SPECTRAL_SIZE_NULL, String.Format(FLT_SPECTRAL_SIZE, dimension))

        ' The correction upper bound needs the exact volume flow and a pressure strictly above the
        ' request.
        If type = TYPE_CORRECTION AndAlso isUpper Then
            query = String.Format(FLT_SPECTRAL_FOR_BOUNDS_CORRECTION, series, dimensionQuery, TYPE_CORRECTION, volumeFlow.ToString(CultureInfo.InvariantCulture), paValue)
        Else
            query = String.Format(FLT_SPECTRAL_FOR_BOUNDS, series, dimensionQuery, type, comparator, volumeFlow.ToString(CultureInfo.InvariantCulture), paValue)
        End If

        ' Compute returns DBNull when the filter matches no rows, which is turned into NaN below.
        Dim temp As Object = table.Compute(aggregation, query)
        ' NaN marks a missing side for getBounds, which then copies the other side.
        If Not VBLang.IsDBNull(temp) Then
            result = CDbl(temp)
        Else
            result = Double.NaN
        End If

        Return result
    End Function

    ''' <summary>
    ''' Turns 0 into an empty string and boxes any other value, so zero levels appear as blank cells
    ''' in the String noise columns.
    ''' </summary>
    Private Function getIntegerOrEmptyString(value As Integer) As Object
        Return If(value = 0, String.Empty, CObj(value))
    End Function

    ''' <summary>
    ''' Adds a pressure-interpolated width correction to each band of octave in place. Nothing
    ''' changes when no correction rows exist for the series and query dimension.
    ''' </summary>
    Private Shared Sub ApplyWidthCorrection(spectralData As DataTable, series As String, queryDimension As String, paBounds As Bounds, ByRef octave As Double())

        Dim colSeries As Integer = spectralData.Columns.IndexOf(COL_SPECTRAL_SERIES)
        Dim colDimension As Integer = spectralData.Columns.IndexOf(COL_SPECTRAL_DIMENSION)
        Dim colType As Integer = spectralData.Columns.IndexOf(COL_SPECTRAL_TYPE)
        Dim colPaValue As Integer = spectralData.Columns.IndexOf(COL_SPECTRAL_PA_VALUE)
        Dim octaveIndex As Integer = spectralData.Columns.IndexOf(COL_SPECTRAL_F63Hz)

        ' Rows are filtered in memory with an ordinal string comparison against "WidthCorrection"
        ' and the query dimension, for example "600>400".
        Dim frozenBarrier As IEnumerable(Of DataRow) = spectralData.Rows.OfType(Of DataRow) _
            .Where(Function(row As DataRow) CStr(row(colSeries)) = series _
            AndAlso CStr(row(colType)) = "WidthCorrection" _
            AndAlso CStr(row(colDimension)) = queryDimension)

        ' Without matching rows the spectrum is returned unchanged.
        If frozenBarrier.Count > 0 Then

            ' Exactly one row must sit at the lower and one at the upper pressure bound; Single
            ' throws when there are none or several.
            Dim paMinRow As DataRow = frozenBarrier.Where(Function(row As DataRow) CDbl(row(colPaValue)) = paBounds.lower).Single()
            Dim paMaxRow As DataRow = frozenBarrier.Where(Function(row As DataRow) CDbl(row(colPaValue)) = paBounds.upper).Single()

            Dim valueMin, valueMax As Double

            For i As Integer = 0 To octave.Length - 1
                valueMin = CDbl(paMinRow(i + octaveIndex))
                valueMax = CDbl(paMaxRow(i + octaveIndex))
                ' Same interpolation as standardCalculation, rounded to whole decibels and added
                ' to the band. Example: rows 2 and 4 with factor 2 add 3.
                octave(i) += System.Math.Round(valueMin + (valueMax - valueMin) / paBounds.factor)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Writes a value into a product technical property, converting it through CurrentMetric unless
    ''' the unit's integer value is −1. The property must be a TechnicalProperty, because it is cast
    ''' to one.
    ''' </summary>
    Public Sub SetTarget(sourceValue As Double, sourceUnit As Tools.Interchange.clsUnits.eUnit, targetProperty As ITechnicalProperty)

        ' With unit integer value −1, the source value is stored unchanged and CurrentMetric is
        ' not used.
        CType(targetProperty, TechnicalProperty).Value = If(CInt(sourceUnit) = -1, sourceValue, _CurrentMetric.Value(sourceValue, sourceUnit))

    End Sub

#End Region

End Class
