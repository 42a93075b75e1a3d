' Binds a lab-control product model to a selection screen. Filter inputs (volume flows, noise
' limits, pressure difference, cladding and silencer) are written into the model, the result grid
' is rebuilt through VFCVariantCalculator, and the order code is moved to a matching row when the
' current one no longer fits. Every filter setter follows the same order: suspend order-code
' notification routing, change the model, recalculate, resume routing, then raise PropertyChanged.
' WouldHaveValidResults tests a proposed value on a cloned model first, and records in a flag
' whether the cladding or silencer filter had to be relaxed; the noise setters later apply that
' relaxation to the real model. Derived classes supply the order-code specifics (size, series
' string, control mode option, slot titles) plus SetSeriesData and
' SetRelevantOperatingValuesInternal, which the recalculation and order-code adjustment paths
' call.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Meta
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.Silencers
Imports Tools
Imports Tools.Interchange

''' <summary>
''' Base for the series-specific binding classes. A derived class must provide the size and series
''' strings, the control mode option, the slot titles and visibility, the type of the grid's Size
''' column, and the two hooks that write series data and operating values back after a selection.
''' </summary>
Public MustInherit Class LabControlBindingDataBase
    Inherits CommonBindingDataBase
    Implements ILabControlBindingData

    ''' <summary>
    ''' Raw volume-flow limits from the calculator's SERIESDATA table are divided by this before
    ''' display and storage in the grid, e.g. a raw MinMin of 360 becomes 360 / 3.6 = 100.
    ''' </summary>
    Private Const VOLUMEFLOW_FACTOR As Double = 3.6

#Region "Declarations"
    ''' <summary>
    ''' Tells the recalculation and the trial validity check which input changed. Only
    ''' RADIATED_NOISE_MAX and GENERATED_NOISE_MAX trigger a cladding or silencer fallback when no
    ''' results are found; NONE and the others just recalculate.
    ''' </summary>
    Public Enum ChangedField
        NONE = 0
        VOLUME_FLOW_MIN = 1
        VOLUME_FLOW_MAX = 2
        VOLUME_FLOW_MIN_COLD = 3
        VOLUME_FLOW_MAX_COLD = 4
        GENERATED_NOISE_MAX = 5
        RADIATED_NOISE_MAX = 6
        DELTA_P = 7
        CLADDING = 8
        SILENCER = 9
    End Enum

    ''' <summary>
    ''' These values are stored in the model's CladdingType, and they also equal the indexes of the
    ''' entries that InitializeCladding puts into _claddingItems.
    ''' </summary>
    Public Enum CladdingChoise
        WithoutAndWithCladding = 0
        WithoutCladding = 1
        WithCladding = 2
    End Enum

    ''' <summary>
    ''' Filled by InitializeCladding with one entry per CladdingChoise value. The CurrentCladding
    ''' getter iterates this list, so it must be filled before that getter or CladdingItems is used.
    ''' </summary>
    Protected _claddingItems As List(Of ComboBoxItem(Of Integer))
    ''' <summary>
    ''' Set in InitializeCladding by indexing _claddingItems with the model's CladdingType; the
    ''' CurrentCladding property does not read it and searches the list instead.
    ''' </summary>
    Protected _currentCladding As ComboBoxItem(Of Integer)

    ''' <summary>The table with all results in correct format to display in a grid</summary>
    Protected _resultTable As New DataTable

    ''' <summary>
    ''' Set by MayHasValidResults when the trial run on a cloned model only found results after
    ''' clearing the cladding filter or resetting the silencer filter. The noise-limit setters check
    ''' it, copy the same change into the real model, and clear it. It is left set even when the
    ''' relaxed trial also failed.
    ''' </summary>
    Private _AdjustmentsMadeDuringCalculationTest As Boolean = False

    Private _ControllerData As IVolumeFlowControllerData
    ''' <summary>The name of the Controller</summary>
    Protected _Controller As String
    ''' <summary>The name of the used Actuator</summary>
    Protected _Actuator As String

    ''' <summary>The back value for Volume of Slot V1</summary>
    Protected _V1RangeMin As Double = Double.NaN
    ''' <summary>
    ''' Both V1 limits start as NaN and are returned as-is by V1RangeMin/V1RangeMax unless a derived
    ''' class assigns them.
    ''' </summary>
    Protected _V1RangeMax As Double = Double.NaN

#End Region

#Region " Constructors, Destructors"

    ''' <summary>
    ''' The base constructor runs first, so _model is available for the series check below. For the
    ''' two excluded series the result table stays the empty DataTable from its field initializer
    ''' until a later recalculation.
    ''' </summary>
    Public Sub New(model As LabControlData)

        MyBase.New(model)

        ' Series alias comparison is exact and case-sensitive; any other alias gets its grid
        ' calculated immediately with orderCodeChanged = True.
        If _model.NewOrdercode.SerieAlias <> "TAM" AndAlso Not _model.NewOrdercode.SerieAlias.Equals("DummySerieLab") Then
            'In all other cases we have to calculate the results tables now. Otherwise the order code (which has no size when the object is created)
            'is changed. This may lead to undesired effects within the constructor of the parent binding data class.
            _resultTable = CalculateResults(_model, True)
        End If
    End Sub

#End Region

#Region "Rise AccessoryAdded Event"
    ''' <summary>Event that will be raised, when an accessory is added.</summary>
    Public Event AddedAccessory() Implements ILabControlBindingData.AddedAccessory

    ''' <summary>
    ''' Re-raises the inherited AccessoryAdded event as the interface's AddedAccessory event, so
    ''' listeners of ILabControlBindingData are notified without knowing the base class.
    ''' </summary>
    Private Sub OnAccessoryAdded() Handles Me.AccessoryAdded
        RaiseEvent AddedAccessory()
    End Sub
#End Region

