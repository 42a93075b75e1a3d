' Holds the editable data of one supply or extract air item in a lab-control wizard: counts,
' volume flows for the active control mode, the chosen order code and a result grid of matching
' series and dimensions. Property setters funnel into SetDirty, which first pushes volume flows
' into the order code through SyncOrdercode, then updates validity flags and raises change events.
' recalculateResultgrid fills the grid from a shared per-type cache, loaded once from a
' repository, and filters it by the current volume-flow range. Rows whose noise values are stale
' go to a BackgroundWorker that builds one product per row to compute noise. Prices come through a
' broker, with PriceTableAdapter mapping grid rows to order codes and price cells.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading

Imports CommonServiceLocator

Imports Microsoft.Practices.EnterpriseLibrary.Common.Utility

Imports NLog

Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Validation
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.LabControl.Data
Imports Tools.Interchange
Imports Tools.Interchange.clsUnits
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports Tools.SupportedLanguages


''' <summary>
''' Only fields marked DataMember take part in the data-contract round trip used by Clone; the
''' NonSerialized broker, adapter, status and validations are rebuilt by initData through
''' OnDeserialized.
''' </summary>
<Serializable(), DataContract()>
Public MustInherit Class AbstractSupplyExtractAirData
    Inherits AbstractWizardData
    Implements ICloneable
#Region "Constants"
    ''' <summary>
    ''' Defaults feed the field initializers below; a volume flow of NaN means "not entered", which
    ''' AreVolumeFlowsValid checks and removeNaN filters out.
    ''' </summary>
    Public Const DefaultName As String = ""
    Public Const DefaultCustomerName As String = ""
    Public Const DefaultQuantity As Integer = 1
    Public Const DefaultCompleteShutOff As Boolean = False
    Public Const DefaultVRedPossible As Boolean = False
    Public Const DefaultVIncPossible As Boolean = False
    ''' <summary>
    ''' PaValue is also matched against each cached row's PressureDrop in GetResultFiltered and
    ''' passed to every calculator call, so changing this default changes which cached noise values
    ''' count as valid.
    ''' </summary>
    Public Const DefaultPaValue As Integer = 150
    Public Const DefaultVolumeflowMin As Double = Double.NaN
    Public Const DefaultVolumeflowMax As Double = Double.NaN
    Public Const DefaultVolumeflow As Double = Double.NaN
    Public Const DefaultVolumeflow1 As Double = Double.NaN
    Public Const DefaultVolumeflow2 As Double = Double.NaN
    Public Const DefaultVolumeflow3 As Double = Double.NaN
    Public Const DefaultDeviceVolumeflowMin As Double = Double.NaN
    Public Const DefaultDeviceVolumeflowMax As Double = Double.NaN
    Public Const DefaultDeviceRadiatedNoise As Double = Double.NaN
    Public Const DefaultDeviceGeneratedNoise As Double = Double.NaN
