' Builds the table of candidate volume flow controller variants (size, cladding, silencer), with
' their volume flow ranges and octave noise spectra, then filters it by the entered volume flows,
' pressure and noise limits. One shared instance keeps the last inputs and results, so
' CalculateVariants redoes only the stages whose inputs changed. InitSeries loads series records
' and spectral tables, and InitSeriesWithComponent derives volume flow ranges.
' CalculateVariantOctaves computes spectra per size and volume flow while a background thread may
' compute silencer spectra, and FillResultDataSet turns both caches into rows. Spectra come from
' acoustic calculators, from VFL formula parameters, or from interpolation in a tabulated pressure
' and volume flow grid.
Imports System.Text
Imports NLog
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Data.Models
Imports Tools
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataAccess
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models.Infrastructure
Imports CommonServiceLocator

''' <summary>
''' Provides VFC_Variant calculation for create orderCode results.
''' </summary>
''' <remarks></remarks>
Public Class VFCVariantCalculator

#Region "Enums and Delegates"

  ''' <summary>
  ''' Keys of the dictionary built by GetInterpolationTargetValues: the grid pressures and volume
  ''' flows just below and above the target, plus the divisors that InterpolateOctave and
  ''' ApplyWidthCorrection apply to the difference between them.
  ''' </summary>
  Private Enum KindOfThing
    LowPa = 0
    HighPa = 1
    FactorPa = 2
    LowVf = 3
    HighVf = 4
    FactorVf = 5
  End Enum

  ''' <summary>
  ''' The four grid corners that GetInterpolationOctaves reads, one for each pairing of the low or
  ''' high volume flow with the low or high pressure; InterpolateOctave combines them bilinearly.
  ''' </summary>
  Friend Enum InterpolationRowType
    LowVFLowPa = 0
    LowVFHighPa = 1
    HighVFLowPa = 2
    HighVFHighPa = 3
  End Enum

  Public Enum NewValueType
    None = 0
    ConstantVolumeFlow = 1
    VolumeFlowMin = 2
    VolumeFlowMax = 3
    GeneratedNoise = 4
    RadiatedNoise = 5
    DeltaP = 6
    Component = 7
  End Enum

  Friend Enum VariantNames
    Base = 0
    Silencer = 1
    Cladding = 2
    SilencerAndCladding = 3
  End Enum

  Public Enum VolumeFlowTypes
    MinMin = 0
    MaxMin = 1
    MinMax = 2
    MaxMax = 3
  End Enum

  Public Delegate Function GetSilencerDataDelegate(Data As Dictionary(Of String, Double)) As Dictionary(Of String, ISilencerData)

#End Region

#Region "Private Fields"

  Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(VFCVariantCalculator).FullName)
  Private Shared ReadOnly LogTypeName As String = "VFCVariantCalculator"

  ''' <summary>
  ''' Octave band centre frequencies that name the eight band columns in CreateResultTable and
  ''' CreateAcousticsTable. Values below 1000 become names like "F63Hz", and larger ones are divided
  ''' by 1000, so 2000 becomes "F2kHz".
  ''' </summary>
  Public Shared Frequencies As Integer() = New Integer() {63, 125, 250, 500, 1000, 2000, 4000, 8000}

  ''' <summary>
  ''' The single instance whose fields carry the cache between calls. It is created lazily by
  ''' GetFilteredResultsCountAndData and replaced by Reset, so every caller shares one set of cached
  ''' inputs and results.
  ''' </summary>
  Private Shared Calc As VFCVariantCalculator

  ''' <summary>
  ''' Last DataSet produced by FillResultDataSet. It is handed back unchanged when no input changed,
  ''' and Nothing forces a full recalculation.
  ''' </summary>
  Private m_CalculatedDataCache As DataSet = Nothing
  ''' <summary>
  ''' Spectral rows for the current series, loaded in InitSeries. GetSpectralData overwrites its
  ''' DefaultView filter and sort on every call, so the view state is shared between consecutive
  ''' spectrum calculations.
  ''' </summary>
  Private m_SpectralTable As DataTable = Nothing
  ''' <summary>
  ''' System attenuation rows; AddResult sums the octaves of all rows into one attenuation octave
  ''' for every result row.
  ''' </summary>
  Private m_SystemAttenuationTable As DataTable = Nothing

  ''' <summary>
  ''' Series name used for change detection, stored with "RNS" folded to "RN".
  ''' CalculateVolumeFlowRanges also reads it to pick its special cases.
  ''' </summary>
  Private m_Series As String = Nothing
  Private m_SeriesIsAtex As Boolean = False
  ''' <summary>
  ''' One record per size of the current series. InitSeriesWithComponent and
  ''' CalculateVolumeFlowRanges write the computed volume flow ranges back into these objects, and
  ''' the later stages read them from there.
  ''' </summary>
  Private m_SeriesDataObjects As List(Of ISeriesData) = New List(Of ISeriesData)
  Private m_SeriesDistinctSizes As List(Of String) = New List(Of String)
  ''' <summary>
  ''' True when the first record's default silencer starts with "T". In that case silencer variants
  ''' come from CalculateVariantOctaves, and CalculateVariants starts no background silencer
  ''' calculation.
  ''' </summary>
  Private m_SeriesWithVFCSilencers As Boolean = True
  ''' <summary>
  ''' Spectra cache, keyed by size text, then by the rounded volume flow (input times 3.6), then by
  ''' variant key, then by acoustic type. CalculateVariantOctaves rebuilds it, and FillResultDataSet
  ''' must look it up with exactly the same size, volume flow and key strings.
  ''' </summary>
  Private m_SeriesVariantsBySizeAndVolumeFlow As Dictionary(Of String, Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave)))) = Nothing

  Private m_OrderCode As String = Nothing
  ''' <summary>
  ''' Component used for the cached ranges. Only ControlComponent, Controller and Actuator are
  ''' compared when deciding whether it changed.
  ''' </summary>
  Private m_Component As IComponentData = Nothing
  ''' <summary>
  ''' Cladding filter from the input. In FillResultDataSet the value 2 suppresses the variant keys
  ''' without "D", and the value 1 suppresses the "D" and "-D" keys.
  ''' </summary>
  Private m_CladdingFilter As Integer = 0
  ''' <summary>
  ''' Silencer filter text. The code tests it for prefixes "o", "m" and "o,m" and for the exact
  ''' value "o".
  ''' </summary>
  Private m_SilencerFilter As String = Nothing
  ''' <summary>
  ''' Silencer spectra from the background calculation, keyed by the integer size before any "-",
  ''' then by volume flow, then by silencer name, then by acoustic type.
  ''' </summary>
  Private m_SilencersBySizeAndVolumeFlow As Dictionary(Of Integer, Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave)))) = Nothing

  ''' <summary>
  ''' Snapshot of the last volume flow inputs; NaN marks a value that was not entered. m_DeltaP also
  ''' feeds the Silenzio noise formulas in AddResult.
  ''' </summary>
  Private m_ConstantVolumeFlow As Boolean
  Private m_VolumeFlowMin As Double = Double.NaN
  Private m_VolumeFlowMax As Double = Double.NaN
  Private m_DeltaP As Double = Double.NaN
  ''' <summary>
  ''' Binding data of the current call. AddResult reads its ControllerData.VolumeFlowMax, which is
  ''' the binding's own value even when a cloned input is being evaluated.
  ''' </summary>
  Private m_DataObject As IVolumeflowControllerBindingData = Nothing


#End Region

#Region "Constructor"

  ''' <summary>
  ''' Instances come only from Reset or from the lazy creation in GetFilteredResultsCountAndData.
  ''' </summary>
  Private Sub New()
  End Sub

#End Region