#Region " Properties"

    ''' <summary>
    ''' Read straight from the model's series data, so it changes whenever SetSeriesData replaces
    ''' that data.
    ''' </summary>
    Public Overridable ReadOnly Property Series As String Implements ILabControlBindingData.Series
        Get
            Return _model.SeriesData.Series
        End Get
    End Property

    Public Overridable ReadOnly Property HasRaisedEdgeAtBothEnds() As Boolean Implements ILabControlBindingData.HasRaisedEdgeAtBothEnds
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Looks up the option through GetOptionSafe with keys "03" and "01". It is true only when that
    ''' option exists and its current presentation is exactly "D1" or "D2"; a missing option gives
    ''' False.
    ''' </summary>
    Public Overridable ReadOnly Property HasLipSeal() As Boolean Implements ILabControlBindingData.HasLipSeal
        Get
            Dim liOpt As IOrderCodeOption = GetOptionSafe("03", "01")
            Return liOpt IsNot Nothing AndAlso
               (String.Compare("D2", liOpt.CurrentPresentation) = 0 OrElse String.Compare("D1", liOpt.CurrentPresentation) = 0)
        End Get
    End Property

    ''' <summary>
    ''' Option "03" of part "01" takes precedence. If it exists but does not show "FL", the result
    ''' is False without looking at option "02", which is only checked when "03" is absent.
    ''' </summary>
    Public Overridable ReadOnly Property IsFlangedAtBothEnds() As Boolean Implements ILabControlBindingData.IsFlangedAtBothEnds
        Get
            If _model.NewOrdercode.GetPart("01").GetOption("03") IsNot Nothing Then
                Return String.Compare("FL", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation) = 0
            ElseIf _model.NewOrdercode.GetPart("01").GetOption("02") IsNot Nothing Then
                Return String.Compare("FL", _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation) = 0
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when option "02" of part "01" exists and its current presentation is exactly "A2".
    ''' </summary>
    Public Overridable ReadOnly Property IsStainlessSteel() As Boolean Implements ILabControlBindingData.IsStainlessSteel
        Get
            If _model.NewOrdercode.GetPart("01").GetOption("02") IsNot Nothing Then
                Return String.Compare("A2", _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation) = 0
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property DeltaPaMax As Integer Implements ILabControlBindingData.DeltaPaMax
        Get
            Return _model.SeriesData.DeltaPaMax
        End Get
    End Property
    Public ReadOnly Property DeltaPaMin As Integer Implements ILabControlBindingData.DeltaPaMin
        Get
            Return _model.SeriesData.DeltaPaMin
        End Get
    End Property
    ''' <summary>
    ''' Like the other filter setters, the value is only applied when it differs. Double.Equals
    ''' treats NaN as equal to NaN, so clearing an already cleared field does nothing and raises no
    ''' event.
    ''' </summary>
    Public Property DeltaPa As Double Implements ILabControlBindingData.DeltaPa
        Get
            Return _model.DeltaP
        End Get
        Set(value As Double)
            If Not value.Equals(_model.DeltaP) Then
                ' Routing is suspended while the model and order code are changed, so intermediate
                ' order-code notifications are not passed on. It is resumed before PropertyChanged
                ' is raised, so listeners see the finished state.
                SuspendRoutingOfOrderCodeNotifications()
                _model.DeltaP = value
                CalculateResultsAndUpdateOrdercode(ChangedField.DELTA_P)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("DeltaPa")
            End If
        End Set
    End Property
    Public Property GeneratedNoiseMax As Double Implements ILabControlBindingData.GeneratedNoiseMax
        Get
            Return _model.GeneratedNoiseMax
        End Get
        Set(value As Double)
            ' Same change-guarded pattern as DeltaPa, but with ChangedField.GENERATED_NOISE_MAX,
            ' which allows CalculateResultsAndUpdateOrdercode to reset the silencer filter if
            ' nothing is found.
            If Not value.Equals(_model.GeneratedNoiseMax) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.GeneratedNoiseMax = value
                ' If the preceding WouldHaveValidResults trial only succeeded after resetting the
                ' silencer filter on the clone, the same reset is applied to the real model before
                ' recalculating, so the real run sees the settings that produced results.
                If _AdjustmentsMadeDuringCalculationTest Then
                    _model.SilencerfilterResult = _model.DefaultSilencerfilterResult
                    _AdjustmentsMadeDuringCalculationTest = False
                End If
                CalculateResultsAndUpdateOrdercode(ChangedField.GENERATED_NOISE_MAX)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("GeneratedNoiseMax")
            End If
        End Set
    End Property
    Public Property RadiatedNoiseMax As Double Implements ILabControlBindingData.RadiatedNoiseMax
        Get
            Return _model.RadiatedNoiseMax
        End Get
        Set(value As Double)
            If Not value.Equals(_model.RadiatedNoiseMax) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.RadiatedNoiseMax = value
                ' Counterpart of the generated-noise case: a trial that only succeeded after
                ' clearing the cladding filter (CladdingType 0) is mirrored onto the real model
                ' here.
                If _AdjustmentsMadeDuringCalculationTest Then
                    _model.CladdingType = 0 'do not filter cladding try
                    _AdjustmentsMadeDuringCalculationTest = False
                End If
                CalculateResultsAndUpdateOrdercode(ChangedField.RADIATED_NOISE_MAX)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("RadiatedNoiseMax")
            End If
        End Set
    End Property
    Public Property VolumeFlowMax As Double Implements ILabControlBindingData.VolumeFlowMax
        Get
            Return _model.VolumeFlowMax
        End Get
        Set(value As Double)
            If Not value.Equals(_model.VolumeFlowMax) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.VolumeFlowMax = value
                CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MAX)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("VolumeFlowMax")
            End If
        End Set
    End Property
    Public Property VolumeFlowMin As Double Implements ILabControlBindingData.VolumeFlowMin
        Get
            Return _model.VolumeFlowMin
        End Get
        Set(value As Double)
            If Not value.Equals(_model.VolumeFlowMin) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.VolumeFlowMin = value
                CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MIN)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("VolumeFlowMin")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The second volume flow passes ChangedField.NONE, so an empty result after this change gets
    ''' no cladding or silencer fallback.
    ''' </summary>
    Public Property VolumeFlow2 As Double Implements ILabControlBindingData.VolumeFlow2
        Get
            Return _model.VolumeFlow2
        End Get
        Set(value As Double)
            If Not value.Equals(_model.VolumeFlow2) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.VolumeFlow2 = value
                CalculateResultsAndUpdateOrdercode(ChangedField.NONE)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("VolumeFlow2")
            End If
        End Set
    End Property
    Public Property VolumeFlowMaxCold As Double Implements ILabControlBindingData.VolumeFlowMaxCold
        Get
            Return _model.VolumeFlowMaxCold
        End Get
        Set(value As Double)
            If Not value.Equals(_model.VolumeFlowMaxCold) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.VolumeFlowMaxCold = value
                CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MAX_COLD)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("VolumeFlowMaxCold")
            End If
        End Set
    End Property
    Public Property VolumeFlowMinCold As Double Implements ILabControlBindingData.VolumeFlowMinCold
        Get
            Return _model.VolumeFlowMinCold
        End Get
        Set(value As Double)
            If Not value.Equals(_model.VolumeFlowMinCold) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.VolumeFlowMinCold = value
                CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MIN_COLD)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("VolumeFlowMinCold")
            End If
        End Set
    End Property
    ''' <summary> Get/Set the constant volume flow for variant "FixedVolumeFlow" </summary>
    Public Overridable Property VolumeFlowConstant() As Double Implements ILabControlBindingData.VolumeFlowConstant
        Get
            ' The constant volume flow shares storage with VolumeFlowMax. Setting one changes the
            ' other, and both recalculate with ChangedField.VOLUME_FLOW_MAX.
            Return _model.VolumeFlowMax
        End Get
        Set(value As Double)
            If Not value.Equals(_model.VolumeFlowMax) Then
                SuspendRoutingOfOrderCodeNotifications()
                ' The Finally resumes order-code notification routing even if the recalculation
                ' throws. PropertyChanged is then not raised, because the exception leaves the
                ' setter before it.
                Try
                    _model.VolumeFlowMax = value
                    CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MAX)
                Finally
                    ResumeRoutingOfOrderCodeNotifications()
                End Try
                RaisePropertyChangedEvent("VolumeFlowConstant")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both page flags depend only on the type of the model's specific data: a lab-control model
    ''' (SpezificLabControlDataBase) hides the variable and constant pages.
    ''' </summary>
    Public ReadOnly Property HasVariableVolumeFlowPage As Boolean Implements ILabControlBindingData.HasVariableVolumeFlowPage
        Get
            Return Not IsLabControl
        End Get
    End Property
    Public ReadOnly Property HasConstantVolumeFlowPage As Boolean Implements ILabControlBindingData.HasConstantVolumeFlowPage
        Get
            Return Not IsLabControl
        End Get
    End Property

    ''' <summary>
    ''' Requires a controller component. A sub position may only use this page when it is not in
    ''' constant mode, while a main position may always use it.
    ''' </summary>
    Public Overridable ReadOnly Property IsVariableVolumeFlowPageEnabled As Boolean Implements ILabControlBindingData.IsVariableVolumeFlowPageEnabled
        Get
            Return _model.HasControllerComponent AndAlso
                   (Not ConstantVolumeFlow OrElse Not _model.SpezificData.IsSubPosition)
        End Get
    End Property

    ''' <summary>
    ''' Only variable-control models qualify. A sub position may open this page only while constant
    ''' mode is on, so a sub position's mode cannot be switched through the pages.
    ''' </summary>
    Public Overridable ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean Implements ILabControlBindingData.IsConstantVolumeFlowPageEnabled
        Get
            Return IsVariControl AndAlso (ConstantVolumeFlow OrElse Not _model.SpezificData.IsSubPosition)
        End Get
    End Property

    Public Property ConstantVolumeFlow As Boolean Implements ILabControlBindingData.ConstantVolumeFlow
        Get
            Return _model.ConstantVolumeFlow
        End Get
        Set(value As Boolean)
            If Not value.Equals(_model.ConstantVolumeFlow) Then
                SuspendRoutingOfOrderCodeNotifications()
                ' Keeps the control mode option in step with the flag. Only signatures whose
                ' second character is "0" or "2" are switched: turning the flag on makes e.g. "E0"
                ' into "F0", turning it off makes "F2" into "E2". Other signatures are left
                ' unchanged.
                If ControlModeOption IsNot Nothing Then
                    With ControlModeOption
                        ' Chars(1) assumes the signature key has at least two characters.
                        Dim ld = .CurrentSignature.SignaturKey.Chars(1)
                        If New String() {"0", "2"}.Contains(ld) Then
                            Dim newSig = If(value, "F", "E") & ld
                            .SetCurrent(.GetSignature(newSig))
                        End If
                    End With
                End If
                ' The model flag is written after the order code option, so the recalculation
                ' below sees both already changed. AdjustOrdercodeChanges later derives the same
                ' flag back from whether the signature starts with "F".
                _model.ConstantVolumeFlow = value
                CalculateResultsAndUpdateOrdercode(ChangedField.NONE)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("ConstantVolumeFlow")
            End If
        End Set
    End Property
    ''' <summary>
    ''' False when the derived class reports no control mode option, which also makes the
    ''' ConstantVolumeFlow setter skip the signature switch.
    ''' </summary>
    Public ReadOnly Property HasControlModeOption As Boolean Implements ILabControlBindingData.HasControlModeOption
        Get
            Return ControlModeOption IsNot Nothing
        End Get
    End Property
    ''' <summary>
    ''' May be Nothing; every use in this class checks for Nothing first.
    ''' </summary>
    Public MustOverride ReadOnly Property ControlModeOption As IOrderCodeOption Implements ILabControlBindingData.ControlModeOption

    ''' <summary>
    ''' Used as the data type of the grid's Size column, so derived classes decide how sizes are
    ''' typed and sorted in the result table.
    ''' </summary>
    Protected MustOverride ReadOnly Property SizeColumnType As Type

    ''' <summary>
    ''' Called after Size and SerieCladdingAndSilencer have been set in ChangeSelectionInternal, and
    ''' by AdjustOrdercodeChanges for non-sub positions, to load the series data for the current
    ''' selection.
    ''' </summary>
    Protected MustOverride Sub SetSeriesData()

    ''' <summary>
    ''' Series with cladding and silencer, the size, and title and visibility of the volume-flow slots
    ''' V1 to V6, as each series reads them from its order code.
    ''' </summary>
    Public MustOverride Property SerieCladdingAndSilencer As String Implements ILabControlBindingData.SerieCladdingAndSilencer
    ''' <summary>
    ''' Set before SerieCladdingAndSilencer in ChangeSelectionInternal. ResultRowIndex and
    ''' IsValidResult compare it with the grid's Size column as a string.
    ''' </summary>
    Public MustOverride Property Size As String Implements ILabControlBindingData.Size
    Public MustOverride ReadOnly Property V1Visible As Boolean Implements ILabControlBindingData.V1Visible
    Public MustOverride ReadOnly Property V1Titel As String Implements ILabControlBindingData.V1Titel
    Public MustOverride ReadOnly Property V2Visible As Boolean Implements ILabControlBindingData.V2Visible
    Public MustOverride ReadOnly Property V2Titel As String Implements ILabControlBindingData.V2Titel
    Public MustOverride ReadOnly Property V3Visible As Boolean Implements ILabControlBindingData.V3Visible
    Public MustOverride ReadOnly Property V3Titel As String Implements ILabControlBindingData.V3Titel
    Public MustOverride ReadOnly Property V3RangeMin As Double Implements ILabControlBindingData.V3RangeMin
    Public MustOverride ReadOnly Property V3RangeMax As Double Implements ILabControlBindingData.V3RangeMax
    Public MustOverride ReadOnly Property V4Visible As Boolean Implements ILabControlBindingData.V4Visible
    Public MustOverride ReadOnly Property V4Titel As String Implements ILabControlBindingData.V4Titel
    Public MustOverride ReadOnly Property V5Visible As Boolean Implements ILabControlBindingData.V5Visible
    Public MustOverride ReadOnly Property V5Titel As String Implements ILabControlBindingData.V5Titel
    Public MustOverride ReadOnly Property V6Visible As Boolean Implements ILabControlBindingData.V6Visible
    Public MustOverride ReadOnly Property V6Titel As String Implements ILabControlBindingData.V6Titel

    ''' <summary>
    ''' Returns the visibility state of the control V1
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overridable ReadOnly Property V1Enabled() As Boolean Implements ILabControlBindingData.V1Enabled
        Get
            ' A slot is editable only when visible and the product is not a sub item; the same
            ' rule repeats for V2 to V6.
            Return (V1Visible And Not IsProductSubItem)
        End Get
    End Property
    ''' <summary>
    ''' Returns the backing fields, which stay NaN unless a derived class sets them. V4 and V5
    ''' always return NaN here unless overridden.
    ''' </summary>
    Public Overridable ReadOnly Property V1RangeMax() As Double Implements ILabControlBindingData.V1RangeMax
        Get
            Return _V1RangeMax
        End Get
    End Property
    Public Overridable ReadOnly Property V1RangeMin() As Double Implements ILabControlBindingData.V1RangeMin
        Get
            Return _V1RangeMin
        End Get
    End Property

    ''' <summary>
    ''' Returns the visibility state of the control V2
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overridable ReadOnly Property V2Enabled() As Boolean Implements ILabControlBindingData.V2Enabled
        Get
            Return (V2Visible And Not IsProductSubItem)
        End Get
    End Property

    ''' <summary>
    ''' Returns the visibility state of the control V3
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overridable ReadOnly Property V3Enabled() As Boolean Implements ILabControlBindingData.V3Enabled
        Get
            Return (V3Visible And Not IsProductSubItem)
        End Get
    End Property

    ''' <summary>
    ''' Returns the visibility state of the control V4
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overridable ReadOnly Property V4Enabled() As Boolean Implements ILabControlBindingData.V4Enabled
        Get
            Return (V4Visible And Not IsProductSubItem)
        End Get
    End Property
    Public Overridable ReadOnly Property V4RangeMin() As Double Implements ILabControlBindingData.V4RangeMin
        Get
            Return Double.NaN
        End Get
    End Property
    Public Overridable ReadOnly Property V4RangeMax() As Double Implements ILabControlBindingData.V4RangeMax
        Get
            Return Double.NaN
        End Get
    End Property
    ''' <summary>
    ''' Returns the visibility state of the control V5
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overridable ReadOnly Property V5Enabled() As Boolean Implements ILabControlBindingData.V5Enabled
        Get
            Return (V5Visible And Not IsProductSubItem)
        End Get
    End Property
    Public Overridable ReadOnly Property V5RangeMin() As Double Implements ILabControlBindingData.V5RangeMin
        Get
            Return Double.NaN
        End Get
    End Property
    Public Overridable ReadOnly Property V5RangeMax() As Double Implements ILabControlBindingData.V5RangeMax
        Get
            Return Double.NaN
        End Get
    End Property
    ''' <summary>
    ''' Returns the visibility state of the control V6
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overridable ReadOnly Property V6Enabled() As Boolean Implements ILabControlBindingData.V6Enabled
        Get
            Return (V6Visible And Not IsProductSubItem)
        End Get
    End Property
    ''' <summary>
    ''' Returns whether the ConstantVolumeFlow editor has to be enabled
    ''' </summary>
    Public ReadOnly Property VolumeFlowConstantEnabled() As Boolean Implements ILabControlBindingData.VolumeFlowConstantEnabled
        Get
            ' Sub items cannot edit the constant volume flow, matching the V1 to V6 rule.
            Return Not IsProductSubItem
        End Get
    End Property

    Public Overridable ReadOnly Property CanHaveCladding As Boolean Implements ILabControlBindingData.CanHaveCladding
        Get
            Return _model.CanHaveCladding
        End Get
    End Property

    ''' <summary>
    ''' Returns the list itself, not a copy, so callers share the instance that CurrentCladding
    ''' searches.
    ''' </summary>
    Public ReadOnly Property CladdingItems As List(Of ComboBoxItem(Of Integer)) Implements ILabControlBindingData.CladdingItems
        Get
            Return _claddingItems
        End Get
    End Property

    ''' <summary>
    ''' Hmm, confusing code. gets the current cladding.
    ''' </summary>
    Public Property CurrentCladding() As ComboBoxItem(Of Integer) Implements ILabControlBindingData.CurrentCladding
        Get
            ' Looks up the entry whose Value equals the model's CladdingType; Nothing is returned
            ' when no entry matches.
            For Each ci In _claddingItems
                If ci.Value = _model.CladdingType Then
                    Return ci
                End If
            Next
            Return Nothing
        End Get
        Set(value As ComboBoxItem(Of Integer))
            ' Reads value.Value without a null check, so assigning Nothing throws. Only a
            ' different cladding type triggers the update.
            If Not value.Value.Equals(_model.CladdingType) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.CladdingType = value.Value
                ' The series string is rebuilt from the new cladding type before recalculating, so
                ' the recalculation and the order-code match use the adjusted series.
                CurrentSerieAndCladding()
                CalculateResultsAndUpdateOrdercode(ChangedField.CLADDING)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("CurrentCladding")
            End If
        End Set
    End Property

    Public ReadOnly Property DefaultSilencer() As String Implements ILabControlBindingData.DefaultSilencer
        Get
            Return _model.DefaultSilencer
        End Get
    End Property

    Public Overridable ReadOnly Property CanHaveSilencer As Boolean Implements ILabControlBindingData.CanHaveSilencer
        Get
            Return _model.CanHaveSilencer
        End Get
    End Property

    Public Property CurrentSilencerFilterResult() As String Implements ILabControlBindingData.CurrentSilencerFilterResult
        Get
            Return _model.SilencerfilterResult
        End Get
        Set(value As String)
            ' Calls Equals on the incoming value, so Nothing cannot be assigned. A real change
            ' recalculates with ChangedField.SILENCER, which has no special fallback.
            If Not value.Equals(_model.SilencerfilterResult) Then
                SuspendRoutingOfOrderCodeNotifications()
                _model.SilencerfilterResult = value
                CalculateResultsAndUpdateOrdercode(ChangedField.SILENCER)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("CurrentSilencerFilterResult")
            End If
        End Set
    End Property

    Public ReadOnly Property SilencerfilterResult() As String Implements ILabControlBindingData.SilencerfilterResult
        Get
            Return _model.SilencerfilterResult
        End Get
    End Property

    ''' <summary>
    ''' Must equal the property name raised by ChangeSelection ("CurrentDeviceFunction"), which is
    ''' the name the base class treats as the existing selection.
    ''' </summary>
    Protected Overrides ReadOnly Property ExistingPropertyName As String
        Get
            Return "CurrentDeviceFunction"
        End Get
    End Property

    ''' <summary>
    ''' These flags tell the screen which sections apply. The base answers true or false or follows
    ''' CanHaveCladding/CanHaveSilencer, and derived classes override them per series.
    ''' </summary>
    Public Overridable ReadOnly Property IsControlComponentRelevant As Boolean Implements ILabControlBindingData.IsControlComponentRelevant
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean Implements ILabControlBindingData.AreModuleExpansionOptionsRelevant
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeFlowRelevant As Boolean Implements ILabControlBindingData.IsVolumeFlowRelevant
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsAcousticInputRelevant As Boolean Implements ILabControlBindingData.IsAcousticInputRelevant
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsResultListRelevant As Boolean Implements ILabControlBindingData.IsResultListRelevant
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsCladdingFilterRelevant As Boolean Implements ILabControlBindingData.IsCladdingFilterRelevant
        Get
            Return CanHaveCladding
        End Get
    End Property

    Public Overridable ReadOnly Property IsSilencerFilterRelevant As Boolean Implements ILabControlBindingData.IsSilencerFilterRelevant
        Get
            Return CanHaveSilencer
        End Get
    End Property

    Public Overridable ReadOnly Property IsAcousticDataRelevant As Boolean Implements ILabControlBindingData.IsAcousticDataRelevant
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsSplitContainerControl1Collapsed As Boolean Implements ILabControlBindingData.IsSplitContainerControl1Collapsed
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' For sub items the acoustic values are an input because they are the only values which can
    ''' be entered for the module of a sub item
    ''' </summary>
    Public Overridable ReadOnly Property IsDeltaPInputRelevant() As Boolean Implements ILabControlBindingData.IsDeltaPInputRelevant
        Get
            ' Sub items cannot enter the pressure difference or the noise limits; the same rule
            ' applies to the two noise inputs below.
            Return Not IsProductSubItem
        End Get
    End Property

    Public Overridable ReadOnly Property IsGeneratedNoiseInputRelevant() As Boolean Implements ILabControlBindingData.IsGeneratedNoiseInputRelevant
        Get
            Return Not IsProductSubItem
        End Get
    End Property

    Public Overridable ReadOnly Property IsRadiatedNoiseInputRelevant() As Boolean Implements ILabControlBindingData.IsRadiatedNoiseInputRelevant
        Get
            Return Not IsProductSubItem
        End Get
    End Property

    Public Overridable ReadOnly Property IsRadiatedNoiseOutputRelevant() As Boolean Implements ILabControlBindingData.IsRadiatedNoiseOutputRelevant
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsGrpFilterVisible() As Boolean Implements ILabControlBindingData.IsGrpFilterVisible
        Get
            'Only visible for the labcontrols (RVS 332) - that is the descendant
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property AreVolumeFlowsWarmColdRelevant() As Boolean Implements ILabControlBindingData.AreVolumeFlowsWarmColdRelevant
        Get
            'Only for products with outside temperature (VSKD) - that is the descendant
            Return False
        End Get
    End Property
