' Holds the criteria a user sets for choosing silencers: the selected attenuator category and
' type, the series codes in Products, dimension limits, required air and sound values, per-band
' attenuation targets and option flags. Each numeric criterion lives in a MinMaxValue object. Each
' paired ...Value property reads or changes that object's Value in place rather than replacing the
' object. InitData supplies defaults both on construction and before deserialization, so the
' MinMaxValue fields start out as objects either way. Read-only flags form a chain:
' IsWidthAvailable gates AirVolumeFlowIsGiven and every InvolveAttenuation flag, those feed
' AttenuationIsGiven, and these force HeightIsFixed, WidthIsFixed and LengthIsFixed; availability
' flags classify each series in Products through SilencersDataProvider.
Imports CYSADEX.Core

''' <summary>
''' Models data related to the product selection process.
''' </summary>
<Serializable()>
<Runtime.Serialization.DataContract()>
Public Class ProductSelectionData
    ''' <summary>
    ''' Construction and deserialization share one set of starting values by both going through
    ''' InitData.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' Every call resets the category to splitter, the type to splitter with casing, and the
    ''' resonance-only, whole-octave, perf-plate and angle-frame flags to False. A MinMaxValue is
    ''' created only where its field is Nothing, so calling this on a populated instance keeps the
    ''' existing limit objects and their values. The five IsFixed flags, SkipProductSelection and
    ''' Products are not touched.
    ''' </summary>
    Protected Sub InitData()
        _Category = AttenuatorCategory.SplitterAttenuator
        _Type = AttenuatorType.SplitterWithCasing

        'Settings
        _UseResonanceAttenuatorsOnly = False

        'Values
        If _AirVolumeFlow Is Nothing Then _AirVolumeFlow = New MinMaxValue
        If _HeightMax Is Nothing Then _HeightMax = New MinMaxValue
        If _LengthMax Is Nothing Then _LengthMax = New MinMaxValue
        If _WidthMax Is Nothing Then _WidthMax = New MinMaxValue
        If _DiameterMax Is Nothing Then _DiameterMax = New MinMaxValue
        If _CircularLengthMax Is Nothing Then _CircularLengthMax = New MinMaxValue

        'Required values
        If _AirPressureDrop Is Nothing Then _AirPressureDrop = New MinMaxValue
        If _AirVelocity Is Nothing Then _AirVelocity = New MinMaxValue
        If _SoundPowerLevel Is Nothing Then _SoundPowerLevel = New MinMaxValue

        'Attenuation values
        If _AttenuationAt63Hz Is Nothing Then _AttenuationAt63Hz = New MinMaxValue
        If _AttenuationAt125Hz Is Nothing Then _AttenuationAt125Hz = New MinMaxValue
        If _AttenuationAt250Hz Is Nothing Then _AttenuationAt250Hz = New MinMaxValue
        If _AttenuationAt500Hz Is Nothing Then _AttenuationAt500Hz = New MinMaxValue
        If _AttenuationAt1kHz Is Nothing Then _AttenuationAt1kHz = New MinMaxValue
        If _AttenuationAt2kHz Is Nothing Then _AttenuationAt2kHz = New MinMaxValue
        If _AttenuationAt4kHz Is Nothing Then _AttenuationAt4kHz = New MinMaxValue
        If _AttenuationAt8kHz Is Nothing Then _AttenuationAt8kHz = New MinMaxValue

        _SpecifyWholeOctaveBand = False

        _WithPerfPlate = False

        _WithAngleFrame = False
    End Sub

    ''' <summary>
    ''' Data-contract and binary serializers build the object without running the constructor, so
    ''' this hook runs InitData before member values are applied. Members present in the stream then
    ''' overwrite these defaults, and members absent from it keep them.
    ''' </summary>
    <Runtime.Serialization.OnDeserializing()>
    Private Sub OnDeserializing(ByVal context As System.Runtime.Serialization.StreamingContext)
        InitData()
    End Sub

    <Runtime.Serialization.DataMember()>
    Private _Products As String()
    ''' <summary>
    ''' Array equality here is by reference, so assigning the same array instance is skipped, while
    ''' a different array with identical contents is still stored. The availability flags below read
    ''' this array directly.
    ''' </summary>
    Public Overridable Property Products() As String()
        Get
            Return _Products
        End Get
        Set(ByVal value As String())
            If _Products Is Nothing OrElse Not (_Products.Equals(value)) Then
                _Products = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AirPressureDrop As MinMaxValue
    Public Overridable Property AirPressureDrop() As MinMaxValue
        Get
            Return _AirPressureDrop
        End Get
        Set(ByVal value As MinMaxValue)
            ' The field is replaced only when the current object's Equals reports the new one as
            ' different; the same pattern repeats for each MinMaxValue property below.
            If Not _AirPressureDrop.Equals(value) Then
                _AirPressureDrop = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Writes the Value of the object already held in _AirPressureDrop, so the change is visible
    ''' through any reference obtained earlier from AirPressureDrop; every ...Value property in this
    ''' class works the same way. Double.Equals treats NaN as equal to NaN, so writing NaN over NaN
    ''' changes nothing.
    ''' </summary>
    Public Overridable Property AirPressureDropValue() As Double
        Get
            Return _AirPressureDrop.Value
        End Get
        Set(ByVal value As Double)
            If Not _AirPressureDrop.Value.Equals(value) Then
                _AirPressureDrop.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AirVelocity As MinMaxValue
    Public Overridable Property AirVelocity() As MinMaxValue
        Get
            Return _AirVelocity
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AirVelocity.Equals(value) Then
                _AirVelocity = value
            End If
        End Set
    End Property
    Public Overridable Property AirVelocityValue() As Double
        Get
            Return _AirVelocity.Value
        End Get
        Set(ByVal value As Double)
            If Not _AirVelocity.Value.Equals(value) Then
                _AirVelocity.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AirVolumeFlow As MinMaxValue
    Public Overridable Property AirVolumeFlow() As MinMaxValue
        Get
            Return _AirVolumeFlow
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AirVolumeFlow.Equals(value) Then
                _AirVolumeFlow = value
            End If
        End Set
    End Property
    Public Overridable Property AirVolumeFlowValue() As Double
        Get
            Return _AirVolumeFlow.Value
        End Get
        Set(ByVal value As Double)
            If Not _AirVolumeFlow.Value.Equals(value) Then
                _AirVolumeFlow.Value = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The flow counts as given only when it is a number above zero and width is available.
    ''' Example: type SplitterWithoutCasing, WidthMax.Value 0 and flow 500 gives False because
    ''' IsWidthAvailable is False; the same flow with type SplitterWithCasing gives True. NaN, 0 and
    ''' negative flows all give False.
    ''' </summary>
    Public Overridable ReadOnly Property AirVolumeFlowIsGiven() As Boolean
        Get
            Return Not Double.IsNaN(_AirVolumeFlow.Value) AndAlso _AirVolumeFlow.Value > 0 _
                AndAlso IsWidthAvailable
        End Get
    End Property

    ''' <summary>
    ''' True when at least one series maps to the circular category through SilencersDataProvider;
    ''' an empty array gives False.
    ''' </summary>
    Public Overridable ReadOnly Property AreCircularAvailable() As Boolean
        Get
            Return (_Products.Any(Function(p) SilencersDataProvider.GetCategoryBySerie(p) = AttenuatorCategory.CircularAttenuator))
        End Get
    End Property
    ''' <summary>
    ''' This flag and the four after it test for one exact element in Products.
    ''' </summary>
    Public Overridable ReadOnly Property AreCircularFlexibleAvailable() As Boolean
        Get
            Return (_Products.Contains("CF"))
        End Get
    End Property
    ''' <summary>
    ''' Match is on whole, case-sensitive elements: Products {"CAK"} makes
    ''' AreCircularPlasticAvailable True but this flag False, since "CAK" is not the element "CA".
    ''' </summary>
    Public Overridable ReadOnly Property AreCircularFreeCrossSectionAvailable() As Boolean
        Get
            Return (_Products.Contains("CA"))
        End Get
    End Property
    Public Overridable ReadOnly Property AreCircularPlasticAvailable() As Boolean
        Get
            Return (_Products.Contains("CAK"))
        End Get
    End Property
    Public Overridable ReadOnly Property AreCircularStiffAvailable() As Boolean
        Get
            Return (_Products.Contains("CS"))
        End Get
    End Property
    Public Overridable ReadOnly Property AreCircularWithCenterPodAvailable() As Boolean
        Get
            Return (_Products.Contains("CB"))
        End Get
    End Property

    ''' <summary>
    ''' Prefix match rather than exact match, so any series whose code starts with "RKA" counts;
    ''' Nothing elements are skipped instead of being dereferenced.
    ''' </summary>
    Public Overridable ReadOnly Property AreResonanceAttenuatorsAvailable() As Boolean
        Get
            Return (_Products.Any(Function(p) p IsNot Nothing AndAlso p.StartsWith("RKA")))
        End Get
    End Property

    Public Overridable ReadOnly Property AreSplittersAvailable() As Boolean
        Get
            Return (_Products.Any(Function(p) SilencersDataProvider.GetCategoryBySerie(p) = AttenuatorCategory.SplitterAttenuator))
        End Get
    End Property
    ''' <summary>
    ''' Classifies each series by type through GetTypeBySerie rather than by category, so it
    ''' separates the with-casing splitters from the rest.
    ''' </summary>
    Public Overridable ReadOnly Property AreSplittersWithCasingAvailable() As Boolean
        Get
            Return (_Products.Any(Function(p) SilencersDataProvider.GetTypeBySerie(p) = AttenuatorType.SplitterWithCasing))
        End Get
    End Property
    Public Overridable ReadOnly Property AreSplittersWithoutCasingAvailable() As Boolean
        Get
            ' Excludes only the element exactly equal to "RKA"; any other series whose type maps
            ' to splitter without casing still makes this True, including one whose code merely
            ' starts with "RKA".
            Return (_Products.Any(Function(p) SilencersDataProvider.GetTypeBySerie(p) = AttenuatorType.SplitterWithoutCasing AndAlso p <> "RKA"))
        End Get
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt63Hz As MinMaxValue
    Public Overridable Property AttenuationAt63Hz() As MinMaxValue
        Get
            Return _AttenuationAt63Hz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt63Hz.Equals(value) Then
                _AttenuationAt63Hz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt63HzValue() As Double
        Get
            Return _AttenuationAt63Hz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt63Hz.Value.Equals(value) Then
                _AttenuationAt63Hz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt125Hz As MinMaxValue
    Public Overridable Property AttenuationAt125Hz() As MinMaxValue
        Get
            Return _AttenuationAt125Hz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt125Hz.Equals(value) Then
                _AttenuationAt125Hz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt125HzValue() As Double
        Get
            Return _AttenuationAt125Hz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt125Hz.Value.Equals(value) Then
                _AttenuationAt125Hz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt250Hz As MinMaxValue
    Public Overridable Property AttenuationAt250Hz() As MinMaxValue
        Get
            Return _AttenuationAt250Hz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt250Hz.Equals(value) Then
                _AttenuationAt250Hz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt250HzValue() As Double
        Get
            Return _AttenuationAt250Hz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt250Hz.Value.Equals(value) Then
                _AttenuationAt250Hz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt500Hz As MinMaxValue
    Public Overridable Property AttenuationAt500Hz() As MinMaxValue
        Get
            Return _AttenuationAt500Hz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt500Hz.Equals(value) Then
                _AttenuationAt500Hz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt500HzValue() As Double
        Get
            Return _AttenuationAt500Hz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt500Hz.Value.Equals(value) Then
                _AttenuationAt500Hz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt1kHz As MinMaxValue
    Public Overridable Property AttenuationAt1kHz() As MinMaxValue
        Get
            Return _AttenuationAt1kHz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt1kHz.Equals(value) Then
                _AttenuationAt1kHz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt1kHzValue() As Double
        Get
            Return _AttenuationAt1kHz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt1kHz.Value.Equals(value) Then
                _AttenuationAt1kHz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt2kHz As MinMaxValue
    Public Overridable Property AttenuationAt2kHz() As MinMaxValue
        Get
            Return _AttenuationAt2kHz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt2kHz.Equals(value) Then
                _AttenuationAt2kHz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt2kHzValue() As Double
        Get
            Return _AttenuationAt2kHz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt2kHz.Value.Equals(value) Then
                _AttenuationAt2kHz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt4kHz As MinMaxValue
    Public Overridable Property AttenuationAt4kHz() As MinMaxValue
        Get
            Return _AttenuationAt4kHz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt4kHz.Equals(value) Then
                _AttenuationAt4kHz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt4kHzValue() As Double
        Get
            Return _AttenuationAt4kHz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt4kHz.Value.Equals(value) Then
                _AttenuationAt4kHz.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _AttenuationAt8kHz As MinMaxValue
    Public Overridable Property AttenuationAt8kHz() As MinMaxValue
        Get
            Return _AttenuationAt8kHz
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _AttenuationAt8kHz.Equals(value) Then
                _AttenuationAt8kHz = value
            End If
        End Set
    End Property
    Public Overridable Property AttenuationAt8kHzValue() As Double
        Get
            Return _AttenuationAt8kHz.Value
        End Get
        Set(ByVal value As Double)
            If Not _AttenuationAt8kHz.Value.Equals(value) Then
                _AttenuationAt8kHz.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' True when at least one band that is currently involved has a target above zero; bands not
    ''' involved are ignored whatever their value. Example with SpecifyWholeOctaveBand and
    ''' UseResonanceAttenuatorsOnly both False: only 250 Hz is involved, so 250 Hz = 10 gives True,
    ''' while 1 kHz = 10 with 250 Hz = 0 gives False. NaN never compares above zero.
    ''' </summary>
    Public Overridable ReadOnly Property AttenuationIsGiven() As Boolean
        Get
            Return (InvolveAttenuationAt63Hz AndAlso _AttenuationAt63Hz.Value > 0) _
                OrElse (InvolveAttenuationAt125Hz AndAlso _AttenuationAt125Hz.Value > 0) _
                OrElse (InvolveAttenuationAt250Hz AndAlso _AttenuationAt250Hz.Value > 0) _
                OrElse (InvolveAttenuationAt500Hz AndAlso _AttenuationAt500Hz.Value > 0) _
                OrElse (InvolveAttenuationAt1kHz AndAlso _AttenuationAt1kHz.Value > 0) _
                OrElse (InvolveAttenuationAt2kHz AndAlso _AttenuationAt2kHz.Value > 0) _
                OrElse (InvolveAttenuationAt4kHz AndAlso _AttenuationAt4kHz.Value > 0) _
                OrElse (InvolveAttenuationAt8kHz AndAlso _AttenuationAt8kHz.Value > 0)
        End Get
    End Property

    <Runtime.Serialization.DataMember()>
    Private _Category As AttenuatorCategory
    ''' <summary>
    ''' Category and Type are stored independently; nothing here keeps them consistent, which is why
    ''' the Use... flags test both.
    ''' </summary>
    Public Overridable Property Category() As AttenuatorCategory
        Get
            Return _Category
        End Get
        Set(ByVal value As AttenuatorCategory)
            If _Category <> value Then
                _Category = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _CircularLengthIsFixed As Boolean
    Public Overridable Property CircularLengthIsFixed() As Boolean
        Get
            Return _CircularLengthIsFixed
        End Get
        Set(ByVal value As Boolean)
            If Not _CircularLengthIsFixed.Equals(value) Then
                _CircularLengthIsFixed = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _CircularLengthMax As MinMaxValue
    Public Overridable Property CircularLengthMax() As MinMaxValue
        Get
            Return _CircularLengthMax
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _CircularLengthMax.Equals(value) Then
                _CircularLengthMax = value
            End If
        End Set
    End Property
    Public Overridable Property CircularLengthMaxValue() As Double
        Get
            Return _CircularLengthMax.Value
        End Get
        Set(ByVal value As Double)
            If Not _CircularLengthMax.Value.Equals(value) Then
                _CircularLengthMax.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _DiameterIsFixed As Boolean
    Public Overridable Property DiameterIsFixed() As Boolean
        Get
            Return _DiameterIsFixed
        End Get
        Set(ByVal value As Boolean)
            If Not _DiameterIsFixed.Equals(value) Then
                _DiameterIsFixed = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _DiameterMax As MinMaxValue
    Public Overridable Property DiameterMax() As MinMaxValue
        Get
            Return _DiameterMax
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _DiameterMax.Equals(value) Then
                _DiameterMax = value
            End If
        End Set
    End Property
    Public Overridable Property DiameterMaxValue() As Double
        Get
            Return _DiameterMax.Value
        End Get
        Set(ByVal value As Double)
            If Not _DiameterMax.Value.Equals(value) Then
                _DiameterMax.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whole-octave entry is offered only outside resonance-only mode.
    ''' </summary>
    Public Overridable ReadOnly Property EnableSpecifyWholeOctaveBand() As Boolean
        Get
            Return (Not _UseResonanceAttenuatorsOnly)
        End Get
    End Property

    ''' <summary>
    ''' FixedHeightIsChecked, FixedLengthIsChecked and FixedWidthIsChecked expose the stored flags
    ''' exactly as set. HeightIsFixed, LengthIsFixed and WidthIsFixed share the same fields but
    ''' report True whenever the input they depend on is missing.
    ''' </summary>
    Public Overridable Property FixedHeightIsChecked() As Boolean
        Get
            Return _HeightIsFixed
        End Get
        Set(ByVal value As Boolean)
            If Not _HeightIsFixed.Equals(value) Then
                _HeightIsFixed = value
            End If
        End Set
    End Property
    Public Overridable Property FixedLengthIsChecked() As Boolean
        Get
            Return _LengthIsFixed
        End Get
        Set(ByVal value As Boolean)
            If Not _LengthIsFixed.Equals(value) Then
                _LengthIsFixed = value
            End If
        End Set
    End Property
    Public Overridable Property FixedWidthIsChecked() As Boolean
        Get
            Return _WidthIsFixed
        End Get
        Set(ByVal value As Boolean)
            If Not _WidthIsFixed.Equals(value) Then
                _WidthIsFixed = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Effective flag: height counts as fixed whenever AirVolumeFlowIsGiven is False, regardless of
    ''' the stored choice. Example: flow NaN with stored False gives True; flow 800 with width
    ''' available and stored False gives False. The setter writes the stored flag without an
    ''' equality check.
    ''' </summary>
    Public Overridable Property HeightIsFixed() As Boolean
        Get
            Return _HeightIsFixed OrElse Not AirVolumeFlowIsGiven
        End Get
        Set(ByVal value As Boolean)
            _HeightIsFixed = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field shared by FixedHeightIsChecked and HeightIsFixed.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Private _HeightIsFixed As Boolean
    <Runtime.Serialization.DataMember()>
    Private _HeightMax As MinMaxValue
    Public Overridable Property HeightMax() As MinMaxValue
        Get
            Return _HeightMax
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _HeightMax.Equals(value) Then
                _HeightMax = value
            End If
        End Set
    End Property
    Public Overridable Property HeightMaxValue() As Double
        Get
            Return _HeightMax.Value
        End Get
        Set(ByVal value As Double)
            If Not _HeightMax.Equals(value) Then
                If Not _HeightMax.Value.Equals(value) Then
                    _HeightMax.Value = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Band selection: 250 Hz is involved whenever width is available. 63 Hz and 125 Hz are also
    ''' involved in resonance-only mode or with whole-octave entry. 500 Hz through 8 kHz are
    ''' involved only with whole-octave entry. All of these return False when width is unavailable.
    ''' </summary>
    Public Overridable ReadOnly Property InvolveAttenuationAt125Hz() As Boolean
        Get
            Return (_SpecifyWholeOctaveBand OrElse _UseResonanceAttenuatorsOnly) AndAlso IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt1kHz() As Boolean
        Get
            Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt250Hz() As Boolean
        Get
            Return IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt2kHz() As Boolean
        Get
            Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt4kHz() As Boolean
        Get
            Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt500Hz() As Boolean
        Get
            Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt63Hz() As Boolean
        Get
            Return (_SpecifyWholeOctaveBand OrElse _UseResonanceAttenuatorsOnly) AndAlso IsWidthAvailable
        End Get
    End Property
    Public Overridable ReadOnly Property InvolveAttenuationAt8kHz() As Boolean
        Get
            Return _SpecifyWholeOctaveBand AndAlso IsWidthAvailable
        End Get
    End Property

    Public Overridable ReadOnly Property IsCircularType() As Boolean
        Get
            ' Six types count as circular; any other value, including both splitter types, gives
            ' False.
            Select Case _Type
                Case AttenuatorType.CircularStiff,
                    AttenuatorType.CircularFlexible,
                    AttenuatorType.CircularFreeCrossSection,
                    AttenuatorType.CircularPlastic,
                    AttenuatorType.CircularWithCenterPod,
                    AttenuatorType.CircularWithSplitter
                    Return True

                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public Overridable ReadOnly Property IsSplitterType() As Boolean
        Get
            ' Only the stored type decides here, not the category, so the result can differ from
            ' UseSplitter when the two are set independently.
            Select Case _Type
                Case AttenuatorType.SplitterWithCasing,
                    AttenuatorType.SplitterWithoutCasing
                    Return True

                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public Overridable ReadOnly Property IsSplitterWithoutCasingType() As Boolean
        Get
            Select Case _Type
                Case AttenuatorType.SplitterWithoutCasing
                    Return True

                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public Overridable ReadOnly Property IsWidthAvailable() As Boolean
        Get
            ' Only splitter-without-casing depends on an entered width: NaN or 0 makes it
            ' unavailable, while any other number, including a negative one, counts as available.
            ' Every other type returns True, so the width gate in the flow and attenuation checks
            ' affects only that type.
            Select Case _Type
                Case AttenuatorType.SplitterWithoutCasing
                    Return Not Double.IsNaN(_WidthMax.Value) AndAlso _WidthMax.Value <> 0
                Case Else
                    Return True
            End Select
        End Get
    End Property

    <Runtime.Serialization.DataMember()>
    Private _LengthIsFixed As Boolean
    <Runtime.Serialization.DataMember()>
    Private _LengthMax As MinMaxValue
    ''' <summary>
    ''' Effective flag: True whenever AttenuationIsGiven is False, whatever was stored; the setter
    ''' writes the stored flag directly.
    ''' </summary>
    Public Overridable Property LengthIsFixed() As Boolean
        Get
            Return _LengthIsFixed OrElse Not AttenuationIsGiven
        End Get
        Set(ByVal value As Boolean)
            _LengthIsFixed = value
        End Set
    End Property
    Public Overridable Property LengthMax() As MinMaxValue
        Get
            Return _LengthMax
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _LengthMax.Equals(value) Then
                _LengthMax = value
            End If
        End Set
    End Property
    Public Overridable Property LengthMaxValue() As Double
        Get
            Return _LengthMax.Value
        End Get
        Set(ByVal value As Double)
            If Not _LengthMax.Value.Equals(value) Then
                _LengthMax.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _SkipProductSelection As Boolean
    ''' <summary>
    ''' Read-only as a property; changes go through SetSkipProductSelection, and InitData never
    ''' resets it.
    ''' </summary>
    Public Overridable ReadOnly Property SkipProductSelection() As Boolean
        Get
            Return _SkipProductSelection
        End Get
    End Property
    Public Overridable Sub SetSkipProductSelection(ByVal value As Boolean)
        If Not _SkipProductSelection.Equals(value) Then
            _SkipProductSelection = value
        End If
    End Sub

    <Runtime.Serialization.DataMember()>
    Private _SoundPowerLevel As MinMaxValue
    Public Overridable Property SoundPowerLevel() As MinMaxValue
        Get
            Return _SoundPowerLevel
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _SoundPowerLevel.Equals(value) Then
                _SoundPowerLevel = value
            End If
        End Set
    End Property
    Public Overridable Property SoundPowerLevelValue() As Double
        Get
            Return _SoundPowerLevel.Value
        End Get
        Set(ByVal value As Double)
            If Not _SoundPowerLevel.Value.Equals(value) Then
                _SoundPowerLevel.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Widens the involved bands from 250 Hz alone to all eight (see the InvolveAttenuation flags);
    ''' InitData resets it to False.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Private _SpecifyWholeOctaveBand As Boolean
    Public Overridable Property SpecifyWholeOctaveBand() As Boolean
        Get
            Return _SpecifyWholeOctaveBand
        End Get
        Set(ByVal value As Boolean)
            If Not _SpecifyWholeOctaveBand.Equals(value) Then
                _SpecifyWholeOctaveBand = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _Type As AttenuatorType
    Public Overridable Property Type() As AttenuatorType
        Get
            Return _Type
        End Get
        Set(ByVal value As AttenuatorType)
            If _Type <> value Then
                _Type = value
                ' Changing the type clears resonance-only mode. InvolveAttenuationAt63Hz and
                ' InvolveAttenuationAt125Hz then drop out unless whole-octave entry is on, and
                ' EnableSpecifyWholeOctaveBand becomes True. Assigning the current type changes
                ' nothing.
                UseResonanceAttenuatorsOnly = False
            End If
        End Set
    End Property
    Public Overridable ReadOnly Property UseCircular() As Boolean
        Get
            Return (_Category = AttenuatorCategory.CircularAttenuator)
        End Get
    End Property
    ''' <summary>
    ''' Each UseCircular... flag needs both the circular category and the matching type: category
    ''' splitter with type CircularFlexible gives False here even though IsCircularType is True.
    ''' </summary>
    Public Overridable ReadOnly Property UseCircularFlexible() As Boolean
        Get
            Return (_Category = AttenuatorCategory.CircularAttenuator AndAlso _Type = AttenuatorType.CircularFlexible)
        End Get
    End Property
    Public Overridable ReadOnly Property UseCircularFreeCrossSection() As Boolean
        Get
            Return (_Category = AttenuatorCategory.CircularAttenuator AndAlso _Type = AttenuatorType.CircularFreeCrossSection)
        End Get
    End Property
    Public Overridable ReadOnly Property UseCircularPlastic() As Boolean
        Get
            Return (_Category = AttenuatorCategory.CircularAttenuator AndAlso _Type = AttenuatorType.CircularPlastic)
        End Get
    End Property
    Public Overridable ReadOnly Property UseCircularStiff() As Boolean
        Get
            Return (_Category = AttenuatorCategory.CircularAttenuator AndAlso _Type = AttenuatorType.CircularStiff)
        End Get
    End Property
    Public Overridable ReadOnly Property UseCircularWithCenterPod() As Boolean
        Get
            Return (_Category = AttenuatorCategory.CircularAttenuator AndAlso _Type = AttenuatorType.CircularWithCenterPod)
        End Get
    End Property
    ''' <summary>
    ''' Setting this leaves Type alone, but a later change of Type resets it to False, so set Type
    ''' first.
    ''' </summary>
    Public Overridable Property UseResonanceAttenuatorsOnly() As Boolean
        Get
            Return (_UseResonanceAttenuatorsOnly)
        End Get
        Set(ByVal value As Boolean)
            If _UseResonanceAttenuatorsOnly <> value Then
                _UseResonanceAttenuatorsOnly = value
            End If
        End Set
    End Property
    <Runtime.Serialization.DataMember()>
    Private _UseResonanceAttenuatorsOnly As Boolean
    Public Overridable ReadOnly Property UseSplitter() As Boolean
        Get
            Return (_Category = AttenuatorCategory.SplitterAttenuator)
        End Get
    End Property
    Public Overridable ReadOnly Property UseSplitterWithCasing() As Boolean
        Get
            Return (_Category = AttenuatorCategory.SplitterAttenuator AndAlso
                _Type = AttenuatorType.SplitterWithCasing)
        End Get
    End Property

    Public Overridable ReadOnly Property UseSplitterWithoutCasing() As Boolean
        Get
            ' Resonance-only mode hides this choice even when category and type match.
            Return (_Category = AttenuatorCategory.SplitterAttenuator AndAlso
                _Type = AttenuatorType.SplitterWithoutCasing AndAlso Not _UseResonanceAttenuatorsOnly)
        End Get
    End Property

    ''' <summary>
    ''' Valid lengths depend on the current type and the current DiameterMax value, so DiameterMax
    ''' must be set before this is read; SilencersDataProvider returns them as an Object array.
    ''' </summary>
    Public Overridable ReadOnly Property ValidCircularLengthValues() As Object()
        Get
            Return SilencersDataProvider.GetValidLengths(_Type, _DiameterMax.Value)
        End Get
    End Property
    ''' <summary>
    ''' Overload that takes the type from the given series instead of from Type, still using the
    ''' stored diameter.
    ''' </summary>
    Public Overridable ReadOnly Property ValidCircularLengthValues(ByVal serie As String) As Object()
        Get
            Return SilencersDataProvider.GetValidLengths(SilencersDataProvider.GetTypeBySerie(serie), _DiameterMax.Value)
        End Get
    End Property

    ''' <summary>
    ''' Valid diameters depend only on the current type.
    ''' </summary>
    Public Overridable ReadOnly Property ValidDiameterValues() As Object()
        Get
            Return SilencersDataProvider.GetValidDiameters(_Type)
        End Get
    End Property

    ''' <summary>
    ''' Effective flag like HeightIsFixed: width counts as fixed whenever no usable air volume flow
    ''' is given, and the setter writes the stored flag directly.
    ''' </summary>
    Public Overridable Property WidthIsFixed() As Boolean
        Get
            Return _WidthIsFixed OrElse Not AirVolumeFlowIsGiven
        End Get
        Set(ByVal value As Boolean)
            _WidthIsFixed = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field shared by FixedWidthIsChecked and WidthIsFixed.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Private _WidthIsFixed As Boolean
    <Runtime.Serialization.DataMember()>
    Private _WidthMax As MinMaxValue
    Public Overridable Property WidthMax() As MinMaxValue
        Get
            Return _WidthMax
        End Get
        Set(ByVal value As MinMaxValue)
            If Not _WidthMax.Equals(value) Then
                _WidthMax = value
            End If
        End Set
    End Property
    Public Overridable Property WidthMaxValue() As Double
        Get
            Return _WidthMax.Value
        End Get
        Set(ByVal value As Double)
            If Not _WidthMax.Value.Equals(value) Then
                _WidthMax.Value = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _WithPerfPlate As Boolean
    ''' <summary>
    ''' Reset to False by InitData; no derived flag in this class reads it.
    ''' </summary>
    Public Overridable Property WithPerfPlate() As Boolean
        Get
            Return _WithPerfPlate
        End Get
        Set(ByVal value As Boolean)
            If Not _WithPerfPlate.Equals(value) Then
                _WithPerfPlate = value
            End If
        End Set
    End Property

    <Runtime.Serialization.DataMember()>
    Private _WithAngleFrame As Boolean
    ''' <summary>
    ''' Reset to False by InitData; no derived flag in this class reads it.
    ''' </summary>
    Public Overridable Property WithAngleFrame() As Boolean
        Get
            Return _WithAngleFrame
        End Get
        Set(ByVal value As Boolean)
            If Not _WithAngleFrame.Equals(value) Then
                _WithAngleFrame = value
            End If
        End Set
    End Property
End Class