#Region "Public Static Methods"

  ''' <summary>
  ''' Replaces the instance, so the next call finds m_Series and m_CalculatedDataCache empty and
  ''' recomputes every stage.
  ''' </summary>
  Public Shared Sub Reset()
    Calc = New VFCVariantCalculator()
  End Sub

  ''' <summary>
  ''' Computes or reuses the variant DataSet for the binding's own controller data, then narrows the
  ''' SERIESDATA view with BuildFilter and returns how many rows remain visible.
  ''' </summary>
  Public Shared Function GetFilteredResultsCountAndData(bindingData As IVolumeflowControllerBindingData, orderCodeChanged As Boolean, ByRef calculatedData As DataSet) As Integer
    If VFCVariantCalculator.Calc Is Nothing Then
      VFCVariantCalculator.Calc = New VFCVariantCalculator()
    End If
    ' calculatedData is set to the cached DataSet itself, so the filter set next applies to the
    ' same instance later calls receive, and each call replaces the previous RowFilter.
    VFCVariantCalculator.Calc.CalculateVariants(bindingData, bindingData.ControllerData, orderCodeChanged, calculatedData)
    With bindingData.ControllerData
      calculatedData.Tables("SERIESDATA").DefaultView.RowFilter = VFCVariantCalculator.BuildFilter(.ConstantVolumeFlow, .VolumeFlowMin, .VolumeFlowMax, .VolumeFlowMinCold, .VolumeFlowMaxCold, .GeneratedNoiseMax, .RadiatedNoiseMax, .DeltaP, .SeriesData.Series)
    End With

    ' An empty filter string shows all rows, so with no usable inputs the count equals the number
    ' of computed variants.
    Return calculatedData.Tables("SERIESDATA").DefaultView.Count
  End Function

  ''' <summary>
  ''' Same as the other overload, but volume flows, component and filters come from cloneData. The
  ''' order code, flange and material flags still come from bindingData, so alternative inputs can
  ''' be tried against the binding's own order code.
  ''' </summary>
  Public Shared Function GetFilteredResultsCountAndData(bindingData As IVolumeflowControllerBindingData, cloneData As IVolumeFlowControllerData, orderCodeChanged As Boolean, ByRef calculatedData As DataSet) As Integer
    If VFCVariantCalculator.Calc Is Nothing Then
      VFCVariantCalculator.Calc = New VFCVariantCalculator()
    End If
    VFCVariantCalculator.Calc.CalculateVariants(bindingData, cloneData, orderCodeChanged, calculatedData)
    With cloneData
      calculatedData.Tables("SERIESDATA").DefaultView.RowFilter = VFCVariantCalculator.BuildFilter(.ConstantVolumeFlow, .VolumeFlowMin, .VolumeFlowMax, .VolumeFlowMinCold, .VolumeFlowMaxCold, .GeneratedNoiseMax, .RadiatedNoiseMax, .DeltaP, .SeriesData.Series)
    End With

    Return calculatedData.Tables("SERIESDATA").DefaultView.Count
  End Function

  ''' <summary>
  ''' Builds the DataView expression from the inputs, joining each condition with " AND " and
  ''' cutting the trailing one. If every input is NaN or the noise limits are not positive, the
  ''' result is empty and nothing is filtered out.
  ''' </summary>
  Private Shared Function BuildFilter(InputConstantVolumeFlow As Boolean, InputVolumeFlowMin As Double, InputVolumeFlowMax As Double, InputVolumeFlowColdMin As Double, InputVolumeFlowColdMax As Double, InputGeneratedNoise As Double, InputRadiatedNoise As Double, InputDeltaP As Double, series As String) As String
    Dim builder As New StringBuilder
    ' The warm maximum and cold maximum are summed and passed as both maximum and cold maximum.
    ' For example, max 100 and cold max 50 give 150, rounded in appendVolumeFlowFilter to 540; if
    ' either is NaN the sum is NaN and both conditions are dropped.
    appendVolumeFlowFilter(InputConstantVolumeFlow, InputVolumeFlowMin, InputVolumeFlowMax + InputVolumeFlowColdMax, InputVolumeFlowColdMin, InputVolumeFlowMax + InputVolumeFlowColdMax, series, builder)

    If Not Double.IsNaN(InputDeltaP) Then
      ' The pressure must lie inside the row's range. Invariant culture keeps "." as decimal
      ' separator, which the DataView expression parser requires.
      builder.AppendFormat(" DeltaPMin <= {0} AND DeltaPMax >= {0} AND ", InputDeltaP.ToString(System.Globalization.CultureInfo.InvariantCulture))
    End If

    ' Noise limits of zero or less count as "not set" and add no condition.
    If Not Double.IsNaN(InputGeneratedNoise) AndAlso InputGeneratedNoise > 0 Then
      builder.AppendFormat(" GenLP <= {0} AND ", InputGeneratedNoise.ToString(System.Globalization.CultureInfo.InvariantCulture))
    End If

    If Not Double.IsNaN(InputRadiatedNoise) AndAlso InputRadiatedNoise > 0 Then
      builder.AppendFormat(" RadLP <= {0} AND ", InputRadiatedNoise.ToString(System.Globalization.CultureInfo.InvariantCulture))
    End If

    Dim result = builder.ToString()

    ' Every clause ends in " AND ", so only the last one is removed. For example "GenLP <= 40 AND
    ' " becomes "GenLP <= 40".
    If result.EndsWith(" AND ") Then
      result = result.Remove(result.LastIndexOf(" AND "))
    End If

    Return result
  End Function

  ''' <summary>
  ''' Appends range conditions for each entered volume flow, after multiplying by 3.6 and rounding.
  ''' For TVM series, warm values are matched against MinMax..MaxMax and cold values against
  ''' ColdMin..MaxMin; for other series, the minimum is matched against MinMin..MaxMin and the
  ''' maximum against MinMax..MaxMax. Example: non-TVM, constant, max 50 gives "MinMin &lt;= 180 AND
  ''' MaxMin &gt;= 180 AND ".
  ''' </summary>
  Private Shared Sub appendVolumeFlowFilter(InputConstantVolumeFlow As Boolean, InputVolumeFlowMin As Double, InputVolumeFlowMax As Double, _
                                            InputVolumeFlowColdMin As Double, InputVolumeFlowColdMax As Double, series As String, _
                                            builder As StringBuilder)
    If series.StartsWith("TVM") Then
      ' With a constant volume flow only the maximum is tested, against the single range that
      ' applies to it.
      If InputConstantVolumeFlow Then
        If Not Double.IsNaN(InputVolumeFlowMax) Then
          builder.AppendFormat("MinMax <= {0} AND MaxMax >= {0} AND ", Math.Round(InputVolumeFlowMax * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If
      Else
        If Not Double.IsNaN(InputVolumeFlowMin) Then
          builder.AppendFormat("MinMax <= {0} AND MaxMax >= {0} AND ", Math.Round(InputVolumeFlowMin * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If

        If Not Double.IsNaN(InputVolumeFlowMax) Then
          builder.AppendFormat("MinMax <= {0} AND MaxMax >= {0} AND ", Math.Round(InputVolumeFlowMax * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If

        ' A cold minimum of 0 adds no condition, while the cold maximum is tested whenever it is
        ' not NaN.
        If Not Double.IsNaN(InputVolumeFlowColdMin) AndAlso Not InputVolumeFlowColdMin = 0 Then
          builder.AppendFormat("ColdMin <= {0} AND MaxMin >= {0} AND ", Math.Round(InputVolumeFlowColdMin * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If

        If Not Double.IsNaN(InputVolumeFlowColdMax) Then
          builder.AppendFormat("ColdMin <= {0} AND MaxMin >= {0} AND ", Math.Round(InputVolumeFlowColdMax * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If
      End If
    Else
      If InputConstantVolumeFlow Then
        If Not Double.IsNaN(InputVolumeFlowMax) Then
          builder.AppendFormat("MinMin <= {0} AND MaxMin >= {0} AND ", Math.Round(InputVolumeFlowMax * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If
      Else
        If Not Double.IsNaN(InputVolumeFlowMin) Then
          builder.AppendFormat("MinMin <= {0} AND MaxMin >= {0} AND ", Math.Round(InputVolumeFlowMin * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If

        If Not Double.IsNaN(InputVolumeFlowMax) Then
          builder.AppendFormat("MinMax <= {0} AND MaxMax >= {0} AND ", Math.Round(InputVolumeFlowMax * 3.6).ToString(System.Globalization.CultureInfo.InvariantCulture))
        End If
      End If
    End If
  End Sub

#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Compares the new inputs with the cached snapshot, reruns only the affected stages in the order
  ''' series, ranges, silencers, octaves, table, and returns the cached DataSet through
  ''' calculatedData.
  ''' </summary>
  Private Sub CalculateVariants(bindingData As IVolumeflowControllerBindingData, volumeflowData As IVolumeFlowControllerData, orderCodeChanged As Boolean, ByRef calculatedData As DataSet)
    m_DataObject = bindingData
    ' The series is compared case-insensitively after folding "RNS" to "RN", so switching between
    ' RN and RNS counts as a new series only if the ATEX flag also changes.
    Dim isNewSeries As Boolean = (String.Compare(m_Series, If(volumeflowData.SeriesData.Series = "RNS", "RN", volumeflowData.SeriesData.Series), StringComparison.InvariantCultureIgnoreCase) <> 0 OrElse m_SeriesIsAtex <> volumeflowData.SeriesData.IsAtex)
    ' A new series forces orderCodeChanged to True, so the octave stage below reruns.
    orderCodeChanged = If(orderCodeChanged, True, isNewSeries)

    Dim isNewCladdingFilter As Boolean = (m_CladdingFilter <> volumeflowData.CladdingType)

    ' Changes in other component fields, such as torque or excluded sizes, do not trigger a
    ' recalculation by themselves.
    Dim isNewComponent As Boolean = (m_Component Is Nothing OrElse m_Component.ControlComponent <> volumeflowData.ComponentData.ControlComponent OrElse m_Component.Controller <> volumeflowData.ComponentData.Controller OrElse m_Component.Actuator <> volumeflowData.ComponentData.Actuator)
    Dim isNewVfc As Boolean = (m_ConstantVolumeFlow <> volumeflowData.ConstantVolumeFlow)
    ' Object.Equals boxes the doubles and uses Double.Equals, which treats NaN as equal to NaN.
    ' Two empty inputs therefore count as unchanged, whereas "=" would report every NaN as
    ' different.
    Dim isNewVolumeFlow As Boolean = (Not (Object.Equals(m_VolumeFlowMax, volumeflowData.VolumeFlowMax) AndAlso Object.Equals(m_VolumeFlowMin, volumeflowData.VolumeFlowMin)))
    ' Double.Equals is used for the same NaN reason as the volume flow comparison.
    Dim isNewVfcValue As Boolean = (Not m_DeltaP.Equals(volumeflowData.DeltaP))

    ' String.Compare treats two Nothing values as equal but Nothing and "" as different, so
    ' clearing the filter from Nothing to "" triggers a recalculation.
    Dim isNewSilencerFilter As Boolean = (String.Compare(m_SilencerFilter, volumeflowData.SilencerfilterResult, StringComparison.InvariantCultureIgnoreCase) <> 0)

    ' When nothing changed and a cache exists, no stage runs and the previous DataSet is returned.
    If (isNewSeries OrElse orderCodeChanged OrElse isNewCladdingFilter OrElse isNewComponent OrElse isNewVfc OrElse isNewVolumeFlow OrElse isNewVfcValue OrElse isNewSilencerFilter OrElse m_CalculatedDataCache Is Nothing) Then
      ' InitSeries must run before InitSeriesWithComponent, because the latter iterates the record
      ' list it builds.
      If (isNewSeries) Then
        'Series und Daten zu allen Größen einlesen
        InitSeries(volumeflowData)
      End If

      ' The ranges depend on component, volume flows and the constant flag; the later octave stage
      ' filters sizes by these ranges.
      If (isNewSeries OrElse isNewComponent OrElse isNewVfc OrElse isNewVolumeFlow) Then
        'Volumenstrombereiche in Abhängigkeit zum Bauteil bestimmen
        InitSeriesWithComponent(volumeflowData.ComponentData, volumeflowData.VolumeFlowMin, volumeflowData.VolumeFlowMax, volumeflowData.ConstantVolumeFlow)
      End If

      ' Both stay Nothing when no background calculation is started, and the Join below is then
      ' skipped.
      Dim thread As System.Threading.Thread = Nothing
      Dim silencerCalcProvider As VFCSilencerCalculation = Nothing
      If (isNewSeries OrElse isNewComponent OrElse isNewVfc OrElse isNewVolumeFlow OrElse isNewSilencerFilter) Then
        ' The filter is stored here, before CalculateVariantOctaves and FillResultDataSet read it.
        ' If only the order code or cladding changed, the stored filter stays as it was.
        m_SilencerFilter = volumeflowData.SilencerfilterResult
        ' External silencer spectra are needed only when the series has no built-in "T" silencers,
        ' the filter is non-empty and not exactly "o", and records exist.
        If (Not m_SeriesWithVFCSilencers AndAlso Not String.IsNullOrEmpty(m_SilencerFilter) AndAlso m_SilencerFilter <> "o" AndAlso m_SeriesDataObjects.Count > 0) Then
          'Schalldämpferdaten in Abhängigkeit der zu erwartenden Volumenstrombereiche einlesen
          Dim silencerDataList As New Dictionary(Of Integer, List(Of Double))
          Dim size As Integer
          For Each seriesData In m_SeriesDataObjects
            If (seriesData.CanHaveSilencer) Then
              ' The size key is the integer before any "-", so "200-300" gives 200. A non-numeric
              ' size text makes CInt throw.
              size = If(seriesData.BasicSize.Contains("-"), CInt(seriesData.BasicSize.Substring(0, seriesData.BasicSize.IndexOf("-"c))), CInt(seriesData.BasicSize))
              If (Not silencerDataList.ContainsKey(size)) Then
                silencerDataList.Add(size, New List(Of Double))
              End If

              ' Same formula as the non-TVM resolvedVolumeflow in FillResultDataSet, so silencer
              ' results are keyed by the same volume flow the table lookup uses. With an entered
              ' maximum every record gets the same value; with NaN each record adds its own
              ' VolumeFlowMaxMax.
              Dim vfValue As Double = If(Double.IsNaN(volumeflowData.VolumeFlowMax), seriesData.VolumeFlowMaxMax, Math.Round(volumeflowData.VolumeFlowMax * 3.6))
              If Not silencerDataList(size).Contains(vfValue) Then
                silencerDataList(size).Add(vfValue)
              End If
            End If
          Next

          ' The provider receives the series, the flange flags, the size to volume flow map and
          ' the filter, and its SilencerOctaves are read after the thread ends.
          silencerCalcProvider = New VFCSilencerCalculation
          silencerCalcProvider.Series = m_Series
          silencerCalcProvider.IsFlangedAtBothEnds = bindingData.IsFlangedAtBothEnds
          silencerCalcProvider.HasRaisedEdgeAtBothEnds = bindingData.HasRaisedEdgeAtBothEnds
          silencerCalcProvider.SeriesData = silencerDataList
          silencerCalcProvider.SilencerFilter = m_SilencerFilter
          ' The silencer calculation runs in parallel with CalculateVariantOctaves; neither
          ' touches the other's data until the Join.
          thread = New System.Threading.Thread(AddressOf silencerCalcProvider.GetSilencerData)
          thread.Start()
        Else
          ' Clearing the old silencer spectra keeps FillResultDataSet from adding silencer rows
          ' computed for earlier inputs.
          If (Not m_SilencersBySizeAndVolumeFlow Is Nothing) Then
            m_SilencersBySizeAndVolumeFlow.Clear()
          End If
        End If
      End If

      'calculate variants and its volumeflows
      Dim ordercode As String = bindingData.ControllerData.GetOrderCode().CurrentPresentation
      ' The octaves are recomputed for any change except a silencer filter change on series whose
      ' default silencer does not start with "T". Only for "T" series does the filter decide which
      ' silencer variants CalculateVariantOctaves builds.
      If (orderCodeChanged OrElse isNewSeries OrElse isNewCladdingFilter OrElse isNewComponent OrElse isNewVfc OrElse isNewVolumeFlow OrElse isNewVfcValue OrElse (isNewSilencerFilter AndAlso volumeflowData.SeriesData.DefaultSilencer.StartsWith("T"))) Then
        'nur neu berechnen, wenn ...
        m_CladdingFilter = volumeflowData.CladdingType
        ' Flange, raised edge, stainless steel and lip seal flags always come from bindingData,
        ' even when volumeflowData is a clone.
        CalculateVariantOctaves(volumeflowData, volumeflowData.ConstantVolumeFlow, bindingData.IsFlangedAtBothEnds, bindingData.HasRaisedEdgeAtBothEnds, bindingData.IsStainlessSteel, bindingData.HasLipSeal, ordercode)
      End If

      'warten, bis Schalldämpferdaten komplett berechnet sind
      If (Not thread Is Nothing) Then
        ' Join must finish before SilencerOctaves is read and before FillResultDataSet uses
        ' m_SilencersBySizeAndVolumeFlow.
        thread.Join()
        m_SilencersBySizeAndVolumeFlow = silencerCalcProvider.SilencerOctaves
      End If

      'calculate DataSet for parser
      m_CalculatedDataCache = Me.FillResultDataSet(volumeflowData)
    End If

    ' The same DataSet instance is returned until an input changes.
    calculatedData = m_CalculatedDataCache
  End Sub


  ''' <summary>
  ''' Formats an external silencer name for the Series column by inserting a space after the leading
  ''' letters and shortening the dimension part. Example: "XY125/500x200" gives "+XY 125/x200". A
  ''' name without "/" gives "+" with the name unchanged, and empty names or names starting with "T"
  ''' give "".
  ''' </summary>
  Private Function GetSilencerDisplayName(Name As String) As String
    'Dämpfer-Bezeichnung auffüllen
    Dim result As String
    If (Not String.IsNullOrEmpty(Name) AndAlso Not Name.StartsWith("T")) Then
      Dim parts() As String = Name.Split("/"c)
      ' The space goes after position 2 when the third character is a digit, otherwise after
      ' position 3, so the name needs at least three characters.
      parts(0) = parts(0).Insert(If(IsNumeric(parts(0).Chars(2)), 2, 3), " ")
      result = "+" & If(parts.Length > 1, parts(0) & "/x" & parts(1).Split("x"c)(1), Name)
    Else
      result = String.Empty
    End If
    Return result
  End Function

  ''' <summary>
  ''' Adds one row to SERIESDATA for a variant, optionally combined with a silencer. It copies the
  ''' record's volume flow and pressure ranges and writes insertion loss, radiated and generated
  ''' octaves. Each octave block is followed by two numbers at offsets 8 and 9, which land in the LP
  ''' and ABS columns of the CreateResultTable layout.
  ''' </summary>
  Private Sub AddResult(ByRef Table As DataTable, ByRef Indeces As Dictionary(Of AcousticTypes, Integer), SeriesData As ISeriesData, VariantName As String, VariantData As Dictionary(Of AcousticTypes, Octave), SilencerName As String, SilencerData As Dictionary(Of AcousticTypes, Octave), vfData As IVolumeFlowControllerData, volumeflow As Double, deltaP As Double)
    Dim row As DataRow

    Dim resolver As VolumeflowMapping = Nothing
    ' The calculator choice matches CalculateVariantOctaves, so it also tells which cladding key
    ' form this variant was stored under.
    Dim acousticCalculator As IAcousticCalculator = Me.ResolveAcousticCalculator(resolver, vfData, SeriesData)

    Dim orderCode As IOrderCode = vfData.GetOrderCode()

    ' Cladding is recognised from the variant name. Calculator series use "-D" and table series
    ' use "D" after the series name stripped of "-Easy" and "-Ex". For example, series "ABC-Easy"
    ' without calculator and variant "ABCD-Easy" start with "ABCD" and count as cladding.
    Dim variantWithCladding As Boolean = VariantName.StartsWith(SeriesData.Series.Replace("-Easy", "").Replace("-Ex", "") & If(acousticCalculator IsNot Nothing, "-D", "D"))
    Dim variantWithSilencer As Boolean = Not String.IsNullOrEmpty(SilencerName)

    Dim SilencerOrderCodeText As String
    If variantWithSilencer Then
      ' Silencer names starting with "T" get "/" and the controller size appended for the order
      ' code column.
      SilencerOrderCodeText = SilencerName
      'Zusatz-Daten für Dämpfer-Bezeichnung
      If SilencerName.StartsWith("T") Then SilencerOrderCodeText &= "/" & SeriesData.BasicSize
    Else
      SilencerOrderCodeText = String.Empty
    End If

    'Daten in die Ergebnistabelle eintragen
    row = Table.NewRow
    row("SeriesBase") = SeriesData.Series
    row("Series") = VariantName & GetSilencerDisplayName(SilencerName)
    row("Size") = SeriesData.BasicSize
    row("WithCladding") = variantWithCladding
    row("WithSilencer") = variantWithSilencer
    ' TVM rows get MinMin 0, while the record's real minimum goes to ColdMin, which
    ' appendVolumeFlowFilter tests for TVM cold values.
    row("MinMin") = If(SeriesData.Series.Contains("TVM"), 0, SeriesData.VolumeFlowMinMin)
    row("ColdMin") = SeriesData.VolumeFlowMinMin
    row("MaxMin") = SeriesData.VolumeFlowMaxMin
    row("MinMax") = SeriesData.VolumeFlowMinMax
    row("MaxMax") = SeriesData.VolumeFlowMaxMax
    row("DeltaPMin") = SeriesData.DeltaPaMin
    row("DeltaPMax") = SeriesData.DeltaPaMax
    row("OrderCodeControllerSize") = SeriesData.BasicSize
    row("OrderCodeSilencer") = SilencerOrderCodeText
    row("Price") = ""
    ' A fresh GUID per row, so IDs change whenever the table is recalculated.
    row("ID") = Guid.NewGuid.ToString

    'calculate system attenuation octave
    Dim systemAttenuation As Octave = New Octave()
    ' The attenuation octave is the sum of the octaves read from column 2 onward of every system
    ' attenuation row.
    For Each sysAttRow As DataRow In m_SystemAttenuationTable.Rows
      systemAttenuation += Octave.FromDataRow(sysAttRow, 2)
    Next

    'add insertion loss to row
    Dim insertionLoss As Octave = Nothing
    ' For built-in "T" silencers the insertion loss stored with the variant is used; otherwise the
    ' external silencer's insertion loss is used, if there is one.
    If Not String.IsNullOrEmpty(SeriesData.DefaultSilencer) AndAlso SeriesData.DefaultSilencer.StartsWith("T") AndAlso VariantData.ContainsKey(AcousticTypes.InsertionLoss) Then
      'insertion loss of the VFC silencer variants takes precedence over the silencer data
      insertionLoss = VariantData(AcousticTypes.InsertionLoss)
    ElseIf Not SilencerData Is Nothing Then
      ' External silencer data must contain an InsertionLoss entry, or the dictionary lookup
      ' throws.
      insertionLoss = SilencerData(AcousticTypes.InsertionLoss)
    End If
    If (Not insertionLoss Is Nothing) Then
      ' Insertion loss is rounded to whole values, and its LP and ABS columns are set to 0 because
      ' no summary level applies.
      insertionLoss.RoundValues(0)
      Octave.ToDataRow(insertionLoss, Indeces(AcousticTypes.InsertionLoss), row)
      row(Indeces(AcousticTypes.InsertionLoss) + 8) = 0
      row(Indeces(AcousticTypes.InsertionLoss) + 9) = 0
    End If

    'add radiated to row
    Dim radiated As Octave = Nothing
    If VariantData.ContainsKey(AcousticTypes.Radiated) Then
      radiated = VariantData(AcousticTypes.Radiated)
      Octave.ToDataRow(radiated, Indeces(AcousticTypes.Radiated), row)
      If (Not acousticCalculator Is Nothing) Then
        If (SeriesData.Series = "TVM") Then
          ' For TVM the pressure-level summary goes to LP and the gap between power and pressure
          ' level goes to ABS.
          row(Indeces(AcousticTypes.Radiated) + 8) = radiated.LPA
          row(Indeces(AcousticTypes.Radiated) + 9) = radiated.LWA - radiated.LPA

        ElseIf (SeriesData.Series = "TA-Silenzio" Or SeriesData.Series = "TZ-Silenzio") Then
          ' For Silenzio ABS is fixed at 9, and LP is the calculator's radiated LWA minus that
          ' same 9.
          row(Indeces(AcousticTypes.Radiated) + 9) = 9
          ' The order code's part "01", option "01" is switched to "D" or "None" before the
          ' calculator call and stays switched afterwards, so the order code reflects the last row
          ' processed.
          orderCode.GetPart("01").GetOption("01").SetCurrent(If(variantWithCladding, "D", "None"))
          row(Indeces(AcousticTypes.Radiated) + 8) = acousticCalculator.CalcLWA_Radiated(variantWithCladding, SeriesData.BasicSize, volumeflow, m_DeltaP) - 9
        Else
          ' Other calculator series store the rounded LWA and let the calculator derive ABS from
          ' the level and band values.
          row(Indeces(AcousticTypes.Radiated) + 8) = Math.Round(radiated.LWA, 0)
          row(Indeces(AcousticTypes.Radiated) + 9) = acousticCalculator.GetAverageInsertionLossRadiated(radiated.LWA, radiated.ToArray())
        End If
      Else
        ' Without a calculator the LP is the LWA after subtracting the system attenuation, and ABS
        ' is fixed at 9.
        row(Indeces(AcousticTypes.Radiated) + 8) = (radiated - systemAttenuation).LWA
        row(Indeces(AcousticTypes.Radiated) + 9) = 9
      End If
    End If

    'add generated to row
    Dim generated As Octave = Nothing
    If VariantData.ContainsKey(AcousticTypes.Generated) Then
      generated = VariantData(AcousticTypes.Generated)
      If Not SilencerData Is Nothing Then
        ' With an external silencer, the generated spectrum after the insertion loss is combined
        ' logarithmically with the silencer's own generated noise. This relies on insertionLoss
        ' having been taken from the silencer data above.
        generated = Octave.AddLogarithmic(generated - insertionLoss, SilencerData(AcousticTypes.Generated))
      End If
      Octave.ToDataRow(generated, Indeces(AcousticTypes.Generated), row)

      If (SeriesData.Series = "VFL") Then
        ' VFL correction term. For 1000 it is 4.377*3 - 27.185 = -14.05, which takes the branch
        ' with ABS 8; the term becomes non-negative only above roughly 1.62 million.
        Dim vfGenerated As Double = 4.377 * Math.Log10(volumeflow) - 27.185
        If vfGenerated >= 0 Then
          row(Indeces(AcousticTypes.Generated) + 8) = (generated - (systemAttenuation + vfGenerated)).LWA
          row(Indeces(AcousticTypes.Generated) + 9) = Math.Round(8 + vfGenerated)
        Else
          row(Indeces(AcousticTypes.Generated) + 8) = (generated - systemAttenuation).LWA
          row(Indeces(AcousticTypes.Generated) + 9) = 8
        End If
      ElseIf (Not acousticCalculator Is Nothing) Then
        If (SeriesData.Series = "TVM") Then
          row(Indeces(AcousticTypes.Generated) + 8) = Math.Round(generated.LPA)
          row(Indeces(AcousticTypes.Generated) + 9) = generated.LWA - generated.LPA

        ElseIf (SeriesData.Series = "TA-Silenzio" Or SeriesData.Series = "TZ-Silenzio") Then
          ' Silenzio uses separate formulas for rows with and without a silencer. In both cases
          ' the computed insertion loss goes to ABS and is subtracted from the calculator's LWA
          ' for LP.
          If variantWithSilencer Then
            Dim silenceGenerated As Double = acousticCalculator.GetAverageInsertionLossGenerated_TZTA_TS(SeriesData.Series, SeriesData.BasicSize, volumeflow, m_DeltaP)
            row(Indeces(AcousticTypes.Generated) + 9) = silenceGenerated
            row(Indeces(AcousticTypes.Generated) + 8) = acousticCalculator.CalcLWA_Generated_TS(SeriesData.Series, SeriesData.BasicSize, volumeflow, m_DeltaP) - silenceGenerated
          Else
            Dim nullGenerated As Double = acousticCalculator.GetAverageInsertionLossGenerated_TZTA(SeriesData.Series, SeriesData.BasicSize, volumeflow, m_DeltaP)
            row(Indeces(AcousticTypes.Generated) + 8) = acousticCalculator.CalcLWA_Generated_TZTA(SeriesData.Series, SeriesData.BasicSize, volumeflow, m_DeltaP) - nullGenerated
            row(Indeces(AcousticTypes.Generated) + 9) = nullGenerated
          End If
        Else
          ' Other calculator series store the rounded LWA and the calculator's averaged insertion
          ' loss.
          row(Indeces(AcousticTypes.Generated) + 8) = Math.Round(generated.LWA)
          row(Indeces(AcousticTypes.Generated) + 9) = acousticCalculator.GetAverageInsertionLossGenerated(generated.LWA, generated.ToArray())
        End If
      Else
        ' Table-based series use 10*log10(volume flow / 500). The volume flow is the binding's
        ' maximum times 3.6, or the record's VolumeFlowMaxMax when none is entered. Example: 1000
        ' gives 3.01, so LP subtracts attenuation raised by 3.01 and ABS becomes round(11.01) =
        ' 11; 250 gives -3.01, so ABS is 8.
        Dim vfPart As Double = Math.Log10((If(Double.IsNaN(m_DataObject.ControllerData.VolumeFlowMax), SeriesData.VolumeFlowMaxMax, Math.Round(m_DataObject.ControllerData.VolumeFlowMax * 3.6))) / 500) * 10
        If (vfPart >= 0) Then
          row(Indeces(AcousticTypes.Generated) + 8) = (generated - (systemAttenuation + vfPart)).LWA
          row(Indeces(AcousticTypes.Generated) + 9) = Math.Round(8 + vfPart)
        Else
          row(Indeces(AcousticTypes.Generated) + 8) = (generated - systemAttenuation).LWA
          row(Indeces(AcousticTypes.Generated) + 9) = 8
        End If
      End If
    End If

    Table.Rows.Add(row)
  End Sub

  ''' <summary>
  ''' Creates the empty SERIESDATA table. For each AcousticTypes member, in enum order, it adds
  ''' eight band columns followed by LP and ABS, all prefixed with the first three letters of the
  ''' member name. AddResult relies on LP and ABS sitting at offsets 8 and 9 from the 63 Hz column.
  ''' </summary>
  Private Shared Function CreateResultTable() As DataTable
    Dim result As New DataTable("SERIESDATA")

    With result.Columns
      .Add("SeriesBase", GetType(String))               'z.B. TVA
      .Add("Series", GetType(String))                   'z.B. TVA+S
      .Add("Size", GetType(String))                     'z.B. 200 / 112x112
      .Add("WithCladding", GetType(Boolean))
      .Add("WithSilencer", GetType(Boolean))
      .Add("MinMin", GetType(Integer))
      .Add("MaxMin", GetType(Integer))
      .Add("MinMax", GetType(Integer))
      .Add("MaxMax", GetType(Integer))
      .Add("DeltaPMin", GetType(Double))
      .Add("DeltaPMax", GetType(Double))
      For Each e In System.Enum.GetNames(GetType(AcousticTypes))
        Dim e2 As String = e.Substring(0, 3)
        For Each frq In VFCVariantCalculator.Frequencies
          ' Band columns are added without a type and so hold strings, for example "GenF63Hz" and
          ' "GenF1kHz"; only the LP and ABS columns are Double.
          .Add(e2 & If(frq < 1000, String.Format("F{0}Hz", frq), String.Format("F{0}kHz", frq / 1000)))
        Next
        .Add(e2 & "LP", GetType(Double))

        .Add(e2 & "ABS", GetType(Double))
      Next
      .Add("OrderCodeControllerSize", GetType(String))
      .Add("OrderCodeSilencer", GetType(String))
      .Add("Price", GetType(String))
      .Add("ID", GetType(String))
      ' ColdMin is appended last, after ID, and is read by name, so its position does not matter.
      .Add("ColdMin", GetType(Integer))
    End With
    Return result
  End Function
  ''' <summary>
  ''' Turns the spectra caches into SERIESDATA rows according to the cladding and silencer filters,
  ''' then adds a VOLUMEFLOWRANGES table with one row per record. Sizes with no spectra at the
  ''' resolved volume flow produce no rows.
  ''' </summary>
  Private Function FillResultDataSet(vfData As IVolumeFlowControllerData) As DataSet
    Dim calculatedData As New DataSet
    Dim table As DataTable = VFCVariantCalculator.CreateResultTable

    ' The filter text decides which row kinds are added. A prefix "o" admits rows without a
    ' silencer; a prefix "m" or "o,m" admits rows with one. Cladding filter 2 blocks the keys
    ' without "D", and 1 blocks the "D" keys.
    Dim addWithCladding As Boolean = (m_CladdingFilter <> 2) AndAlso m_SilencerFilter.StartsWith("o")
    Dim addWithoutCladding As Boolean = (m_CladdingFilter <> 1) AndAlso m_SilencerFilter.StartsWith("o")
    Dim addWithCladdingAndSilencer As Boolean = (m_CladdingFilter <> 2) AndAlso (m_SilencerFilter.StartsWith("m") OrElse m_SilencerFilter.StartsWith("o,m"))
    Dim addWithoutCladdingAndSilencer As Boolean = (m_CladdingFilter <> 1) AndAlso (m_SilencerFilter.StartsWith("m") OrElse m_SilencerFilter.StartsWith("o,m"))
    ' Start column of each octave block, passed to AddResult so Octave.ToDataRow and the +8/+9
    ' offsets hit the right cells.
    Dim indeces As New Dictionary(Of AcousticTypes, Integer)
    indeces.Add(AcousticTypes.Generated, table.Columns.IndexOf("GenF63Hz"))
    indeces.Add(AcousticTypes.Radiated, table.Columns.IndexOf("RadF63Hz"))
    indeces.Add(AcousticTypes.InsertionLoss, table.Columns.IndexOf("InsF63Hz"))

    Dim vfMap As VolumeflowMapping
    For Each seriesData As ISeriesData In m_SeriesDataObjects
      ' The excluded size is compared as a single string to the record's size.
      If (seriesData.BasicSize <> m_Component.ExcludedSizes) Then
        ' Same exclusion as in CalculateVariantOctaves and must stay in step with it. EN records
        ' with a non-blank control component are skipped when the number after "x" exceeds 300, so
        ' "500x400" is skipped. A size without "x" is parsed whole.
        If (seriesData.Series.StartsWith("EN") AndAlso Not String.IsNullOrEmpty(m_Component.ControlComponent.Trim)) AndAlso CInt(seriesData.BasicSize.Substring(seriesData.BasicSize.IndexOf("x") + 1)) > 300 Then
          Continue For
        End If

        Dim seriesBase As String
        Dim seriesSfx As String
        ' Splits the series into base and suffix exactly as CalculateVariantOctaves does, so the
        ' keys built in the Select Case match the stored ones. For example "ABC-Easy" gives "ABC"
        ' and "-Easy"; ATEX series without a dash get "-Ex"; Silenzio names stay whole.
        If (seriesData.Series.Contains("-") AndAlso Not seriesData.Series.Contains("Silenzio")) Then
          seriesBase = seriesData.Series.Substring(0, seriesData.Series.IndexOf("-"))
          seriesSfx = seriesData.Series.Substring(seriesData.Series.IndexOf("-"))
        ElseIf (seriesData.IsAtex) Then
          seriesBase = seriesData.Series
          seriesSfx = "-Ex"
        Else
          seriesBase = seriesData.Series
          seriesSfx = String.Empty
        End If

        Dim resolvedVolumeflow As Double = 0

        ' TVM sizes are keyed by the warm volume flow from MapVolumeflows, the same value
        ' CalculateVariantOctaves takes from its resolver.
        If (seriesBase.Contains("TVM")) Then
          vfMap = Nothing
          resolvedVolumeflow = Me.GetTVMVolumeflow(seriesData, vfMap, vfData)
        Else
          ' Non-TVM key: the maximum times 3.6 and rounded, or the record's VolumeFlowMaxMax when
          ' no maximum is entered, the same rule CalculateVariantOctaves uses.
          resolvedVolumeflow = If(Double.IsNaN(m_VolumeFlowMax), seriesData.VolumeFlowMaxMax, Math.Round(m_VolumeFlowMax * 3.6))
        End If

        Dim variants As Dictionary(Of String, Dictionary(Of AcousticTypes, Octave)) = Nothing
        ' Each level is checked before indexing, so sizes that CalculateVariantOctaves skipped are
        ' passed over instead of throwing.
        If (Not m_SeriesVariantsBySizeAndVolumeFlow Is Nothing AndAlso _
            m_SeriesVariantsBySizeAndVolumeFlow.ContainsKey(seriesData.BasicSize) AndAlso _
            m_SeriesVariantsBySizeAndVolumeFlow(seriesData.BasicSize).Count > 0 AndAlso _
            m_SeriesVariantsBySizeAndVolumeFlow(seriesData.BasicSize).ContainsKey(resolvedVolumeflow) AndAlso _
            m_SeriesVariantsBySizeAndVolumeFlow(seriesData.BasicSize)(resolvedVolumeflow).Count > 0) Then

          variants = m_SeriesVariantsBySizeAndVolumeFlow(seriesData.BasicSize)(resolvedVolumeflow)
        End If

        If (Not variants Is Nothing) Then
          'daten festlegen für Schalldämpfer und Schalldämpfer mit Mantelblech
          Dim silencers As Dictionary(Of String, Dictionary(Of AcousticTypes, Octave)) = Nothing
          ' External silencer spectra are keyed by an integer size. A non-numeric prefix such as
          ' "200x100" gives 0, and such sizes get no external silencer rows.
          Dim sizeText As String = If(seriesData.BasicSize.Contains("-"), seriesData.BasicSize.Substring(0, seriesData.BasicSize.IndexOf("-"c)), seriesData.BasicSize)
          Dim size As Integer = If(IsNumeric(sizeText), CInt(sizeText), 0)
          If (Not m_SilencersBySizeAndVolumeFlow Is Nothing AndAlso size <> 0 AndAlso _
              m_SilencersBySizeAndVolumeFlow.ContainsKey(size) AndAlso _
              m_SilencersBySizeAndVolumeFlow(size).Count > 0 AndAlso _
              m_SilencersBySizeAndVolumeFlow(size).ContainsKey(resolvedVolumeflow) AndAlso _
              m_SilencersBySizeAndVolumeFlow(size)(resolvedVolumeflow).Count > 0) Then

            silencers = m_SilencersBySizeAndVolumeFlow(size)(resolvedVolumeflow)
          End If

          ' Each stored variant key is matched against the four key forms. Plain keys give a row
          ' without silencer plus one row per external silencer. Keys with "+DefaultSilencer" give
          ' one row naming the built-in silencer, with its insertion loss taken from the variant
          ' spectra.
          For Each [variant] In variants
            Select Case [variant].Key
              Case seriesBase & seriesSfx
                If (addWithCladding) Then
                  Me.AddResult(table, indeces, seriesData, [variant].Key, [variant].Value, Nothing, Nothing, vfData, resolvedVolumeflow, m_DeltaP)
                End If
                If (addWithCladdingAndSilencer AndAlso silencers IsNot Nothing) Then
                  For Each silencer In silencers
                    Me.AddResult(table, indeces, seriesData, [variant].Key, [variant].Value, silencer.Key, silencer.Value, vfData, resolvedVolumeflow, m_DeltaP)
                  Next
                End If
              ' Both "D" and "-D" forms are accepted because the table-based branch stores "D"
              ' keys and the calculator branches store "-D" keys.
              Case seriesBase & "D" & seriesSfx, seriesBase & "-D" & seriesSfx
                If (addWithoutCladding) Then
                  Me.AddResult(table, indeces, seriesData, [variant].Key, [variant].Value, Nothing, Nothing, vfData, resolvedVolumeflow, m_DeltaP)
                End If
                If (addWithoutCladdingAndSilencer AndAlso silencers IsNot Nothing) Then
                  For Each silencer In silencers
                    Me.AddResult(table, indeces, seriesData, [variant].Key, [variant].Value, silencer.Key, silencer.Value, vfData, resolvedVolumeflow, m_DeltaP)
                  Next
                End If
              Case seriesBase & seriesSfx & "+" & seriesData.DefaultSilencer
                If (addWithCladdingAndSilencer) Then
                  Me.AddResult(table, indeces, seriesData, [variant].Key, [variant].Value, seriesData.DefaultSilencer, Nothing, vfData, resolvedVolumeflow, m_DeltaP)
                End If
              Case seriesBase & "D" & seriesSfx & "+" & seriesData.DefaultSilencer, seriesBase & "-D" & seriesSfx & "+" & seriesData.DefaultSilencer
                If (addWithoutCladdingAndSilencer) Then
                  Me.AddResult(table, indeces, seriesData, [variant].Key, [variant].Value, seriesData.DefaultSilencer, Nothing, vfData, resolvedVolumeflow, m_DeltaP)
                End If
            End Select
          Next
        End If
      End If
    Next

    calculatedData.Tables.Add(table)

    'add table of volumeflowsfrom 0 - 10 m³/s to parse input
    Dim volumeflowRanges As DataTable = CreateVolumeFlowRangesTable()

    ' One row per record, with the four range values divided by 3.6 and rounded, undoing the 3.6
    ' scaling used for the cached ranges.
    If (Not m_SeriesDataObjects Is Nothing) Then
      For Each seriesData As ISeriesData In m_SeriesDataObjects
        'result row
        volumeflowRanges.Rows.Add(New Object() { _
                         Math.Round(seriesData.VolumeFlowMinMin / 3.6), _
                         Math.Round(seriesData.VolumeFlowMaxMin / 3.6), _
                         Math.Round(seriesData.VolumeFlowMinMax / 3.6), _
                         Math.Round(seriesData.VolumeFlowMaxMax / 3.6)})
      Next
    End If

    calculatedData.Tables.Add(volumeflowRanges)

    Return calculatedData
  End Function


  ''' <summary>
  ''' Loads the series records, their distinct sizes and the spectral and attenuation tables for a
  ''' new series. If the repository yields no records, it throws InvalidOperationException.
  ''' </summary>
  Private Sub InitSeries(controllerData As IVolumeFlowControllerData)
    ' Stored with the same "RNS" to "RN" folding that CalculateVariants uses for comparison, so a
    ' repeated call sees no series change.
    m_Series = If(controllerData.SeriesData.Series = "RNS", "RN", controllerData.SeriesData.Series)
    m_SeriesIsAtex = controllerData.SeriesData.IsAtex

    m_SeriesDataObjects = New List(Of ISeriesData)
    m_SeriesDistinctSizes = New List(Of String)

    ' Records are kept in repository order; the first one supplies the internal series name and
    ' the default silencer rule below.
    For Each seriesData In controllerData.SeriesDataRepository.Values
      m_SeriesDataObjects.Add(seriesData)
      If (Not m_SeriesDistinctSizes.Contains(seriesData.BasicSize)) Then
        m_SeriesDistinctSizes.Add(seriesData.BasicSize)
      End If
    Next

    If (m_SeriesDataObjects.Count > 0) Then
      Dim seriesNames As New List(Of String)

      ' Spectral rows are loaded for the internal name and its "D", "TS" and "TX" forms, which
      ' GetSpectralData then selects by filter.
      seriesNames.Add(String.Format("{0}", m_SeriesDataObjects(0).SeriesInternal))
      seriesNames.Add(String.Format("{0}D", m_SeriesDataObjects(0).SeriesInternal))
      seriesNames.Add(String.Format("{0}TS", m_SeriesDataObjects(0).SeriesInternal))
      seriesNames.Add(String.Format("{0}TX", m_SeriesDataObjects(0).SeriesInternal))

      Dim whereCondition As IWhereCondition = New InCondition(VFC_SpectralLegacy.Column.Series, seriesNames)
      m_SpectralTable = Zalnero.GetLegacy_VFC_Spectral(whereCondition).ToTable()
      m_SystemAttenuationTable = Zalnero.GetLegacy_VFC_SystemAttenuation().ToTable()

      'if the default silencer starts with "T", the VFC length of the generated octaves are retrieved from the existing variants
      m_SeriesWithVFCSilencers = m_SeriesDataObjects(0).DefaultSilencer.StartsWith("T")

    Else
      ' With no records there is nothing to calculate, and the later stages index record 0.
      Throw New InvalidOperationException()
    End If
  End Sub

  ''' <summary>
  ''' Stores the component and volume flow inputs and writes fresh volume flow ranges into every
  ''' record. Component-independent records and VFL take their raw Volume1 and Volume5 values;
  ''' excluded or blocked records get zero ranges.
  ''' </summary>
  Private Sub InitSeriesWithComponent(Component As IComponentData, VolumeFlowMin As Double, VolumeFlowMax As Double, ConstantVolumeFlow As Boolean)
    m_Component = Component
    m_ConstantVolumeFlow = ConstantVolumeFlow
    m_VolumeFlowMax = VolumeFlowMax
    m_VolumeFlowMin = VolumeFlowMin

    If (m_SeriesDataObjects.Count > 0) Then
      Dim data As ISeriesData
      For i As Integer = 0 To m_SeriesDataObjects.Count - 1
        data = m_SeriesDataObjects(i)

        ' Records marked DoNotCalculateWithComponent and VFL bypass the component formula
        ' entirely.
        If (Not data.DoNotCalculateWithComponent AndAlso data.Series <> "VFL") Then
          Dim isRNS As Boolean = String.Compare(data.Series, "RNS", StringComparison.InvariantCultureIgnoreCase) = 0
          ' A control component of exactly one space counts as "no controller", and only then is
          ' an RNS record calculated.
          Dim isnoControler As Boolean = String.Compare(m_Component.ControlComponent, " ", StringComparison.InvariantCultureIgnoreCase) = 0

          ' An entered maximum is passed times 3.6 and rounded; a NaN maximum stays NaN, which
          ' CalculateVolumeFlowRanges treats like 0.
          If m_Component IsNot Nothing AndAlso data.BasicSize <> m_Component.ExcludedSizes AndAlso (Not isRNS OrElse isnoControler) Then
            'Volumenstrombereiche ausgehend in Abhängigkeit zum maximal erwarteten Volumenstrom bestimmen
            CalculateVolumeFlowRanges(Math.Round(VolumeFlowMax * 3.6), ConstantVolumeFlow, data, Component)
          Else
            ' Zero ranges make CalculateVariantOctaves skip the record, because any positive
            ' maximum exceeds a VolumeFlowMaxMax of 0.
            data.VolumeFlowMinMin = 0
            data.VolumeFlowMinMax = 0
            data.VolumeFlowMaxMin = 0
            data.VolumeFlowMaxMax = 0
          End If
        Else
          ' Minimum and maximum ranges both span Volume1 to Volume5.
          data.VolumeFlowMinMin = data.Volume1
          data.VolumeFlowMaxMin = data.Volume5
          data.VolumeFlowMinMax = data.Volume1
          data.VolumeFlowMaxMax = data.Volume5
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds m_SeriesVariantsBySizeAndVolumeFlow. Records are dropped for component, size, flange,
  ''' material and range rules; the rest get spectra for the base variant, the cladding variant and,
  ''' when enabled, built-in silencer variants. These come from the acoustic calculator, from the
  ''' VFL formula, or from the spectral table.
  ''' </summary>
  Private Sub CalculateVariantOctaves(volumeflowData As IVolumeFlowControllerData, IsConstant As Boolean, IsFlangedAtBothEnds As Boolean, HasRaisedEdgeAtBothEnds As Boolean, IsStainlessSteel As Boolean, HasLipSeal As Boolean, ordercode As String)
    'filtered controller data
    m_DeltaP = volumeflowData.DeltaP
    ' The inputs are stored so that AddResult and FillResultDataSet see the same values these
    ' octaves were computed with.
    m_VolumeFlowMin = volumeflowData.VolumeFlowMin
    m_VolumeFlowMax = volumeflowData.VolumeFlowMax

    'flag whether the generated octaves of the silencer variants are necessary
    Dim withSilencers As Boolean = (m_SeriesDataObjects(0).CanHaveSilencer AndAlso m_SeriesWithVFCSilencers AndAlso (m_SilencerFilter.StartsWith("o,m") OrElse m_SilencerFilter.StartsWith("m")))

    'Info: VolumeFlowMin m³/h => VolumeFlowMin/3,6 m³/s
    '      VolumeFlowMax m³/h => VolumeFlowMax/3,6 m³/s
    '      VolumeFlow m³/h => VolumeFlow/3,6 m³/s
    m_SeriesVariantsBySizeAndVolumeFlow = New Dictionary(Of String, Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave))))()
    Dim seriesBase, seriesSfx As String

    Dim vfMin, vfMax, vfCold As Double

    For Each data As ISeriesData In m_SeriesDataObjects
      'build octaves for all variants
      If (m_Component Is Nothing OrElse (data.Torque <= m_Component.Torque AndAlso data.BasicSize <> m_Component.ExcludedSizes)) Then
        If (m_Component IsNot Nothing) Then
          ' Keeps the same EN size limit as FillResultDataSet; RNS records are dropped whenever a
          ' control component is set.
          If (data.Series.StartsWith("EN") AndAlso Not String.IsNullOrEmpty(m_Component.ControlComponent.Trim)) AndAlso CInt(data.BasicSize.Substring(data.BasicSize.IndexOf("x") + 1)) > 300 Then
            Continue For
          ElseIf (data.Series.StartsWith("RNS") AndAlso Not String.IsNullOrEmpty(m_Component.ControlComponent.Trim)) Then
            Continue For
          End If
        End If

        ' For order codes starting "TVM-S" sizes above 200 are skipped; CDbl requires a numeric
        ' size text here.
        If (ordercode.StartsWith("TVM-S")) AndAlso (CDbl(data.BasicSize) > 200) Then
          Continue For
        End If

        'If flange or raised edge on this side, then don't use size 80
        If (data.Series.StartsWith("RNS") AndAlso (IsFlangedAtBothEnds OrElse HasRaisedEdgeAtBothEnds)) Then
          Continue For
        End If

        'Size 80.HL with stainless steel and lip seal: max volumeflow 360m³/h
        If (data.Series.StartsWith("RN") AndAlso data.BasicSize = "80" AndAlso IsStainlessSteel AndAlso HasLipSeal) Then
          ' Size 80 is also skipped for any series when either end is flanged or has a raised
          ' edge.
          Continue For
        ElseIf (data.BasicSize = "80") AndAlso (IsFlangedAtBothEnds OrElse HasRaisedEdgeAtBothEnds) Then
          Continue For
        End If

        ' The maximum times 3.6 and rounded, for example 100 to 360, or the record's own
        ' VolumeFlowMaxMax when none is entered. It must lie within
        ' VolumeFlowMinMax..VolumeFlowMaxMax, or the record is skipped.
        vfMax = If(Double.IsNaN(volumeflowData.VolumeFlowMax), data.VolumeFlowMaxMax, Math.Round(volumeflowData.VolumeFlowMax * 3.6))

        If (vfMax < data.VolumeFlowMinMax OrElse vfMax > data.VolumeFlowMaxMax) Then
          Continue For
        End If

        If (Not IsConstant) Then
          ' For variable flow the minimum must also fit VolumeFlowMinMin..VolumeFlowMaxMin;
          ' without an entered minimum the record's VolumeFlowMaxMin is used, which passes its own
          ' check.
          vfMin = If(Double.IsNaN(volumeflowData.VolumeFlowMin), data.VolumeFlowMaxMin, Math.Round(volumeflowData.VolumeFlowMin * 3.6))

          If (vfMin < data.VolumeFlowMinMin OrElse vfMin > data.VolumeFlowMaxMin) Then
            Continue For
          End If

          ' The cold volume flow is taken from the cold maximum or the record's VolumeFlowMaxMax;
          ' for variable flow it is set only for TVM series.
          If (data.Series.Contains("TVM")) Then
            vfCold = If(Double.IsNaN(volumeflowData.VolumeFlowMaxCold), data.VolumeFlowMaxMax, Math.Round(volumeflowData.VolumeFlowMaxCold * 3.6))
          End If
        Else
          vfCold = If(Double.IsNaN(volumeflowData.VolumeFlowMaxCold), data.VolumeFlowMaxMax, Math.Round(volumeflowData.VolumeFlowMaxCold * 3.6))
        End If

        ' Base and suffix split identical to FillResultDataSet; the two must stay in step because
        ' they build the dictionary keys.
        If (data.Series.Contains("-") AndAlso Not data.Series.Contains("Silenzio")) Then
          seriesBase = data.Series.Substring(0, data.Series.IndexOf("-"))
          seriesSfx = data.Series.Substring(data.Series.IndexOf("-"))
        ElseIf (data.IsAtex) Then
          seriesBase = data.Series
          seriesSfx = "-Ex"
        Else
          seriesBase = data.Series
          seriesSfx = String.Empty
        End If

        Dim resolver As VolumeflowMapping = Nothing
        Dim variants = New Dictionary(Of String, Dictionary(Of AcousticTypes, Octave))

        ' For TVM the resolver is filled by MapVolumeflows, and its warm value replaces vfMax.
        ' This keeps the cache key equal to what GetTVMVolumeflow returns in FillResultDataSet.
        Dim acousticCalculator As IAcousticCalculator = Me.ResolveAcousticCalculator(resolver, volumeflowData, data)
        If (Not resolver Is Nothing) Then
          vfMax = resolver.VolumeflowWarm
          vfCold = resolver.VolumeflowCold
        End If

        If (Not acousticCalculator Is Nothing) Then
          If (data.Series = "TVM") Then
            ' If neither warm nor cold maximum was entered, the cold value from MapVolumeflows is
            ' halved, for example 1000 to 500.
            If (Double.IsNaN(volumeflowData.VolumeFlowMaxCold) AndAlso Double.IsNaN(volumeflowData.VolumeFlowMax)) Then
              vfCold = vfCold / 2
            End If

            'Rein- mit Mantelblech und Radial-Expansionswinkel (YTVD)
            variants.Add(seriesBase & seriesSfx, GetOctavesTVM(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, False, False))

            'Rein- mit Mantelblech und Radial-Expansionswinkel (YTVD)
            If (data.CanHaveCladding) Then
              ' Calculator series store the cladding variant under "-D" plus the suffix; AddResult
              ' and FillResultDataSet expect that form for them.
              variants.Add(seriesBase & "-D" & seriesSfx, GetOctavesTVM(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, True, False))
            End If

            'Rein- mit Mantelblech und mit Schalldämpfer (YTVS) mit den NMÜ des Schalldämpfers
            If (withSilencers) Then
              ' Built-in silencer variants are keyed with "+" and the default silencer name, and
              ' their spectra include the insertion loss.
              variants.Add(seriesBase & seriesSfx & "+" & data.DefaultSilencer, GetOctavesTVM(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, False, True))
            End If

            'Rein- mit Mantelblech und mit Schalldämpfer (YTVDS) mit den NMÜ des Schalldämpfer
            If (data.CanHaveCladding) Then
              If (withSilencers) Then
                variants.Add(seriesBase & "-D" & seriesSfx & "+" & data.DefaultSilencer, GetOctavesTVM(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, True, True))
              End If
            End If
          Else
            'Rein- mit Mantelblech und Radial-Expansionswinkel (YTVD)
            variants.Add(seriesBase & seriesSfx, GetOctaves(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, False, False))

            'Rein- mit Mantelblech und Radial-Expansionswinkel (YTVD)
            If (data.CanHaveCladding) Then
              variants.Add(seriesBase & "-D" & seriesSfx, GetOctaves(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, True, False))
            End If

            'Rein- mit Mantelblech und mit Schalldämpfer (YTVS) mit den NMÜ des Schalldämpfers
            If (withSilencers) Then
              variants.Add(seriesBase & seriesSfx & "+" & data.DefaultSilencer, GetOctaves(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, False, True))
            End If

            'Rein- mit Mantelblech und mit Schalldämpfer (YTVDS) mit den NMÜ des Schalldämpfer
            If (data.CanHaveCladding) Then
              If (withSilencers) Then
                variants.Add(seriesBase & "-D" & seriesSfx & "+" & data.DefaultSilencer, GetOctaves(acousticCalculator, data, volumeflowData.DeltaP, vfMax, vfCold, True, True))
              End If
            End If
          End If
        ElseIf (data.Series = "VFL") Then
          ' VFL records get only a generated spectrum, from the parameter formula; their size must
          ' be an integer.
          Dim size As Integer = Convert.ToInt32(data.BasicSize)
          Dim vf As Double = vfMax
          Dim deltaP As Double = volumeflowData.DeltaP
          Dim result = New Dictionary(Of AcousticTypes, Octave)
          result.Add(AcousticTypes.Generated, CalculateVFLOctave(size, vf, deltaP))
          variants.Add(seriesBase & seriesSfx, result)
        Else
          'Rein- mit Mantelblech und Radial-Expansionswinkel (YTVD)
          variants.Add(seriesBase & seriesSfx, Me.TableToOctaves(GetSpectralData(data, volumeflowData.DeltaP, vfMax, False, False)))

          'Rein- mit Mantelblech und Radial-Expansionswinkel (YTVD)
          If (data.CanHaveCladding) Then
            ' Table series store the cladding variant under "D" without a dash; GetSpectralData
            ' then picks the cladding radiated rows.
            variants.Add(seriesBase & "D" & seriesSfx, Me.TableToOctaves(GetSpectralData(data, volumeflowData.DeltaP, vfMax, True, False)))
          End If

          'Rein- mit Mantelblech und mit Schalldämpfer (YTVS) mit den NMÜ des Schalldämpfers
          If (withSilencers) Then
            variants.Add(seriesBase & seriesSfx & "+" & data.DefaultSilencer, TableToOctaves(GetSpectralData(data, volumeflowData.DeltaP, vfMax, False, True)))
          End If

          'Rein- mit Mantelblech und mit Schalldämpfer (YTVDS) mit den NMÜ des Schalldämpfer
          If (data.CanHaveCladding) Then
            If (withSilencers) Then
              variants.Add(seriesBase & "D" & seriesSfx & "+" & data.DefaultSilencer, TableToOctaves(GetSpectralData(data, volumeflowData.DeltaP, vfMax, True, True)))
            End If
          End If
        End If

        'add to result set
        If Not m_SeriesVariantsBySizeAndVolumeFlow.ContainsKey(data.BasicSize) Then
          ' Several records may share a size; their variants go into the same size entry.
          m_SeriesVariantsBySizeAndVolumeFlow.Add(data.BasicSize, New Dictionary(Of Double, Dictionary(Of String, Dictionary(Of AcousticTypes, Octave))))
        End If

        'weitere Volumenstromwerte hinzufügen
        Dim vfIndex As Double = vfMax
        ' The volume flow level is keyed by the same vfMax that FillResultDataSet rebuilds.
        If (Not m_SeriesVariantsBySizeAndVolumeFlow(data.BasicSize).ContainsKey(vfIndex)) Then
          m_SeriesVariantsBySizeAndVolumeFlow(data.BasicSize).Add(vfIndex, New Dictionary(Of String, Dictionary(Of AcousticTypes, Octave)))
        End If

        For Each [Variant] As KeyValuePair(Of String, Dictionary(Of AcousticTypes, CYSADEX.Core.ProductData.Octave)) In variants
          ' Two records with the same size and volume flow must produce different variant keys; a
          ' repeated key throws InvalidOperationException.
          If (Not m_SeriesVariantsBySizeAndVolumeFlow(data.BasicSize)(vfIndex).ContainsKey([Variant].Key)) Then
            m_SeriesVariantsBySizeAndVolumeFlow(data.BasicSize)(vfIndex).Add([Variant].Key, [Variant].Value)
          Else
            'Datenfehler
            Throw New InvalidOperationException()
          End If
        Next
      End If
    Next
  End Sub

  ''' <summary>
  ''' Turns an ACOUSTICS table into octaves by finding, for each acoustic type, the single row whose
  ''' Name starts with the first three letters of that type. Missing rows are left out; more than
  ''' one match makes SingleOrDefault throw. The Static column index is computed once and reused,
  ''' which relies on CreateAcousticsTable giving every such table the same layout.
  ''' </summary>
  Private Function TableToOctaves(Table As DataTable) As Dictionary(Of AcousticTypes, Octave)
    Dim result As New Dictionary(Of AcousticTypes, Octave)
    Dim name As String
    Static indexF63Hz As Integer = Table.Columns.IndexOf("F63Hz")
    Dim row As DataRow

    For Each type As AcousticTypes In [Enum].GetValues(GetType(AcousticTypes))
      name = [Enum].GetName(GetType(AcousticTypes), type).Substring(0, 3)
      row = (From r As DataRow In Table.Rows _
             Where (CType(r("Name"), String).StartsWith(name))).SingleOrDefault

      If row IsNot Nothing Then
        result.Add(type, Octave.FromDataRow(row, indexF63Hz))
      End If
    Next

    Return result
  End Function

  ''' <summary>
  ''' Selects the spectral rows for one variant and hands the view to CalculateSeriesSpectralData.
  ''' Generated and width-correction rows use the internal name, with the default silencer appended
  ''' when needed; radiated rows use the name with "D" for cladding. Rows are matched on the
  ''' record's spectral size or a NULL size, then sorted by pressure. Example: internal "XY",
  ''' silencer "TS", with cladding gives generated "XYTS" and radiated "XYD".
  ''' </summary>
  Private Function GetSpectralData(SeriesData As ISeriesData, DeltaP As Double, VolumeFlowTarget As Double, WithCladding As Boolean, WithSilencer As Boolean) As DataTable
    Dim TVJ As Boolean = SeriesData.SeriesInternal.StartsWith("TVJ")
    Dim internalSeriesName As String
    If TVJ Then
      internalSeriesName = SeriesData.SeriesInternal
    Else
      internalSeriesName = If(WithSilencer, SeriesData.SeriesInternal & SeriesData.DefaultSilencer, SeriesData.SeriesInternal)
    End If
    Dim internalSeriesNameCladding As String = If(WithCladding, SeriesData.SeriesInternal & "D", SeriesData.SeriesInternal)

    Dim filter As New StringBuilder
    If TVJ Then
      'TVJ: the generated is the same for all sub-series with different heights (TVJ200, TVJ400, TVJ630), so the series filter must be like the silencers filter
      filter.AppendFormat("(Series like '{0}%' AND Type='Generated' OR Series='{1}' AND Type='Radiated' OR Series like '{0}%' AND Type='WidthCorrection')", internalSeriesName, internalSeriesNameCladding)
    Else
      ' AND binds tighter than OR in DataView expressions, so each Series/Type pair forms one
      ' alternative, and the whole group is then combined with the size condition.
      filter.AppendFormat("(Series='{0}' AND Type='Generated' OR Series='{1}' AND Type='Radiated' OR Series='{0}' AND Type='WidthCorrection')", internalSeriesName, internalSeriesNameCladding)
    End If
    filter.AppendFormat(" AND (Size='{0}' OR Size IS NULL", SeriesData.SpectralSize)
    If TVJ Then filter.AppendFormat(" OR Size='{0}'", SeriesData.SpectralSizeCorrected)
    filter.Append(")")
    ' The filter and sort are set on the shared table's view, and CalculateSeriesSpectralData
    ' copies the visible rows with ToTable before changing filters again.
    m_SpectralTable.DefaultView.RowFilter = filter.ToString
    m_SpectralTable.DefaultView.Sort = "PaValue"

    Return CalculateSeriesSpectralData(SeriesData.Series, SeriesData.SeriesInternal, SeriesData.BasicSize, DeltaP, VolumeFlowTarget, WithSilencer, m_SpectralTable.DefaultView)
  End Function


  ''' <summary>
  ''' Builds the TVM spectra through the calculator, keeping both the power and the pressure level
  ''' per band. Radiated rows depend on cladding, generated rows depend on the silencer, and an
  ''' insertion loss entry is added only with a silencer.
  ''' </summary>
  Private Function GetOctavesTVM(calc As IAcousticCalculator, SeriesData As ISeriesData, DeltaP As Double, VolumeFlowTarget As Double, VolumeFlowCold As Double, WithCladding As Boolean, WithSilencer As Boolean) As Dictionary(Of AcousticTypes, Octave)
    Dim size As Integer = CInt(SeriesData.BasicSize)
    Dim result As New Dictionary(Of AcousticTypes, Octave)
    Dim name As String
    Dim averageSoundLevel As Octave = Nothing
    Dim octaveSPL_A() As Double
    Dim octaveSWL_A() As Double

    For Each type As AcousticTypes In [Enum].GetValues(GetType(AcousticTypes))
      name = [Enum].GetName(GetType(AcousticTypes), type).Substring(0, 3)
      Select Case type
        Case AcousticTypes.Radiated
          octaveSWL_A = calc.GetRadiatedOctaveSoundPowerLevel(size, DeltaP, VolumeFlowTarget, WithCladding, VolumeFlowCold)
          octaveSPL_A = calc.GetRadiatedOctaveSoundPressureLevel(octaveSWL_A, size, VolumeFlowTarget, VolumeFlowCold)
          averageSoundLevel = New Octave(octaveSWL_A, octaveSPL_A)
          result.Add(type, averageSoundLevel)
        Case AcousticTypes.Generated
          octaveSWL_A = calc.GetGeneratedOctaveSoundPowerLevel(size, DeltaP, VolumeFlowTarget, WithSilencer, VolumeFlowCold)
          octaveSPL_A = calc.GetGeneratedOctaveSoundPressureLevel(octaveSWL_A, size, VolumeFlowTarget, VolumeFlowCold)
          averageSoundLevel = New Octave(octaveSWL_A, octaveSPL_A)
          result.Add(type, averageSoundLevel)
        Case AcousticTypes.InsertionLoss
          If (WithSilencer) Then
            averageSoundLevel = New Octave(calc.GetInsertionLossOctave(size))
            result.Add(type, averageSoundLevel)
          End If
      End Select
    Next

    Return result
  End Function

  ''' <summary>
  ''' Like GetOctavesTVM, but keeps only power levels and replaces each octave's LWA with the
  ''' calculator's averaged level for that spectrum.
  ''' </summary>
  Private Function GetOctaves(calc As IAcousticCalculator, SeriesData As ISeriesData, DeltaP As Double, VolumeFlowTarget As Double, VolumeFlowCold As Double, WithCladding As Boolean, WithSilencer As Boolean) As Dictionary(Of AcousticTypes, Octave)
    Dim size As Integer = CInt(SeriesData.BasicSize)
    Dim result As New Dictionary(Of AcousticTypes, Octave)
    Dim name As String
    Dim averageSoundLevel As Octave = Nothing
    Dim octaveSWL_A() As Double

    For Each type As AcousticTypes In [Enum].GetValues(GetType(AcousticTypes))
      name = [Enum].GetName(GetType(AcousticTypes), type).Substring(0, 3)
      Select Case type
        Case AcousticTypes.Radiated
          octaveSWL_A = calc.GetRadiatedOctaveSoundPowerLevel(size, DeltaP, VolumeFlowTarget, WithCladding, VolumeFlowCold)
          averageSoundLevel = New Octave(octaveSWL_A)
          averageSoundLevel.LWA = calc.GetAverageRadiatedSoundLevel(WithCladding, octaveSWL_A)
          result.Add(type, averageSoundLevel)
        Case AcousticTypes.Generated
          octaveSWL_A = calc.GetGeneratedOctaveSoundPowerLevel(size, DeltaP, VolumeFlowTarget, WithSilencer, VolumeFlowCold)
          averageSoundLevel = New Octave(octaveSWL_A)
          averageSoundLevel.LWA = calc.GetAverageGeneratedSoundLevel(size, VolumeFlowTarget, octaveSWL_A, VolumeFlowCold)
          result.Add(type, averageSoundLevel)
        Case AcousticTypes.InsertionLoss
          If (WithSilencer) Then
            averageSoundLevel = New Octave(calc.GetInsertionLossOctave(size))
            result.Add(type, averageSoundLevel)
          End If
      End Select
    Next

    Return result
  End Function

#End Region

#Region "Calculation VolumeFlowRanges"

  ''' <summary>
  ''' Computes the four volume flow limits of a record from its Volume1/Volume5 span, its C value
  ''' and the component's percentages and pressure limits, rounded to multiples of 18, and writes
  ''' them into the record. Series-specific rules then override parts of the result. If Volume1 and
  ''' Volume5 are both 0, nothing is written and the record keeps its previous ranges.
  ''' </summary>
  Private Sub CalculateVolumeFlowRanges(VolumeflowMax As Double, ConstantVolumeflow As Boolean, ByRef SeriesData As ISeriesData, ByRef ComponentData As IComponentData)
    Dim CalcMinMin As Integer
    Dim CalcMinMax As Integer
    Dim CalcMaxMin As Integer
    Dim CalcMaxMax As Integer

    Dim VPercent1 As Double
    Dim VPercent5 As Double
    Dim PercentMinMax As Double
    Dim PercentMaxMax As Double

    Dim dpa1 As Double
    Dim dpa5 As Double
    Dim PaMax As Integer
    Dim PaMin As Integer

    Dim SubFactor As Integer
    Dim vMinBasedOn As String
    Dim controller As String
    Dim actuator As String

    Dim Volumestream1 As Integer
    Dim Volumestream5 As Integer

    If (Not ComponentData Is Nothing) Then
      VPercent1 = ComponentData.MinmalMin
      VPercent5 = ComponentData.MaximalMin
      PercentMinMax = ComponentData.MinmalMax
      PercentMaxMax = ComponentData.MaximalMax
      dpa1 = ComponentData.DeltaPMin
      dpa5 = ComponentData.DeltaPMax
      vMinBasedOn = ComponentData.VMinBasedOn
      controller = ComponentData.Controller
      actuator = ComponentData.Actuator
    Else
      VPercent1 = 0
      VPercent5 = 0
      PercentMinMax = 0
      PercentMaxMax = 0
      dpa1 = 0
      dpa5 = 0
      vMinBasedOn = String.Empty
      controller = String.Empty
      actuator = String.Empty
    End If

    ' The maximum limits start at Volume5; minimum limits are unset until a rule below assigns
    ' them.
    Volumestream5 = SeriesData.Volume5
    Volumestream1 = SeriesData.Volume1
    CalcMaxMax = Volumestream5
    CalcMinMax = Volumestream5

    If Volumestream5 <> 0 OrElse Volumestream1 <> 0 Then

      'Prozent errechnen
      PercentMaxMax = PercentMaxMax / 100
      ' Component percentages arrive as whole percent, so 80 becomes 0.8.
      PercentMinMax = PercentMinMax / 100
      VPercent5 = VPercent5 / 100
      VPercent1 = VPercent1 / 100

      ' Pressure-based flow limits rounded to multiples of 18. Example: C 47 and pressure 4 give
      ' 47*2/5 + 0.5 = 19.3, so 19*18 = 342. With pressure 100, 94 - 0.5 = 93.5 rounds to even 94,
      ' giving 1692.
      PaMin = CInt(SeriesData.CValue * Math.Sqrt(dpa1) / 5 + 0.5) * 18
      PaMax = CInt(SeriesData.CValue * Math.Sqrt(dpa5) / 5 - 0.5) * 18

      ' A maximum of 0 means the pressure formula produced nothing usable, so the full Volume5 is
      ' taken instead.
      If PaMax = 0 Then
        PaMax = Volumestream5
      End If

      'Lower limits
      If PaMin < Volumestream1 Then
        ' The pressure limits are then clamped into the Volume1..Volume5 span.
        PaMin = Volumestream1
      End If

      'Limit check Effective Volume <= VolumeflowMax
      If PaMax > Volumestream5 Then
        PaMax = Volumestream5
      End If

      ' The component's VMinBasedOn letter chooses which base, pressure maximum, Volume5 or the
      ' entered flow, the percentages apply to.
      Select Case vMinBasedOn
        Case "m", "p"
          ' For "m" and "p" the maximum limits scale PaMax. The minimum limits scale Volume5 when
          ' no flow is entered, PaMax for TVM (minimum only), or the entered flow otherwise.
          CalcMaxMax = CInt(PaMax * PercentMaxMax / 18) * 18
          CalcMaxMin = CInt(PaMax * PercentMinMax / 18) * 18
          If VolumeflowMax = 0 OrElse Double.IsNaN(VolumeflowMax) Then
            CalcMinMax = CInt(Volumestream5 * VPercent5 / 18) * 18
            CalcMinMin = CInt(Volumestream5 * VPercent1 / 18) * 18
          ElseIf SeriesData.Series.StartsWith("TVM") Then
            CalcMinMin = CInt(PaMax * VPercent1 / 18) * 18
          Else
            CalcMinMax = CInt(VolumeflowMax * VPercent5 / 18) * 18
            CalcMinMin = CInt(VolumeflowMax * VPercent1 / 18) * 18
          End If
        ' For "n" all four limits are percentages of PaMax.
        Case "n"
          CalcMaxMax = CInt(PaMax * PercentMaxMax / 18) * 18
          CalcMaxMin = CInt(PaMax * PercentMinMax / 18) * 18
          CalcMinMax = CInt(PaMax * VPercent5 / 18) * 18
          CalcMinMin = CInt(PaMax * VPercent1 / 18) * 18
        Case "s"
          ' For "s" controllers without "VH" use half of Volume5; TVM and other series then take
          ' different minimum rules. "VH" controllers use PaMax with a fixed 0.2 fraction for both
          ' minimum limits.
          If Not controller.Contains("VH") Then
            CalcMinMax = CInt(Volumestream5 / 2 * PercentMaxMax / 18) * 18
            CalcMaxMax = CalcMinMax
            If m_Series.Trim.StartsWith("TVM", StringComparison.InvariantCultureIgnoreCase) Then
              CalcMinMin = CInt(PaMax * 0.2 / 18) * 18
              CalcMaxMin = CInt(Volumestream5 / 2 * 0.63 * PercentMaxMax / 18) * 18
            Else
              CalcMinMin = CInt(PaMax * PercentMinMax / 18) * 18
              CalcMaxMin = CalcMinMin
            End If
          Else
            CalcMinMax = CInt(PaMax / 18) * 18
            CalcMaxMax = CalcMinMax
            CalcMinMin = CInt(PaMax * 0.2 / 18) * 18
            CalcMaxMin = CInt(PaMax * 0.2 / 18) * 18
          End If
      End Select

      'limit check
      If CalcMinMin < PaMin AndAlso Not SeriesData.Series.StartsWith("TVM") Then
        ' Minimum limits are raised to PaMin, except MinMin for TVM, which may stay below it.
        CalcMinMin = PaMin
      End If

      If CalcMaxMin < PaMin Then
        CalcMaxMin = PaMin
      End If

      ' Maximum limits are capped at PaMax.
      If CalcMinMax > PaMax Then
        CalcMinMax = PaMax
      End If

      If CalcMaxMax > PaMax Then
        CalcMaxMax = PaMax
      End If

      'subtract (abfahren)
      If ConstantVolumeflow AndAlso Not SeriesData.Series.StartsWith("TVM") Then
        ' For constant flow on non-TVM series, MinMax takes the MaxMax value and MaxMin the MinMin
        ' value.
        CalcMinMax = CalcMaxMax
        CalcMaxMin = CalcMinMin
      End If

      ' VFC series get the same collapse regardless of the constant flag.
      If m_Series.StartsWith("VFC", StringComparison.InvariantCultureIgnoreCase) Then
        CalcMinMax = CalcMaxMax
        CalcMaxMin = CalcMinMin

      ElseIf m_Series.StartsWith("RN", StringComparison.InvariantCultureIgnoreCase) Or m_Series.StartsWith("RX", StringComparison.InvariantCultureIgnoreCase) Or m_Series.StartsWith("EN", StringComparison.CurrentCultureIgnoreCase) Then
        'SubFactor = subtraction depending on the actuator type

        Dim AS_String As String = SeriesData.BasicSize.Trim.ToUpperInvariant
        ' For RN, RX and EN the size picks fixed MaxMax and MinMin values, replacing the computed
        ' ones. Sizes not listed keep the computed values, and matching uses the trimmed,
        ' upper-cased size text.
        Select Case AS_String
          Case "80"
            CalcMaxMax = 162
            CalcMinMin = 40
          Case "100"
            CalcMaxMax = 324
            CalcMinMin = 80
          Case "125"
            CalcMinMin = 126
            CalcMaxMax = 504
          Case "160"
            CalcMinMin = 216
            CalcMaxMax = 864
          Case "200"
            CalcMaxMax = 1296
            CalcMinMin = 324
          Case "250"
            CalcMaxMax = 2088
            CalcMinMin = 522
          Case "315"
            CalcMaxMax = 3312
            CalcMinMin = 828
          Case "400"
            CalcMaxMax = 5040
            CalcMinMin = 1260
          Case "320X160"
            CalcMaxMax = 1584
            CalcMinMin = 396
          Case "200X100"
            CalcMaxMax = 576
            CalcMinMin = 144
          Case "300X100"
            CalcMaxMax = 936
            CalcMinMin = 234
          Case "300X150"
            CalcMaxMax = 1512
            CalcMinMin = 378
          Case "300X200"
            CalcMaxMax = 1872
            CalcMinMin = 468
          Case "400X200"
            CalcMaxMax = 3024
            CalcMinMin = 756
          Case "500X200"
            CalcMaxMax = 3312
            CalcMinMin = 828
          Case "600X200"
            CalcMaxMax = 3672
            CalcMinMin = 918
          Case "400X250"
            CalcMaxMax = 3168
            CalcMinMin = 792
          Case "500X250"
            CalcMaxMax = 4320
            CalcMinMin = 1080
          Case "600X250"
            CalcMaxMax = 4608
            CalcMinMin = 1152
          Case "400X300"
            CalcMaxMax = 4536
            CalcMinMin = 1134
          Case "500X300"
            CalcMaxMax = 5400
            CalcMinMin = 1350
          Case "600X300"
            CalcMaxMax = 6048
            CalcMinMin = 1512
          Case "400X400"
            CalcMaxMax = 6048
            CalcMinMin = 1512
          Case "500X400"
            CalcMaxMax = 6624
            CalcMinMin = 1656
          Case "600X400"
            CalcMaxMax = 7344
            CalcMinMin = 1836
          Case "500X500"
            CalcMaxMax = 8640
            CalcMinMin = 2160
          Case "600X500"
            CalcMaxMax = 9216
            CalcMinMin = 2304
          Case "600X600"
            CalcMaxMax = 12096
            CalcMinMin = 3024
        End Select

        ' The positions of "SR-F" and "LF" in the actuator name, or -1 when absent, decide the
        ' reduction below.
        Dim lenSR As Integer = actuator.IndexOf("SR-F", StringComparison.InvariantCultureIgnoreCase)
        Dim lenLF As Integer = actuator.IndexOf("LF", StringComparison.InvariantCultureIgnoreCase)

        ' The sum is -2 when neither text occurs. It equals lenSR - 1 only when "LF" is absent,
        ' and lenLF - 1 only when "SR-F" is absent. When both occur no case matches and SubFactor
        ' stays 0.
        Select Case lenSR + lenLF

          Case -2
            SubFactor = 0
          Case lenSR - 1
            ' Rounded up to a multiple of 18: MaxMax 1296 gives 1296*0.2/18 + 0.999 = 15.399,
            ' truncated to 15, so 270.
            SubFactor = CInt(Fix(CalcMaxMax * 0.2 / 18 + 0.999)) * 18
          Case lenLF - 1
            SubFactor = CInt(Fix(CalcMaxMax * 0.4 / 18 + 0.999)) * 18
        End Select

        ' The reduction narrows both ranges: with 1296, 324 and 270 the results are MinMax 1026
        ' and MaxMin 594.
        CalcMinMax = CalcMaxMax - SubFactor
        CalcMaxMin = CalcMinMin + SubFactor
      End If

      ' CalcMinMax is stored in VolumeFlowMaxMin and CalcMaxMin in VolumeFlowMinMax; the later
      ' filters and range checks read these record properties.
      SeriesData.VolumeFlowMinMin = CalcMinMin
      SeriesData.VolumeFlowMaxMin = CalcMinMax
      SeriesData.VolumeFlowMinMax = CalcMaxMin
      SeriesData.VolumeFlowMaxMax = CalcMaxMax

    End If

  End Sub

#End Region

#Region "SeriesSpectralDataCalculation"

  ''' <summary>
  ''' Interpolates the generated and radiated spectra at the target pressure and volume flow from
  ''' the filtered spectral rows. It adds a per-series insertion loss spectrum and returns an
  ''' ACOUSTICS table with one row per acoustic type found, or Nothing when no view is given.
  ''' </summary>
  Private Function CalculateSeriesSpectralData(Series As String, SeriesInternal As String, SizePart As String, DeltaP As Double, VolumeFlowTarget As Double, HasSilencer As Boolean, SpectralData As DataView) As DataTable
    Dim result = New Double(7) {}

    'set default return value
    Dim acousticsTable As DataTable = Nothing

    If (Not SpectralData Is Nothing) Then
      acousticsTable = CreateAcousticsTable()

      'crate dictionary for possible schall types
      Dim resultDic As New Dictionary(Of AcousticTypes, Double())

      Dim tvj As Boolean = SeriesInternal.StartsWith("TVJ")

      ' TVJ sizes are "AxB". The target is divided by 3600*(A/1000)*(B/1000) and clamped to 2..10;
      ' for example 1296 with 400x400 gives 1296/576 = 2.25.
      If tvj Then

        'Value1, Value2Value1:  Radius, Value2: Length
        Dim parts() As String = SizePart.Split(New Char() {"x"c, "X"c}, StringSplitOptions.RemoveEmptyEntries)

        'transpose Volumenstrom to volume
        VolumeFlowTarget = VolumeFlowTarget / (3600 * (CDbl(parts(0)) / 1000) * (CDbl(parts(1)) / 1000))

        'upper limit 10
        If VolumeFlowTarget > 10 Then
          VolumeFlowTarget = 10
        End If

        'for all lower volume to 2 limited
        If VolumeFlowTarget < 2 Then
          VolumeFlowTarget = 2
        End If

      End If

      ' A copy is taken so that the row filters below do not change the shared view set by
      ' GetSpectralData.
      Dim dataTable As DataTable = SpectralData.ToTable()

      If tvj Then
        'remove unexpected WidthCorrection:
        'the downloaded TVJ data contains the width correction for both TVJ with silencer and TVJTX without, so the TVJTX data has to be removed without conditions depending on the previously filtered dataview
        dataTable.DefaultView.RowFilter = String.Format("Not ((Type='Generated' OR Type='WidthCorrection') AND Series ='{0}')", If(HasSilencer, "TVJ", "TVJTX"))
      End If

      'interpolate through volumencurrent and expansion angle (dpa)
      Dim combineOctavos As Boolean

      ' combineOctavos is shared by reference across both calls and is set to True by a single-row
      ' lookup; once True it stays True for this calculation.
      Dim acousticType As AcousticTypes = AcousticTypes.Generated
      result = CalculateSeriesSpectralDataExtracted(acousticType, dataTable.DefaultView.ToTable(), DeltaP, VolumeFlowTarget, combineOctavos)
      If (Not result Is Nothing) Then
        resultDic.Add(acousticType, result)
      End If

      acousticType = AcousticTypes.Radiated
      result = CalculateSeriesSpectralDataExtracted(acousticType, dataTable.DefaultView.ToTable(), DeltaP, VolumeFlowTarget, combineOctavos)
      If (Not result Is Nothing) Then
        resultDic.Add(acousticType, result)
      End If

      ' When a single-row spectrum was found, the radiated values are turned into generated minus
      ' radiated, band by band.
      If (combineOctavos) Then
        'add generated(without silencer)-radiated(with silencer)
        Dim generated As Double()

        ' For TVJ with silencer, the generated spectrum without silencer is recomputed with the
        ' opposite series exclusion from the first pass.
        If tvj AndAlso HasSilencer = True Then
          'the generated octave without silencer must be calculated separately (not included in the first interpolation target)
          dataTable.DefaultView.RowFilter = "Not ((Type='Generated' OR Type='WidthCorrection') AND Series ='TVJTX')"
          generated = CalculateSeriesSpectralDataExtracted(AcousticTypes.Generated, dataTable.DefaultView.ToTable(), DeltaP, VolumeFlowTarget, combineOctavos)
        Else
          'the generated octave is already in generated array
          generated = resultDic(AcousticTypes.Generated)
        End If

        'its the same as SUBTRAHIEREN
        For index As Integer = 0 To resultDic(AcousticTypes.Radiated).Length - 1
          resultDic(AcousticTypes.Radiated)(index) = generated(index) - resultDic(AcousticTypes.Radiated)(index)
        Next

      End If

      'insertion loss: silencer only if available
      If (HasSilencer) Then
        ' Silencer insertion loss spectra are fixed per series prefix; series not listed get no
        ' insertion loss row.
        If Series.StartsWith("EN") OrElse Series.StartsWith("TVJ") OrElse Series.StartsWith("TVT") Then
          resultDic.Add(AcousticTypes.InsertionLoss, New Double() {4, 4, 9, 19, 34, 34, 22, 15})
        ElseIf Series.StartsWith("TVM") OrElse Series.StartsWith("TVZ") Then

          ' TVM and TVZ choose between two spectra at size 200, which requires a numeric size
          ' text.
          If CDbl(SizePart) <= 200 Then
            resultDic.Add(AcousticTypes.InsertionLoss, New Double() {21, 25, 32, 47, 47, 45, 37, 29})
          Else
            resultDic.Add(AcousticTypes.InsertionLoss, New Double() {25, 32, 42, 53, 52, 50, 45, 38})
          End If

        ElseIf Series.StartsWith("TVA") Then
          resultDic.Add(AcousticTypes.InsertionLoss, New Double() {18, 30, 35, 48, 48, 46, 40, 33})
        End If
      Else
        If Series.StartsWith("TVM") OrElse Series.StartsWith("TVZ") Then

          If CDbl(SizePart) <= 200 Then
            resultDic.Add(AcousticTypes.InsertionLoss, New Double() {15, 18, 26, 37, 42, 39, 32, 23})
          Else
            resultDic.Add(AcousticTypes.InsertionLoss, New Double() {20, 25, 31, 45, 45, 42, 37, 31})
          End If

        ElseIf Series.StartsWith("TVA") Then
          resultDic.Add(AcousticTypes.InsertionLoss, New Double() {15, 21, 27, 35, 41, 39, 32, 23})
        End If
      End If

      Dim octaveName As String
      For Each type As AcousticTypes In [Enum].GetValues(GetType(AcousticTypes))
        If resultDic.ContainsKey(type) Then
          octaveName = [Enum].GetName(GetType(AcousticTypes), type)
          result = resultDic(type)

          ' Name holds the full enum name, while TableToOctaves matches only its first three
          ' letters.
          acousticsTable.Rows.Add(New Object() {octaveName, result(0), result(1), result(2), result(3), result(4), result(5), result(6), result(7)})
        End If
      Next

    End If

    Return acousticsTable
  End Function

  ''' <summary>
  ''' Returns the spectrum for one acoustic type. A single matching row is copied and sets
  ''' combineOctavos; several rows are interpolated on the pressure and volume flow grid; no rows
  ''' give Nothing. Generated spectra then receive the width correction.
  ''' </summary>
  Private Shared Function CalculateSeriesSpectralDataExtracted(acousticType As AcousticTypes, SpectralData As DataTable, DeltaP As Double, volumeFlow As Double, ByRef combineOctavos As Boolean) As Double()
    Dim Octave As Double() = New Double(7) {}
    ' The result starts as Nothing, so a type without rows, or a target below the grid, returns
    ' Nothing.
    Octave = Nothing

    Dim name As String
    Dim interpolationTargetValues As Dictionary(Of KindOfThing, Double) = Nothing

    'prepare data
    name = [Enum].GetName(GetType(AcousticTypes), acousticType)
    'Anschließend zwischen Druck und Volumenstrom interpolieren
    SpectralData.DefaultView.RowFilter = String.Format("Type='{0}'", name)

    If (SpectralData.DefaultView.Count <> 0) Then
      'In SpectralDataView gibt es genau einen Satz Octavo-Werte (Einer in Y oder D).
      If (SpectralData.DefaultView.Count = 1) Then
        ReDim Octave(7)
        For i As Integer = 0 To Octave.Length - 1
          Octave(i) = CDbl(SpectralData.DefaultView(0).Row.ItemArray(i + SpectralData.Columns.IndexOf("F63Hz")))
        Next i
        combineOctavos = True
        'Das Ergebnis kann man verwenden
      Else
        'Der SpectralDataView enthält mehr als einen Satz Octavo-Werte
        'Suche in SpectralDataView die Grenzwerte der beiden relevanten Volumenstrombereiche und drucke
        'für die der gesuchte Volumenstrom und Druck in der Mitte liegt
        'Werte festlegen
        interpolationTargetValues = GetInterpolationTargetValues(SpectralData.DefaultView, DeltaP, volumeFlow)
        'Octaves für die vier gefundenen Volumen- und Druck-Werte bestimmen
        If (Not interpolationTargetValues Is Nothing) Then
          ' The view is already filtered to the requested type, so the Generated argument does not
          ' change which rows are read.
          Octave = InterpolateOctave(GetInterpolationOctaves(AcousticTypes.Generated, SpectralData.DefaultView, interpolationTargetValues), interpolationTargetValues, AcousticTypes.Generated, combineOctavos)
        End If
      End If
    End If

    'optional: width correction
    If acousticType = AcousticTypes.Generated Then
      ' Width-correction rows are matched against the interpolation pressures, so interpolation
      ' targets are required whenever such rows exist.
      ApplyWidthCorrection(SpectralData, interpolationTargetValues, Octave)
    End If

    Return Octave
  End Function

  ''' <summary>
  ''' Adds a width correction interpolated between the correction rows at the low and high grid
  ''' pressure. Each must match exactly one row, or Single throws. Example: corrections 2 and 4 with
  ''' factor 2 add round(2 + 2/2) = 3 to that band.
  ''' </summary>
  Private Shared Sub ApplyWidthCorrection(SpectralData As DataTable, InterpolationTargets As Dictionary(Of KindOfThing, Double), ByRef Octave() As Double)
    'width correction
    Dim correctionRows = From row As DataRow In SpectralData.Rows
                         Where (CType(row(SpectralData.Columns.IndexOf("Type")), String) = "WidthCorrection")

    ' Tables without width-correction rows leave the octave unchanged.
    If correctionRows.Count > 0 Then
      Dim lowPaRow As DataRow = correctionRows.Where(Function(row) CDbl(row(SpectralData.Columns.IndexOf("PAValue"))) = InterpolationTargets(KindOfThing.LowPa)).Single()
      Dim highPaRow As DataRow = correctionRows.Where(Function(row) CDbl(row(SpectralData.Columns.IndexOf("PAValue"))) = InterpolationTargets(KindOfThing.HighPa)).Single()

      Dim corrFreq1 As Double, corrFreq2 As Double
      For i As Integer = 0 To Octave.Length - 1
        corrFreq1 = CDbl(lowPaRow(i + SpectralData.Columns.IndexOf("F63Hz")))
        corrFreq2 = CDbl(highPaRow(i + SpectralData.Columns.IndexOf("F63Hz")))

        Octave(i) = Octave(i) + Math.Round(corrFreq1 + (corrFreq2 - corrFreq1) / InterpolationTargets(KindOfThing.FactorPa))
      Next
    End If
  End Sub

  ''' <summary>
  ''' Bilinear interpolation per band. It first interpolates along volume flow at the low and high
  ''' pressure, rounded to 5 decimals, then along pressure, rounded to whole values. Example: 40 at
  ''' 100 and 50 at 200 with target 150 give factor 2 and 45.
  ''' </summary>
  Private Shared Function InterpolateOctave(Octaves As Dictionary(Of InterpolationRowType, Double()), InterpolationTargets As Dictionary(Of KindOfThing, Double),
                                     AcousticType As AcousticTypes, ByRef CombineOctavos As Boolean) As Double()
    Dim sngLewlol26 As Double, sngLewhol26 As Double

    Dim result(7) As Double
    For i As Integer = 0 To result.Length - 1
      sngLewlol26 = Math.Round(Octaves(InterpolationRowType.LowVFLowPa)(i) + (Octaves(InterpolationRowType.HighVFLowPa)(i) - Octaves(InterpolationRowType.LowVFLowPa)(i)) / InterpolationTargets(KindOfThing.FactorVf), 5)
      sngLewhol26 = Math.Round(Octaves(InterpolationRowType.LowVFHighPa)(i) + (Octaves(InterpolationRowType.HighVFHighPa)(i) - Octaves(InterpolationRowType.LowVFHighPa)(i)) / InterpolationTargets(KindOfThing.FactorVf), 5)


      ' When the target equals the lower grid value the factor is infinite, the difference divided
      ' by it is 0, and the lower value is returned.
      result(i) = Math.Round(sngLewlol26 + (sngLewhol26 - sngLewlol26) / InterpolationTargets(KindOfThing.FactorPa))
    Next

    Return result
  End Function

  ''' <summary>
  ''' Reads the octaves at the four grid corners named by the targets. Pressure is compared after
  ''' CInt and volume flow after CDbl, and each corner must match exactly one row, or Single throws.
  ''' </summary>
  Private Shared Function GetInterpolationOctaves(AcousticType As AcousticTypes, SpectralDataView As DataView, InterpolationTargets As Dictionary(Of KindOfThing, Double)) As Dictionary(Of InterpolationRowType, Double())
    Dim Octave() As Double = New Double(7) {}

    'which column contains the volumeflow
    Dim volumeflowIndex As Integer = SpectralDataView.Table.Columns.IndexOf("VolumeFlow")
    'which column contains the pressure
    Dim pressureIndex As Integer = SpectralDataView.Table.Columns.IndexOf("PAValue")
    'which column contains the first octave
    Dim octaveIndex As Integer = SpectralDataView.Table.Columns.IndexOf("F63Hz")

    Dim rows As New Dictionary(Of InterpolationRowType, Double())
    Dim interpolationRows As IEnumerable(Of DataRow) = From lambdaRow As DataRow In SpectralDataView.ToTable().Rows

    Dim row = interpolationRows.Single(Function(lambdaRow) CDbl(lambdaRow(volumeflowIndex)) = InterpolationTargets(KindOfThing.LowVf) AndAlso CInt(lambdaRow(pressureIndex)) = InterpolationTargets(KindOfThing.LowPa))
    Octave = New Double(7) {}
    For i As Integer = 0 To Octave.Length - 1
      Octave(i) = CType(row.ItemArray(i + octaveIndex), Double)
    Next
    rows.Add(InterpolationRowType.LowVFLowPa, Octave)

    row = interpolationRows.Single(Function(lambdaRow) CDbl(lambdaRow(volumeflowIndex)) = InterpolationTargets(KindOfThing.LowVf) AndAlso CInt(lambdaRow(pressureIndex)) = InterpolationTargets(KindOfThing.HighPa))
    Octave = New Double(7) {}
    For i As Integer = 0 To Octave.Length - 1
      Octave(i) = CType(row.ItemArray(i + octaveIndex), Double)
    Next
    rows.Add(InterpolationRowType.LowVFHighPa, Octave)

    row = interpolationRows.Single(Function(lambdaRow) CDbl(lambdaRow(volumeflowIndex)) = InterpolationTargets(KindOfThing.HighVf) AndAlso CInt(lambdaRow(pressureIndex)) = InterpolationTargets(KindOfThing.LowPa))
    Octave = New Double(7) {}
    For i As Integer = 0 To Octave.Length - 1
      Octave(i) = CType(row.ItemArray(i + octaveIndex), Double)
    Next
    rows.Add(InterpolationRowType.HighVFLowPa, Octave)


    row = interpolationRows.Single(Function(lambdaRow) CDbl(lambdaRow(volumeflowIndex)) = InterpolationTargets(KindOfThing.HighVf) AndAlso CInt(lambdaRow(pressureIndex)) = InterpolationTargets(KindOfThing.HighPa))
    Octave = New Double(7) {}
    For i As Integer = 0 To Octave.Length - 1
      Octave(i) = CType(row.ItemArray(i + octaveIndex), Double)
    Next
    rows.Add(InterpolationRowType.HighVFHighPa, Octave)

    Return rows
  End Function

  ''' <summary>
  ''' Finds the grid volume flows and pressures that bracket the targets, plus the divisor for each.
  ''' The divisor is (high - low) / (target - low), rounded to 6 decimals. Example: grid 100, 200,
  ''' 300 and target 250 give 200, 300 and factor 2.
  ''' </summary>
  Private Shared Function GetInterpolationTargetValues(SpectralDataView As DataView, PATarget As Double, VFTarget As Double) As Dictionary(Of KindOfThing, Double)
    Dim result As Dictionary(Of KindOfThing, Double) = Nothing

    Dim VolumeflowIndex As Integer = SpectralDataView.Table.Columns.IndexOf("VolumeFlow")
    Dim PressureIndex As Integer = SpectralDataView.Table.Columns.IndexOf("PAValue")

    'Zeilen suchen, die eine Zeile drüber, gleich und eine Zeile darunter sind
    Dim interpolationRows As IEnumerable(Of DataRow) = From row As DataRow In SpectralDataView.ToTable().Rows

    result = Nothing
    'die zwei Zellenwerte links und rechts erhalten
    'den Volumenstrom suchen
    Dim gridValues As List(Of Integer) = New List(Of Integer)(From item In interpolationRows.OrderBy(Function(row As DataRow) row(VolumeflowIndex)).Select(Function(row As DataRow) CInt(row(VolumeflowIndex))).Distinct)
    ' Grid values are taken as distinct integers in ascending order.
    Dim gridValuesUpToTarget As IEnumerable(Of Integer) = (From item In gridValues Where item <= VFTarget)

    ' A volume flow target below the smallest grid value returns Nothing, and the caller then
    ' leaves the spectrum empty.
    If gridValuesUpToTarget.Count > 0 Then
      result = New Dictionary(Of KindOfThing, Double)

      Dim lowValue As Double = gridValuesUpToTarget.Last
      Dim highValue As Double
      Dim factor As Double

      ' At or above the largest grid value, low and high coincide with factor 1, so the top row is
      ' used without extrapolation.
      If gridValues.Last = lowValue Then
        highValue = lowValue
        factor = 1
      Else
        highValue = gridValues(gridValues.IndexOf(CInt(lowValue)) + 1)
        'factor to calculate the value to lower volume current and next higher
        factor = Math.Round((highValue - lowValue) / (VFTarget - lowValue), 6)
      End If

      result.Add(KindOfThing.LowVf, lowValue)
      result.Add(KindOfThing.HighVf, highValue)
      result.Add(KindOfThing.FactorVf, factor)

      'find pa the limits
      gridValues = New List(Of Integer)(From item In interpolationRows.OrderBy(Function(row As DataRow) row(PressureIndex)).Select(Function(row As DataRow) CInt(row(PressureIndex))).Distinct)
      ' The pressure target must be at least the smallest grid pressure; otherwise Last throws on
      ' the empty sequence.
      lowValue = (From item In gridValues Where item <= PATarget).Last

      If gridValues.Last = lowValue Then
        highValue = lowValue
        factor = 1
      Else
        highValue = gridValues(gridValues.IndexOf(CInt(lowValue)) + 1)
        'factor to calculate the value to lower pressure and next higher
        factor = Math.Round((highValue - lowValue) / (PATarget - lowValue), 6)
      End If

      result.Add(KindOfThing.LowPa, lowValue)
      result.Add(KindOfThing.HighPa, highValue)
      result.Add(KindOfThing.FactorPa, factor)
    End If

    Return result
  End Function

  ''' <summary>
  ''' Creates the range table that FillResultDataSet fills with one row per record.
  ''' </summary>
  Private Shared Function CreateVolumeFlowRangesTable() As DataTable
    Dim volumeflowRanges As New DataTable("VOLUMEFLOWRANGES")
    With volumeflowRanges.Columns
      .Add("MinMin", GetType(Double))
      .Add("MaxMin", GetType(Double))
      .Add("MinMax", GetType(Double))
      .Add("MaxMax", GetType(Double))
    End With
    Return volumeflowRanges
  End Function

  ''' <summary>
  ''' Creates the table returned by CalculateSeriesSpectralData: a Name column, then eight untyped
  ''' band columns, so "F63Hz" sits at index 1.
  ''' </summary>
  Private Shared Function CreateAcousticsTable() As DataTable
    Dim result As New DataTable("ACOUSTICS")
    With result.Columns
      .Add("Name", GetType(String))
      For Each frequency In VFCVariantCalculator.Frequencies
        .Add(If(frequency < 1000, String.Format("F{0}Hz", frequency), String.Format("F{0}kHz", frequency / 1000)))
      Next
    End With
    Return result
  End Function

#End Region

#Region "MultiVolumeflow Handling"

  ''' <summary>
  ''' Chooses the acoustic calculator for a record: Silenzio series get the Silenzio calculator, and
  ''' TVM series get a warm/cold mapping plus the TVM calculator. Other series get Nothing, which
  ''' sends callers to the VFL or table-based paths. The mapping is set only for TVM.
  ''' </summary>
  Private Function ResolveAcousticCalculator(ByRef mapping As VolumeflowMapping, volumeflowData As IVolumeFlowControllerData, seriesData As ISeriesData) As IAcousticCalculator
    Dim calc As IAcousticCalculator = Nothing
    If seriesData.Series.Contains("Silenzio") Then
      calc = New SilenzioAcousticCalculator(seriesData.Series, ServiceLocator.Current.GetInstance(Of IAcousticVFCParamRepository)())
    ElseIf seriesData.Series.StartsWith("TVM") Then
      mapping = New VolumeflowMapping()
      If Not volumeflowData Is Nothing Then
        MapVolumeflows(seriesData, mapping, volumeflowData)
      End If

      ' The TVM calculator is built from the input's order code, so volumeflowData is needed here
      ' even though the mapping step checks it for Nothing.
      calc = New TVMAcousticCalculator(volumeflowData.GetOrderCode(), ServiceLocator.Current.GetInstance(Of IAcousticVFCParamRepository)())
    End If
    Return calc
  End Function


  ''' <summary>
  ''' Fills the warm and cold volume flows, rounded after multiplying by 3.6, from the inputs,
  ''' falling back to the record's range limits. For the plain TVM series the total is then capped
  ''' by a per-size limit.
  ''' </summary>
  Private Sub MapVolumeflows(seriesData As ISeriesData, mapping As VolumeflowMapping, vfData As IVolumeFlowControllerData)
    'only if single current input
    If vfData.ConstantVolumeFlow Then
      ' With constant flow, warm and cold are both the maximum; without one, warm and cold take
      ' VolumeFlowMinMax and VolumeFlowMaxMax.
      If Double.IsNaN(vfData.VolumeFlowMax) Then
        mapping.VolumeflowWarm = seriesData.VolumeFlowMinMax
        mapping.VolumeflowCold = seriesData.VolumeFlowMaxMax
      Else
        mapping.VolumeflowWarm = Math.Round(vfData.VolumeFlowMax * 3.6)
        mapping.VolumeflowCold = Math.Round(vfData.VolumeFlowMax * 3.6)
      End If
    Else
      Dim normalizedColdVolumflowValue As Double
      If Double.IsNaN(vfData.VolumeFlowMaxCold) Then
        normalizedColdVolumflowValue = seriesData.VolumeFlowMaxMax
        mapping.VolumeflowCold = normalizedColdVolumflowValue
      Else
        normalizedColdVolumflowValue = Math.Round(vfData.VolumeFlowMaxCold * 3.6)
        mapping.VolumeflowCold = normalizedColdVolumflowValue
      End If

      ' With variable flow, warm comes from the maximum, else the minimum, else VolumeFlowMinMax.
      If Double.IsNaN(vfData.VolumeFlowMax) AndAlso Double.IsNaN(vfData.VolumeFlowMin) Then
        mapping.VolumeflowWarm = seriesData.VolumeFlowMinMax
      ElseIf Double.IsNaN(vfData.VolumeFlowMax) AndAlso Not Double.IsNaN(vfData.VolumeFlowMin) Then
        mapping.VolumeflowWarm = Math.Round(vfData.VolumeFlowMin * 3.6)
      Else
        mapping.VolumeflowWarm = Math.Round(vfData.VolumeFlowMax * 3.6)
      End If

      If (seriesData.Series = "TVM") Then
        ' Size limits for the warm plus cold total. BasicSize must be one of these keys when a
        ' branch below applies, or the lookup throws.
        Dim tvmColdVolumeFlow As New Dictionary(Of String, Double) From {
            {"125", 540},
            {"160", 900},
            {"200", 1458},
            {"250", 2214},
            {"315", 3708},
            {"400", 6048}
        }

        Dim isNanWarmValue As Boolean = True
        ' Comparing True with the condition just tests it. The branch runs when a warm maximum is
        ' entered and the cold one is not, and then cold is cut so that warm plus cold equals the
        ' limit. Example: size 200, warm 1000, cold 1200 give cold 458.
        If (isNanWarmValue = ((Not Double.IsNaN(vfData.VolumeFlowMax) AndAlso VBLang.IsNumeric(vfData.VolumeFlowMax)) And Double.IsNaN(vfData.VolumeFlowMaxCold))) Then
          If (mapping.VolumeflowWarm < tvmColdVolumeFlow(seriesData.BasicSize) AndAlso (mapping.VolumeflowCold + mapping.VolumeflowWarm) > tvmColdVolumeFlow(seriesData.BasicSize)) Then
            mapping.VolumeflowCold = Math.Max(tvmColdVolumeFlow(seriesData.BasicSize) - mapping.VolumeflowWarm, 1)
          End If
        ElseIf (isNanWarmValue = ((Not Double.IsNaN(vfData.VolumeFlowMaxCold) AndAlso VBLang.IsNumeric(vfData.VolumeFlowMaxCold)) And Double.IsNaN(vfData.VolumeFlowMax))) Then
          ' Mirror case, cold entered and warm not: warm is cut to the limit minus cold, but not
          ' below 1.
          If mapping.VolumeflowCold < tvmColdVolumeFlow(seriesData.BasicSize) AndAlso (mapping.VolumeflowCold + mapping.VolumeflowWarm) > tvmColdVolumeFlow(seriesData.BasicSize) Then
            mapping.VolumeflowWarm = Math.Max(tvmColdVolumeFlow(seriesData.BasicSize) - mapping.VolumeflowCold, 1)
          End If
        End If
      End If

    End If
  End Sub

  ''' <summary>
  ''' Returns the warm volume flow that keys TVM spectra. The mapping parameter is replaced by a new
  ''' instance here, so only the return value reaches the caller.
  ''' </summary>
  Private Function GetTVMVolumeflow(seriesData As ISeriesData, mapping As VolumeflowMapping, vfData As IVolumeFlowControllerData) As Double
    mapping = New VolumeflowMapping()
    MapVolumeflows(seriesData, mapping, vfData)
    'in case of TVM only volumecurrent warm is relevant
    Return mapping.VolumeflowWarm
  End Function

#End Region

#Region "VFL"

  ''' <summary>
  ''' Warm and cold volume flows for TVM, on the same 3.6-scaled, rounded basis as the spectra cache
  ''' keys.
  ''' </summary>
  Private Class VolumeflowMapping

    Public Property VolumeflowWarm As Double
    Public Property VolumeflowCold As Double

  End Class

  'Spezialberechnung VFL
  Private Function CalculateVFLOctave(size As Integer, volumeflow As Double, deltaPst As Double) As Octave
    ' Computes the VFL generated spectrum. The flow is snapped to the size's VFL grid and LWA is
    ' computed from the "LWA" parameter row. Per-band relative levels DREL are summed on an energy
    ' basis into DLLA, and each band level is computed and reduced by DLLA. Example: eight DREL
    ' values of 0 give DLLA = 10*log10(8) = 9.03.
    Dim totalOctave As New Octave

    ' The flow is divided by 3.6 to match the grid values; the formulas below multiply it back by
    ' 3.6.
    Dim calculationVolumeflow As Double = GetSuitableVFLVolumeflow(size, volumeflow / 3.6)
    ' The parameter list must contain one "LWA" row and one row per band frequency, or the Single
    ' lookups throw.
    Dim acousticParams As List(Of AcousticVFCParamLegacy) = GetVFLAcousticParams(size)

    'Info: In den Gleichungen ist im Gegensatz zum PCS der Korrekturterm im Exponent mit (-1) multipliziert. 
    '      Dadurch wird eine kürzere und durchsichtigere Darstellung des Formelwerks erreicht. 
    '      Die hier verwendeten Gleichungen sind identisch mit denen im PCS verwendeten. 

    'Schallleistungspegel berechnen
    Dim LWA As Double = CalculateLWA(acousticParams, calculationVolumeflow, deltaPst)

    'Oktav Differenzpegel (DREL) berechnen
    Dim frequencies As Array = [Enum].GetValues(GetType(OctaveFrequencies))
    Dim freq As OctaveFrequencies
    ' DREL is indexed by the enum values, so OctaveFrequencies values must run from 0 up to one
    ' less than the number of members.
    Dim DREL(frequencies.GetUpperBound(0)) As Double
    Dim DRELSum As Double = 0
    For Each freq In frequencies
      DREL(freq) = CalculateDREL(acousticParams, freq, calculationVolumeflow, deltaPst, LWA)
      DRELSum += 10 ^ (DREL(freq) / 10)
    Next

    ' Energy sum of the relative levels, so 10^(DREL/10) terms add as powers before being turned
    ' back into decibels.
    Dim DLLA As Double = 10 * Math.Log10(DRELSum)


    totalOctave.LWA = LWA

    'Oktav Schallleistungspegel berechnen
    For Each freq In frequencies
      ' Each band uses the same snapped flow scaled back by 3.6, and subtracting DLLA ties the
      ' bands to the relative-level sum.
      totalOctave(freq) = CalculateVFLLw(acousticParams, freq, CDec(calculationVolumeflow * 3.6), deltaPst) - DLLA
    Next

    Return totalOctave
  End Function

  ''' <summary>
  ''' LWA = K_vol*log10(flow*3.6) + K_dp*log10(pressure) + C from the single row whose Frequenz is
  ''' "LWA". Example: K_vol 50 at 1000 gives 150, K_dp 20 at 100 gives 40, and with C -100 the
  ''' result is 90.
  ''' </summary>
  Private Function CalculateLWA(acousticParams As List(Of AcousticVFCParamLegacy), calculationVolumeflow As Double, deltaPst As Double) As Double
    Dim acousticParam As AcousticVFCParamLegacy = (From p As AcousticVFCParamLegacy In acousticParams
                                           Where p.Frequenz = "LWA").Single
    Dim kVol As Decimal = Convert.ToDecimal(acousticParam.K_vol)
    Dim Kdp As Decimal = Convert.ToDecimal(acousticParam.K_dp)
    Dim C As Decimal = Convert.ToDecimal(acousticParam.C)

    Dim LWA As Double = Convert.ToDouble(kVol) * Math.Log10(calculationVolumeflow * 3.6) + Convert.ToDouble(Kdp) * Math.Log10(deltaPst) + Convert.ToDouble(C)
    Return LWA
  End Function

  Private Function CalculateDREL(acousticParams As List(Of AcousticVFCParamLegacy), frequency As OctaveFrequencies, volumeflow As Double, deltaPst As Double, LWA As Double) As Double
    ' The band row is the one whose numeric Frequenz equals the band's integer from
    ' OctaveFrequencyToInteger.
    Dim acousticParam As AcousticVFCParamLegacy = (From p As AcousticVFCParamLegacy In acousticParams
                                           Where VBLang.IsNumeric(p.Frequenz) AndAlso CDbl(p.Frequenz) = Me.OctaveFrequencyToInteger(frequency)).Single
    Dim kVol As Double = Convert.ToDouble(acousticParam.K_vol)
    Dim Kdp As Double = Convert.ToDouble(acousticParam.K_dp)
    Dim C As Double = Convert.ToDouble(acousticParam.C)
    ' ABewertung must have a value, or reading Value throws.
    Dim AR As Double = acousticParam.ABewertung.Value

    'Calculation of OctavRelation
    Return kVol * Math.Log10(volumeflow * 3.6) + Kdp * Math.Log10(deltaPst) + C - LWA + AR
  End Function

  ''' <summary>
  ''' Picks the first grid flow whose rounded value is at least the rounded target. Targets above
  ''' the grid raise an exception in First, and the catch returns the last grid value. Example: grid
  ''' 50, 100, 150 with target 120 gives 150, and 200 also gives 150.
  ''' </summary>
  Private Function GetSuitableVFLVolumeflow(size As Integer, volumeflow As Double) As Double
    Dim result As Double = 0
    Try
      result = GetVFLVolumeFlowsByStep(size).Where(Function(v) Math.Round(v) >= Math.Round(volumeflow)).First()
    Catch ex As Exception
      result = GetVFLVolumeFlowsByStep(size).Last()
    End Try

    Return result
  End Function

  ''' <summary>
  ''' Gibt im VFC-Bereich liegende VFL Volumenstromwerte zurück.(mindestens 2 und maximal 11)
  ''' </summary>
  ''' <param name="Size"></param>
  ''' <returns>
  ''' List of double
  ''' </returns>
  Public Function GetVFLVolumeFlowsByStep(Size As Integer) As List(Of Double)
    ' Reads the VFL grid for the size in the current diffuser volume flow unit and divides each
    ' stored position by that unit's factor. Positions 1 to 10 must have values, and position 11
    ' is added only when present.
    Dim repository As IVFC_Volumeflows_VFLRepository = ServiceLocator.Current.GetInstance(Of IVFC_Volumeflows_VFLRepository)()
    Dim unit As String = Tools.UnitsHelper.ActualUnit(eUnit.AirVolumeflowDiffuser)
    Dim factor As Double = Tools.UnitsHelper.UnitFactor(eUnit.AirVolumeflowDiffuser)

    Dim model As VFC_Volumeflows_VFLLegacy = repository.GetByKey(unit, Size)
    Dim volumeflowList As New List(Of Double)
    volumeflowList.Add(model.Position01.Value / factor)
    volumeflowList.Add(model.Position02.Value / factor)
    volumeflowList.Add(model.Position03.Value / factor)
    volumeflowList.Add(model.Position04.Value / factor)
    volumeflowList.Add(model.Position05.Value / factor)
    volumeflowList.Add(model.Position06.Value / factor)
    volumeflowList.Add(model.Position07.Value / factor)
    volumeflowList.Add(model.Position08.Value / factor)
    volumeflowList.Add(model.Position09.Value / factor)
    volumeflowList.Add(model.Position10.Value / factor)
    If VBLang.IsNothing(model.Position11) = False Then
      volumeflowList.Add(model.Position11.Value / factor)
    End If


    Return volumeflowList
  End Function

  Private Function GetVFLAcousticParams(size As Integer) As List(Of AcousticVFCParamLegacy)
    Dim acousticParams As List(Of AcousticVFCParamLegacy) = Nothing

    Try
      ' Selects the parameter rows for series "VFL" and the given size.
      Dim whereCondition As New CYSADEX.Data.DataConditions.Implementations.AndCondition(
                      New EqualCondition(AcousticVFCParamLegacy.Column.Serie, "VFL"),
                      New EqualCondition(AcousticVFCParamLegacy.Column.Groesse, size))
      Dim repository As IRepository(Of AcousticVFCParamLegacy) = ServiceLocator.Current.GetInstance(Of IAcousticVFCParamRepository)()
      Dim acouVFCParamsEnumerable As IEnumerable(Of AcousticVFCParamLegacy) = repository.Where(whereCondition)
      acousticParams = New List(Of AcousticVFCParamLegacy)(acouVFCParamsEnumerable)
    Catch ex As Exception
      ' On failure the error is logged and Nothing is returned, so the calling formulas receive
      ' Nothing instead of parameters.
      Log.Error(ex)
    End Try

    Return acousticParams
  End Function

  ''' <summary>
  ''' Band level = K_vol*log10(flow) + K_dp*log10(pressure) + C, with the flow already multiplied by
  ''' 3.6 by the caller. The logarithms pass through Decimal, so a pressure of 0 or less gives an
  ''' infinite or NaN logarithm that the conversion rejects.
  ''' </summary>
  Private Function CalculateVFLLw(acousticParams As List(Of AcousticVFCParamLegacy), frequency As OctaveFrequencies, volumeflow As Decimal, deltaPst As Double) As Double
    Dim Lw As Double
    Try

      Dim acousticParam As AcousticVFCParamLegacy = (From p As AcousticVFCParamLegacy In acousticParams
                                             Where VBLang.IsNumeric(p.Frequenz) AndAlso CDbl(p.Frequenz) = Me.OctaveFrequencyToInteger(frequency)).Single
      Dim kVol As Double = Convert.ToDouble(acousticParam.K_vol)
      Dim Kdp As Double = Convert.ToDouble(acousticParam.K_dp)
      Dim C As Double = Convert.ToDouble(acousticParam.C)


      Lw = Convert.ToDouble((kVol * Convert.ToDouble(Convert.ToDecimal(Math.Log10(Convert.ToDouble(volumeflow)))) + Kdp * Convert.ToDouble(Convert.ToDecimal(Math.Log10(deltaPst))) + C))
    Catch ex As Exception
      ' Any failure, including a missing or duplicated parameter row, is rethrown as a plain
      ' Exception with a fixed message and no inner exception.
      Throw New Exception("Invalid expression (CalculateVFLLw).")
    End Try

    Return Lw
  End Function

  ''' <summary>
  ''' Drops the first two characters of the member name and parses the rest, so every
  ''' OctaveFrequencies name must be two characters followed by an integer; a name "XX125" would
  ''' give 125.
  ''' </summary>
  Private Function OctaveFrequencyToInteger(frequency As OctaveFrequencies) As Integer
    Return Integer.Parse([Enum].GetName(GetType(OctaveFrequencies), frequency).Remove(0, 2))
  End Function

#End Region

End Class