#End Region

#Region "SelectionDependentOnFilters"

    ''' <summary>
    ''' Trial check for text inputs. Only ChangedField.SILENCER copies newValue into the clone; any
    ''' other field tests the clone with the model's current values. The real model is not touched,
    ''' but the adjustment flag is updated.
    ''' </summary>
    Public Function WouldHaveValidResults(ByVal changedValueType As ChangedField, ByVal newValue As String, ByVal orderCodeChanged As Boolean) As Boolean Implements ILabControlBindingData.WouldHaveValidResults
        Dim clonedData = _model.CloneDataContract
        If changedValueType = ChangedField.SILENCER Then
            clonedData.SilencerfilterResult = newValue
        End If
        Return MayHasValidResults(changedValueType, clonedData, orderCodeChanged)
    End Function

    ''' <summary>
    ''' Trial check for numeric inputs. The matching field of a cloned model is set to newValue, and
    ''' the clone is evaluated without changing the real model. SILENCER and NONE leave the clone
    ''' unchanged.
    ''' </summary>
    Public Function WouldHaveValidResults(ByVal changedValueType As ChangedField, ByVal newValue As Double, ByVal orderCodeChanged As Boolean) As Boolean Implements ILabControlBindingData.WouldHaveValidResults
        Dim clonedData = _model.CloneDataContract
        If changedValueType = ChangedField.VOLUME_FLOW_MIN Then
            clonedData.VolumeFlowMin = newValue
        End If
        If changedValueType = ChangedField.VOLUME_FLOW_MAX Then
            clonedData.VolumeFlowMax = newValue
        End If
        If changedValueType = ChangedField.VOLUME_FLOW_MIN_COLD Then
            clonedData.VolumeFlowMinCold = newValue
        End If
        If changedValueType = ChangedField.VOLUME_FLOW_MAX_COLD Then
            clonedData.VolumeFlowMaxCold = newValue
        End If
        If changedValueType = ChangedField.GENERATED_NOISE_MAX Then
            clonedData.GeneratedNoiseMax = newValue
        End If
        If changedValueType = ChangedField.RADIATED_NOISE_MAX Then
            clonedData.RadiatedNoiseMax = newValue
        End If
        If changedValueType = ChangedField.DELTA_P Then
            clonedData.DeltaP = newValue
        End If
        If changedValueType = ChangedField.CLADDING Then
            ' CType to Integer rounds to the nearest even integer on .5, e.g. 1.5 becomes 2 and
            ' 2.5 becomes 2.
            clonedData.CladdingType = CType(newValue, Integer)
        End If
        Return MayHasValidResults(changedValueType, clonedData, orderCodeChanged)
    End Function

    ''' <summary>
    ''' First tests the clone as it is. If that finds nothing, it may relax one filter on the clone
    ''' and test again: the cladding filter for a radiated-noise change, or the silencer filter for
    ''' a generated-noise change, provided the series supports it and the clone does not already
    ''' have one.
    ''' </summary>
    Private Function MayHasValidResults(ByVal changedValueType As ChangedField, ByVal clonedData As LabControlData, ByVal OrderCodeChanged As Boolean) As Boolean
        Dim returnValue As Boolean = False
        ' Cleared on every call, so the flag only ever reflects the latest trial; a noise setter
        ' that runs after a different trial sees that trial's outcome.
        _AdjustmentsMadeDuringCalculationTest = False
        If Not HasValidResults(clonedData, OrderCodeChanged) Then
            'no results with actual settings: try other settings
            If changedValueType = ChangedField.RADIATED_NOISE_MAX AndAlso _model.SeriesData.CanHaveCladding AndAlso Not clonedData.HasCladding Then
                clonedData.CladdingType = 0 'do not filter cladding try
                _AdjustmentsMadeDuringCalculationTest = True
            ElseIf changedValueType = ChangedField.GENERATED_NOISE_MAX AndAlso _model.SeriesData.CanHaveSilencer AndAlso Not clonedData.HasSilencer Then
                clonedData.SilencerfilterResult = _model.DefaultSilencerfilterResult
                _AdjustmentsMadeDuringCalculationTest = True
            End If

            ' Only a relaxed clone is retested. If no relaxation applied, the answer is False at
            ' once.
            If _AdjustmentsMadeDuringCalculationTest Then
                'Test filter changes
                If Not HasValidResults(clonedData, OrderCodeChanged) Then
                    'no results: reset all
                    returnValue = False
                Else
                    returnValue = True
                End If

            Else
                returnValue = False
            End If
        Else
            returnValue = True
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Runs the calculator on the given data with a fresh DataSet and only looks at the returned
    ''' row count; the filled data is discarded.
    ''' </summary>
    Private Function HasValidResults(ByVal lcData As LabControlData, ByVal orderCodeChanged As Boolean) As Boolean
        Dim resultData As New DataSet
        Return VFCVariantCalculator.GetFilteredResultsCountAndData(Me, lcData, orderCodeChanged, resultData) > 0
    End Function