#End Region

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AbstractSupplyExtractAirData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractSupplyExtractAirData"

    ''' <summary>
    ''' Shared by every instance: one unfiltered table per type string, filled once by
    ''' GetOrCalculateResult and read by GetResultFiltered. Nothing in this class removes entries,
    ''' so a type's table is loaded from the repository only on its first use in the process.
    ''' </summary>
    <NonSerialized()>
    Protected Shared _ResultGridAllControllers As Dictionary(Of String, DataTable) = New Dictionary(Of String, DataTable)

    ''' <summary>
    ''' The AddHandler and RemoveHandler blocks are empty, so subscribing to this wrapper stores
    ''' nothing; listeners must attach to CustomPropertyChanged, which RaiseEvent on the wrapper
    ''' forwards to.
    ''' </summary>
    Public Custom Event CustomPropertyChangedWrapper As PropertyChangedEventHandler
        AddHandler(value As PropertyChangedEventHandler)
        End AddHandler

        RemoveHandler(value As PropertyChangedEventHandler)
        End RemoveHandler

        RaiseEvent(sender As Object, e As PropertyChangedEventArgs)
            RaiseEvent CustomPropertyChanged(sender, e)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Last IsValid value SetDirty saw; compared there so "IsValid" is raised only when the value
    ''' actually flips.
    ''' </summary>
    <DataMember()>
    Private _hasBeenValid As Boolean = False

    ''' <summary>
    ''' Same role as _hasBeenValid, for IsImmediateSolutionRequired.
    ''' </summary>
    <DataMember()>
    Private _hasImmediateSolutionBeenRequired As Boolean = False

    <DataMember()>
    Private _IsVolumeflowOverviewExpanded As Boolean = False

    <DataMember()>
    Private _IsSelectedProductExpanded As Boolean = True

    <DataMember()>
    Private _Id As Guid = Guid.Empty

    <DataMember()>
    Private _Name As String = DefaultName

    <DataMember()>
    Private _CustomerName As String = DefaultCustomerName

    <DataMember()>
    Private _Quantity As Double = DefaultQuantity

    <DataMember()>
    Private _CompleteShutOff As Boolean = DefaultCompleteShutOff

    <DataMember()>
    Private _VRedPossible As Boolean = DefaultVRedPossible

    <DataMember()>
    Private _VIncPossible As Boolean = DefaultVIncPossible

    <DataMember()>
    Private _PaValue As Integer = DefaultPaValue

    <DataMember()>
    Private _VolumeflowMin As Double = DefaultVolumeflowMin

    <DataMember()>
    Private _VolumeflowMax As Double = DefaultVolumeflowMax

    <DataMember()>
    Private _Volumeflow As Double = DefaultVolumeflow

    ''' <summary>
    ''' Backing store for Volumeflow1 only in two- and three-point modes; in variable or constant
    ''' mode the Volumeflow1 property reads and writes VolumeflowMin or Volumeflow instead, leaving
    ''' this field untouched.
    ''' </summary>
    <DataMember()>
    Friend _Volumeflow1 As Double = DefaultVolumeflow1

    <DataMember()>
    Private _Volumeflow2 As Double = DefaultVolumeflow2

    <DataMember()>
    Private _Volumeflow3 As Double = DefaultVolumeflow3

    <DataMember()>
    Private _DeviceVolumeflowMin As Double = DefaultDeviceVolumeflowMin

    <DataMember()>
    Private _DeviceVolumeflowMax As Double = DefaultDeviceVolumeflowMax

    <DataMember()>
    Private _DeviceRadiatedNoise As Double = DefaultDeviceRadiatedNoise

    <DataMember()>
    Private _DeviceGeneratedNoise As Double = DefaultDeviceGeneratedNoise


    ''' <summary>
    ''' When set, every SetDirty call syncs the current volume flows into this order code before
    ''' events are raised.
    ''' </summary>
    <DataMember()>
    Private _OrderCode As IOrderCode = Nothing

    <DataMember()>
    Dim _SupplyExtractAirType As SupplyExtractAirTypeData = SupplyExtractAirTypeData.DefaultValue

    ''' <summary>
    ''' Persisted with the object, while _ResultGridStatus is not, so a deserialized or cloned
    ''' instance carries the grid but not its status.
    ''' </summary>
    <DataMember()>
    Private _ResultGrid As DataTable

    ''' <summary>
    ''' Written by GetResultFiltered, recalculateResultgrid and the worker completion; the setter
    ''' raises no event, so the UI only sees status changes through the grid notifications that
    ''' follow.
    ''' </summary>
    <NonSerialized()>
    Private _ResultGridStatus As ResultGridStatusType = ResultGridStatusType.INCOMPLETEINFORMATION

    <NonSerialized()>
    Private _Validations As ValidationCollection

    ''' <summary>
    ''' WithEvents lets _PriceBroker_PricesAvailable handle this broker's event; assigning a new
    ''' broker in initData moves the handler to it.
    ''' </summary>
    <NonSerialized()> Private WithEvents _PriceBroker As IBroker
    ''' <summary>
    ''' Identifies this instance's outstanding price request; handed to RequestData and compared
    ''' with the GuidID of each PricesAvailable event. It is reset to empty before a retry request.
    ''' </summary>
    <NonSerialized()> Private _priceTaskId As String
    <NonSerialized()> Private _priceTableAdapter As PriceTableAdapter

    ''' <summary>
    ''' Guards Dispose so its work runs once, including when PriceTableAdapter.Dispose calls back
    ''' into the parent.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

    Public Event CustomPropertyChanged As CustomPropertyChangedEventHandler

    ''' <summary>
    ''' NOMATCHINGRESULTS: grid null or empty after a calculation. INCOMPLETEINFORMATION: volume
    ''' flows not valid. NOTVALIDNOISE: at least one kept row had its noise cleared, which starts
    ''' the background noise calculation. NOISEISVALID: every kept row carried usable noise, or the
    ''' worker has finished.
    ''' </summary>
    Public Enum ResultGridStatusType
        NOMATCHINGRESULTS
        INCOMPLETEINFORMATION
        NOTVALIDNOISE
        NOISEISVALID
    End Enum

    ''' <summary>
    ''' All non-persisted collaborators come from initData, which also runs after deserialization.
    ''' </summary>
    Public Sub New()
        initData()
    End Sub

    ''' <summary>
    ''' Data-contract deserialization does not run the constructor, so the broker, adapter and
    ''' unit-change subscription are created here instead.
    ''' </summary>
    <OnDeserialized()>
    Private Sub OnDeserialized(context As StreamingContext)
        initData()
    End Sub

    ''' <summary>
    ''' Gets a fresh broker from the price service, clears the task id, builds an adapter bound to
    ''' this instance and subscribes to unit-system changes so a units switch triggers recalculate.
    ''' Each run adds one more subscription.
    ''' </summary>
    Private Sub initData()
        _PriceBroker = ServiceLocator.Current.GetInstance(Of IPriceService)().GetBroker
        ' The hash is only logged, so log lines can show which broker an instance holds.
        Dim hash As Integer = _PriceBroker.GetHashCode
        Log.Debug($" _PriceBroker init hash '{GetOwnDataType()}:  {hash.ToString}'")
        _priceTaskId = String.Empty
        _priceTableAdapter = New PriceTableAdapter(Me)

        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' Without a notification service no subscription is made, and unit changes then never
        ' reach recalculate.
        If notificationService IsNot Nothing Then
            notificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
        End If
    End Sub


    Property Id() As Guid
        Get
            Return _Id
        End Get
        Set(ByVal value As Guid)
            _Id = value
        End Set
    End Property

    ''' <summary>
    ''' Each clause reads "if this mode is active, its value must not be NaN"; inactive modes yield
    ''' True. Example: two-point control with Volumeflow1 = 200 and Volumeflow2 = NaN gives False.
    ''' In variable mode Volumeflow1 and Volumeflow2 alias VolumeflowMin and VolumeflowMax, so those
    ''' clauses repeat the first two. This gates recalculateResultgrid and backs the "Volumeflows"
    ''' validation.
    ''' </summary>
    Public Overridable ReadOnly Property AreVolumeFlowsValid As Boolean
        Get
            Return _
                (Not HasVariableVolumeFlow OrElse Not Double.IsNaN(Me.VolumeflowMin)) _
            AndAlso (Not HasVariableVolumeFlow OrElse Not Double.IsNaN(Me.VolumeflowMax)) _
            AndAlso (Not HasConstantVolumeFlow OrElse Not Double.IsNaN(Me.Volumeflow)) _
            AndAlso (Not (IsTwoPointControl OrElse IsThreePointControl) OrElse Not Double.IsNaN(Me.Volumeflow1)) _
            AndAlso (Not (IsTwoPointControl OrElse IsThreePointControl) OrElse Not Double.IsNaN(Me.Volumeflow2)) _
            AndAlso (Not IsThreePointControl OrElse Not Double.IsNaN(Me.Volumeflow3))
        End Get
    End Property


    Public Property ResultGridStatus As ResultGridStatusType
        Get
            Return _ResultGridStatus
        End Get
        Set(value As ResultGridStatusType)
            ' Stores the value only; no SetDirty and no event.
            If Not value.Equals(_ResultGridStatus) Then
                _ResultGridStatus = value
            End If
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set
            If value <> _Name Then
                _Name = value
                ' Also drives the "Name" validation, which requires a value different from
                ' DefaultName.
                SetDirty("Name")
            End If
        End Set
    End Property


    ''' <summary>
    ''' These three placeholders return empty text; subclasses override them with formatted values.
    ''' </summary>
    Public Overridable ReadOnly Property AirSupplyExtractPartVRedWithUnit() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property AirSupplyExtractPartVIncWithUnit() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property AirSupplyExtractPartWithUnit() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property AirSupplyExtractTypeAsString() As String
        Get
            ' Needs SupplyExtractAirType to be set; Dispose clears it.
            Return SupplyExtractAirType.Description
        End Get
    End Property

    Public Property CustomerName As String
        Get
            Return _CustomerName
        End Get
        Set
            If value <> _CustomerName Then
                _CustomerName = value
                SetDirty("CustomerName")
            End If
        End Set
    End Property

    Public Property Quantity As Double
        Get
            Return _Quantity
        End Get
        Set
            ' Double.Equals treats NaN as equal to NaN, so reassigning NaN over NaN is a no-op,
            ' whereas the = operator would report a change every time.
            If Not value.Equals(_Quantity) Then
                _Quantity = value
                SetDirty("Quantity")
            End If
        End Set
    End Property

    Public Property CompleteShutOff As Boolean
        Get
            Return _CompleteShutOff
        End Get
        Set
            If value <> _CompleteShutOff Then
                _CompleteShutOff = value
                SetDirty("CompleteShutOff")
            End If
        End Set
    End Property

    Public Property VRedPossible As Boolean
        Get
            Return _VRedPossible
        End Get
        Set
            If value <> _VRedPossible Then
                _VRedPossible = value
                SetDirty("VRedPossible")
            End If
        End Set
    End Property

    Public Property VIncPossible As Boolean
        Get
            Return _VIncPossible
        End Get
        Set
            If value <> _VIncPossible Then
                _VIncPossible = value
                SetDirty("VIncPossible")
            End If
        End Set
    End Property

    Public Property PaValue As Integer
        Get
            Return _PaValue
        End Get
        Set
            ' The new value also affects GetResultFiltered, which treats cached noise as valid
            ' only for rows whose PressureDrop equals PaValue.
            If Not value.Equals(_PaValue) Then
                _PaValue = value
                SetDirty("PaValue")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Upper bounds of 100 that subclasses may override.
    ''' </summary>
    Public Overridable ReadOnly Property AirSupplyExtractPartMaxValue As Double
        Get
            Return 100.0
        End Get
    End Property
    Public Overridable ReadOnly Property AirSupplyExtractPartVRedMaxValue As Double
        Get
            Return 100.0
        End Get
    End Property
    Public Overridable ReadOnly Property AirSupplyExtractPartVincMaxValue As Double
        Get
            Return 100.0
        End Get
    End Property
    ''' <summary>
    ''' recalculate runs before SetDirty, so the subclass recalculation sees the new value before
    ''' the order code is synced and events go out.
    ''' </summary>
    Public Overridable Property VolumeflowMin As Double
        Get
            Return _VolumeflowMin
        End Get
        Set
            ' Equals rather than <> keeps NaN-to-NaN from counting as a change.
            If Not value.Equals(_VolumeflowMin) Then
                _VolumeflowMin = value
                recalculate()
                SetDirty("VolumeflowMin")
            End If
        End Set
    End Property

    Public Overridable Property VolumeflowMax As Double
        Get
            Return _VolumeflowMax
        End Get
        Set
            If Not value.Equals(_VolumeflowMax) Then
                _VolumeflowMax = value
                recalculate()
                SetDirty("VolumeflowMax")
            End If
        End Set
    End Property

    Public Overridable Property Volumeflow As Double
        Get
            Return _Volumeflow
        End Get
        Set
            If Not value.Equals(_Volumeflow) Then
                _Volumeflow = value
                recalculate()
                SetDirty("Volumeflow")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aliased by mode: variable mode maps to VolumeflowMin, constant mode to Volumeflow, other
    ''' modes to _Volumeflow1. Example: in variable mode, setting Volumeflow1 = 120 sets
    ''' VolumeflowMin = 120, which runs recalculate and SetDirty("VolumeflowMin"); this setter then
    ''' runs both again with "Volumeflow1".
    ''' </summary>
    Public Overridable Property Volumeflow1 As Double
        Get
            If HasVariableVolumeFlow Then
                Return VolumeflowMin
            ElseIf HasConstantVolumeFlow Then
                Return Volumeflow
            Else
                Return _Volumeflow1
            End If
        End Get
        Set
            ' Comparing with the aliased getter rather than the field keeps the no-change check
            ' correct in every mode.
            If Not value.Equals(Volumeflow1) Then
                If HasVariableVolumeFlow Then
                    VolumeflowMin = value
                ElseIf HasConstantVolumeFlow Then
                    Volumeflow = value
                Else
                    _Volumeflow1 = value
                End If

                ' Seeds standby from this first value only while standby is still NaN and the mode
                ' is not constant. The base VolumeflowStandby getter always returns NaN and its
                ' setter discards, so the seed only takes effect in subclasses that override it.
                If Double.IsNaN(VolumeflowStandby) AndAlso Not HasConstantVolumeFlow Then
                    VolumeflowStandby = value
                End If

                recalculate()
                SetDirty("Volumeflow1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only variable mode aliases VolumeflowMax; constant and point-control modes store into
    ''' _Volumeflow2.
    ''' </summary>
    Public Overridable Property Volumeflow2 As Double
        Get
            If HasVariableVolumeFlow Then
                Return VolumeflowMax
            Else
                Return _Volumeflow2
            End If
        End Get
        Set
            If Not value.Equals(Volumeflow2) Then
                If HasVariableVolumeFlow Then
                    VolumeflowMax = value
                Else
                    _Volumeflow2 = value
                End If

                ' Emerge is seeded from Volumeflow2 in two-point and variable modes; in
                ' three-point mode it comes from Volumeflow3 instead.
                If Double.IsNaN(VolumeflowEmerge) AndAlso (IsTwoPointControl OrElse HasVariableVolumeFlow) Then
                    VolumeflowEmerge = value
                End If

                recalculate()
                SetDirty("Volumeflow2")
            End If
        End Set
    End Property

    Public Overridable Property Volumeflow3 As Double
        Get
            Return _Volumeflow3
        End Get
        Set
            ' Volumeflow3 has no alias and is stored as given in every mode.
            If Not value.Equals(Volumeflow3) Then
                _Volumeflow3 = value

                ' In three-point mode the highest point seeds emerge, matching
                ' ContextualVolumeFlowMax, which returns Volumeflow3 there.
                If Double.IsNaN(VolumeflowEmerge) AndAlso IsThreePointControl Then
                    VolumeflowEmerge = value
                End If

                recalculate()
                SetDirty("Volumeflow3")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Device values trigger no recalculate; DeviceVolumeflowMin is only read by SyncOrdercode in
    ''' constant mode, where NaN sets the first volume-flow option to "None".
    ''' </summary>
    Public Property DeviceVolumeflowMin As Double
        Get
            Return _DeviceVolumeflowMin
        End Get
        Set
            If Not value.Equals(_DeviceVolumeflowMin) Then
                _DeviceVolumeflowMin = value
                SetDirty("DeviceVolumeflowMin")
            End If
        End Set
    End Property

    Public Property DeviceVolumeflowMax As Double
        Get
            Return _DeviceVolumeflowMax
        End Get
        Set
            If Not value.Equals(_DeviceVolumeflowMax) Then
                _DeviceVolumeflowMax = value
                SetDirty("DeviceVolumeflowMax")
            End If
        End Set
    End Property

    Public Property DeviceRadiatedNoise As Double
        Get
            Return _DeviceRadiatedNoise
        End Get
        Set
            If Not value.Equals(_DeviceRadiatedNoise) Then
                _DeviceRadiatedNoise = value
                SetDirty("DeviceRadiatedNoise")
            End If
        End Set
    End Property

    Public Property DeviceGeneratedNoise As Double
        Get
            Return _DeviceGeneratedNoise
        End Get
        Set
            If Not value.Equals(_DeviceGeneratedNoise) Then
                _DeviceGeneratedNoise = value
                SetDirty("DeviceGeneratedNoise")
            End If
        End Set
    End Property


    ''' <summary>
    ''' No equality check: every assignment, even of the same reference, runs SetDirty("OrderCode"),
    ''' which fully syncs volume flows into the assigned order code.
    ''' </summary>
    Public Property OrderCode As IOrderCode
        Get
            Return _OrderCode
        End Get
        Set
            _OrderCode = value
            SetDirty("OrderCode")
        End Set
    End Property

    ''' <summary>
    ''' The getter builds the text from the part "02" options via GetDimensionString and returns
    ''' Nothing without an order code. The setter is ignored when no order code is set, and it
    ''' reports "OrderCode" so SyncOrdercode treats it as a full resync.
    ''' </summary>
    Public Property Dimension As String
        Get
            Return If(_OrderCode Is Nothing, Nothing, GetDimensionString(_OrderCode))
        End Get
        Set
            If _OrderCode IsNot Nothing Then
                SetDimensionString(_OrderCode, value)
                SetDirty("OrderCode")
            End If
        End Set
    End Property

    Public Overridable Property SupplyExtractAirType As SupplyExtractAirTypeData
        Get
            Return _SupplyExtractAirType
        End Get
        Set
            ' Null-aware comparison: Nothing over Nothing is no change, Nothing over a value is a
            ' change, and otherwise value.Equals decides.
            If (value Is Nothing AndAlso _SupplyExtractAirType IsNot Nothing) OrElse (value IsNot Nothing AndAlso Not value.Equals(_SupplyExtractAirType)) Then
                _SupplyExtractAirType = value
                SetDirty("SupplyExtractAirType")
            End If
        End Set
    End Property

    Public Property IsVolumeflowOverviewExpanded() As Boolean
        Get
            Return _IsVolumeflowOverviewExpanded
        End Get
        Set(value As Boolean)
            If value <> _IsVolumeflowOverviewExpanded Then
                _IsVolumeflowOverviewExpanded = value
                SetDirty("IsVolumeflowOverviewExpanded")
            End If
        End Set
    End Property

    Public Property IsSelectedProductExpanded() As Boolean
        Get
            Return _IsSelectedProductExpanded
        End Get
        Set(value As Boolean)
            If value <> _IsSelectedProductExpanded Then
                _IsSelectedProductExpanded = value
                SetDirty("IsSelectedProductExpanded")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Priority is variable, then two- or three-point, then constant, else 0.0. Example:
    ''' three-point control with points 100, 200 and 300 yields 100 here and 300 from
    ''' ContextualVolumeFlowMax.
    ''' </summary>
    Public ReadOnly Property ContextualVolumeFlowMin As Double
        Get
            If HasVariableVolumeFlow Then
                Return VolumeflowMin
            ElseIf IsTwoPointControl OrElse IsThreePointControl Then
                Return Volumeflow1
            ElseIf HasConstantVolumeFlow Then
                Return Volumeflow
            Else
                Return 0.0
            End If
        End Get
    End Property

    Public ReadOnly Property ContextualVolumeFlowMax As Double
        Get
            ' Constant mode is tested first here but last in ContextualVolumeFlowMin, so if a
            ' subclass reports constant and variable at once, min and max can come from different
            ' modes.
            If HasConstantVolumeFlow Then
                Return Volumeflow
            ElseIf HasVariableVolumeFlow Then
                Return VolumeflowMax
            ElseIf IsTwoPointControl Then
                Return Volumeflow2
            ElseIf IsThreePointControl Then
                Return Volumeflow3
            Else
                Return 0.0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Identical grids are not stored and raise nothing. Tables of different row counts, or a
    ''' change between null and non-null, are stored and raise "ResultGrid". Setting null over null
    ''' does nothing.
    ''' </summary>
    Public Property ResultGrid As DataTable
        Get
            Return _ResultGrid
        End Get
        Set
            If (Not value Is Nothing) AndAlso (Not _ResultGrid Is Nothing) Then

                ' Cells are compared by position up to the current table's column count, so both
                ' tables need the same column layout; a narrower new table makes the indexer
                ' throw, and the exception leaves the setter.
                If value.Rows.Count = _ResultGrid.Rows.Count Then
                    'use two diffrent flags
                    Dim changed As Boolean = True
                    Dim pricechanged As Boolean = True
                    ' "changed" stays True only if every cell matches. "pricechanged" stays True
                    ' only if every row keeps its Series, Dimension and both noise values.
                    ' Example: two rows where only row 1's Price goes from "10" to "12": changed
                    ' ends False and pricechanged stays True, so the table is stored and
                    ' "ResultGridPartially" is raised.
                    For riter As Integer = 0 To _ResultGrid.Rows.Count - 1
                        If Not (value.Rows(riter)("Series").Equals(_ResultGrid.Rows(riter)("Series")) AndAlso
                           value.Rows(riter)("Dimension").Equals(_ResultGrid.Rows(riter)("Dimension")) AndAlso
                           value.Rows(riter)("GeneratedNoise").Equals(_ResultGrid.Rows(riter)("GeneratedNoise"))) OrElse
                           Not value.Rows(riter)("RadiatedNoise").Equals(_ResultGrid.Rows(riter)("RadiatedNoise")) Then
                            pricechanged = False
                        End If

                        For citer As Integer = 0 To _ResultGrid.Columns.Count - 1
                            Try
                                If Not (value.Rows(riter)(citer).Equals(_ResultGrid.Rows(riter)(citer))) Then
                                    changed = False
                                End If
                            Catch ex As Exception
                                Throw ex
                            End Try
                        Next
                    Next
                    If Not changed Then
                        _ResultGrid = value
                        If pricechanged Then
                            SetDirty("ResultGridPartially")
                        Else
                            SetDirty("ResultGrid")
                        End If
                    End If
                Else
                    _ResultGrid = value
                    SetDirty("ResultGrid")
                End If
            ElseIf (value Is Nothing AndAlso _ResultGrid IsNot Nothing) OrElse (value IsNot Nothing AndAlso _ResultGrid Is Nothing) Then
                _ResultGrid = value
                SetDirty("ResultGrid")
            End If
        End Set
    End Property

    '  ==============================================================================================================
    '  Standby, Minoptimal, Maxoptimal and Merge volumeflow parameters
    '  They must be implemented per child
    '  ==============================================================================================================

    Public Overridable Property VolumeflowStandby As Double
        Get
            ' The base class has no standby value, so removeNaN drops it from VolumeflowRangeList
            ' unless a subclass overrides this property.
            Return Double.NaN
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as VolumeflowStandby: NaN in the base class, and assignments are discarded.
    ''' </summary>
    Public Overridable Property VolumeflowEmerge() As Double
        Get
            Return Double.NaN
        End Get
        Set
        End Set
    End Property

    '  ==============================================================================================================


    Public Overridable ReadOnly Property VolumeflowRangeList() As Double()
        Get
            ' Example: variable mode with min 100 and max 400, where standby and emerge are NaN in
            ' the base class, gives {100, 400}. When no mode is active both contextual values fall
            ' back to 0.0, so the list holds two zeros rather than being empty.
            Return removeNaN(New Double() {ContextualVolumeFlowMin, ContextualVolumeFlowMax, VolumeflowStandby,
                                           VolumeflowEmerge})
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeflowAccousticList() As Double()
        Get
            ' Only the contextual min and max; standby and emerge are excluded. GetRangeValues and
            ' CallCalculcator take its maximum as the acoustic volume flow.
            Return removeNaN(New Double() {ContextualVolumeFlowMin, ContextualVolumeFlowMax})
        End Get
    End Property

    Public Overridable Function ResultGridFilterExpression(volumeflowRangeList As Double()) As String
        ' The base class applies no extra filter.
        Return String.Empty
    End Function

    ''' <summary>
    ''' PriceTableAdapter.CreateOrdercode calls this once per grid row to get a new order code for
    ''' that row's series.
    ''' </summary>
    Public Overridable Function getOrdercode(serie As String) As IOrderCode
        Return OCService.GetInstance.GetOrdercode(serie, True)
    End Function

    Public Overridable Sub SyncExternalOrdercode(ByVal externalOrderCode As IOrderCode, dimension As String)
        ' Writes the dimension text into the given order code's part "02" options through
        ' SetDimensionString.
        SetDimensionString(externalOrderCode, dimension)
    End Sub

    Public Sub SyncExternalOrdercode()
        ' Placeholder series starting with "<" under these plug-ins are left untouched. A Nothing
        ' order code makes Contains(Nothing) False, so the check falls through to the Nothing test
        ' below.
        If New String() {"GENERIC_ADAPTER", "LabControl"}.Contains(OrderCode?.PlugInName) AndAlso OrderCode?.Serie.StartsWith("<") Then
            Return
        End If

        ' Re-applies the current Dimension text to the order code's own options, then runs a full
        ' sync. For the first series list, "600x300" sets part 02 options 01 and 02 to "600" and
        ' "300". For the second list the split is on "-" into options 01 and 03. All other series
        ' get the whole text on their dimension option.
        If OrderCode IsNot Nothing Then
            If New String() {"TVJ-Lab-2014", "TVJ-Vari-2014", "TVT-Lab-2014", "TVT-Vari-2014",
                            "VME-Lab-2014", "VME-Vari-2014", "EN-2014", "EN-Ex-2014"}.
            Contains(OrderCode.Serie) Then
                SetDimension("01", "02", "x"c)

            ElseIf New String() {"TVLK-Lab-2014", "VMLK-Lab-2014"}.Contains(OrderCode.Serie) Then
                SetDimension("01", "03", "-"c)
            Else
                getDimensionOption(OrderCode).SetCurrent(Dimension)
            End If

            ' A Nothing property name matches every block in SyncOrdercode, so all volume flows of
            ' the active mode are rewritten.
            SyncOrdercode(Nothing, OrderCode)
        End If
    End Sub

    ''' <summary>
    ''' Works on this instance's own OrderCode and Dimension; nothing changes unless the split gives
    ''' exactly two pieces, so "600x300x100" is ignored.
    ''' </summary>
    Private Sub SetDimension(ByVal part1 As String, ByVal part2 As String, ByVal splitCharacter As Char)
        Dim dimensions As String() = Dimension.Split(splitCharacter)

        If dimensions IsNot Nothing AndAlso dimensions.Count = 2 Then
            OrderCode.GetPart("02").GetOption(part1).SetCurrent(dimensions(0))
            OrderCode.GetPart("02").GetOption(part2).SetCurrent(dimensions(1))
        End If
    End Sub

    ''' <summary>
    ''' Variant for an arbitrary order code and text, used for worker products. For one series
    ''' TVT_needs_SD runs first and may switch part "14" option "01" to "SD" before width and height
    ''' are set.
    ''' </summary>
    Private Sub SetDimension(ByVal part1 As String, ByVal part2 As String, ByVal splitCharacter As Char, ByRef targetOrderCode As IOrderCode, ByVal dimensionText As String)
        Dim widthHeigth As String() = dimensionText.Split(splitCharacter)

        If widthHeigth IsNot Nothing AndAlso widthHeigth.Count = 2 Then
            If targetOrderCode.Serie = "TVT-Lab-2014" Then TVT_needs_SD(widthHeigth(0), widthHeigth(1), targetOrderCode)
            targetOrderCode.GetPart("02").GetOption(part1).SetCurrent(widthHeigth(0))
            targetOrderCode.GetPart("02").GetOption(part2).SetCurrent(widthHeigth(1))
        End If
    End Sub


    ''' <summary>
    ''' Expects at least one series; serieses(0) is read as soon as the volume flows are valid. The
    ''' "DummySerieLab" path calls the calculator directly and then requests prices below. Every
    ''' other series list goes through the cached repository results and returns early, leaving
    ''' prices to the noise worker's completion.
    ''' </summary>
    Protected Sub recalculateResultgrid(ParamArray serieses As String())
        Dim s As String = DateTime.Now.ToString("hh.mm.ss.tt")

        If AreVolumeFlowsValid Then
            Dim clcm As IVFCCalculator = ServiceLocator.Current.GetInstance(Of ICalculatorService).GetCalculator(Of IVFCCalculator)()
            ' The calculator's metric comes from the unsaved unit settings, so an unsaved unit
            ' choice already applies.
            clcm.CurrentMetric = New clsUnits(GetCurrentMetric)

            If {"DummySerieLab"}.Contains(serieses(0)) Then
                ResultGrid = CallCalculcator(clcm, serieses)
            Else
                Using ptime As New Pastime("Calculating ...", False)
                    Try

                        Dim typeString As String = String.Empty
                        Dim dataResult As DataTable = Nothing

                        ' Matches the exact runtime type only; any other type leaves dataResult
                        ' Nothing, so the grid is cleared and the status becomes
                        ' NOMATCHINGRESULTS.
                        Select Case Me.GetType
                            Case GetType(FumeCupboardData)
                                typeString = "FumeCupboardData"
                                dataResult = GetOrCalculateResult(serieses, clcm, typeString)

                            Case GetType(VariableSupplyExtractAirData)
                                typeString = "VariableSupplyExtractAirData"
                                dataResult = GetOrCalculateResult(serieses, clcm, typeString)

                            Case GetType(ConstantSupplyExtractAirData)
                                typeString = "ConstantSupplyExtractAirData"
                                dataResult = GetOrCalculateResult(serieses, clcm, typeString)


                            Case GetType(AdditionalSupplyExtractAirData)
                                typeString = "AdditionalSupplyExtractAirData"
                                dataResult = GetOrCalculateResult(serieses, clcm, typeString)

                            Case GetType(RoomControlOutputData)
                                typeString = "RoomControlOutputData"
                                dataResult = GetOrCalculateResult(serieses, clcm, typeString)

                            Case GetType(RoomControlInputData)
                                typeString = "RoomControlInputData"
                                dataResult = GetOrCalculateResult(serieses, clcm, typeString)
                        End Select
                        ' Assigning through the property runs the grid comparison and change
                        ' events; ResultGridStatus has already been set inside GetResultFiltered.
                        ResultGrid = dataResult

                        ' Only a grid with at least one cleared noise row starts the worker, which
                        ' later replaces the grid with a copy holding computed noise.
                        If ResultGridStatus = ResultGridStatusType.NOTVALIDNOISE Then
                            CalculateNoisesInBackground()
                        End If

                    Catch ex As Exception
                        ' Any failure while loading or filtering, including a missing project
                        ' setting in GetResultFiltered, ends with an empty grid.
                        Log.Warn($" no matching results at recalculateResultgrid: '{ex.Message}'")
                        ResultGrid = Nothing
                    End Try
                End Using
                ' Covers both null and empty; otherwise the status set by GetResultFiltered
                ' stands.
                If _ResultGrid Is Nothing OrElse _ResultGrid.Rows.Count = 0 Then
                    ResultGridStatus = ResultGridStatusType.NOMATCHINGRESULTS
                End If
                Return

            End If

        Else
            ' Incomplete volume flows clear the grid and skip the price request, since ResultGrid
            ' is Nothing below.
            ResultGrid = Nothing
            ResultGridStatus = ResultGridStatusType.INCOMPLETEINFORMATION
        End If

        If ResultGrid IsNot Nothing Then
            Try
                ' A True result raises "ResultGridPrices" at once; otherwise any later
                ' notification comes through the broker's PricesAvailable event.
                If _PriceBroker.RequestData(ResultGrid, _priceTableAdapter, _priceTaskId) Then
                    RaiseEvent CustomPropertyChangedWrapper(Me, New PropertyChangedEventArgs("ResultGridPrices"))
                End If
            Catch ex As Exception
                Log.Warn($"result grid  recalculation failed with the message: '{ex.Message}'")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' First tries the cache. GetResultFiltered returns Nothing only when no table is cached for
    ''' this type; a cached type with no fitting rows yields an empty table, so the repository is
    ''' read at most once per type. On a miss it loads every repository row for the type, ordered by
    ''' SeriesSort, caches it, then filters again.
    ''' </summary>
    Private Function GetOrCalculateResult(serieses As String(), calculator As IVFCCalculator, ByVal myType As String) As DataTable
        Dim resultDataTable As DataTable

        resultDataTable = GetResultFiltered(VolumeflowRangeList, myType, serieses)
        'if no data is given in the resultdatatable , calculate first . this happens on each start of the wizard.
        '_resultGridallcontrollers could be static , but in a singleton before, problems with multiple projects in monitor, Scaling and other errors also in Epfgeneric.
        Dim localSerieses As String() = serieses.Clone
        If resultDataTable Is Nothing Then
            resultDataTable = calculator.InitVFCSet()
            ' Repository volume flows are metric and are wrapped as UnitValue together with the
            ' user's unit system and culture, so the cached values carry both systems.
            Dim SystemOfUnits = New SystemOfUnits With {
                    .CYSADEXSystemOfUnits = CYSADEXSystemOfUnits.SystemOfUnitsMetric
                }

            Dim settingsService As ISettingsService = ServiceLocator.Current.
            GetInstance(Of ISettingsService)()

            Dim setting As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)

            Dim SysOfUnits As SystemOfUnits = New SystemOfUnits With {
                    .CYSADEXSystemOfUnits = setting.SystemOfUnitsEnum
                }
            ' SingleOrDefault yields Nothing when no language matches the setting and throws when
            ' several do.
            Dim mysupport As Language = SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = setting.Language)

            Dim CultureInfo As CultureInfo = Culture.GetLanguageCultureInfo(mysupport)

            Dim controller As ILabControlWizardResults_Repository = ServiceLocator.Current.GetInstance(Of ILabControlWizardResults_Repository)()
            Dim rule As IWhereCondition = New EqualCondition(LabControlWizardResultsLegacy.Column.DataType, myType)
            Dim allsummary As IEnumerable(Of LabControlWizardResultsLegacy) = controller.Where(rule).OrderBy(Function(o) (o.SeriesSort))
            For Each obrowResult As LabControlWizardResultsLegacy In allsummary.ToList
                Dim newrow As DataRow = resultDataTable.NewRow
                newrow("Series") = obrowResult.Series
                newrow("SeriesAlias") = obrowResult.SeriesAlias
                newrow("Dimension") = obrowResult.Dimension
                newrow("Vmin") = New UnitValue(obrowResult.Vmin, clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False)
                newrow("Vmax") = New UnitValue(obrowResult.Vmax, clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False)
                ' The four optional bounds stay Nothing when the repository has no value;
                ' GetResultFiltered's variable-flow branch chooses its window based on them.
                newrow("Vminmin") = If(obrowResult.Vminmin.HasValue, New UnitValue(obrowResult.Vminmin, clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False), Nothing)
                newrow("Vminmax") = If(obrowResult.Vminmax.HasValue, New UnitValue(obrowResult.Vminmax, clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False), Nothing)
                newrow("Vmaxmin") = If(obrowResult.Vmaxmin.HasValue, New UnitValue(obrowResult.Vmaxmin, clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False), Nothing)
                newrow("Vmaxmax") = If(obrowResult.Vmaxmax.HasValue, New UnitValue(obrowResult.Vmaxmax, clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False), Nothing)
                newrow("RadiatedNoise") = obrowResult.RadiatedNoise
                newrow("GeneratedNoise") = obrowResult.GeneratedNoise
                newrow("Price") = obrowResult.Price
                newrow("DefaultOrdercodeText") = obrowResult.DefaultOrdercodeText
                newrow("SeriesSort") = obrowResult.SeriesSort
                newrow("DimensionSort") = obrowResult.DimensionSort
                newrow("OmitPrice") = obrowResult.OmitPrice
                newrow("VolumeFlow") = obrowResult.VolumeFlow
                newrow("PressureDrop") = obrowResult.PressureDrop
                ' SeriesSortInteger repeats SeriesSort; CallCalculcator sorts merged tables on it.
                newrow("SeriesSortInteger") = obrowResult.SeriesSort
                ' -1 marks a row without S for both S and SD.
                newrow("S") = If(obrowResult.S.HasValue, obrowResult.S, -1)
                newrow("SD") = If(obrowResult.S.HasValue, obrowResult.SD, -1)
                resultDataTable.Rows.Add(newrow)
            Next
            If Not resultDataTable Is Nothing Then
                ' Dictionary.Add throws on a duplicate key; the key is absent here because this
                ' branch only runs after GetResultFiltered found no cached table.
                _ResultGridAllControllers.Add(myType, resultDataTable)
            End If

        End If
        ' Filtering again returns a new table built from the cache, so callers and the noise
        ' worker never write into the cached table itself.
        resultDataTable = GetResultFiltered(VolumeflowRangeList, myType, serieses)
        Return resultDataTable

    End Function

    ''' <summary>
    ''' Translates the text and shows it in the status bar registered as "MainApplicationStatusBar".
    ''' </summary>
    Private Shared Sub BarNotification(notificationString As String)
        Dim statusService As IStatusService = ServiceLocator.Current.GetInstance(Of IStatusService)()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        statusService.SetStatus("MainApplicationStatusBar", translatingService.Translate(notificationString))
        statusService.GetType()
    End Sub


    ''' <summary>
    ''' Copies the cached rows for myType that belong to the requested series and fit the current
    ''' volume-flow range. Along the way it sets ResultGridStatus and clears noise on rows whose
    ''' cached noise was computed for other conditions.
    ''' </summary>
    Private Function GetResultFiltered(rangeList As Double(), myType As String, serieses As String()) As DataTable
        Dim barString As String = String.Empty
        Dim projectservice As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim ask As IProjectSetting
        Select Case myType
            Case "FumeCupboardData"
                ' If the project lacks this setting, ask stays Nothing and reading Actuator
                ' throws; the exception is not caught here and reaches recalculateResultgrid's
                ' catch.
                projectservice.GetProjectItem().Settings.TryGetValue("FumeCupboard", ask)
                barString = CType(ask, ProjectSetting).Actuator.ToString()

            Case "VariableSupplyData"
                projectservice.GetProjectItem().Settings.TryGetValue("VariableSupply", ask)
                barString = CType(ask, ProjectSetting).Actuator.ToString()
            Case "RoomControlInputData"
                projectservice.GetProjectItem().Settings.TryGetValue("RoomControlInput", ask)
                barString = CType(ask, ProjectSetting).Actuator.ToString()
            Case "RoomControlOutputData"
                projectservice.GetProjectItem().Settings.TryGetValue("RoomControlOutput", ask)
                barString = CType(ask, ProjectSetting).Actuator.ToString()
            Case Else

        End Select

        Dim SystemOfUnits = New SystemOfUnits With {
                .CYSADEXSystemOfUnits = CYSADEXSystemOfUnits.SystemOfUnitsMetric
            }

        Dim settingsService As ISettingsService = ServiceLocator.Current.
                GetInstance(Of ISettingsService)

        Dim setting As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)

        Dim CultureInfo As CultureInfo = Culture.GetLanguageCultureInfo(SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = setting.Language))

        Dim SysOfUnits = New SystemOfUnits With {
                .CYSADEXSystemOfUnits = setting.SystemOfUnitsEnum
            }

        ' An empty range list makes Max throw. The value, converted to the user's system, is the
        ' product max filter for constant-flow data or when VolumeflowMax is NaN.
        Dim maxVolumeflowRange As New UnitValue(rangeList.Max(), clsUnits.eUnit.eUnitNONE, SystemOfUnits, SysOfUnits, CultureInfo, False)
        Dim resultDataTable As DataTable = Nothing
        Dim tmplDataTable As DataTable = Nothing

        ' minFilter and maxFilter are multiplied by this factor before being compared with row
        ' bounds; a minFilter of 100 is compared as 360.
        Dim maxprazu As Double = 3.6
        Dim serie As ISerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()
        Dim clcm As clsUnits = New clsUnits(GetCurrentMetric)
        Dim minFilter As Double
        Dim maxFilter As Double
        Dim maxProdAcFilter As Double
        GetRangeValues(minFilter, maxFilter, maxProdAcFilter)
        Dim gridFound As DataTable = Nothing
        _ResultGridAllControllers.TryGetValue(myType, gridFound)
        If Not gridFound Is Nothing Then
            ' Clone copies the schema only; kept rows are added one by one below.
            resultDataTable = gridFound.Clone
            Log.Debug($" GetResultFiltered Type= '{myType}' Vmin = '{minFilter}', Vmax= '{maxFilter}' ")
            If gridFound.Rows.Count > 0 Then
                ' Starts optimistic and drops to NOTVALIDNOISE as soon as one kept row fails the
                ' noise check.
                ResultGridStatus = ResultGridStatusType.NOISEISVALID
                For Each row As DataRow In gridFound.Rows
                    Dim seriescode As String = row.Field(Of String)("Series")
                    Dim rowVMinMin As UnitValue = row.Field(Of UnitValue)("Vminmin")
                    Dim rowVMaxMin As UnitValue = row.Field(Of UnitValue)("Vmaxmin")
                    Dim rowVMinMax As UnitValue = row.Field(Of UnitValue)("Vminmax")
                    Dim rowVMaxMax As UnitValue = row.Field(Of UnitValue)("Vmaxmax")

                    Dim rowVMin As UnitValue = row.Field(Of UnitValue)("Vmin")
                    Dim rowVMax As UnitValue = row.Field(Of UnitValue)("Vmax")
                    Dim rowVolumeFlow As Integer = row.Field(Of Integer)("VolumeFlow")
                    Dim rowPressureDrop As Integer = row.Field(Of Integer)("PressureDrop")
                    Dim rowGeneratedNoise As String = row.Field(Of String)("GeneratedNoise")
                    Dim rowRadiatedNoise As String = row.Field(Of String)("RadiatedNoise")
                    Try
                        Dim prodmaxfilter As Integer
                        ' Double.Equals reports True for NaN, so this test does detect a missing
                        ' VolumeflowMax. CInt rounds half to even: 250.5 becomes 250 and 251.5
                        ' becomes 252.
                        If Not myType = "ConstantSupplyExtractAirData" AndAlso Not VolumeflowMax.Equals(Double.NaN) Then
                            prodmaxfilter = CInt(VolumeflowMax)
                        Else
                            prodmaxfilter = CInt(maxVolumeflowRange.Value())
                        End If
                        ' Clearing the noise writes only into the copied row of the result
                        ' table, so the shared cache table keeps its stored noise.
                        Dim noiseIsValid As Boolean = True
                        ' Noise counts as valid only if the row was computed for exactly this max
                        ' flow and PaValue and both noise texts are present. Example: VolumeFlow
                        ' 400, PressureDrop 150, prodmaxfilter 400, PaValue 150 and noise
                        ' "35"/"28" is valid; raising PaValue to 200 makes it invalid.
                        If Not (rowVolumeFlow = prodmaxfilter AndAlso
                                rowPressureDrop = PaValue) OrElse
                           String.IsNullOrEmpty(rowGeneratedNoise) OrElse
                           String.IsNullOrEmpty(rowRadiatedNoise) Then
                            noiseIsValid = False
                        End If

                        Dim minFilterFits As Boolean = False
                        Dim maxFilterFits As Boolean = False
                        ' In variable mode, if any of the four optional bounds exists, the scaled
                        ' min must lie in [Vminmin, Vminmax] and the scaled max in [Vmaxmin,
                        ' Vmaxmax]. Example: minFilter 100 gives 360, which fits [200, 800]. If
                        ' only some bounds exist, reading a missing one throws, the row catch logs
                        ' it and the row is dropped.
                        If HasVariableVolumeFlow Then
                            If Not (rowVMinMin Is Nothing AndAlso rowVMaxMin Is Nothing AndAlso rowVMinMax Is Nothing) OrElse
                               rowVMaxMax IsNot Nothing Then
                                minFilterFits = rowVMinMin.Value <= minFilter * maxprazu AndAlso minFilter * maxprazu <= rowVMinMax.Value
                                maxFilterFits = rowVMaxMin.Value <= maxFilter * maxprazu AndAlso maxFilter * maxprazu <= rowVMaxMax.Value
                            Else
                                ' With none of the four bounds, only the outer limits apply:
                                ' scaled min at least Vmin and scaled max at most Vmax.
                                minFilterFits = rowVMin.Value <= minFilter * maxprazu
                                maxFilterFits = maxFilter * maxprazu <= rowVMax.Value
                            End If
                        Else
                            ' In other modes both scaled values must lie inside [Vmin, Vmax].
                            ' Example: Vmin 200 and Vmax 1500 with filters 100 and 400 test 360
                            ' and 1440, both inside.
                            minFilterFits = rowVMin.Value <= minFilter * maxprazu AndAlso minFilter * maxprazu <= rowVMax.Value
                            maxFilterFits = rowVMin.Value <= maxFilter * maxprazu AndAlso
                                     maxFilter * maxprazu <= rowVMax.Value
                        End If
                        ' Series membership and both range checks are required; a series outside
                        ' the requested list is dropped even when its range fits.
                        If (serieses.Contains(seriescode) AndAlso minFilterFits = True) AndAlso maxFilterFits = True Then
                            ' Rows.Add with ItemArray creates a new row holding the same values,
                            ' so the edits below stay in the result table.
                            Dim addedRow As DataRow = resultDataTable.Rows.Add(row.ItemArray)
                            If Not noiseIsValid Then
                                ' Any added row with invalid noise marks the whole result as not valid.
                                ResultGridStatus = ResultGridStatusType.NOTVALIDNOISE
                                addedRow("RadiatedNoise") = String.Empty
                                addedRow("GeneratedNoise") = String.Empty
                            End If
                            Log.Debug($" resultDataTable add row:  '{row.ItemArray}'")
                        End If
                    Catch ex As Exception
                        Log.Warn($" get result filtered failed with the message: '{ex.Message}'")
                    End Try
                Next
            End If
        End If

        ' Nothing when no table is cached for myType, which GetOrCalculateResult uses as its cue
        ' to load the repository; otherwise a possibly empty table.
        Return resultDataTable
    End Function

    ''' <summary>
    ''' The target must be the concrete TechnicalProperty class, or the cast throws. An undefined
    ''' unit passes the value through; any other unit is converted by currentMetric.
    ''' </summary>
    Private Sub SetTarget(sourceValue As Double, sourceUnit As clsUnits.eUnit, targetProperty As Business.Product.Objects.ITechnicalProperty, currentMetric As clsUnits)
        Dim target As Business.Product.Objects.TechnicalProperty = CType(targetProperty, Business.Product.Objects.TechnicalProperty)

        target.Value = If(sourceUnit = clsUnits.eUnit.eUnitUNDEFINED, sourceValue, currentMetric.Value(sourceValue, sourceUnit))
    End Sub

    ''' <summary>
    ''' The max is taken from the range list, the acoustic value from the acoustic list, and the min
    ''' is the smallest nonzero range value. Example: {0, 300, 120} gives min 120 and max 300. When
    ''' VolumeflowMax is below VolumeflowMin, VolumeflowMin is used instead; NaN fails that
    ''' comparison and falls back to values.Min(). On an exception the ByRef outputs keep whatever
    ''' the caller passed in.
    ''' </summary>
    Protected Overridable Sub GetRangeValues(ByRef volumeFlowMin As Double, ByRef volumeFlowMMax As Double, ByRef volumeflowAccoustic As Double)
        Try
            If Not Me.VolumeflowRangeList Is Nothing Then
                volumeFlowMMax = Me.VolumeflowRangeList.Max()
                volumeflowAccoustic = Me.VolumeflowAccousticList.Max()
                Dim values As New List(Of Double)()
                For Each value As Double In Me.VolumeflowRangeList
                    If (value <> 0.0) Then
                        values.Add(value)
                    End If
                Next value
                volumeFlowMin = If(values.IsEmpty(), 0.0, If(Me.VolumeflowMax < Me.VolumeflowMin, Me.VolumeflowMin, values.Min()))
            End If
        Catch ex As Exception
            Log.Warn($" get range values failed with the message: '{ex.Message}'")
        End Try

    End Sub

    ''' <summary>
    ''' Asks the broker to fill the current grid's price cells through the adapter; does nothing
    ''' when there is no grid.
    ''' </summary>
    Public Sub UpdatePrices()
        If ResultGrid IsNot Nothing Then
            Log.Debug(" UpdatePrices() start")
            _PriceBroker.GetData(ResultGrid, _priceTableAdapter)
        End If
        Log.Debug(" UpdatePrices() ready")
    End Sub

    ''' <summary>
    ''' Reads the unsaved settings so a unit change takes effect before it is saved; any failure
    ''' falls back to "DE_lps".
    ''' </summary>
    Protected Function GetCurrentMetric() As String
        Dim text As String = "DE_lps"
        Try
            Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            text = settingsService.GetUnsavedSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
        Catch runTime As Exception
            Log.Warn($" DE_lps set as default due to get current metric failed with the message: '{runTime.Message}'")
            text = "DE_lps"
        End Try
        Return text
    End Function

    ''' <summary>
    ''' minvolumeflow is the smallest nonzero range value, or 0.0. recalculateResultgrid calls this
    ''' only when serieses(0) is "DummySerieLab", which takes the single-call branch here.
    ''' </summary>
    Protected Overridable Function CallCalculcator(calculator As IVFCCalculator, serieses As String()) As DataTable
        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        Dim setting As SettingsUnitsData = SettingsService.GetSettings(Of SettingsUnitsData)(Nothing)

        Dim languageCulture As CultureInfo = Culture.GetLanguageCultureInfo(SettingsUnitsValues.Languages.
            SingleOrDefault(Function(l) l.Presentation = setting.Language))

        Dim SysOfUnits = New SystemOfUnits With {
            .CYSADEXSystemOfUnits = setting.SystemOfUnitsEnum
            }
        Dim minvolumeflow As Double = If(
            VolumeflowRangeList.Where(Function(item) Not item = 0.000).IsEmpty(),
            0.0,
            VolumeflowRangeList.Where(Function(item) Not item = 0.000).Min())
        If Not TypeOf Me Is AdditionalSupplyExtractAirData OrElse serieses(0) = "DummySerieLab" Then
            Return calculator.CalculateVFCSet(serieses, minvolumeflow, VolumeflowRangeList.Max(), VolumeflowAccousticList.Max(), PaValue, SysOfUnits, languageCulture, serieses(0) <> "DummySerieLab", -1, True)
        Else
            Log.Warn(" CallCalculator should only be called for DummySerieLab, please check ")
            Dim datatables As New ConcurrentBag(Of DataTable)
            ' Each series is calculated on its own and tagged with its index; the tables are
            ' collected in a bag and merged later.
            For index = 0 To serieses.Length - 1
                Dim Units As String = String.Empty

                Dim resultserie As IOrderCode = OCService.GetInstance.GetOrdercode(serieses(index), True)
                Dim currentPart As IOrderCodePart = resultserie.GetPart("08")
                Try
                    ' Units stays empty when part "04" cannot be read; the failure is logged and
                    ' the loop continues.
                    Units = resultserie.GetPart("04").CurrentPresentation
                Catch ex As Exception
                    Log.Warn($" get component failed with message: '{ex.Message}'")
                End Try

                ' AndAlso binds tighter than OrElse. Any series whose name contains "Vari" takes
                ' the vary path even with empty Units, while the three listed series need
                ' non-empty Units. The vary path uses the fixed range 0.0 to 49000.0 instead of
                ' this item's volume flows.
                If serieses(index).Contains("Vari") OrElse New String() {"TA-Silenzio-2014", "TZ-Silenzio-2014", "TVR-Ex"}.Contains(serieses(index)) AndAlso Not String.IsNullOrEmpty(Units) Then
                    datatables.Add(calculator.CalculateVaryVFCSet({serieses(index)}, Units, True, 0.0, 49000.0,
                                                          0.0, Me.PaValue, SysOfUnits, languageCulture, index, True))
                Else
                    datatables.Add(calculator.CalculateVFCSet({serieses(index)}, minvolumeflow, VolumeflowRangeList.Max(), VolumeflowAccousticList.Max(), PaValue, SysOfUnits, languageCulture, False, index, True))
                End If
            Next
            Dim resultDataTable = calculator.InitVFCSet()
            ' The bag returns tables in no fixed order; sorting the view on SeriesSortInteger,
            ' then DimensionSort, and copying it with ToTable gives a stable order.
            resultDataTable.DefaultView.Sort = "SeriesSortInteger, DimensionSort"
            datatables.ForEach(Sub(t) resultDataTable.Merge(t))
            Return resultDataTable.DefaultView.ToTable()
        End If
    End Function

    ''' <summary>
    ''' Acts only when the event's GuidID matches this instance's task id, ignoring case. If GetData
    ''' can fill the grid, listeners are told; otherwise the task id is cleared and a new request is
    ''' made. UpdatePrices and SetDirty("ResultGrid") run for every PricesAvailable event from this
    ''' broker, matching or not.
    ''' </summary>
    Private Sub _PriceBroker_PricesAvailable(sender As Object, args As PricesAvailableEventArgs) Handles _PriceBroker.PricesAvailable
        Dim oldGUIDID As String = args.GuidID
        Dim newGUIDID As String = _priceTaskId
        Dim areEqual As Boolean = If(String.Compare(oldGUIDID, newGUIDID, StringComparison.InvariantCultureIgnoreCase) = 0, True, False)
        If areEqual Then
            If Not ResultGrid Is Nothing Then
                Log.Debug($" PriceBroker_PricesAvailable() start '{GetOwnDataType()}:  {_PriceBroker.GetHashCode.ToString}'")
                If _PriceBroker.GetData(ResultGrid, _priceTableAdapter) Then
                    Log.Debug(" PriceBroker_PricesAvailable() no update necessary'")
                    RaiseEvent CustomPropertyChangedWrapper(Me, New PropertyChangedEventArgs("ResultGridPrices"))
                Else
                    Log.Debug(" PriceBroker_PricesAvailable() try get prices again update'")
                    _priceTaskId = String.Empty
                    If _PriceBroker.RequestData(ResultGrid, _priceTableAdapter, _priceTaskId) Then
                        RaiseEvent CustomPropertyChangedWrapper(Me, New PropertyChangedEventArgs("ResultGridPrices"))
                    End If
                End If
            End If
        End If
        UpdatePrices()
        SetDirty("ResultGrid")
        Log.Debug(" PriceBroker_PricesAvailable() ready ")
    End Sub

    ''' <summary>
    ''' Unit changes arrive through the subscription made in initData and trigger the subclass's
    ''' recalculate.
    ''' </summary>
    Protected Sub OnSystemOfUnitsChanged(message As SystemOfUnitsChangedMessage)
        recalculate()
    End Sub

#Region "Noise calculation"
    ''' <summary>
    ''' Hands the current grid to a worker that fills in the noise columns. The ThreadInterface
    ''' carries a copy of the DataTable, together with the broker, the price task id,
    ''' the adapter and this instance. A worker that is still running is asked to cancel, and a
    ''' fresh worker is started.
    ''' </summary>
    Private Sub CalculateNoisesInBackground()
        Dim myMemoryStream As ThreadInterface = New ThreadInterface

        ' The worker writes noise into this copy, so the live grid is not touched off the UI
        ' thread; the completion handler swaps the copy in.
        myMemoryStream.resultGrid = ResultGrid?.Copy
        myMemoryStream.PriceBroker = _PriceBroker
        myMemoryStream.PriceTaskId = _priceTaskId
        myMemoryStream.PriceTableAdapter = _priceTableAdapter
        myMemoryStream.AirData = Me

        ' Both branches build the worker the same way. WithEvents together with Handles attaches
        ' DoCalculateNoise to every newly assigned worker, while RunWorkerCompleted is attached by
        ' hand and stays on older workers.
        If _backgroundWorker Is Nothing Then
            _backgroundWorker = New BackgroundWorker
            AddHandler _backgroundWorker.RunWorkerCompleted, AddressOf BackgroundWorker_RunWorkerCompleted
            _backgroundWorker.WorkerReportsProgress = False
            _backgroundWorker.WorkerSupportsCancellation = True
            _backgroundWorker.RunWorkerAsync(myMemoryStream)
        Else
            ' A busy worker is only asked to cancel and keeps running to the end of its loop. Its
            ' DoWork then returns a Nothing result, which the completion handler ignores.
            If _backgroundWorker.IsBusy Then
                _backgroundWorker.CancelAsync()
                stopTreatment = True
            End If
            _backgroundWorker = New BackgroundWorker
            AddHandler _backgroundWorker.RunWorkerCompleted, AddressOf BackgroundWorker_RunWorkerCompleted
            _backgroundWorker.WorkerReportsProgress = False
            _backgroundWorker.WorkerSupportsCancellation = True
            _backgroundWorker.RunWorkerAsync(myMemoryStream)
        End If

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. For each row of the copied grid it builds a product for the row's
    ''' series, copies selected order-code options from a clone of the item's order code, and
    ''' applies the row's dimension. It then writes the acoustic max flow and PaValue and reads back
    ''' the two noise values. GetRangeValues reads this instance's live properties from that thread.
    ''' </summary>
    <STAThread()>
    Public Sub DoCalculateNoise(sender As Object, e As DoWorkEventArgs) Handles _backgroundWorker.DoWork
        Dim minFilter As Double
        Dim maxFilter As Double
        Dim maxProdAcFilter As Double
        Dim resultDataTable As DataTable = New DataTable
        Dim myMemoryStream As ThreadInterface = New ThreadInterface
        Dim serie As ISerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()
        Dim clcm As clsUnits = New clsUnits(GetCurrentMetric)
        GetRangeValues(minFilter, maxFilter, maxProdAcFilter)
        Log.Debug($"DoCalculateNoise, id '{Thread.CurrentThread.ManagedThreadId}'")
        myMemoryStream = CType(e.Argument, ThreadInterface)

        resultDataTable = myMemoryStream.resultGrid.Clone
        Dim lines As String = String.Empty

        ' With no order code the clone is Nothing; the option copy below then throws inside its
        ' Try, which logs the error and skips copying for that row.
        Dim myclonedOrderCode As Object = myMemoryStream.AirData.OrderCode?.Clone()
        Dim refList As List(Of Core.Model.OC.OrderCodeOptionReference)

        ' Define a custom list of options to copy
        Select Case myMemoryStream.AirData.GetType
            ' Exact type match: additional items copy a shorter list of options; the inline labels
            ' name each reference.
            Case GetType(AdditionalSupplyExtractAirData)
                refList = New List(Of Core.Model.OC.OrderCodeOptionReference) From {
                    New Core.Model.OC.OrderCodeOptionReference("05", "01"), ' Actuator position
                    New Core.Model.OC.OrderCodeOptionReference("08", "01"), ' Actuator
                    New Core.Model.OC.OrderCodeOptionReference("08", "02"), ' Running time motor
                    New Core.Model.OC.OrderCodeOptionReference("08", "09"), ' UW Volume flow max.
                    New Core.Model.OC.OrderCodeOptionReference("08", "14"), ' Communication
                    New Core.Model.OC.OrderCodeOptionReference("08", "15"), ' Energy supply
                    New Core.Model.OC.OrderCodeOptionReference("08", "12")  ' Sensor F1
                }
            Case Else
                refList = New List(Of Core.Model.OC.OrderCodeOptionReference) From {
                    New Core.Model.OC.OrderCodeOptionReference("12", "01"), ' Actuator position
                    New Core.Model.OC.OrderCodeOptionReference("12", "03"), ' Actuator mounting side
                    New Core.Model.OC.OrderCodeOptionReference("12", "04"), ' Cable entry
                    New Core.Model.OC.OrderCodeOptionReference("12", "05"), ' Cable length
                    New Core.Model.OC.OrderCodeOptionReference("07", "01"), ' Design casing
                    New Core.Model.OC.OrderCodeOptionReference("08", "01"), ' Actuator
                    New Core.Model.OC.OrderCodeOptionReference("08", "02"), ' Running time motor
                    New Core.Model.OC.OrderCodeOptionReference("08", "03"), ' Damper blade material
                    New Core.Model.OC.OrderCodeOptionReference("08", "16"), ' Stroke BASIC module
                    New Core.Model.OC.OrderCodeOptionReference("08", "31"), ' Stroke module softw. dependent 
                    New Core.Model.OC.OrderCodeOptionReference("08", "32"), ' Manual switch module softw. dep. 2
                    New Core.Model.OC.OrderCodeOptionReference("08", "33"), ' Terminals
                    New Core.Model.OC.OrderCodeOptionReference("08", "09"), ' UW Volume flow max.
                    New Core.Model.OC.OrderCodeOptionReference("08", "14"), ' Communication
                    New Core.Model.OC.OrderCodeOptionReference("08", "15"), ' Energy supply
                    New Core.Model.OC.OrderCodeOptionReference("08", "12"), ' Sensor F1
                    New Core.Model.OC.OrderCodeOptionReference("08", "19"), ' Sensor F2
                    New Core.Model.OC.OrderCodeOptionReference("08", "20"), ' Sensor set F1
                    New Core.Model.OC.OrderCodeOptionReference("08", "21"), ' Sensor set F2
                    New Core.Model.OC.OrderCodeOptionReference("08", "11"), ' Control
                    New Core.Model.OC.OrderCodeOptionReference("08", "10"), ' Pressure sensor PIU
                    New Core.Model.OC.OrderCodeOptionReference("08", "13")  ' Performance module
                }

        End Select

        ' Copy options
        Dim newOrderCode As CYSADEX.Core.Model.OC.OrderCode = CType(myclonedOrderCode, CYSADEX.Core.Model.OC.OrderCode)


        ' Writes into the ThreadInterface's copy; the cached table and the live grid are not
        ' changed here.
        For Each row As DataRow In myMemoryStream.resultGrid.Rows
            Dim seriescode As String = row.Field(Of String)("Series")
            Dim vminVol As UnitValue = row.Field(Of UnitValue)("Vmin")
            Dim vmaxVol As UnitValue = row.Field(Of UnitValue)("Vmax")
            Log.Debug($" foreach loop: calculate serie '{seriescode}'")
            seriescode = CStr(row.Item("Series"))
            'get product
            ' Left to the settings' system of units, the product takes the units SetTarget writes in.
            Dim mySerie As SerieLegacy = serie.Where(New EqualCondition(SerieLegacy.Column.Serie, seriescode)).SingleOrDefault()
            ' An unknown series makes mySerie Nothing and this line throws. The exception is not
            ' caught and ends the whole worker; the completion handler's read of e.Result then
            ' throws the wrapped error, which its catch logs.
            Dim myProduct As IProduct = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(mySerie.SerieID)
            ' NoCalculation is set before the option and property edits and Finished after them,
            ' so the noise properties are read only after all inputs are in place.
            myProduct.SetCalculationState(CalculationState.NoCalculation)


            ' copy and attach clone of order code
            Try
                For Each optionRef In refList
                    ' get option of clone  compare
                    Dim theOptionOfClone = newOrderCode.GetOptionByReference(optionRef)

                    ' only if same option copy , else you will encounter a persistence issue
                    If theOptionOfClone IsNot Nothing _
                    AndAlso theOptionOfClone.AccessState = AccessState.RW Then
                        Dim targetOptionOfProduct = myProduct.Ordercode.GetOptionByReference(optionRef)
                        If targetOptionOfProduct IsNot Nothing Then
                            ' add to product
                            If theOptionOfClone.CurrentSignature.IsDynamic Then
                                myProduct.Ordercode.GetOptionByReference(optionRef) _
                                    .SetCurrentSignatureValue(newOrderCode.GetOptionByReference(optionRef).CurrentPresentation, True)
                            Else
                                myProduct.Ordercode.GetOptionByReference(optionRef) _
                                    .SetCurrent(newOrderCode.GetOptionByReference(optionRef).CurrentSignature.SignaturKey)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                Log.Error(ex)
            End Try

            'dimension
            Dim dimensionValue As Object = row.Item("Dimension")
            ' These series lists are not identical to the ones in SyncExternalOrdercode
            ' ("TVLK-Vari-2014" appears only here). A series must be added to
            ' both places for products and external order codes to split the dimension the same
            ' way.
            If {"TVJ-Lab-2014", "TVJ-Vari-2014", "TVT-Lab-2014", "TVT-Vari-2014", "VME-Lab-2014",
                "VME-Vari-2014", "EN-2014", "EN-Ex-2014"}.Contains(myProduct.Ordercode.Serie) Then
                SetDimension("01", "02", "x"c, myProduct.Ordercode, dimensionValue.ToString)
            ElseIf {"TVLK-Lab-2014", "VMLK-Lab-2014", "TVLK-Vari-2014"}.Contains(myProduct.Ordercode.Serie) Then
                SetDimension("01", "03", "-"c, myProduct.Ordercode, dimensionValue.ToString)
            Else
                Me.getDimensionOption(myProduct.Ordercode).SetCurrent(dimensionValue.ToString)
            End If

            ' The acoustic max flow, given in eUnitM3Per3600S, and PaValue, given in eUnitKFW, are
            ' converted to the current metric and written into two technical properties keyed by
            ' fixed ids. The dictionary indexer throws if the product lacks either property.
            SetTarget(maxProdAcFilter, clsUnits.eUnit.eUnitM3Per3600S, myProduct.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")), clcm)
            SetTarget(PaValue, clsUnits.eUnit.eUnitKFW, myProduct.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")), clcm)
            myProduct.SetCalculationState(CalculationState.Finished)

            Dim priceGeneratedNoise As Business.Product.Objects.ITechnicalProperty = Nothing
            ' If the product has no such property, the cell keeps the empty text GetResultFiltered
            ' put there.
            If myProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8"), priceGeneratedNoise) Then
                row.Item("GeneratedNoise") = priceGeneratedNoise.DisplayValue
            End If

            Dim ncv As Double = Double.NaN
            Dim priceRadiatedNoise As Business.Product.Objects.ITechnicalProperty = Nothing
            If myProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499"), priceRadiatedNoise) Then
                row.Item("RadiatedNoise") = priceRadiatedNoise.DisplayValue
            End If

        Next

        stopTreatment = False
        ' Cancellation is checked only after every row is processed; a cancelled run discards its
        ' work by returning Nothing.
        If CType(sender, BackgroundWorker).CancellationPending Then
            Log.Debug(" foreach loop exit, result set to nothing due to _backgroundWorker.CancellationPending")
            e.Result = Nothing
        Else
            Log.Debug(" Noise calculation successfull ")
            Log.Debug($" _PriceBroker for   '{GetOwnDataType()} is now :  {_PriceBroker.GetHashCode.ToString}'")
            Log.Debug($" ThreadPriceBroker for   '{GetOwnDataType()} is now :  {myMemoryStream.PriceBroker.GetHashCode.ToString}'")
            e.Cancel = False
            ' The whole ThreadInterface is returned, so the completion handler gets the filled
            ' grid together with the broker that was current when the work started.
            e.Result = myMemoryStream
        End If

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started it when that thread has a
    ''' synchronization context. It marks noise valid, stores a copy of the worker's grid and
    ''' requests prices with the broker carried in the ThreadInterface. Then it refreshes prices and
    ''' marks the grid dirty.
    ''' </summary>
    <STAThread()>
    Protected Sub BackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim statusService As IStatusService = ServiceLocator.Current.GetInstance(Of IStatusService)()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Try
            ' A cancelled or empty result changes nothing, but the worker that raised this event
            ' is still disposed at the end.
            If Not e.Cancelled AndAlso e.Result IsNot Nothing Then
                ResultGridStatus = ResultGridStatusType.NOISEISVALID
                Dim myMemoryStream As ThreadInterface = CType(e.Result, ThreadInterface)

                Dim current As DataTable
                Dim returnTable As DataTable

                current = myMemoryStream.resultGrid
                returnTable = current.Clone
                ' Copy replaces the Clone result, so the stored grid holds data and is detached
                ' from the worker's table.
                returnTable = current.Copy

                ' Assignment goes through the ResultGrid setter, so its comparison decides which
                ' change event, if any, is raised.
                ResultGrid = returnTable

                If ResultGrid IsNot Nothing Then
                    Try
                        Log.Debug($" _PriceBroker hash '{GetOwnDataType()}:  {myMemoryStream.PriceBroker.GetHashCode.ToString}'")
                        myMemoryStream.PriceBroker.RequestData(ResultGrid, _priceTableAdapter, _priceTaskId)
                        RaiseEvent CustomPropertyChangedWrapper(Me, New PropertyChangedEventArgs("ResultGridPrices"))

                    Catch ex As Exception
                        Log.Warn($"result grid  recalculation failed with the message: '{ex.Message}'")
                    End Try
                End If

                UpdatePrices()
                SetDirty("ResultGrid")

            End If 'canceled
        Catch ex As Exception
            Log.Warn($" BackgroundWorker_RunWorkerCompleted failed with the message: '{ex.Message}'")
        End Try
        ' Disposes the worker that raised this event, which may already have been replaced in
        ' _backgroundWorker by a newer one.
        CType(sender, BackgroundWorker).Dispose()
    End Sub

    ''' <summary>
    ''' Order is kept: {100, NaN, 400, NaN} gives {100, 400}; an input with only NaN gives an empty
    ''' array.
    ''' </summary>
    Protected Function removeNaN(values As Double()) As Double()
        Dim validValues As New List(Of Double)
        For Each value As Double In values
            If Not Double.IsNaN(value) Then
                validValues.Add(value)
            End If
        Next
        Return validValues.ToArray()
    End Function

#End Region


#Region "validation"

    ''' <summary>
    ''' Three rules keyed "Name", "Volumeflows" and "Product": a name other than DefaultName, volume
    ''' flows complete for the active mode, and an order code present.
    ''' </summary>
    Protected Overrides Function CreateValidations() As CYSADEX.Core.Validation.ValidationCollection
        Return New ValidationCollection(New CYSADEX.Core.Validation.Validation() {
            New CYSADEX.Core.Validation.Validation(CYSADEX.Core.Validation.Validation.ValidationType.Validate,
                           {"Name"},
                           Function() Name <> DefaultName, True),
            New CYSADEX.Core.Validation.Validation(CYSADEX.Core.Validation.Validation.ValidationType.Validate,
                           {"Volumeflows"},
                           Function() AreVolumeFlowsValid, True),
            New CYSADEX.Core.Validation.Validation(CYSADEX.Core.Validation.Validation.ValidationType.Validate,
                           {"Product"},
                           Function() OrderCode IsNot Nothing, True)
           })
    End Function


#End Region

#Region "Dirty flagging"

    ''' <summary>
    ''' The order code is synced first, so the base class and any listeners see the updated order
    ''' code. IsValid and IsImmediateSolutionRequired are then compared with their cached values and
    ''' raised only on transitions. Example: the last missing input becomes valid, IsValid goes from
    ''' False to True, "IsValid" is raised once, and further edits raise nothing for it.
    ''' </summary>
    Protected Overrides Sub SetDirty(nameOfChangedProperty As String)
        If OrderCode IsNot Nothing Then
            SyncOrdercode(nameOfChangedProperty, OrderCode)
        End If

        MyBase.SetDirty(nameOfChangedProperty)

        'An event notification is only fired if the IsValid state has been changed.
        If IsValid <> _hasBeenValid Then
            _hasBeenValid = IsValid
            RaisePropertyChangedEvent("IsValid")
        End If

        If IsImmediateSolutionRequired <> _hasImmediateSolutionBeenRequired Then
            _hasImmediateSolutionBeenRequired = IsImmediateSolutionRequired
            RaisePropertyChangedEvent("IsImmediateSolutionRequired")
        End If
    End Sub


    ''' <summary>
    ''' A propertyName of Nothing or "OrderCode" matches every volume-flow block, giving a full
    ''' sync; any other name updates only its own block. Generic-adapter values are converted to the
    ''' dim8_09 unit and rounded; constant and variable blocks write raw values for other plug-ins.
    ''' Returns True if any volume-flow block applied.
    ''' </summary>
    Protected Overridable Function SyncOrdercode(ByVal propertyName As String, ByVal localOrderCode As IOrderCode, Optional ByVal suppressEvent As Boolean = False) As Boolean
        Dim valueChanged As Boolean = False

        If localOrderCode IsNot Nothing Then
            ' Placeholder series starting with "<" are skipped and return False.
            If localOrderCode.PlugInName = "GENERIC_ADAPTER" AndAlso localOrderCode.Serie.StartsWith("<") Then Return valueChanged

            Dim dim8_09 As String = String.Empty
            ' Series "RN" keeps its unit option under part 08 option 07, other series under option
            ' 11; dim8_09 is Nothing when the option is missing.
            Dim sg As IOrderCodeOption = If(localOrderCode.Serie = "RN", localOrderCode.GetPart("08").GetOption("07"), localOrderCode.GetPart("08").GetOption("11"))
            dim8_09 = sg?.CurrentPresentation


            ' Constant mode: option 1 gets DeviceVolumeflowMin for non-generic plug-ins, or "None"
            ' for any plug-in when it is NaN. Generic-adapter codes then get the converted flow in
            ' part 08 option 09, except for the listed series, and series outside "-Lab-2014" also
            ' get "F" in part 05 option 01. Other plug-ins get "None" and the raw flow in options
            ' 2 and 3.
            If New String() {Nothing, "OrderCode", "Volumeflow", "DeviceVolumeflowMin", "VolumeflowType"}.Contains(propertyName) _
                AndAlso Me.HasConstantVolumeFlow Then

                ' Volumeflow
                If Not Double.IsNaN(DeviceVolumeflowMin) Then
                    If localOrderCode.PlugInName <> "GENERIC_ADAPTER" Then
                        getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(DeviceVolumeflowMin, True)
                    End If
                Else
                    getVolumeflow1Option(localOrderCode).SetCurrent("None")
                End If

                If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                    ' Math.Round to zero decimals rounds half to even: 123.6 gives 124 and 124.5
                    ' gives 124.
                    Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow, dim8_09).Value, 0)
                    If Not {"RN-2014", "RN-Ex-2014", "EN-2014", "EN-Ex-2014", "VFC-Vari-2014", "VFL-2014", "TVR-Ex-Vari-2014", "VME-Vari-2014"}.Contains(localOrderCode.Serie) Then
                        If Not localOrderCode.Serie.Contains("-Lab-2014") Then localOrderCode.GetPart("05").GetOption("01").SetCurrent("F")
                        localOrderCode.GetPart("08").GetOption("09").SetCurrentSignatureValue(quant, True)
                    End If
                Else
                    getVolumeflow2Option(localOrderCode).SetCurrent("None")
                    getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow, True)
                End If

                valueChanged = True
            End If

            ' Variable-mode minimum: generic codes get the converted value in the min option, and
            ' if part 15 option 01 exists it is set to "SC" or "EC" from the air type name; other
            ' names leave it unchanged. Other plug-ins get the raw value in option 1 and "None" in
            ' option 2.
            If New String() {Nothing, "OrderCode", "VolumeflowMin", "VolumeflowType"}.Contains(propertyName) _
                AndAlso Me.HasVariableVolumeFlow Then

                'volumeflowmin
                If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                    Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.VolumeflowMin, dim8_09).Value, 0)
                    getVolumeflowMinOption(localOrderCode).SetCurrentSignatureValue(quant, True)
                    Dim rou As IOrderCodeOption = localOrderCode.GetOptionByReference("15", "01")
                    If rou IsNot Nothing Then
                        Select Case Me._SupplyExtractAirType.Name
                            Case "SupplyExtractAirTypeSupply"
                                CType(localOrderCode.GetPart("15").GetOption("01"), CYSADEX.Core.Model.OC.OrderCodeOption).SetCurrent("SC")
                            Case "SupplyExtractAirTypeExtract"
                                CType(localOrderCode.GetPart("15").GetOption("01"), CYSADEX.Core.Model.OC.OrderCodeOption).SetCurrent("EC")
                        End Select
                    End If
                Else
                    getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(Me.VolumeflowMin, True)
                    getVolumeflow2Option(localOrderCode).SetCurrent("None")
                End If

                valueChanged = True
            End If

            ' Variable-mode maximum: generic codes use the max option; other plug-ins put the raw
            ' value in option 3 and "None" in option 2.
            If New String() {Nothing, "OrderCode", "VolumeflowMax", "VolumeflowType"}.Contains(propertyName) AndAlso Me.HasVariableVolumeFlow Then
                ' volumeflowmax
                If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                    Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.VolumeflowMax, dim8_09).Value, 0)

                    getVolumeflowMaxOption(localOrderCode).SetCurrentSignatureValue(quant, True)
                Else
                    getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(Me.VolumeflowMax, True)
                    getVolumeflow2Option(localOrderCode).SetCurrent("None")
                End If

                valueChanged = True
            End If

            ' Point-control blocks convert the value for every plug-in, not just the generic
            ' adapter.
            If New String() {Nothing, "OrderCode", "Volumeflow1", "VolumeflowType"}.Contains(propertyName) AndAlso IsTwoPointControl Then
                Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow1, dim8_09).Value, 0)
                getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(quant, True)
                valueChanged = True
            End If

            ' In two-point control the second value is written to options 2 and 3, so the third
            ' slot mirrors the second.
            If New String() {Nothing, "OrderCode", "Volumeflow2", "VolumeflowType"}.Contains(propertyName) AndAlso IsTwoPointControl Then
                Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow2, dim8_09).Value, 0)
                getVolumeflow2Option(localOrderCode).SetCurrentSignatureValue(quant, True)
                getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(quant, True)
                valueChanged = True
            End If

            ' Three-point control writes each point into its own option.
            If New String() {Nothing, "OrderCode", "Volumeflow1", "VolumeflowType"}.Contains(propertyName) AndAlso IsThreePointControl Then
                Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow1, dim8_09).Value, 0)
                getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(quant, True)
                valueChanged = True
            End If

            If New String() {Nothing, "OrderCode", "Volumeflow2", "VolumeflowType"}.Contains(propertyName) AndAlso IsThreePointControl Then
                Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow2, dim8_09).Value, 0)
                getVolumeflow2Option(localOrderCode).SetCurrentSignatureValue(quant, True)
                valueChanged = True
            End If

            If New String() {Nothing, "OrderCode", "Volumeflow3", "VolumeflowType"}.Contains(propertyName) AndAlso IsThreePointControl Then
                Dim quant As Double = System.Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow3, dim8_09).Value, 0)
                getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(quant, True)
                valueChanged = True
            End If


            ' Synchronisation of additional supply/extract air data properties
            ' Wenn die Events zur Performance gefeuert werden, löst das im SummaryView eine Listview-Aktualisierung aus. Wenn
            ' das Listview in Edit-Mode ist, dann wird die Edit-Box zerstört und mit String.Empty neu erzeugt.
            ' Das Feuern der Events nach dem Bearbeiten von OrderCode Properties verhindert daher, daß man in der Summary View
            ' die neu hinzugefügten Lüfter-Produkte sehen kann.
            If Not suppressEvent Then
                ' Only syncs triggered by a single property raise "OrderCode"; full syncs rely on
                ' whoever started them to report the change.
                If valueChanged AndAlso Not New String() {Nothing, "OrderCode"}.Contains(propertyName) Then
                    RaisePropertyChangedEvent("OrderCode")
                End If
            End If


            ' This block does not depend on the mode. Nothing matches it but "OrderCode" does not.
            ' Because it runs after the volume-flow blocks, a "V" written here replaces an "F" set
            ' above in the same call.
            If New String() {Nothing, "VolumeflowStandby"}.Contains(propertyName) Then
                If (localOrderCode.PlugInName = "GENERIC_ADAPTER" AndAlso Not localOrderCode.Serie.Contains("-Lab")) Then
                    If (Not (TypeOf Me Is AdditionalSupplyExtractAirData) OrElse Not Me.HasConstantVolumeFlow) _
                    Then localOrderCode.GetPart("05").GetOption("01").SetCurrent("V")
                End If
            End If

            Return valueChanged
        End If
        Return valueChanged
    End Function

    ''' <summary>
    ''' The source unit is fixed to l/s; the value is converted into whatever unit targetUnit names.
    ''' If targetUnit is also l/s, the value comes back unchanged.
    ''' </summary>
    Protected Function GetVolumeFlowFactor(ByVal localOrderCode As IOrderCode, ByVal sourceValue As Double, ByVal targetUnit As String) As PhysicalMeasure.Quantity
        Dim volumeflowUnit As String = "l/s"
        volumeflowUnit = If(volumeflowUnit = "cfm", "ft3/min", volumeflowUnit)
        Dim qnt As PhysicalMeasure.Quantity = New PhysicalMeasure.Quantity(sourceValue, PhysicalMeasure.Unit.Parse(volumeflowUnit, Nothing))
        Return qnt.ConvertTo(PhysicalMeasure.Unit.Parse(targetUnit, Nothing))
    End Function

    ''' <summary>
    ''' Width is required; height and depth are appended only if those options exist, each behind
    ''' its own PreCharacter. If height's PreCharacter is "x", width "600" and height "300" give
    ''' "600x300"; with neither option present the result is "600".
    ''' </summary>
    Private Function GetDimensionString(ByVal sourceOrderCode As IOrderCode) As String
        Dim width As IOrderCodeOption = sourceOrderCode.GetOptionByReference("02", "01")
        Dim height As IOrderCodeOption = sourceOrderCode.GetOptionByReference("02", "02")
        Dim depth As IOrderCodeOption = sourceOrderCode.GetOptionByReference("02", "03")
        Dim dimensionBuilder As New StringBuilder(width.CurrentPresentation)

        If height IsNot Nothing Then dimensionBuilder.Append($"{height.PreCharacter}{height.CurrentPresentation}")
        If depth IsNot Nothing Then dimensionBuilder.Append($"{depth.PreCharacter}{depth.CurrentPresentation}")

        Return dimensionBuilder.ToString
    End Function

    ''' <summary>
    ''' Splits on both "-" and "x". parts(0) goes to width and parts(1) to height when a height
    ''' option exists, so a single piece then throws. A rejected height switches part 14 option 01
    ''' to "SD" and retries once. Text containing "-" also sets depth from the last piece.
    ''' </summary>
    Private Sub SetDimensionString(ByVal targetOrderCode As IOrderCode, ByVal dimensionText As String)
        Dim width As IOrderCodeOption = targetOrderCode.GetOptionByReference("02", "01")
        Dim height As IOrderCodeOption = targetOrderCode.GetOptionByReference("02", "02")
        Dim depth As IOrderCodeOption = targetOrderCode.GetOptionByReference("02", "03")
        Dim parts As List(Of String) = New List(Of String)(dimensionText.Split(New Char() {"-"c, "x"c}))
        Dim isRound As Boolean = dimensionText.Contains("-")

        Dim isWidthSet As Boolean = TrySetNewDimension(width, parts(0))
        Dim isHeightSet As Boolean = height Is Nothing OrElse TrySetNewDimension(height, parts(1))

        If Not isHeightSet Then
            targetOrderCode.GetOptionByReference("14", "01").SetCurrent("SD") '1200x250
            isHeightSet = height Is Nothing OrElse TrySetNewDimension(height, parts(1))
        End If

        If isRound Then
            Dim isDepthSet As Boolean = TrySetNewDimension(depth, parts.Last())
        End If
    End Sub

    ''' <summary>
    ''' Only a signature in the Valid state is applied; ocOption must not be Nothing. Returns the
    ''' result of SetCurrent, or False when the key is unknown or not valid.
    ''' </summary>
    Private Function TrySetNewDimension(ByVal ocOption As IOrderCodeOption, ByVal newSignatureKey As String) As Boolean
        Dim newDimension As ISignature = ocOption.GetSignature(newSignatureKey)

        If newDimension IsNot Nothing AndAlso newDimension.State = AccessStateSignature.Valid Then
            Return ocOption.SetCurrent(newDimension)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Widths 800, 900 and 1000 always select "SD". Widths 500 to 700 select it only above height
    ''' 200, so "600x250" switches and "600x200" does not. Width 400 selects it only with height
    ''' exactly "400". Other sizes leave the option unchanged; this method never sets it back.
    ''' </summary>
    Private Sub TVT_needs_SD(width As String, height As String, ByRef targetOrderCode As IOrderCode)
        Select Case width
            Case "800", "900", "1000"
                targetOrderCode.GetPart("14").GetOption("01").SetCurrent("SD") '1000x600
            Case "500", "600", "700"
                If Double.Parse(height) > 200 Then
                    targetOrderCode.GetPart("14").GetOption("01").SetCurrent("SD") '600x600
                End If
            Case "400"
                If height = "400" Then
                    targetOrderCode.GetPart("14").GetOption("01").SetCurrent("SD") '400x400
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Exact type match used in log lines; any type not listed returns Nothing.
    ''' </summary>
    Private Function GetOwnDataType() As String
        Dim TypeString As String
        Select Case Me.GetType
            Case GetType(FumeCupboardData)
                TypeString = "FumeCupboardData"

            Case GetType(VariableSupplyExtractAirData)
                TypeString = "VariableSupplyExtractAirData"

            Case GetType(ConstantSupplyExtractAirData)
                TypeString = "ConstantSupplyExtractAirData"

            Case GetType(AdditionalSupplyExtractAirData)
                TypeString = "AdditionalSupplyExtractAirData"

            Case GetType(RoomControlOutputData)
                TypeString = "RoomControlOutputData"

            Case GetType(RoomControlInputData)
                TypeString = "RoomControlInputData"
        End Select

        Return TypeString
    End Function

#End Region

    ''' <summary>
    ''' Round-trips through the data contract, so only DataMember fields are copied. OnDeserialized
    ''' then gives the clone its own broker, adapter and unit-change subscription.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Return CloneExtensions.CloneDataContract(Of AbstractSupplyExtractAirData)(Me, New Type() {})
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' The flag is set before the adapter is disposed, so the adapter's call back into this
            ' Dispose returns at once.
            If Not myRessourcesDisposed Then
                If disposing Then
                    Log.Debug($" dispose _PriceBroker hash '{GetOwnDataType()}:  {_PriceBroker.GetHashCode.ToString}'")
                    myRessourcesDisposed = True
                    MyBase.Dispose(True)
                    If _ResultGrid IsNot Nothing Then _ResultGrid.Dispose()
                    If _Validations IsNot Nothing Then _Validations.Dispose()
                    If _priceTableAdapter IsNot Nothing Then _priceTableAdapter.Dispose()
                    ' The broker must implement IDisposable; if the cast fails, the catch logs it
                    ' and the fields below are not cleared.
                    If _PriceBroker IsNot Nothing Then CType(_PriceBroker, IDisposable).Dispose()
                    _OrderCode = Nothing
                    _SupplyExtractAirType = Nothing
                    _ResultGrid = Nothing
                    _ResultGridStatus = ResultGridStatusType.NOMATCHINGRESULTS
                    _Validations = Nothing
                    _PriceBroker = Nothing
                    _priceTableAdapter = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#Region "BackgroundWorker"
    ''' <summary>
    ''' WithEvents with the Handles clause on DoCalculateNoise wires DoWork on every assignment.
    ''' </summary>
    Protected WithEvents _backgroundWorker As BackgroundWorker
    ''' <summary>
    ''' Set when a busy worker is cancelled and cleared when DoCalculateNoise finishes its loop.
    ''' </summary>
    Protected stopTreatment As Boolean = False
    Protected WithEvents aTimer As System.Timers.Timer

    ''' <summary>
    ''' Passed as the worker's argument and returned as its result, so the worker reads its grid
    ''' copy and the completion handler gets back the filled grid and broker together.
    ''' </summary>
    Public Class ThreadInterface
        Public paValue As Integer
        Public resultGrid As DataTable
        Public PriceBroker As IBroker
        Public PriceTaskId As String
        Public PriceTableAdapter As IPriceTableAdapter
        Public AirData As AbstractSupplyExtractAirData
    End Class