#End Region

#Region "ResultTable"

    ''' <summary>
    ''' Finds the grid row for a size. The first attempt matches on size alone. If more than one row
    ''' has that size, SingleOrDefault throws and the Catch narrows the search step by step.
    ''' </summary>
    Public Overridable Function GetResultRowBySeriesAndSize(ByVal serieCladdingAndSilencerLocal As String, ByVal sizeLocal As String) As DataRow Implements ILabControlBindingData.GetResultRowBySeriesAndSize
        Dim row As DataRow = Nothing
        Try
            'Both (serie and size) must be supplied
            row = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(Function(ByVal dr) CStr(dr.Item("Size")) = sizeLocal)
            Return row
        Catch ex As Exception
            'Try on other serie because of double rows. Two identical series, but only one has the respective size containing variable.
            row = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(
                    Function(ByVal dr) CStr(dr.Item("Size")) = sizeLocal AndAlso
                                       CStr(dr.Item("Serie")) = GetSerieAndCladding(sizeLocal))
            'Try without Silencer
            If row Is Nothing Then
                ' Second fallback: match size together with the series string passed in by the
                ' caller.
                row = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(
                        Function(ByVal dr) CStr(dr.Item("Size")) = sizeLocal AndAlso
                                            CStr(dr.Item("Serie")) = serieCladdingAndSilencerLocal)
                ' Further fallbacks use the current SerieCladdingAndSilencer, not the argument,
                ' and only apply when it contains a "+".
                If row Is Nothing AndAlso SerieCladdingAndSilencer.Contains("+") Then
                    'Are we looking for a row without a silencer
                    Dim serieWithoutSilencer = RemoveSilencerFromSerie(SerieCladdingAndSilencer)
                    ' Example: a current series of "ABC+XYZ" splits into "ABC" and "XYZ", so this
                    ' tries "ABC", then the next step tries "ABC-Ex+XYZ". Each step can still
                    ' throw if it matches several rows.
                    row = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(
                        Function(ByVal dr) CStr(dr.Item("Size")) = sizeLocal AndAlso
                                            CStr(dr.Item("Serie")) = serieWithoutSilencer(0))
                    If row Is Nothing Then
                        'no silencer, slot, let's try the other standard format like AMV+ExMSF
                        row = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(
                        Function(ByVal dr) CStr(dr.Item("Size")) = sizeLocal AndAlso
                                            CStr(dr.Item("Serie")) = serieWithoutSilencer(0) & "-Ex" & "+" & serieWithoutSilencer(1))
                    End If
                End If
            End If
        End Try
        Return row
    End Function

    ''' <summary>
    ''' Public entry that wraps the derived-class hook in the same suspend/resume bracket as the
    ''' setters and then raises "RelevantOperatingValues".
    ''' </summary>
    Public Sub SetRelevantOperatingValues() Implements ILabControlBindingData.SetRelevantOperatingValues
        SuspendRoutingOfOrderCodeNotifications()
        SetRelevantOperatingValuesInternal()
        ResumeRoutingOfOrderCodeNotifications()
        RaisePropertyChangedEvent("RelevantOperatingValues")
    End Sub

    ''' <summary>
    ''' Writes the operating values of the current selection back into the model. It is called after
    ''' every successful recalculation and by AdjustOrdercodeChanges for non-sub positions.
    ''' </summary>
    Protected MustOverride Sub SetRelevantOperatingValuesInternal()

    Public ReadOnly Property ResultTable() As DataTable Implements ILabControlBindingData.ResultTable
        Get
            Return _resultTable
        End Get
    End Property

    ''' <summary>
    ''' Central recalculation used by every filter setter. It rebuilds the grid, retries once with a
    ''' relaxed filter when empty, then makes sure the order code points to a listed row.
    ''' </summary>
    Protected Sub CalculateResultsAndUpdateOrdercode(ByVal field As ChangedField)
        _resultTable = CalculateResults(_model, True)
        ' Fallbacks on an empty grid: a radiated-noise change under WithoutCladding (1) resets the
        ' cladding filter to 0, and a generated-noise change without a silencer resets the
        ' silencer filter to the model's default. Any other field simply recalculates once more
        ' with the same data.
        If _resultTable.Rows.Count = 0 Then
            If field = ChangedField.RADIATED_NOISE_MAX AndAlso _model.CladdingType = 1 Then
                'Set to default value
                _model.CladdingType = 0
            ElseIf field = ChangedField.GENERATED_NOISE_MAX AndAlso Not _model.HasSilencer Then
                _model.SilencerfilterResult = _model.DefaultSilencerfilterResult
            End If
            _resultTable = CalculateResults(_model, True)
        End If

        ' If the grid is still empty, the order code and operating values are left as they were.
        If _resultTable.Rows.Count > 0 Then
            ' The order code is only changed when its size and cladding state are not in the list.
            ' In that case the first grid row is selected, so the grid's row order decides the
            ' fallback selection.
            If Not ResultListContainsOrdercodeMatch() Then
                SetOrdercodeToFirstResultRow()
            End If
            SetRelevantOperatingValuesInternal()
        End If
    End Sub

    ''' <summary>
    ''' Runs the calculator for this binding object, copies the SERIESDATA table through its default
    ''' view into a new data set, and converts it into the display grid layout.
    ''' </summary>
    Private Function CalculateResults(ByVal lcData As LabControlData, ByVal orderCodeChanged As Boolean) As DataTable
        Dim resultData As New DataSet
        'To get the results we needn't the default parameter from the data. At least we wouldn't
        'consider therewith, if the size defines the type of the class.
        VFCVariantCalculator.GetFilteredResultsCountAndData(Me, orderCodeChanged, resultData)
        Dim dsTemp As New DataSet(resultData.DataSetName)
        ' DefaultView.ToTable copies the rows as seen through the view's current filter and sort,
        ' so the grid is built from that view rather than the raw table.
        dsTemp.Tables.Add(resultData.Tables("SERIESDATA").DefaultView.ToTable)
        Dim resultTable = CreateResultGridTable(SizeColumnType)
        FillResultGridTable(dsTemp, resultTable)
        Return resultTable
    End Function

    ''' <summary>
    ''' Selects the first grid row by writing its Serie and Size through ChangeSelectionInternal,
    ''' which also reloads the series data; the grid must not be empty here.
    ''' </summary>
    Private Sub SetOrdercodeToFirstResultRow()
        ChangeSelectionInternal(CStr(_resultTable.Rows(0)("Serie")), CStr(_resultTable.Rows(0)("Size")))
    End Sub

    ''' <summary>
    ''' Returns the index of the row matching the current Size and SerieCladdingAndSilencer. When no
    ''' row matches or the grid is empty, it returns 0, the same as for the first row.
    ''' </summary>
    Protected Function ResultRowIndex() As Integer
        Dim rowIndex As Integer = 0
        Dim row As DataRow = Nothing
        'Determine iRowIndex für curRow
        For index As Integer = 0 To _resultTable.Rows.Count - 1
            row = _resultTable.Rows(index)

            If CStr(row.Item("Size")) = Size AndAlso
               CStr(row.Item("Serie")) = SerieCladdingAndSilencer Then
                rowIndex = index
                Exit For
            End If
        Next
        Return rowIndex
    End Function

    ''' <summary>
    ''' Builds the empty grid layout: selection keys, the four formatted and four raw volume-flow
    ''' limits, price and noise texts, cladding and silencer flags, pressure range, octave columns
    ''' per acoustic type, sort key and order-code references.
    ''' </summary>
    Private Function CreateResultGridTable(ByVal sizeType As Type) As DataTable

        Dim resultGridTable As New DataTable("Grid")
        Dim formattedSize As String

        If resultGridTable.Columns.Count = 0 Then

            With resultGridTable.Columns
                ' Columns added with only a name are String columns, including Serie and every
                ' octave band column.
                .Add("Serie")
                .Add("Size", sizeType)
                .Add("VMinVon", GetType(Integer))
                .Add("VMinBis", GetType(Integer))
                .Add("VMaxVon", GetType(Integer))
                .Add("VMaxBis", GetType(Integer))
                .Add("lsMinfrom", GetType(Integer))
                .Add("lsMinto", GetType(Integer))
                .Add("lsMaxfrom", GetType(Integer))
                .Add("lsMaxto", GetType(Integer))
                .Add("Price", GetType(String))
                .Add("dbgen", GetType(String))
                .Add("dbrad", GetType(String))
                .Add("WithCladding", GetType(Boolean))
                .Add("WithSilencer", GetType(Boolean))

                .Add("DeltaPMin", GetType(Integer))
                .Add("DeltaPMax", GetType(Integer))

                ' Each AcousticTypes name contributes a three-letter prefix. For example, a name
                ' starting with "Gen" yields GenF63Hz to GenF500Hz, GenF1kHz to GenF8kHz, then
                ' GenLP and GenABS. FillResultGridTable copies data under the same names, so both
                ' loops must stay identical.
                For Each liElement In [Enum].GetNames(GetType(AcousticTypes))
                    formattedSize = liElement.Substring(0, 3)
                    ' The / operator gives a Double, so 1000, 2000, 4000 and 8000 become "F1kHz",
                    ' "F2kHz", "F4kHz" and "F8kHz".
                    For Each li In New Integer() {63, 125, 250, 500, 1000, 2000, 4000, 8000}
                        .Add(formattedSize & If(li < 1000,
                                            $"F{li}Hz", $"F{li / 1000}kHz"))
                    Next
                    .Add(formattedSize & "LP", GetType(Double))
                    .Add(formattedSize & "ABS", GetType(Double))
                Next

                ' SortSize holds the zero-padded text key built in FillResultGridTable; RowId
                ' keeps the calculator's ID so a grid row can be traced to its source row.
                .Add("SortSize", GetType(String))
                .Add("OrderCodeControllerSize", GetType(String))
                .Add("OrderCodeSilencer", GetType(String))
                .Add("RowId", GetType(String))

            End With
        Else
            resultGridTable.Clear()
            resultGridTable.Columns.Item("Size").DataType = sizeType
        End If
        Return resultGridTable
    End Function

    ''' <summary>
    ''' Copies each accepted SERIESDATA row into the grid. It converts volume flows by
    ''' VOLUMEFLOW_FACTOR and formats them and the noise levels in the user's unit system. It also
    ''' builds a sortable size key and copies the octave, order-code and ID columns unchanged.
    ''' </summary>
    Private Sub FillResultGridTable(ByVal data As DataSet, ByRef resultGridTable As DataTable)

        Dim row As DataRow

        ' The unit system comes from the settings service on each call, so the grid reflects the
        ' units set at calculation time.
        Dim settingsSvc = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim lcUnits As New clsUnits(settingsSvc.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        For Each dataRow As DataRow In data.Tables("SERIESDATA").Rows
            ' For sub items this keeps only rows with the current size; other products accept
            ' every row.
            If IsValidResult(dataRow) Then
                row = resultGridTable.NewRow()
                row.Item("Serie") = dataRow.Item("Series").ToString().Trim
                ' One value object serves all four formatted limits. A DBNull source column leaves
                ' the previous value in place, e.g. a null MaxMin makes VMinBis show the same
                ' value as VMinVon, and a null MinMin shows 0.
                Dim volumeFlow As New MinMaxValue(0)
                row.Item("Size") = dataRow.Item("Size").ToString().Trim
                If Not VBLang.IsDBNull(dataRow.Item("MinMin")) Then
                    volumeFlow.Value = CType(dataRow.Item("MinMin"), Double) / VOLUMEFLOW_FACTOR
                End If
                row.Item("VMinVon") = lcUnits.DisplayValue(volumeFlow.Value, clsUnits.eUnit.VOLL)

                If Not VBLang.IsDBNull(dataRow.Item("MaxMin")) Then
                    volumeFlow.Value = CInt(dataRow.Item("MaxMin")) / VOLUMEFLOW_FACTOR
                End If
                row.Item("VMinBis") = lcUnits.DisplayValue(volumeFlow.Value, clsUnits.eUnit.VOLL)
                If Not VBLang.IsDBNull(dataRow.Item("MinMax")) Then
                    volumeFlow.Value = CInt(dataRow.Item("MinMax")) / VOLUMEFLOW_FACTOR
                End If
                row.Item("VMaxVon") = lcUnits.DisplayValue(volumeFlow.Value, clsUnits.eUnit.VOLL)
                If Not VBLang.IsDBNull(dataRow.Item("MaxMax")) Then
                    volumeFlow.Value = CInt(dataRow.Item("MaxMax")) / VOLUMEFLOW_FACTOR
                End If
                row.Item("VMaxBis") = lcUnits.DisplayValue(volumeFlow.Value, clsUnits.eUnit.VOLL)

                ' The unformatted limits are only written when the source has a value; otherwise
                ' they stay DBNull in the grid.
                If Not VBLang.IsDBNull(dataRow.Item("MinMin")) Then row.Item("lsMinfrom") = CInt(dataRow.Item("MinMin")) / VOLUMEFLOW_FACTOR
                If Not VBLang.IsDBNull(dataRow.Item("MaxMin")) Then row.Item("lsMinto") = CInt(dataRow.Item("MaxMin")) / VOLUMEFLOW_FACTOR
                If Not VBLang.IsDBNull(dataRow.Item("MinMax")) Then row.Item("lsMaxfrom") = CInt(dataRow.Item("MinMax")) / VOLUMEFLOW_FACTOR
                If Not VBLang.IsDBNull(dataRow.Item("MaxMax")) Then row.Item("lsMaxto") = CInt(dataRow.Item("MaxMax")) / VOLUMEFLOW_FACTOR

                ' Noise levels are stored as formatted text in dB(A) for display, with DBNull kept
                ' so empty cells stay empty.
                If VBLang.IsDBNull(dataRow.Item("GenLP")) Then
                    row.Item("dbgen") = DBNull.Value
                Else
                    row.Item("dbgen") = lcUnits.DisplayValue(dataRow.Field(Of Double)("GenLP"), clsUnits.eUnit.DB_LPA)
                End If

                If VBLang.IsDBNull(dataRow.Item("RadLP")) Then
                    row.Item("dbRad") = DBNull.Value
                Else
                    row.Item("dbRad") = lcUnits.DisplayValue(dataRow.Field(Of Double)("RadLP"), clsUnits.eUnit.DB_LPA)
                End If

                row.Item("DeltaPMin") = dataRow.Item("DeltaPMin")
                row.Item("DeltaPMax") = dataRow.Item("DeltaPMax")

                row.Item("WithCladding") = dataRow.Item("WithCladding")
                row.Item("WithSilencer") = dataRow.Item("WithSilencer")

                'Aufbereiten einer sortierbaren "Größe"
                Dim sortfaehigeSize As String = String.Empty
                ' A size containing "-" takes three characters starting at index 4. A "D" there is
                ' replaced by "2" before padding, e.g. "XXX-D10" gives "D10", then "210", then
                ' "000210". A size shorter than seven characters would make Substring throw.
                If dataRow.Item("Size").ToString.Trim().Contains("-") Then
                    ' Sonderserie
                    ' LCC-D
                    Dim liSize = dataRow.Item("Size").ToString.Substring(4, 3)
                    'If CDM or LCE, than the D could be in the Size number, but the
                    'DataDependentProperties does not match to the check if the size contains "D".
                    'The size has only 3 digits so it is impossible to be a number >=1000 without the D marked as 1000
                    If liSize.Contains("D") Then
                        'More than one D should not make sense.
                        liSize = liSize.Substring(0).Replace("D", "2")
                    End If
                    sortfaehigeSize = String.Format("{0:000000}", CInt(liSize))
                Else
                    ' Other sizes are either "width x height" or a single number. Padding each
                    ' part to six digits makes the text sort numerically.
                    Dim dimension As String() = dataRow.Item("Size").ToString.Trim().Split("x"c)
                    ' Rectangular keys put the second dimension first, e.g. "400x200" becomes
                    ' "000200x000400", so rows sort by that dimension before the first.
                    If dimension.Count > 1 Then
                        ' rechteckig
                        sortfaehigeSize = String.Format("{0:000000}x{1:000000}", CInt(dimension(1)), CInt(dimension(0)))
                    Else
                        ' rund
                        sortfaehigeSize = String.Format("{0:000000}", CInt(dimension(0)))
                    End If
                End If

                ' A leading space sorts before any digit, so series starting with "RNS" come ahead
                ' of the others in a text sort on SortSize.
                If dataRow.Item("Series").ToString.StartsWith("RNS") Then
                    sortfaehigeSize = " " & sortfaehigeSize
                End If
                row.Item("SortSize") = sortfaehigeSize

                'Aufbereiten der Akustikdaten
                Dim liForOctavePrefix As String
                For Each liElement In [Enum].GetNames(GetType(AcousticTypes))
                    liForOctavePrefix = liElement.Substring(0, 3)
                    For Each li In New Integer() {63, 125, 250, 500, 1000, 2000, 4000, 8000}
                        row.Item(liForOctavePrefix & If(li < 1000,
                                            $"F{li}Hz", $"F{li / 1000}kHz")) =
                                dataRow.Item(liForOctavePrefix & If(li < 1000,
                                            $"F{li}Hz", $"F{li / 1000}kHz"))
                    Next
                    row.Item(liForOctavePrefix & "LP") = dataRow.Item(liForOctavePrefix & "LP")
                    row.Item(liForOctavePrefix & "ABS") = dataRow.Item(liForOctavePrefix & "ABS")
                Next

                ' Order-code references and the row ID are copied unchanged, keeping each grid row
                ' linked to the order code it came from.
                row.Item("OrderCodeControllerSize") = dataRow.Item("OrderCodeControllerSize")
                row.Item("OrderCodeSilencer") = dataRow.Item("OrderCodeSilencer")
                row.Item("RowId") = dataRow.Item("ID")

                resultGridTable.Rows.Add(row)
                row = Nothing
            End If
        Next dataRow
    End Sub

    ''' <summary>
    ''' Clears all volume-flow and noise limits to NaN, so they no longer filter. The pressure
    ''' difference goes back to the series default, or 150 when no series data is loaded. Sub items
    ''' keep every value.
    ''' </summary>
    Private Sub ResetFilter()

        If Not IsProductSubItem Then
            _model.VolumeFlowMin = Double.NaN
            _model.VolumeFlow2 = Double.NaN
            _model.VolumeFlowMax = Double.NaN
            _model.VolumeFlowMinCold = Double.NaN
            _model.VolumeFlowMaxCold = Double.NaN
            _model.RadiatedNoiseMax = Double.NaN
            _model.GeneratedNoiseMax = Double.NaN
            If _model.SeriesData IsNot Nothing Then
                _model.DeltaP = _model.SeriesData.DeltaPaDefault
            Else
                _model.DeltaP = 150.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the model's current diameter and cladding state appear in the grid. The
    ''' series column is not compared, so any series with that size and cladding flag counts as a
    ''' match.
    ''' </summary>
    Public Overridable Function ResultListContainsOrdercodeMatch() As Boolean
        Dim resultFound As Boolean = False
        Dim rowSize As String
        Dim withCladding As Boolean
        Dim row As DataRow = Nothing

        For rowIndex As Integer = 0 To _resultTable.Rows.Count - 1
            row = _resultTable.Rows(rowIndex)
            rowSize = CStr(row.Item("Size"))
            withCladding = CBool(row.Item("WithCladding"))
            ' Size is compared as text with the model's Diameter, so both must be formatted alike
            ' for a match.
            If rowSize = _model.Diameter AndAlso
                    withCladding = _model.HasCladding Then
                resultFound = True
                Exit For
            End If
        Next
        Return resultFound
    End Function

    ''' <summary>
    ''' Makes the cladding filter consistent with a changed order code and reports whether it had to
    ''' change. WithCladding (2) on a model without cladding becomes WithoutCladding (1).
    ''' WithoutCladding (1) on a model with cladding becomes WithoutAndWithCladding (0).
    ''' </summary>
    Private Function AdjustCladdingAfterOrderCodeChanged() As Boolean

        Dim _AdjustmentsMadeDuringCalculation As Boolean = False

        ' A filter of 0 accepts both states and is never changed here.
        If _model.CladdingType <> LabControlBindingDataBase.CladdingChoise.WithoutAndWithCladding Then
            If (_model.CladdingType = LabControlBindingDataBase.CladdingChoise.WithCladding And Not _model.HasCladding) OrElse
               (_model.CladdingType = LabControlBindingDataBase.CladdingChoise.WithoutCladding And _model.HasCladding) Then
                'Not possible => change to WithoutAndWithCladding Type
                If _model.HasCladding Then
                    _model.CladdingType = LabControlBindingDataBase.CladdingChoise.WithoutAndWithCladding
                    _AdjustmentsMadeDuringCalculation = True
                Else
                    _model.CladdingType = LabControlBindingDataBase.CladdingChoise.WithoutCladding
                    _AdjustmentsMadeDuringCalculation = True
                End If
            End If
        End If
        Return _AdjustmentsMadeDuringCalculation
    End Function

    ''' <summary>
    ''' Having no silencer always counts as valid. Otherwise the silencer's series must appear
    ''' exactly once in the filter list for this series and its end connections; several entries
    ''' make SingleOrDefault throw.
    ''' </summary>
    Private Function HasValidSilencer(ByVal labData As LabControlData) As Boolean
        If labData.SilencerData Is Nothing Then
            Return True
        Else
            Return SilencerFilterData.GetSilencerFilterData(labData.SeriesData.Series, IsFlangedAtBothEnds, HasRaisedEdgeAtBothEnds) _
                .SingleOrDefault(Function(s) s.Serie = labData.SilencerData.Series) IsNot Nothing
        End If
    End Function

    ''' <summary>
    ''' The base-class hook always runs the full adjustment including recalculation.
    ''' </summary>
    Protected Overrides Sub AdjustOrdercodeChanges()
        AdjustOrdercodeChanges(False)
    End Sub

    ''' <summary>
    ''' Reconciles filters and grid after the order code changed. It adjusts cladding, drops an
    ''' invalid silencer, resets the filters when the order code is no longer in the grid,
    ''' recalculates unless suppressed, reloads series data and operating values for main positions,
    ''' and finally syncs the constant flag from the control mode.
    ''' </summary>
    Protected Overloads Sub AdjustOrdercodeChanges(ByVal suppressCalculation As Boolean)

        Dim _AdjustmentsMadeDuringCalculation As Boolean = False
        ' Read once at the start, so every sub-position check below uses the state from before any
        ' change made here.
        Dim labIsNotSubPosition As Boolean = Not _model.SpezificData.IsSubPosition

        '---------------------------------------------------------------------------------------------
        ' 1) Bei VSK ist die Zuluft- und Fortluftklappe nicht immer synchron !!!
        '   Folgende Situationen sind möglich:
        '       * Bei 30 ... 180 und LIP ZU/FL + LIP FL/ZU ist bei beiden ein FL-Flansch möglich
        '       * Bei 30 ... 180 ist nur einseitig LIP ZU + Kappe ZU möglich

        ' Änderungen des Cladding (Auswahl Serie) werden überprüft und angepasst
        '---------------------------------------------------------------------------------------------
        _AdjustmentsMadeDuringCalculation = AdjustCladdingAfterOrderCodeChanged()
        'Validate silencer after changes in order code
        Dim silencerIsNotValid = Not HasValidSilencer(_model)

        ' 1) Es gibt kein Ergebnis zum bisherigen Filter (Suchmaske) 
        '   z.B. wurde ein neuer OC angewählt, der einen ungültigen Silencer enthält
        ' 2) Der Silencer in der Suchmaske ist nicht mehr gültig
        If Not ResultListContainsOrdercodeMatch() OrElse silencerIsNotValid Then
            ' Reached when the current order code is no longer in the grid or its silencer is not
            ' allowed, so the filters are cleared to let the new order code appear in the results.
            ResetFilter()
            If silencerIsNotValid Then
                ' The silencer filter is then set to the text "o" rather than to the model's
                ' default filter result.
                _model.SetSilencerData(Nothing)
                _model.SilencerfilterResult = "o"
            End If
            _AdjustmentsMadeDuringCalculation = True
        End If

        _AdjustmentsMadeDuringCalculation = True
        'In Fällen ,wenn Filter geändert wurden ,muss die Berechnung durchgeführt werden
        If Not suppressCalculation AndAlso _AdjustmentsMadeDuringCalculation Then
            _resultTable = CalculateResults(_model, True)
            ' An empty grid on a main position clears the four warm and cold volume-flow limits
            ' and recalculates once more. VolumeFlow2 and the noise limits stay as they are.
            If _resultTable.Rows.Count = 0 Then
                'If there are no results and this is not a sub position, the volume flows are reset to find results
                If labIsNotSubPosition Then
                    _model.VolumeFlowMax = Double.NaN
                    _model.VolumeFlowMin = Double.NaN
                    _model.VolumeFlowMaxCold = Double.NaN
                    _model.VolumeFlowMinCold = Double.NaN
                    ' Neuberechnung nach R-LC-Vu
                    _resultTable = CalculateResults(_model, True)
                End If
            End If

            ' 3) Keine If Bedingung Ergebnisdaten, 
            '       ursprünglich wurde hier auch eine Neuberechung durchgeführt
            '       => ist aber nicht erforderlich, Erklärung siehe RefreshData
            ' 4) setzt die Größe in Im Crystal Reports - Formeln begrenzt variabel 
            '    die aktuell gewählte Größe und muss zwingend vor Aufruf des Reports
            '    gemacht werden.
            If labIsNotSubPosition Then

                ' Series data is reloaded only for main positions, and only when the recalculation
                ' above actually ran.
                SetSeriesData()
            End If
        End If

        ' 5) Datenelemente sichern, sie richten sich nach der Tabellen XMLSetup.xml
        '      Hier wird eigentlich geprüft ob die Lab-Serie gewählt ist
        If labIsNotSubPosition Then
            ' Operating values are written for main positions even when the recalculation was
            ' suppressed.
            SetRelevantOperatingValuesInternal()
        End If

        ' The model flag follows the order code: a control mode signature starting with "F" means
        ' constant volume flow, matching the "F"/"E" switch in the ConstantVolumeFlow setter.
        If _model.HasConstantVolumeFlow AndAlso ControlModeOption IsNot Nothing Then _model.ConstantVolumeFlow = ControlModeOption.CurrentSignature.SignaturKey.StartsWith("F")
    End Sub

    ''' <summary>
    ''' Two Nothing arrays are equal and one Nothing is not. Otherwise arrays must have the same
    ''' length and element-wise equal values, where NaN counts as equal to NaN.
    ''' </summary>
    Private Function IsEqual(ByVal previous As Double(), ByVal actual As Double()) As Boolean
        If previous Is Nothing Or actual Is Nothing Then
            If previous Is Nothing AndAlso actual Is Nothing Then
                Return True
            Else
                Return False
            End If
        Else
            Return previous.SequenceEqual(actual)
        End If

    End Function

#End Region

#Region " Methods SelectDeviceFunction"

    ''' <summary>
    ''' Eintragen der Einflußgrößen, nach denen die Filterung erfolgt
    ''' </summary>
    Protected Function ExtendCaption(ByVal caption As String, ByVal title As String, ByVal value As Double, ByVal unit As clsUnits.eUnit, Optional ByVal relation As String = "=") As String

        ' The unit system is read from the settings service on each call, like in
        ' FillResultGridTable.
        Dim settingsSvc = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim lcUnits As New clsUnits(settingsSvc.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        ' Builds captions by appending. Starting from an empty caption with title "V1" gives "
        ' V1=value". Appending "V2" then gives " V1=value | V2=value", each value formatted
        ' without a limit marker.
        If caption <> String.Empty Then
            caption += " |"
        End If
        Return String.Format("{0} {1}{2}{3}", caption, CleanTitle(title), relation, lcUnits.DisplayValue(value, unit, clsUnits.eLimit.NONE))
    End Function

    ''' <summary>
    ''' Bereinigt das Textstring von den Formularelementen (Title) des Platzhalters 
    ''' </summary>
    ''' <param name="titel">String/ der zu bereinigende Name</param>
    ''' <returns>String</returns>
    Private Function CleanTitle(ByVal titel As String) As String
        ' Example: "{V_min.}" loses its braces, turns the underscore into a space and drops the
        ' dot, giving "V min"; "V\" becomes "V".
        Return titel.Replace("{", String.Empty) _
                    .Replace("}", String.Empty) _
                    .Replace("_", " ") _
                    .Replace(".", String.Empty) _
                    .Replace("\", String.Empty)
    End Function

    ''' <summary>
    ''' Selection functions.This (old) function is called by different filter masks, therefore the indexes are transmitted
    ''' </summary>
    Public Sub ChangeSelection(ByVal serieCladdingAndSilencer As String, ByVal size As String, ByVal row As DataRow,
                                     ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer) Implements ILabControlBindingData.ChangeSelection
        ' Suspends routing around the selection and acoustic update, so the order-code change from
        ' the new size and series is not passed on until both are done.
        SuspendRoutingOfOrderCodeNotifications()
        ChangeSelectionInternal(serieCladdingAndSilencer, size)
        ' Acoustic properties are written with events suppressed. The single
        ' "CurrentDeviceFunction" event below then tells listeners to refresh everything.
        ChangeAcousticDataInternal(row, indexGenF63Hz, indexRadF63Hz, indexInsF63Hz, True)
        ResumeRoutingOfOrderCodeNotifications()
        RaisePropertyChangedEvent("CurrentDeviceFunction")
    End Sub

    ''' <summary>
    ''' Updates only the acoustic values from the row, with per-property events suppressed and no
    ''' routing bracket; it raises no event itself.
    ''' </summary>
    Public Sub ChangeAcousticData(ByVal selectedRow As DataRow,
                                     ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer) Implements ILabControlBindingData.ChangeAcousticData
        ChangeAcousticDataInternal(selectedRow, indexGenF63Hz, indexRadF63Hz, indexInsF63Hz, True)
    End Sub

    ''' <summary>
    ''' Order matters: Size is written before the series string, and SetSeriesData runs last so it
    ''' sees both new values.
    ''' </summary>
    Friend Sub ChangeSelectionInternal(ByVal serieCladdingAndSilencerValue As String, ByVal sizeValue As String)

        Me.Size = sizeValue
        SerieCladdingAndSilencer = serieCladdingAndSilencerValue
        SetSeriesData()

    End Sub

    ''' <summary>
    ''' While true, the acoustic property setters update the model without raising PropertyChanged.
    ''' ChangeAcousticDataInternal sets it for the duration of one update.
    ''' </summary>
    Private _supressAcousticPropertyChanged As Boolean

    ''' <summary>
    ''' Copies one grid row's acoustic values into the model through the acoustic properties, so the
    ''' equality checks in those setters still apply.
    ''' </summary>
    Private Sub ChangeAcousticDataInternal(ByVal row As DataRow,
                                     ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer,
                                     ByVal indexInsF63Hz As Integer, ByVal supressPropertyChanged As Boolean)

        ' DBNull cells become NaN, so an empty level clears the model value instead of throwing on
        ' conversion.
        Dim genNoise As Double = If(VBLang.IsDBNull(row.Item("GenLP")), Double.NaN, CDbl(row.Item("GenLP")))
        Dim genNoiseAttenuation As Double = If(VBLang.IsDBNull(row.Item("GenABS")), Double.NaN, CDbl(row.Item("GenABS")))
        Dim radNoise As Double = If(VBLang.IsDBNull(row.Item("RadLP")), Double.NaN, CDbl(row.Item("RadLP")))
        Dim radNoiseAttenuation As Double = If(VBLang.IsDBNull(row.Item("RadABS")), Double.NaN, CDbl(row.Item("RadABS")))

        ' Octave values are read by Octave.FromDataRow starting at the given column index of each
        ' band group.
        Dim genOctave As Octave = Octave.FromDataRow(row, indexGenF63Hz)
        Dim radOctave As Octave = Octave.FromDataRow(row, indexRadF63Hz)
        ' The insertion loss octave is only built when the cell at its first index has a value;
        ' otherwise the model's insertion loss becomes Nothing.
        Dim insLossOctave As Octave = If(row.IsNull(indexInsF63Hz), Nothing, Octave.FromDataRow(row, indexInsF63Hz))

        'Unfortunately the changes to the model will not be reflected in the UI without
        'sending the events. Therefore the information about which event had to be sent we
        'keep in _supressAcousticPropertyChanged. The access to the base class is hidden in
        'the properties of this class.
        _supressAcousticPropertyChanged = supressPropertyChanged

        'Not the FromOctave methods shall be used, because they make
        'throughout calculations and so it's not guaranteed, that e.g. GeneratedOctave_31_5Hz is equal to row.Item("Gen31.5Hz")
        'Therefore the here missing power functions shall be called encapsulated here in the binding data class.
        'Das Einsetzen in das Model erfolgt mit angepassten Werten (falls nötig).
        GeneratedOctave = If(genOctave Is Nothing, Nothing, genOctave.ToArray)
        GeneratedNoise = genNoise
        GeneratedNoiseAttenuation = genNoiseAttenuation

        RadiatedOctave = If(radOctave Is Nothing, Nothing, radOctave.ToArray)
        RadiatedNoise = radNoise
        RadiatedNoiseAttenuation = radNoiseAttenuation

        InsertionLossOctave = If(insLossOctave Is Nothing, Nothing, insLossOctave.ToArray)

        ' Reset after the writes, so later direct property assignments raise events again.
        _supressAcousticPropertyChanged = False

    End Sub

    ''' <summary>
    ''' Sub items are bound to their size, so only rows with the current Size pass; for other
    ''' products every row is kept.
    ''' </summary>
    Public Overridable Function IsValidResult(ByVal dataRow As DataRow) As Boolean Implements ILabControlBindingData.IsValidResult
        If Not IsProductSubItem Then Return True
        Return (Size = dataRow("Size").ToString().Trim)
    End Function

#End Region

#Region " Properties to display"

    ''' <summary>
    ''' Hmm, not sure when this method is supposed to be used, and what kind
    ''' of rules we should use.
    ''' </summary>
    Public Overridable ReadOnly Property VolumnflowInputDataAsString() As String Implements ILabControlBindingData.VolumnflowInputDataAsString
        Get
            'A not set value is displayed with a blank
            Dim caption As String = String.Empty

            ' In constant mode only the constant flow is shown, titled "V" after CleanTitle
            ' removes the backslash. Otherwise V1 to V3 show VolumeFlowMin, VolumeFlow2 and
            ' VolumeFlowMax when the slot is visible.
            If ConstantVolumeFlow Then
                ' Double.Equals treats NaN as equal to NaN, so this skips unset values; a plain <>
                ' comparison would not.
                If Not VolumeFlowConstant.Equals(Double.NaN) Then
                    caption = ExtendCaption(caption, "V\", VolumeFlowConstant, clsUnits.eUnit.VOLL, "=")
                End If
            Else
                If V1Visible Then
                    If Not VolumeFlowMin.Equals(Double.NaN) Then
                        caption = ExtendCaption(caption, V1Titel, VolumeFlowMin, clsUnits.eUnit.VOLL, "=")
                    End If
                End If
                If V2Visible Then
                    If Not VolumeFlow2.Equals(Double.NaN) Then
                        caption = ExtendCaption(caption, V2Titel, VolumeFlow2, clsUnits.eUnit.VOLL, "=")
                    End If
                End If
                If V3Visible Then
                    If Not VolumeFlowMax.Equals(Double.NaN) Then
                        caption = ExtendCaption(caption, V3Titel, VolumeFlowMax, clsUnits.eUnit.VOLL, "=")
                    End If
                End If
            End If
            ' A non-empty result is wrapped in brackets, e.g. " V1=value | V2=value" becomes "[
            ' V1=value | V2=value ]"; with nothing set the empty string is returned.
            If caption <> String.Empty Then
                caption = $"[{caption} ]"
            End If
            Return caption
        End Get
    End Property

    Public ReadOnly Property AcousticInputDataAsString() As String Implements ILabControlBindingData.AcousticInputDataAsString
        Get
            'A not set value is displayed with a blank
            Dim caption As String = String.Empty
            ' The two noise labels are translated on each call through the translating service,
            ' while "dPa" is used untranslated.
            Dim lts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Each part is added only when set (not NaN), in the fixed order generated noise,
            ' radiated noise, pressure difference.
            If Not GeneratedNoiseMax.Equals(Double.NaN) Then
                caption = ExtendCaption(caption, lts.Translate("Lw Gen"), GeneratedNoiseMax, clsUnits.eUnit.DB_LPA, "=")
            End If
            If Not RadiatedNoiseMax.Equals(Double.NaN) Then
                caption = ExtendCaption(caption, lts.Translate("Lw Rad"), RadiatedNoiseMax, clsUnits.eUnit.DB_LPA, "=")
            End If
            If Not DeltaPa.Equals(Double.NaN) Then
                caption = ExtendCaption(caption, "dPa", DeltaPa, clsUnits.eUnit.PRESSURE, "=")
            End If
            If caption <> String.Empty Then
                caption = $"[{caption} ]"
            End If
            Return caption
        End Get
    End Property

    Public ReadOnly Property HasCladding As Boolean Implements ILabControlBindingData.HasCladding
        Get
            Return _model.HasCladding
        End Get
    End Property

    ''' <summary>
    ''' Reads the option directly without the null protection of GetOptionSafe.
    ''' </summary>
    Public Function OrderCodeOption(ByVal partKey As String, ByVal optionKey As String) As IOrderCodeOption Implements ILabControlBindingData.OrderCodeOption
        Return _model.NewOrdercode.GetPart(partKey).GetOption(optionKey)
    End Function

    ''' <summary>
    ''' Searches the result the serie for a result row with the given size.
    ''' </summary>
    Public Overridable Function GetSerieAndCladding(ByVal size As String) As String
        ' Returns the first row's series whose size equals the given size and whose series
        ' contains the current SerieCladdingAndSilencer; Nothing when no row fits or no grid
        ' exists.
        Dim lastRowSerie As String = Nothing
        If ResultTable IsNot Nothing Then
            For Each liRow As DataRow In ResultTable.Rows
                If CStr(liRow.Item("size")) = size AndAlso CStr(liRow.Item("serie")).Contains(SerieCladdingAndSilencer) Then
                    lastRowSerie = CStr(liRow.Item("serie"))
                    Exit For
                End If
            Next liRow
        End If
        Return lastRowSerie
    End Function

    ''' <summary>
    ''' Rebuilds the series string so that it matches the cladding filter, then reselects with the
    ''' current Size. The silencer filter text is appended first, e.g. Series "ABC" with filter text
    ''' "o" gives "ABCo".
    ''' </summary>
    Public Overridable Sub CurrentSerieAndCladding()

        Dim _serieCladdingAndSilencer As String = SerieCladdingAndSilencer
        _serieCladdingAndSilencer += _model.SilencerfilterResult

        Select Case _model.CladdingType
            Case CladdingChoise.WithoutAndWithCladding
            ' do nothing
            Case CladdingChoise.WithoutCladding
                ' For WithoutCladding, a "D" right after the series name is taken out of the
                ' selection string.
                If _serieCladdingAndSilencer.Chars(Series.Length) = "D" Then
                    _serieCladdingAndSilencer = SerieCladdingAndSilencer.Remove(Series.Length, 1)
                End If
            Case CladdingChoise.WithCladding
                ' For WithCladding, a "D" is inserted right after the series name if not already
                ' there, e.g. "ABCo" becomes "ABCDo". The filter is then pinned to WithCladding.
                If _serieCladdingAndSilencer.Length > Series.Length Then
                    If _serieCladdingAndSilencer.Chars(Series.Length) <> "D" Then
                        _serieCladdingAndSilencer = _serieCladdingAndSilencer.Insert(Series.Length, "D")
                    End If
                ElseIf _serieCladdingAndSilencer.Chars(Series.Length - 1) <> "D" Then
                    _serieCladdingAndSilencer = _serieCladdingAndSilencer.Insert(Series.Length, "D")
                End If
                _model.CladdingType = CladdingChoise.WithCladding

        End Select
        ' Reselecting also reloads the series data, so the model follows the adjusted series
        ' string.
        ChangeSelectionInternal(_serieCladdingAndSilencer, Size)

    End Sub

    ''' <summary>
    ''' Splits a series string at "+" into the series and the silencer part, e.g. "ABC+XYZ" gives
    ''' {"ABC", "XYZ"}. A string without "+" comes back as {input, ""}, so callers can always read
    ''' indexes 0 and 1.
    ''' </summary>
    Public Overridable Function RemoveSilencerFromSerie(ByVal seriewithSilencer As String) As String()
        Dim separetor As String = "+"
        Dim sil As String = seriewithSilencer
        Dim emptyString As String = ""
        Dim words As String() = {sil, emptyString}
        Dim parts As String()
        If seriewithSilencer.Contains("+") Then 'There is a silencer filter 
            parts = seriewithSilencer.Split(separetor)
        Else
            Return words
        End If
        Return parts
    End Function
    ''' <summary>
    ''' True as soon as the model holds silencer data, independent of the silencer filter text.
    ''' </summary>
    Public ReadOnly Property HasSilencer As Boolean Implements ILabControlBindingData.HasSilencer
        Get
            Return _model.SilencerData IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property HasVolumeFlow As Boolean Implements ILabControlBindingData.HasVolumeFlow
        Get
            Return _model.HasVolumeFlow
        End Get
    End Property

    ''' <summary>
    ''' The model itself is exposed as the controller data.
    ''' </summary>
    Public ReadOnly Property ControllerData As Common.IVolumeFlowControllerData Implements ILabControlBindingData.ControllerData
        Get
            Return _model
        End Get
    End Property

    Public ReadOnly Property ShowAcousticData() As Boolean Implements ILabControlBindingData.ShowAcousticData
        Get
            Return _model.SeriesData.HasAcousticData
        End Get
    End Property

    Public ReadOnly Property VolumeFlowMaxMax As Integer Implements ILabControlBindingData.VolumeFlowMaxMax
        Get
            Return _model.SeriesData.VolumeFlowMaxMax
        End Get
    End Property

    ''' <summary>
    ''' The array is assigned as given and compared element by element, so a new array with the same
    ''' values raises no event.
    ''' </summary>
    Public Property GeneratedOctave() As Double() Implements ILabControlBindingData.GeneratedOctave
        Get
            Return _model.GeneratedOctave
        End Get
        Set(ByVal Value As Double())
            If Not IsEqual(_model.GeneratedOctave, Value) Then
                _model.GeneratedOctave = Value
                If Not _supressAcousticPropertyChanged Then
                    RaisePropertyChangedEvent("GeneratedOctave")
                End If
            End If
        End Set
    End Property

    Public Property GeneratedNoise() As Double Implements ILabControlBindingData.GeneratedNoise
        Get
            Return _model.GeneratedNoise
        End Get
        Set(ByVal Value As Double)
            ' Scalar setters compare with <>. Since NaN is never equal to NaN, writing NaN over
            ' NaN stores it again and raises the event unless suppressed.
            If _model.GeneratedNoise <> Value Then
                _model.GeneratedNoise = Value
                If Not _supressAcousticPropertyChanged Then RaisePropertyChangedEvent("GeneratedNoise")
            End If
        End Set
    End Property

    Public Property GeneratedNoiseAttenuation() As Double Implements ILabControlBindingData.GeneratedNoiseAttenuation
        Get
            Return _model.GeneratedNoiseAttenuation
        End Get
        Set(ByVal Value As Double)
            If _model.GeneratedNoiseAttenuation <> Value Then
                _model.GeneratedNoiseAttenuation = Value
                If Not _supressAcousticPropertyChanged Then RaisePropertyChangedEvent("GeneratedNoiseAttenuation")
            End If
        End Set
    End Property


    Public Property RadiatedNoise() As Double Implements ILabControlBindingData.RadiatedNoise
        Get
            Return _model.RadiatedNoise
        End Get
        Set(ByVal Value As Double)
            If _model.RadiatedNoise <> Value Then
                _model.RadiatedNoise = Value
                If Not _supressAcousticPropertyChanged Then RaisePropertyChangedEvent("RadiatedNoise")
            End If
        End Set
    End Property

    Public Property RadiatedNoiseAttenuation() As Double Implements ILabControlBindingData.RadiatedNoiseAttenuation
        Get
            Return _model.RadiatedNoiseAttenuation
        End Get
        Set(ByVal Value As Double)
            If _model.RadiatedNoiseAttenuation <> Value Then
                _model.RadiatedNoiseAttenuation = Value
                If Not _supressAcousticPropertyChanged Then RaisePropertyChangedEvent("RadiatedNoiseAttenuation")
            End If
        End Set
    End Property


    Public Property RadiatedOctave() As Double() Implements ILabControlBindingData.RadiatedOctave
        Get
            Return _model.RadiatedOctave
        End Get
        Set(ByVal Value As Double())
            If Not IsEqual(_model.RadiatedOctave, Value) Then
                _model.RadiatedOctave = Value
                If Not _supressAcousticPropertyChanged Then RaisePropertyChangedEvent("RadiatedOctave")
            End If
        End Set
    End Property

    Public Property InsertionLossOctave() As Double() Implements ILabControlBindingData.InsertionLossOctave
        Get
            Return _model.InsertionLossOctave
        End Get
        Set(ByVal Value As Double())
            If Not IsEqual(_model.InsertionLossOctave, Value) Then
                _model.InsertionLossOctave = Value
                If Not _supressAcousticPropertyChanged Then RaisePropertyChangedEvent("InsertionLossOctave")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decided by the run-time type of the model's specific data; the page flags at the top of the
    ''' class depend on it.
    ''' </summary>
    Public ReadOnly Property IsLabControl As Boolean Implements ILabControlBindingData.IsLabControl
        Get
            Return TypeOf _model.SpezificData Is SpezificLabControlDataBase
        End Get
    End Property


    ''' <summary>
    ''' True for variable-control models only; IsConstantVolumeFlowPageEnabled requires it.
    ''' </summary>
    Public ReadOnly Property IsVariControl As Boolean Implements ILabControlBindingData.IsVariControl
        Get
            Return TypeOf _model.SpezificData Is SpezificVariControlDataBase
        End Get
    End Property
    ''' <summary>
    ''' Creates the three cladding choices with values 0, 1 and 2, matching CladdingChoise.
    ''' </summary>
    Protected Overridable Sub InitializeCladding()

        _claddingItems = New List(Of ComboBoxItem(Of Integer))
        _claddingItems.Add(New ComboBoxItem(Of Integer)("without and with cladding", 0))
        _claddingItems.Add(New ComboBoxItem(Of Integer)("without cladding", 1))
        _claddingItems.Add(New ComboBoxItem(Of Integer)("with cladding", 2))
        ' Indexes the list by the stored cladding type, so each value must equal its list
        ' position; a type outside 0 to 2 throws.
        _currentCladding = _claddingItems(_model.CladdingType)

    End Sub

#End Region

End Class