#End Region



    ''' <summary>
    ''' Lets the price broker work on grid rows: it builds an order code per row, exposes
    ''' DefaultOrdercodeText, reads and writes the Price column and honours OmitPrice. Disposing it
    ''' disposes the parent data object.
    ''' </summary>
    Private Class PriceTableAdapter
        Implements IPriceTableAdapter, IDisposable

        Private _Parent As AbstractSupplyExtractAirData
        Private myRessourcesDisposed As Boolean = False

        Public Sub New(parent As AbstractSupplyExtractAirData)
            _Parent = parent
        End Sub

        ''' <summary>
        ''' Builds the row's order code from its series, applies the row's dimension, runs a full
        ''' sync and stores the resulting presentation in DefaultOrdercodeText. If a later step
        ''' fails, the code built so far is still wrapped; if getOrdercode itself fails, Nothing is
        ''' returned.
        ''' </summary>
        Function CreateOrdercode(row As DataRow) As Tools.Interchange.OrderCode.IOrdercodeBase Implements IPriceTableAdapter.CreateOrdercode
            Dim createdOrderCode As IOrderCode = Nothing

            Try
                createdOrderCode = _Parent.getOrdercode(row.Item("Series"))
                _Parent.SyncExternalOrdercode(createdOrderCode, row.Item("Dimension"))
                _Parent.SyncOrdercode("OrderCode", createdOrderCode)
                row.Item("DefaultOrdercodeText") = createdOrderCode.CurrentPresentation
            Catch ex As Exception
                AbstractSupplyExtractAirData.Log.Warn($" order code creation failed with the message: '{ex.Message}'")
            End Try

            Return If(createdOrderCode IsNot Nothing, New OrdercodeAdapter(createdOrderCode), Nothing)
        End Function

        Function GetOrdercodePresentation(row As DataRow) As String Implements IPriceTableAdapter.GetOrdercodePresentation
            Dim value As Object = row.Item("DefaultOrdercodeText")

            ' DBNull becomes Nothing rather than text.
            Return If(VBLang.IsDBNull(value), Nothing, CStr(value))
        End Function

        Function GetOrdercodeParentSeries(row As DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentSeries
            Return String.Empty
        End Function

        Function GetOrdercodeParentOrdercode(row As DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentOrdercode
            Return String.Empty
        End Function
        Sub WritePrice(row As DataRow, price As String) Implements IPriceTableAdapter.WritePrice
            row.Item("Price") = price
        End Sub

        Function ReadPrice(row As DataRow) As String Implements IPriceTableAdapter.ReadPrice
            Return row.Item("Price")
        End Function

        ''' <summary>
        ''' Reports False; the two advanced members below throw NotSupportedException.
        ''' </summary>
        ReadOnly Property Advanced() As Boolean Implements IPriceTableAdapter.Advanced
            Get
                Return False
            End Get
        End Property

        Sub WritePriceAdvanced(row As DataRow, price As IPrice) Implements IPriceTableAdapter.WritePriceAdvanced
            Throw New NotSupportedException()
        End Sub

        Function ReadPriceAdvanced(row As DataRow) As IPrice Implements IPriceTableAdapter.ReadPriceAdvanced
            Throw New NotSupportedException()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Ownership runs from adapter to parent: disposing the adapter disposes the data object.
        ''' The flag is set even when disposing is False.
        ''' </summary>
        Protected Sub Dispose(disposing As Boolean)
            Try
                If Not myRessourcesDisposed AndAlso disposing Then


                    If _Parent IsNot Nothing Then
                        _Parent.Dispose()
                    End If

                    _Parent = Nothing

                End If
                myRessourcesDisposed = True
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' True only when the column exists, the cell is not null and it holds True; Field(Of
        ''' Object) maps DBNull to Nothing, so DBNull counts as False.
        ''' </summary>
        Function OmitPrice(row As DataRow) As Boolean Implements IPriceTableAdapter.OmitPrice
            Return row.Table.Columns.Contains("OmitPrice") AndAlso
                row.Field(Of Object)("OmitPrice") IsNot Nothing AndAlso
                row.Field(Of Boolean)("OmitPrice")
        End Function
    End Class

    Public Delegate Sub CustomPropertyChangedEventHandler(sender As Object, e As PropertyChangedEventArgs)


    ''' <summary>
    ''' Subclasses decide which modes apply; Volumeflow1, the contextual range, AreVolumeFlowsValid
    ''' and SyncOrdercode test them in their own fixed priorities.
    ''' </summary>
    Public MustOverride ReadOnly Property HasVariableVolumeFlow As Boolean
    Public MustOverride ReadOnly Property HasConstantVolumeFlow As Boolean
    Public MustOverride ReadOnly Property IsTwoPointControl As Boolean
    Public MustOverride ReadOnly Property IsThreePointControl As Boolean
    Public MustOverride Property Background_Worker As BackgroundWorker

    ''' <summary>
    ''' Called by every volume-flow setter before SetDirty and on unit-system changes.
    ''' </summary>
    Public MustOverride Sub recalculate()
    ''' <summary>
    ''' Locate the order-code options for the dimension and the volume-flow slots; SyncOrdercode and
    ''' dimension handling write through them for the concrete product type.
    ''' </summary>
    Protected MustOverride Function getDimensionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow1Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow2Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow3Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflowMinOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflowMaxOption(ByVal ordercode As IOrderCode) As IOrderCodeOption

End Class
