' Holds the data of one volume flow controller position: the main order code, a series-specific
' ISpezificLabData object built from its series, volume flow, pressure drop and noise values,
' silencer, control component and the transducer, control panel, additional device and TAM
' accessories. CreateNewOrderCode rebuilds the specific data and reloads series rows keyed by
' series plus basic size. Accessory choices arrive as IAccessoryData events and go through
' SetAccessoryOrderCodeByGroup into prices and project sub-items. Text, ERP and technical-property
' output all read the same fields and use the series maximum where a volume flow is NaN.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Enumeration
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.Silencers.Data
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports Tools.Zalnero
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization

''' <summary>
''' Represents Fentario produktgroup LabControl specific data.
''' </summary>
<Serializable()>
<DataContract>
<KnownType(GetType(LabControlSeriesData))>
Public Class LabControlData
    Inherits CYSADEX.Core.ProductData.ProductData
    Implements IVolumeFlowControllerData, CYSADEX.Core.Model.Media.IMediaSearch, CYSADEX.Core.ICustomizedTextProvider

    ''' <summary>
    ''' Divisor applied to every series volume flow read from LabControlSeriesData before it is
    ''' stored in Volumeflow or shown; for example a series maximum of 3600 becomes 3600 / 3.6 =
    ''' 1000.
    ''' </summary>
    Private Const VOLUMEFLOWFACTOR As Double = 3.6

#Region "Fields"

    ''' <summary>
    ''' Raised by the NewOrdercode setter with the previous and the new order code. It is marked
    ''' NonSerialized, so handlers are not carried through serialization.
    ''' </summary>
    <NonSerialized> Public Event OrdercodeUpdated(ByVal oldOrdercode As IOrderCode, ByVal newOrdercode As IOrderCode)

    Private _productDataChanged As Boolean

    ''' <summary>
    ''' Main order code. Its Serie selects the ISpezificLabData class in CreateSpezificData and the
    ''' branch taken in ComponentData, IsSilencer and InitSeriesDataRepository.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _Ordercode As IOrderCode

    ''' <summary>
    ''' The three None flags mark an accessory group as deliberately empty. While a flag is False
    ''' and its order code is Nothing, CreateSpezificData fills in the default selection from the
    ''' accessory data.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ControlPanelNone As Boolean

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ControlPanelOrdercode As IOrderCode

    ''' <summary>
    ''' Order code of a TAM accessory. It is set by SetAccessoryOrderCodeByGroup for the "TAM-LAB"
    ''' and "TAM-CLR" groups and turned into _TAMData by SetAccessoryData.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _TAMOrdercode As IOrderCode

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _TransducerNone As Boolean

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _TransducerOrdercode As IOrderCode

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _AdditionalDeviceNone As Boolean

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _AdditionalDeviceOrdercode As IOrderCode

    ''' <summary>
    ''' The accessory data objects are rebuilt from their order codes in SetAccessoryData. Their
    ''' public getters return Nothing, and clear the field, whenever CanShowAccessories is False.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _TransducerData As LabControlAccessoriesData

    <DataMember>
    Protected _ControlPanelData As LabControlAccessoriesData

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _AdditionalDeviceData As LabControlAccessoriesData

    ''' <summary>
    ''' Full product data of the TAM accessory. It is loaded through the data service in
    ''' SetAccessoryData and becomes its own project sub-item.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _TAMData As LabControlData

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _IsMemberOf As Membership = Membership.Init

    ''' <summary>
    ''' The accessory prices are not serialized. SetAccessoryPrice and SetSubProductPrices fill them
    ''' again, and SetAccessoryData attaches them only when the price's order code text matches the
    ''' data's presentation.
    ''' </summary>
    <NonSerialized, IgnoreDataMember>
    Private _TransducerPrice As IPrice

    <NonSerialized, IgnoreDataMember>
    Private _ControlPanelPrice As IPrice

    <NonSerialized, IgnoreDataMember>
    Private _AdditionaDevicePrice As IPrice

    ''' <summary>
    ''' Enthält die Basisinfrastruktur für alle dynamischen Teile 
    ''' der LabControl Produktgruppe.
    ''' </summary>
    <NonSerialized, IgnoreDataMember>
    Private _spezificLabData As ISpezificLabData = Nothing

    ''' <summary>
    ''' Declared WithEvents so that AccessoryData_PropertyChanged receives selection changes.
    ''' CreateSpezificData reassigns it, which moves the handler to the new object.
    ''' </summary>
    <NonSerialized, IgnoreDataMember>
    Private WithEvents _accessoryData As IAccessoryData = Nothing

    ''' <summary>
    ''' Tells if the data is used for CautiousXAircontrolWizard.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _IsXAirControlWizardMember As Boolean = False

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _PreliminaryText As String = String.Empty

    ''' <summary>
    ''' Series row currently in use. SetSeriesData takes it from _SeriesDataRepository and also sets
    ''' the Volumeflow limits from it.
    ''' </summary>
    <DataMember>
    Private _SeriesData As LabControlSeriesData = Nothing

    ''' <summary>
    ''' Repository of all series information.
    ''' </summary>
    <DataMember>
    Private _SeriesDataRepository As Dictionary(Of String, ISeriesData)

    ''' <summary>
    ''' Control component, controller and actuator. The ComponentData getter recomputes it on every
    ''' read except for silencer series.
    ''' </summary>
    <DataMember>
    Private _ComponentData As LabControlComponentData = Nothing

    ''' <summary>
    ''' Referenz auf das aktuell aktive Silencer-Datenobjekt.
    ''' </summary>
    <DataMember>
    Private _SilencerData As LabControlSilencerData = Nothing

    ''' <summary>
    ''' NaN in the volume flow, pressure and noise fields means "not set". Readers such as
    ''' ProductDataText and VolumeFlowMaxMappingInternal then fall back to a series value or skip
    ''' the line.
    ''' </summary>
    <DataMember>
    Private _VolumeFlowMax As Double = Double.NaN

    <DataMember>
    Private _VolumeFlowMin As Double = Double.NaN

    <DataMember>
    Private _VolumeFlow2 As Double = Double.NaN

    <DataMember>
    Private _VolumeFlowMaxCold As Double = Double.NaN

    <DataMember>
    Private _VolumeFlowMinCold As Double = Double.NaN

    <DataMember>
    Private _CladdingType As Integer = 0

    <DataMember>
    Private _ConstantVolumeFlow As Boolean = False

    <DataMember>
    Private _DeltaP As Double = Double.NaN

    <DataMember>
    Private _GeneratedNoiseMax As Double = Double.NaN

    ''' <summary>
    ''' Generated noise per octave band. GetTechnicalProperties and GeneratedOctave0 to
    ''' GeneratedOctave7 read indices 0 to 7, for the bands 63 Hz to 8000 Hz.
    ''' </summary>
    <DataMember>
    Private m_GeneratedOctave() As Double = Nothing

    <DataMember>
    Private _GeneratedNoise As Double = Double.NaN

    <DataMember>
    Private _GeneratedNoiseAttenuation As Double = Double.NaN

    <DataMember>
    Private _RadiatedNoiseMax As Double = Double.NaN

    <DataMember>
    Private _RadiatedOctave() As Double = Nothing

    <DataMember>
    Private _RadiatedNoise As Double = Double.NaN

    <DataMember>
    Private _RadiatedNoiseAttenuation As Double = Double.NaN

    <DataMember>
    Protected _InsertionLossOctave() As Double = Nothing

    ''' <summary>
    ''' Silencer filter result. "o" is the value that SilencerfilterResult restores whenever
    ''' CanHaveSilencer is False. CreateNewOrderCode replaces it with the series default.
    ''' </summary>
    <DataMember>
    Private _SilencerFilter As String = "o"

    Private Const DefaultLanguage As String = "EN"

    ''' <summary>
    ''' Media cache shared by all instances. Item1 is the series the collection was loaded for, with
    ''' "-Vari" removed. It starts with an empty key and is reset by HandleMediaViewerDisposed.
    ''' </summary>
    Private Shared _Media As Tuple(Of String, MediaCollection) = New Tuple(Of String, MediaCollection)(String.Empty, New MediaCollection())

    ''' <summary>
    ''' Component rows per series alias, shared by all instances and thread-safe. Once a series
    ''' alias is loaded, ComponentData never queries it again for the life of the process.
    ''' </summary>
    Private Shared _ComponentCache As ConcurrentDictionary(Of String, IEnumerable(Of VFC_ComponentsForSeriesLegacy)) = New ConcurrentDictionary(Of String, IEnumerable(Of VFC_ComponentsForSeriesLegacy))()

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="LabControlData" /> class.
    ''' </summary>
    ''' <param name="serie">The serie.</param>
    Public Sub New(ByVal serie As String, ByVal orderCode As IOrderCode)
        ' All three accessory groups start as not deliberately empty, so CreateSpezificData may
        ' preselect default accessories.
        TransducerNone = False
        ControlPanelNone = False
        AdditionalDeviceNone = False

        ' Volumeflow must exist before CreateNewOrderCode runs, because SetSeriesData writes its
        ' MinValue, MaxValue and Value.
        Volumeflow = New CYSADEX.Core.MinMaxValue
        If orderCode IsNot Nothing Then
            ' A passed order code wins. Otherwise a fresh one for the series comes from OCService.
            ' Setting NewOrdercode raises OrdercodeUpdated with Nothing as the old value.
            NewOrdercode = orderCode
        Else
            NewOrdercode = CType(OCService.GetInstance().GetOrdercode(serie, True, True, False), IOrderCode)
        End If
        ' Builds the specific data, the series repository and the defaults. The serie argument
        ' equals the order code's series here, so the existing silencer reset is skipped.
        CreateNewOrderCode(serie, String.Empty, Double.NaN)
    End Sub

    ''' <summary>
    ''' Creates an empty instance for serialization purposes.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region "Overrides"

    Public Overrides Function IsSelectable() As Boolean
        Return SpezificData.IsSelectable()
    End Function

    ''' <summary>
    ''' Every read wraps the current NewOrdercode in a new OrdercodeAdapter. Assigning through this
    ''' base property always throws; callers change the code via NewOrdercode.
    ''' </summary>
    Public Overrides Property OrderCode As IOrdercodeBase
        Get
            Return New OrdercodeAdapter(NewOrdercode)
        End Get
        Set(ByVal Value As IOrdercodeBase)
            Throw New NotImplementedException("OrderCode")
        End Set
    End Property

    Public Property NewOrdercode() As IOrderCode
        Get
            Return _Ordercode
        End Get
        Set(ByVal value As IOrderCode)
            ' The old value is captured before the swap so that OrdercodeUpdated can report both
            ' codes.
            Dim oldO = _Ordercode
            _Ordercode = value
            ' Keeps the specific data object's order code in step. It is skipped while the
            ' specific data does not exist yet, and reading SpezificData here may create it.
            If SpezificData IsNot Nothing Then
                SpezificData.Ordercode = value
            End If
            RaiseEvent OrdercodeUpdated(oldO, value)
        End Set
    End Property

    Public Property IsMemberOf() As Membership
        Get
            Return _IsMemberOf
        End Get
        Set(ByVal value As Membership)
            _IsMemberOf = value
        End Set
    End Property

    ''' <summary>
    ''' All stored volume flows are in cubic metres per hour. The display code converts to the
    ''' user's unit system from this unit.
    ''' </summary>
    Public Overrides ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
        Get
            Return clsUnits.eUnit.CubicMeterPerHour
        End Get
    End Property

    Public ReadOnly Property DefaultSilencerfilterResult As String
        Get
            Return SpezificData.DefaultSilencerFilter
        End Get
    End Property

    ''' <summary>
    ''' Re-initialises the object for the current order code: it recreates the specific data, picks
    ''' the series row for its repository key, and resets pressure drop, silencer filter, cladding
    ''' and constant-flow flag to the series defaults. Silencer series (TX, TS) get only the
    ''' specific data.
    ''' </summary>
    Public Overrides Sub CreateNewOrderCode(ByVal serie As String, ByVal previousOrdercode As String, ByVal VolumeFlow As Double)
        ' Read before CreateSpezificData, so it holds the series of the order code currently
        ' stored. This is what the serie argument is compared with below.
        Dim previousCode = If(_Ordercode IsNot Nothing, _Ordercode.Serie, "")

        ' Called directly rather than through the lazy SpezificData getter so the specific data is
        ' always rebuilt, even if it already existed for an older order code.
        Me.CreateSpezificData()

        If Not IsSilencer AndAlso SpezificData IsNot Nothing Then
            InitSeriesDataRepository()
            If _SeriesDataRepository IsNot Nothing AndAlso _SeriesDataRepository.Count > 0 Then
                ' A repository key the specific data returns that has no entry makes the
                ' Dictionary indexer throw KeyNotFoundException. The series row found also sets
                ' the Volumeflow limits.
                SetSeriesData(_SeriesDataRepository(SpezificData.KeyForSeriesDataRepository))
                DeltaP = _SeriesData.DeltaPaDefault
                ' The case-insensitive comparison clears the silencer only when the series
                ' changes; for example "TVR-Lab" against "tvr-lab" keeps it.
                ' SetSilencerData(Nothing) also passes Nothing to the specific data.
                If String.Compare(serie, previousCode, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
                    SetSilencerData(Nothing)
                End If
                ' These fields are written directly, so the ConstantVolumeFlow setter's
                ' recalculation of the Volumeflow limits does not run here.
                _SilencerFilter = SpezificData.DefaultSilencerFilter
                _CladdingType = SpezificData.DefaultCladdingType
                _ConstantVolumeFlow = SpezificData.HasConstantVolumeFlow
            End If

        End If
    End Sub

    ''' <summary>
    ''' Maps the order code's series to the matching ISpezificLabData class, then fetches its
    ''' accessory data, fills in missing accessory order codes and hands over the current silencer.
    ''' Lab series get the accessory order codes in their constructor; Vari, constant and silencer
    ''' series get only the order code and the project flag.
    ''' </summary>
    Private Sub CreateSpezificData()
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' Wizard members are always treated as outside a project, and the project service is not
        ' consulted for them.
        Dim inProject = If(IsXAirControlWizardMember, False, projectService.IsSubItem(Id))

        ' Each "<2.4.0" prefixed series builds the same class as its unprefixed name. The match is
        ' exact and case-sensitive, so "tvr-lab" would reach Case Else.
        Select Case NewOrdercode.Serie
            Case "TVR-Lab", "<2.4.0TVR-Lab"
                _spezificLabData = New TvrLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TVLK-Lab", "<2.4.0TVLK-Lab"
                _spezificLabData = New TvlkLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TVJ-Lab", "<2.4.0TVJ-Lab"
                _spezificLabData = New TvjLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TVT-Lab", "<2.4.0TVT-Lab"
                _spezificLabData = New TvtLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TVR-Vari"
                _spezificLabData = New TvrVariLabData(Me.NewOrdercode, inProject)
            Case "TVRK-Lab", "<2.4.0TVRK-Lab"
                _spezificLabData = New TvrkLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TVJ-Vari"
                _spezificLabData = New TvjVariLabData(Me.NewOrdercode, inProject)
            Case "TVT-Vari"
                _spezificLabData = New TvtVariLabData(Me.NewOrdercode, inProject)
            Case "TX"
                _spezificLabData = New TxLabData(Me.NewOrdercode, inProject)
            Case "TS"
                _spezificLabData = New TsLabData(Me.NewOrdercode, inProject)
            Case "TVA-Lab", "<2.4.0TVA-Lab"
                _spezificLabData = New TvaLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TVZ-Lab", "<2.4.0TVZ-Lab"
                _spezificLabData = New TvzLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TA-Silenzio"
                _spezificLabData = New TASilenzioData(Me.NewOrdercode, inProject)
            Case "TZ-Silenzio"
                _spezificLabData = New TZSilenzioData(Me.NewOrdercode, inProject)
            Case "TAM-Lab"
                _spezificLabData = New TamLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "FMS-Lab"
                _spezificLabData = New FmsLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "VMLK-Lab", "<2.4.0VMLK-Lab"
                _spezificLabData = New VmlkLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "VMRK-Lab", "<2.4.0VMRK-Lab"
                _spezificLabData = New VmrkLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "RN"
                _spezificLabData = New RnRnsConstData(Me.NewOrdercode, inProject)
            Case "TVA-Vari"
                _spezificLabData = New TvaVariLabData(Me.NewOrdercode, inProject)
            Case "TVZ-Vari"
                _spezificLabData = New TvzVariLabData(Me.NewOrdercode, inProject)
            Case "TVRK-Vari"
                _spezificLabData = New TvrkVariLabData(Me.NewOrdercode, inProject)
            Case "TVR-Ex-Vari"
                _spezificLabData = New TvrExVariLabData(Me.NewOrdercode, inProject)
            Case "LVC-Vari"
                _spezificLabData = New LvcVariLabData(Me.NewOrdercode, inProject)
            Case "TVR-Easy"
                _spezificLabData = New TvrEasyVariLabData(Me.NewOrdercode, inProject)
            Case "TVJ-Easy"
                _spezificLabData = New TvjEasyVariLabData(Me.NewOrdercode, inProject)
            Case "TVT-Easy"
                _spezificLabData = New TvtEasyVariLabData(Me.NewOrdercode, inProject)
            Case "TVA-Easy"
                _spezificLabData = New TvaEasyVariLabData(Me.NewOrdercode, inProject)
            Case "TVZ-Easy"
                _spezificLabData = New TvzEasyVariLabData(Me.NewOrdercode, inProject)
            Case "RN-Ex"
                _spezificLabData = New RnExConstData(Me.NewOrdercode, inProject)
            Case "VFL"
                _spezificLabData = New VflConstData(Me.NewOrdercode, inProject)
            Case "VFC"
                _spezificLabData = New VfcConstData(Me.NewOrdercode, inProject)
            Case "EN"
                _spezificLabData = New EnConstLabData(Me.NewOrdercode, inProject)
            Case "EN-Ex"
                _spezificLabData = New EnExConstLabData(Me.NewOrdercode, inProject)
            Case "VME-Vari"
                _spezificLabData = New VmeVariData(Me.NewOrdercode, inProject)
            Case "VMR-Vari"
                _spezificLabData = New VmrVariData(Me.NewOrdercode, inProject)
            Case "VMR-Lab", "<2.4.0VMR-Lab"
                _spezificLabData = New VmrLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "VME-Lab", "<2.4.0VME-Lab"
                _spezificLabData = New VmeLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "VFR-Vari"
                _spezificLabData = New VfrVariLabData(Me.NewOrdercode, inProject)
            Case "AK-Vari"
                _spezificLabData = New AkVariLabData(Me.NewOrdercode, inProject)
            Case "AK-Ex-Vari"
                _spezificLabData = New AkExVariLabData(Me.NewOrdercode, inProject)
            Case "AKK-Vari"
                _spezificLabData = New AkkVariLabData(Me.NewOrdercode, inProject)
            Case "TVLK-Vari"
                _spezificLabData = New TvlkVariLabData(Me.NewOrdercode, inProject)
            Case "TVM-Vari"
                _spezificLabData = New TvmVariData(Me.NewOrdercode, inProject)
            Case "TA-Silenzio-Lab", "<2.4.0TA-Silenzio-Lab"
                _spezificLabData = New TASilenzioLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "TZ-Silenzio-Lab", "<2.4.0TZ-Silenzio-Lab"
                _spezificLabData = New TZSilenzioLabData(Me.NewOrdercode, inProject, Me.TransducerOrdercode, Me.ControlPanelOrdercode, Me.AdditionalDeviceOrdercode, _TAMOrdercode)
            Case "DummySerieLab"
                _spezificLabData = New DummyItemData(Me.NewOrdercode, inProject)
            Case Else
                ' An unknown series stops creation with an exception that names the series, so
                ' every new series needs its own Case here.
                Throw New Exception("Datenobjekt fehlt. Serie " & Me.NewOrdercode.Serie)
        End Select

        ' A brand-new accessory data object replaces the old one. Because _accessoryData is
        ' WithEvents, later PropertyChanged events come from the new object only.
        If Me._spezificLabData IsNot Nothing Then
            _accessoryData = Me._spezificLabData.GetAccessoryData()

            ' Check if ordercodes are valid
            If _accessoryData IsNot Nothing Then
                ' Only groups that are neither marked None nor already filled get a default. An
                ' order code restored from serialization is kept as it is.
                If Not ControlPanelNone AndAlso ControlPanelOrdercode Is Nothing Then
                    ControlPanelOrdercode = _accessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Control panels")
                End If
                If Not TransducerNone AndAlso TransducerOrdercode Is Nothing Then
                    TransducerOrdercode = _accessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Transducer")
                End If
                If Not AdditionalDeviceNone AndAlso AdditionalDeviceOrdercode Is Nothing Then
                    AdditionalDeviceOrdercode = _accessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Additional devices")
                End If
            End If

            ' After deserialization or a series change, the selected silencer has to be passed
            ' again to the newly created specific data.
            If _SilencerData IsNot Nothing Then
                _spezificLabData.SetSilencer(_SilencerData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lazy access. The first read after deserialization, when the NonSerialized field is Nothing,
    ''' builds the specific data from the stored order code.
    ''' </summary>
    Public ReadOnly Property SpezificData() As ISpezificLabData
        Get
            If Me._spezificLabData Is Nothing Then
                Me.CreateSpezificData()
            End If

            Return Me._spezificLabData
        End Get
    End Property

    ''' <summary>
    ''' Both print entry points (GetPrintObject, GetWizardPrintObject) end here and build a detail
    ''' report around this instance.
    ''' </summary>
    Public Overloads Function GetLLPrintObject() As ProductDataDetailReportBase
        Return New LabControlDataDetailReport(Me)
    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return GetLLPrintObject()
    End Function

    Public Overrides Sub UpdateData()
    End Sub

    Public Overrides Function PhotoKeyIsValid(ByVal sPhotoKey As String, ByVal ParamArray p() As Object) As Boolean
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Builds the multi-line product summary: volume flow, pressure drop and noise for non-silencer
    ''' series, then a control component block for Vari, Silenzio, constant-flow and LVC items. Each
    ''' value line is a translated label padded to 30 characters followed by the value formatted in
    ''' the user's unit system.
    ''' </summary>
    Protected Overrides Function ProductDataText(ByVal lineFormat As String, ByVal leadingSpace As String) As String
        Dim sb = New StringBuilder()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        ' The passed lineFormat is replaced, so every label is left-aligned in a 30-character
        ' column; for example "V [m³/h]" is followed by 22 spaces and then the value.
        lineFormat = "{0,-30}{1}"

        If Not IsSilencer Then
            ' Reading SeriesData.HasVolumeflowData here needs _SeriesData to be set, which happens
            ' in CreateNewOrderCode for non-silencer series.
            If SeriesData.HasVolumeflowData Then
                Dim volumeUnit = String.Format("[{0}]", units.Unit(clsUnits.eUnit.CubicMeterPerHour))
                ' TVM-Vari shows a warm and a cold line. The warm value falls back to the series
                ' VolumeFlowMaxMin and the cold one to VolumeFlowMaxMax, each divided by 3.6; for
                ' example 1800 becomes 500.
                If Me.OrderCode.Serie = "TVM-Vari" Then
                    Dim VolumeFlowMaxValueWarm = If(Double.IsNaN(VolumeFlowMax), (SeriesData.VolumeFlowMaxMin / VOLUMEFLOWFACTOR), VolumeFlowMax)
                    sb.AppendFormat(lineFormat, String.Format("{0} {1} {2}", translatingService.Translate("V"), translatingService.Translate("warm"), volumeUnit), units.DisplayValue(VolumeFlowMaxValueWarm, clsUnits.eUnit.CubicMeterPerHour))
                    sb.AppendLine()

                    Dim VolumeFlowMaxValueCold = If(Double.IsNaN(VolumeFlowMaxCold), (SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR), VolumeFlowMaxCold)
                    sb.AppendFormat(lineFormat, String.Format("{0} {1} {2}", translatingService.Translate("V"), translatingService.Translate("cold"), volumeUnit), units.DisplayValue(VolumeFlowMaxValueCold, clsUnits.eUnit.CubicMeterPerHour))
                    sb.AppendLine()
                Else
                    ' For every other series a NaN VolumeFlowMax shows the series maximum / 3.6,
                    ' the same fallback SetSeriesData puts into Volumeflow.Value.
                    Dim VolumeFlowMaxValue = If(Double.IsNaN(VolumeFlowMax), (SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR), VolumeFlowMax)
                    sb.AppendFormat(lineFormat, String.Format("{0} {1}", translatingService.Translate("V"), volumeUnit), units.DisplayValue(VolumeFlowMaxValue, clsUnits.eUnit.CubicMeterPerHour))
                    sb.AppendLine()
                End If
            End If

            ' The pressure drop line is written even when DeltaP is NaN. The noise lines that
            ' follow appear only for values that are set, each with its attenuation in brackets.
            If SeriesData.HasAcousticData Then
                sb.AppendFormat(lineFormat, String.Format("{0} [{1}]", translatingService.Translate("Δpst"), units.Unit(clsUnits.eUnit.PressureLoss)), units.DisplayValue(DeltaP, clsUnits.eUnit.PressureLoss, clsUnits.eLimit.NotSet))
                sb.AppendLine()

                If Not Double.IsNaN(GeneratedNoise) Then
                    sb.AppendFormat(lineFormat, String.Format("{0} [{1}]", translatingService.Translate("Lp") & " " & translatingService.Translate("generated"), units.Unit(clsUnits.eUnit.Frequency)), units.DisplayValue(GeneratedNoise, clsUnits.eUnit.Frequency))
                    sb.AppendFormat(" ({0} {1})", units.valueWithUnitsToString(GeneratedNoiseAttenuation, clsUnits.eUnit.Slope, " "), translatingService.Translate("Attenuation"))
                    sb.AppendLine()
                End If

                If Not Double.IsNaN(RadiatedNoise) Then
                    sb.AppendFormat(lineFormat, String.Format("{0} [{1}]", translatingService.Translate("Lp") & " " & translatingService.Translate("radiated"), units.Unit(clsUnits.eUnit.Frequency)), units.DisplayValue(RadiatedNoise, clsUnits.eUnit.Frequency))
                    sb.AppendFormat(" ({0} {1})", units.valueWithUnitsToString(RadiatedNoiseAttenuation, clsUnits.eUnit.Slope, " "), translatingService.Translate("Attenuation"))
                    sb.AppendLine()
                End If
            End If

            ' Because of OrElse order, the LVC test only matters for an LVC-Vari item with a
            ' constant flow flag; "LVC-Vari" already matches "-Vari" in the first test.
            If OrderCode.Serie.Contains("-Vari") OrElse OrderCode.Serie.Contains("-Silenzio") OrElse HasConstantVolumeFlow OrElse (OrderCode.Serie = "LVC-Vari" AndAlso ComponentData IsNot Nothing AndAlso ComponentData.ControlComponent <> "") Then
                sb.AppendLine()
                sb.AppendFormat("{0}:", translatingService.Translate("Control component").ToUpperInvariant())
                sb.AppendLine()

                ' With no control component code, only the translated controller and actuator
                ' names are written, for example "Controller, Actuator".
                If String.IsNullOrWhiteSpace(ComponentData.ControlComponent) Then
                    sb.AppendFormat("{0}, {1}", translatingService.Translate(ComponentData.Controller), translatingService.Translate(ComponentData.Actuator))
                    sb.AppendLine()
                ElseIf ComponentData.Actuator IsNot Nothing AndAlso {"LMV-D3-MOD-J6", "NMV-D3-MOD-J6"}.Contains(ComponentData.Actuator) Then
                    sb.AppendFormat("{0}, {1} {2}", ComponentData.ControlComponent, translatingService.Translate("VAV compact controller"), String.Format(translatingService.Translate("XMV-D3-Mod-J6_Text"), ComponentData.Actuator))
                Else
                    sb.AppendFormat("{0}, {1}, {2}", ComponentData.ControlComponent, translatingService.Translate(ComponentData.Controller), translatingService.Translate(ComponentData.Actuator))
                    sb.AppendLine()
                End If

                ' Appends the component descriptions whose keys occur in "controller|actuator",
                ' read from Components.xml by CreateComponentText.
                sb.Append(CreateComponentText(String.Format("{0}|{1}", ComponentData.Controller, ComponentData.Actuator)))
            End If
        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Looks up component descriptions in Data\Specification_Texts\&lt;language&gt;\Components.xml
    ''' below the startup path, or in the "en" folder when the language file is missing. It returns
    ''' the Description of every row whose Key is a substring of ComponentDescription, joined with
    ''' ", ", and an empty string when no file exists.
    ''' </summary>
    Private Function CreateComponentText(ByVal ComponentDescription As String) As String
        Dim result As String = String.Empty

        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim specificationTextsPath = Path.GetFullPath(Path.Combine(Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data"), "Specification_Texts"))
        Dim componentsFileName = "Components.xml"
        Dim filepath = IO.Path.Combine(Path.Combine(specificationTextsPath, settingsService.GetSettings(Of SettingsUnitsData).TwoLetterISOLanguageName), componentsFileName)
        If Not File.Exists(filepath) Then
            filepath = IO.Path.Combine(Path.Combine(specificationTextsPath, "en"), componentsFileName)
        End If

        If File.Exists(filepath) Then
            Dim ComponentTable = New DataTable
            ComponentTable.ReadXml(filepath)
            ' The Contains test is a plain substring match on the combined text, so a key such as
            ' "TCU3" also matches a controller named "TCU3,PC,T---".
            Dim components = From Row In ComponentTable.Rows.OfType(Of DataRow)() Where (ComponentDescription.Contains(Row("Key")))

            result = String.Join(", ", components.Select(Function(Row) TryCast(Row("Description"), String)).ToArray)

        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns the media for the series without its "-Vari" suffix. The collection is reloaded from
    ''' the medium repository only when that series differs from the cached one, so TVR-Vari and TVR
    ''' share a cache entry.
    ''' </summary>
    Public Function GetMedia() As MediaCollection Implements CYSADEX.Core.Model.Media.IMediaSearch.GetMedia
        Dim serie = OrderCode.Serie.Replace("-Vari", "")
        If Not _Media.Item1.Equals(serie) Then
            With ServiceLocator.Current.GetInstance(Of IMediumRepository)()
                _Media = New Tuple(Of String, MediaCollection)(serie, MediaCollection.Parse(.GetBySeries(serie)))
            End With
        End If

        Dim result = _Media.Item2

        ' IsValid is recalculated on every call and written onto the shared cached items, so the
        ' flags always reflect the instance that called last.
        For Each item In result
            item.IsValid = IsMediumValid(item)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Empties the shared media cache, so the next GetMedia call reloads from the repository
    ''' whatever the series.
    ''' </summary>
    Public Sub HandleMediaViewerDisposed()
        _Media = New Tuple(Of String, MediaCollection)(String.Empty, New MediaCollection())
    End Sub

    ''' <summary>
    ''' Validity depends on the specific data and the current silencer; the silencer field is passed
    ''' even when it is Nothing.
    ''' </summary>
    Public Function IsMediumValid(ByVal medium As MediaItem) As Boolean
        Return SpezificData.IsMediumValid(medium, _SilencerData)
    End Function

    ''' <summary>
    ''' Spezifisch für Lab Geräte, da diese variieren.
    ''' </summary>
    ''' <remarks>Wird für die Technikliste verwendet.</remarks>
    Public Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.SPECIFICATION_TEXT) As DataTable
        ' The target argument is not passed on; the specific data always builds its default
        ' options table.
        Return SpezificData.CreateOptionsTable()
    End Function

    ''' <summary>
    ''' Recomputes the control component from the order code on each read, except for silencer
    ''' series, which return the stored value. Lab series get fixed values, LVC, Easy, TVR-Ex-Vari,
    ''' other Ex and VFL series get derived values, and all remaining series look up controller and
    ''' actuator in the cached component rows of their series alias.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property ComponentData() As IComponentData Implements IVolumeFlowControllerData.ComponentData
        Get
            If IsSilencer Then
                Return _ComponentData
            End If

            ' A substring test, so every series containing "-Lab", including the "<2.4.0" and
            ' Silenzio-Lab variants, gets the same fixed component triple.
            If NewOrdercode.Serie.ToString.Contains("-Lab") Then
                _ComponentData = New LabControlComponentData("E11", "TCU3,PC,T---", "NMQ24A-SR")
            Else
                If NewOrdercode.Serie.ToString = "LVC-Vari" Then
                    _ComponentData = New LabControlComponentData("LVC-Vari", "", "")
                Else
                    If NewOrdercode.Serie.ToString.Contains("-Easy") Then
                        _ComponentData = New LabControlComponentData(_Ordercode.Serie, "", "")
                    ElseIf NewOrdercode.Serie.ToString = "TVR-Ex-Vari" Then
                        ' Uses the current presentation of option 01 in part 04 as the control
                        ' component code, and the series name as both controller and actuator.
                        _ComponentData = New LabControlComponentData(_Ordercode.GetPart("04").GetOption("01").CurrentPresentation, "TVR-Ex-Vari", "TVR-Ex-Vari")
                    Else
                        ' Checked after TVR-Ex-Vari, so it covers the other Ex series such as
                        ' RN-Ex, EN-Ex and AK-Ex-Vari with an empty control component.
                        If NewOrdercode.Serie.ToString.Contains("-Ex") Then
                            _ComponentData = New LabControlComponentData("", "without controller", "without actuator")
                        Else
                            If NewOrdercode.Serie.ToString.Contains("VFL") Then
                                _ComponentData = New LabControlComponentData("VFL", "without controller", "without actuator")
                            Else

                                Dim controller As String = String.Empty
                                Dim actuator As String = String.Empty
                                ' The database is queried only for a series alias not yet cached.
                                ' Note that the query result is evaluated before GetOrAdd runs,
                                ' because it is passed as a value.
                                If Not _ComponentCache.ContainsKey(_Ordercode.SerieAlias) Then

                                    Dim cond As IWhereCondition = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _Ordercode.SerieAlias)
                                    _ComponentCache.GetOrAdd(_Ordercode.SerieAlias, GetLegacy_VFC_ComponentsForSeries(cond))
                                End If

                                ' Reading after the ContainsKey/GetOrAdd pair means the entry
                                ' always exists at this point.
                                Dim readComponents = _ComponentCache(_Ordercode.SerieAlias)

                                ' Option 01 of part 04 is the control component chosen in the
                                ' order code; it is matched against each row's ControlComponent
                                ' below.
                                Dim controlComponent = _Ordercode.GetPart("04").GetOption("01").CurrentPresentation
                                For Each row As VFC_ComponentsForSeriesLegacy In readComponents
                                    ' For these constant or simple series the first row with the
                                    ' same control component wins; when no control component is
                                    ' set, the very first row is taken.
                                    If {"RN", "VME-Vari", "VMR-Vari", "AK-Vari", "AK-Ex-Vari", "AKK-Vari", "VFR-Vari", "VFC", "EN"}.Contains(_Ordercode.Serie) Then
                                        If row.ControlComponent <> controlComponent AndAlso controlComponent <> String.Empty Then
                                            Continue For
                                        End If

                                        controller = row.Controller
                                        actuator = row.Actuator
                                        Exit For
                                    Else
                                        ' Other series prefer a row with the same control
                                        ' component and no signal option. Otherwise a row
                                        ' qualifies when its SignalOption contains option 01 of
                                        ' part 05.
                                        If row.ControlComponent = controlComponent AndAlso row.SignalOption = String.Empty Then
                                            controller = row.Controller
                                            actuator = row.Actuator
                                            Exit For
                                        Else
                                            ' Read inside the loop only when the plain match
                                            ' failed; a row with SignalOption "A,B" matches signal
                                            ' "B" through the substring test.
                                            Dim signalOption = _Ordercode.GetPart("05").GetOption("01").CurrentPresentation

                                            If row.ControlComponent = controlComponent AndAlso row.SignalOption.Contains(signalOption) Then
                                                controller = row.Controller
                                                actuator = row.Actuator
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                                ' When no row matched, controller and actuator stay empty strings
                                ' while the control component code is still stored.
                                _ComponentData = New LabControlComponentData(controlComponent, controller, actuator)
                            End If
                        End If
                    End If
                End If

            End If
            Return _ComponentData
        End Get
    End Property

    Public ReadOnly Property Diameter As String
        Get
            Return SpezificData.Diameter
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CanHaveCladding As Boolean Implements IVolumeFlowControllerData.CanHaveCladding
        Get
            ' Nothing in _SeriesData, as for silencer series, means no cladding.
            Return _SeriesData IsNot Nothing AndAlso _SeriesData.CanHaveCladding
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CanHaveSilencer As Boolean Implements IVolumeFlowControllerData.CanHaveSilencer
        Get
            ' Both the series row and the specific data must allow a silencer. The SilencerData
            ' and SilencerfilterResult getters clear their values when this is False.
            Return _SeriesData IsNot Nothing AndAlso _SeriesData.CanHaveSilencer AndAlso SpezificData.CanHaveSilencer
        End Get
    End Property

    Public ReadOnly Property DefaultSilencer As String
        Get
            Return If((_SeriesData IsNot Nothing), _SeriesData.DefaultSilencer, "")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property HasConstantVolumeFlow() As Boolean Implements IVolumeFlowControllerData.HasConstantVolumeFlow
        Get
            Return SpezificData.HasConstantVolumeFlow
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property HasControllerOutput() As Boolean Implements IVolumeFlowControllerData.HasControllerOutput
        Get
            Return SpezificData.HasControllerOutput
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property HasSilencer() As Boolean Implements IVolumeFlowControllerData.HasSilencer
        Get
            Return _SilencerData IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' An accessory counts as present only when its group is not marked None and an order code is
    ''' set; the same test appears in GetSubProductOrdercodes and SetSubProductPrices.
    ''' </summary>
    Public ReadOnly Property HasTransducer As Boolean
        Get
            Return Not TransducerNone AndAlso TransducerOrdercode IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property HasControlPanel As Boolean
        Get
            Return Not ControlPanelNone AndAlso ControlPanelOrdercode IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property HasAdditionalDevice As Boolean
        Get
            Return Not AdditionalDeviceNone AndAlso AdditionalDeviceOrdercode IsNot Nothing
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsSilencer() As Boolean Implements IVolumeFlowControllerData.IsSilencer
        Get
            ' Prefix test on the series, so "TX" and "TS" and any series starting with these
            ' letters count as silencers and skip the series repository in CreateNewOrderCode.
            Return NewOrdercode.Serie.StartsWith("TX") OrElse NewOrdercode.Serie.StartsWith("TS")
        End Get
    End Property

    ''' <summary>
    ''' Spezifisch für Lab Geräte, da diese variieren.
    ''' </summary>
    Public Property GeneratedNoiseMax() As Double Implements IVolumeFlowControllerData.GeneratedNoiseMax
        Get
            Return _GeneratedNoiseMax
        End Get
        Set(ByVal value As Double)
            _GeneratedNoiseMax = value
        End Set
    End Property

    Public Property GeneratedOctave() As Double() Implements IVolumeFlowControllerData.GeneratedOctave
        Get
            Return m_GeneratedOctave
        End Get
        Set(ByVal value() As Double)
            m_GeneratedOctave = value
        End Set
    End Property

    ''' <summary>
    ''' Spezifisch für Lab Geräte, da diese variieren.
    ''' </summary>
    Public Property GeneratedNoise As Double Implements IVolumeFlowControllerData.GeneratedNoise
        Get
            Return _GeneratedNoise
        End Get
        Set(ByVal value As Double)
            _GeneratedNoise = value
            ' Mirrors the value into LWA(0) of the base class, creating a one-element array when
            ' none exists yet.
            If _LWA Is Nothing Then _LWA = New Double(0) {}
            LWA(0) = value
        End Set
    End Property

    Public Property GeneratedNoiseAttenuation As Double Implements IVolumeFlowControllerData.GeneratedNoiseAttenuation
        Get
            Return _GeneratedNoiseAttenuation
        End Get
        Set(ByVal value As Double)
            _GeneratedNoiseAttenuation = value
        End Set
    End Property

    Public Property RadiatedNoiseMax() As Double Implements IVolumeFlowControllerData.RadiatedNoiseMax
        Get
            Return _RadiatedNoiseMax
        End Get
        Set(ByVal value As Double)
            _RadiatedNoiseMax = value
        End Set
    End Property

    Public Property RadiatedOctave() As Double() Implements IVolumeFlowControllerData.RadiatedOctave
        Get
            Return _RadiatedOctave
        End Get
        Set(ByVal value() As Double)
            _RadiatedOctave = value
        End Set
    End Property

    ''' <summary>
    ''' Spezifisch für Lab Geräte, da diese variieren.
    ''' </summary>
    Public Property RadiatedNoise As Double Implements IVolumeFlowControllerData.RadiatedNoise
        Get
            Return _RadiatedNoise
        End Get
        Set(ByVal value As Double)
            _RadiatedNoise = value
        End Set
    End Property

    Public Property RadiatedNoiseAttenuation As Double Implements IVolumeFlowControllerData.RadiatedNoiseAttenuation
        Get
            Return _RadiatedNoiseAttenuation
        End Get
        Set(ByVal value As Double)
            _RadiatedNoiseAttenuation = value
        End Set
    End Property

    Public Property InsertionLossOctave() As Double() Implements IVolumeFlowControllerData.InsertionLossOctave
        Get
            Return _InsertionLossOctave
        End Get
        Set(ByVal value() As Double)
            _InsertionLossOctave = value
        End Set
    End Property

    ''' <summary>
    ''' Takes a series row as the current one and sets the Volumeflow range from its
    ''' VolumeFlowMinMax and VolumeFlowMaxMax, each divided by 3.6. Passing a type other than
    ''' LabControlSeriesData makes CType throw.
    ''' </summary>
    Public Sub SetSeriesData(ByVal seriesData As ISeriesData) Implements IVolumeFlowControllerData.SetSeriesData
        _SeriesData = CType(seriesData, LabControlSeriesData)

        Volumeflow.MinValue = _SeriesData.VolumeFlowMinMax / VOLUMEFLOWFACTOR
        Volumeflow.MaxValue = _SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR
        ' An already set VolumeFlowMax is kept. Otherwise the current value becomes the series
        ' maximum; for example VolumeFlowMaxMax 3600 gives Value 1000.
        Volumeflow.Value = If(Not Double.IsNaN(_VolumeFlowMax), _VolumeFlowMax, _SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR)
    End Sub

    Public Sub SetComponentData(ByVal componentData As IComponentData) Implements IVolumeFlowControllerData.SetComponentData
        Dim componentDataOld = _ComponentData

        ' The stored component is replaced only when it is missing or any of control component,
        ' controller or actuator differ, so an equal triple keeps the existing object.
        If _ComponentData Is Nothing OrElse
           componentDataOld.ControlComponent <> componentData.ControlComponent OrElse
           componentDataOld.Controller <> componentData.Controller OrElse
           componentDataOld.Actuator <> componentData.Actuator Then

            _ComponentData = CType(componentData, LabControlComponentData)
        End If
    End Sub

    ''' <summary>
    ''' A silencer of another type becomes Nothing through TryCast.
    ''' </summary>
    Public Sub SetSilencerData(ByVal silencer As ISilencerData) Implements IVolumeFlowControllerData.SetSilencerData
        _SilencerData = TryCast(silencer, LabControlSilencerData)

        ' Uses the field, not the lazy SpezificData getter, so it needs the specific data to exist
        ' already, as it does after CreateSpezificData.
        _spezificLabData.SetSilencer(_SilencerData)
    End Sub

    Public Overrides ReadOnly Property Region() As TextRegion
        Get
            ' Lab control products belong to the position list text region; all others keep the
            ' base region.
            Return If(IsLabControlProduct(), TextRegion.PositionList, MyBase.Region)
        End Get
    End Property

    Public Overrides ReadOnly Property IsExportableToErp As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Builds the ERP cost item name from "KO" plus the series: a "-Silenzio" part becomes "-S",
    ''' any other dash cuts the name at the first dash. Lab products append "L" except TAM and VMLK
    ''' data; TVR-Ex-Vari and AK-Ex-Vari append "-EX". For example "TVR-Lab" gives "KOTVRL" and
    ''' "TVR-Ex-Vari" gives "KOTVR-EX".
    ''' </summary>
    Public Overrides ReadOnly Property ErpKostenpositionsName As String
        Get
            Dim result As String = "KO" & OrderCode.Serie

            ' The Silenzio replacement keeps any later dashes; "TA-Silenzio-Lab" becomes
            ' "KOTA-S-Lab" and stays that way apart from the suffix and upper-casing.
            If result.Contains("-") Then
                If result.Contains("-Silenzio") Then
                    result = result.Replace("-Silenzio", "-S")
                Else
                    result = result.Substring(0, result.IndexOf("-"c))
                End If
            End If

            If IsLabControlProduct() Then
                If Not TypeOf SpezificData Is TamLabData AndAlso Not TypeOf SpezificData Is VmlkLabData Then
                    result &= "L"
                End If
            ElseIf IsVariControlProduct() Then
                If TypeOf SpezificData Is TvrExVariLabData OrElse TypeOf SpezificData Is AkExVariLabData Then
                    result &= "-EX"
                End If
            End If

            Return result.ToUpper()
        End Get
    End Property

    Public Overrides ReadOnly Property ErpOrderCode As String
        Get
            ' Removes empty segments and spaces after slashes from the position-list format; for
            ' example "TVR/ 100/ E0" becomes "TVR/100/E0".
            Return String.Join("/", OrderCode.ToString(eFormatOptions.PositionList).Split(New String() {"/ ", "/"}, StringSplitOptions.RemoveEmptyEntries))
        End Get
    End Property

    Public Overrides ReadOnly Property ErpCategory As String
        Get
            ' Only lab products report the LabControl category; every other series is exported as
            ' a volume flow controller.
            Return If(IsLabControlProduct(), eProductGroupType.LabControl.ToString(), eProductGroupType.VFController.ToString())
        End Get
    End Property

    Public Overrides ReadOnly Property ErpTechnicalHeader As List(Of String)
        Get
            Dim result = New List(Of String)

            ' The three header lines describe the fixed-width columns written by
            ' ErpTechnicalDataVari. Lab products get no header because their technical data is
            ' free text.
            If Not IsLabControlProduct() Then
                result.Add("Regelgeräte       Akustik Lp dB(A)  Regelkomponenten")
                result.Add("        Position Str. Abstr. bei Pa Fa.      Regler      Stellantrieb ")
                result.Add("---------------------------------------------------------------------")
            End If

            Return result
        End Get
    End Property

    Public Overrides Function ErpTechnicalData(ByVal positionName As String) As List(Of String)
        Return If(IsLabControlProduct(), ErpTechnicalDataLabControl(positionName), ErpTechnicalDataVari(positionName))
    End Function

    Public Overrides Function ErpTechnicalLegend() As List(Of KeyValuePair(Of String, String))
        Dim result = New List(Of KeyValuePair(Of String, String))
        Dim product As String = Nothing
        ' A legend entry is produced only for non-lab, non-Easy, non-LVC series, and only when
        ' Components.xml yields a description for the controller and actuator.
        If ComponentData IsNot Nothing AndAlso Not IsLabControlProduct() AndAlso Not OrderCode.Serie.Contains("-Easy") AndAlso Not OrderCode.Serie.Contains("LVC") Then
            product = CreateComponentText(String.Concat(ComponentData.Controller, "|", ComponentData.Actuator))

            If Not String.IsNullOrEmpty(product) Then
                result.Add(New KeyValuePair(Of String, String)(ComponentData.ControlComponent, product))
            End If
        End If

        Return result
    End Function

    Public Function GetOrderCode() As IOrderCode Implements IVolumeFlowControllerData.GetOrderCode
        ' Hands out a clone so that callers can change it without affecting this item or raising
        ' OrdercodeUpdated.
        Return CType(NewOrdercode.Clone, IOrderCode)
    End Function

    Public Property CladdingType() As Integer Implements IVolumeFlowControllerData.CladdingType
        Get
            Return _CladdingType
        End Get
        Set(ByVal value As Integer)
            _CladdingType = value
        End Set
    End Property

    Public Property ConstantVolumeFlow() As Boolean Implements IVolumeFlowControllerData.ConstantVolumeFlow
        Get
            Return _ConstantVolumeFlow
        End Get
        Set(ByVal value As Boolean)
            ' Switching the flag re-applies the series range to Volumeflow but leaves its current
            ' value untouched.
            _ConstantVolumeFlow = value

            If _SeriesData IsNot Nothing Then
                Volumeflow.MinValue = (_SeriesData.VolumeFlowMinMax / VOLUMEFLOWFACTOR)
                Volumeflow.MaxValue = (_SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR)
            End If
        End Set
    End Property

    Public Property DeltaP() As Double Implements IVolumeFlowControllerData.DeltaP
        Get
            Return _DeltaP
        End Get
        Set(ByVal value As Double)
            _DeltaP = value

            ' Mirrors the value into Dp(0) of the base class, creating a one-element array when
            ' none exists yet.
            If _dp Is Nothing Then _dp = New Double(0) {}
            Dp(0) = value
        End Set
    End Property

    Public Overloads ReadOnly Property HasCladding() As Boolean Implements IVolumeFlowControllerData.HasCladding
        Get
            Return SpezificData.HasCladding
        End Get
    End Property

    Public Overloads ReadOnly Property HasControllerComponent() As Boolean Implements IVolumeFlowControllerData.HasControllerComponent
        Get
            Return SpezificData.HasControllerComponent
        End Get
    End Property

    Public Overloads ReadOnly Property HasVolumeFlow() As Boolean Implements IVolumeFlowControllerData.HasVolumeFlow
        Get
            Return SpezificData.HasVolumeFlow
        End Get
    End Property

    ''' <summary>
    ''' Reloads all series rows for the order code's series into a new dictionary keyed by Series
    ''' &amp; BasicSize, such as "TVR-Lab" &amp; "125". Ex variants are read under their base series
    ''' name, with the Ex flag taken from the series alias.
    ''' </summary>
    Public Sub InitSeriesDataRepository() Implements IVolumeFlowControllerData.InitSeriesDataRepository
        Dim serie = String.Empty
        ' AK-Ex-Vari is read under AK-Vari. Other names lose "-Ex-Vari" and then "-Ex":
        ' "TVR-Ex-Vari" becomes "TVR" and "RN-Ex" becomes "RN".
        If NewOrdercode.Serie = "AK-Ex-Vari" Then
            serie = "AK-Vari"
        Else
            serie = NewOrdercode.Serie.Replace("-Ex-Vari", "").Replace("-Ex", "")
        End If

        ' The Ex flag comes from the series alias, not from the shortened series name, and is
        ' passed into each LabControlSeriesData.
        Dim exGroup = NewOrdercode.SerieAlias.Contains("-Ex")

        Dim seriesTable As IEnumerable(Of VFC_SeriesLegacy)

        Dim cond As IWhereCondition
        ' Plain RN also loads the RNS rows, so both series end up in the same repository. RN in
        ' the Ex group loads RN only.
        If String.Compare(serie, "RN", StringComparison.InvariantCultureIgnoreCase) = 0 AndAlso Not exGroup Then
            cond = New OrCondition(New EqualCondition(VFC_SeriesLegacy.Column.Series, "RN"), New EqualCondition(VFC_SeriesLegacy.Column.Series, "RNS"))
        Else
            cond = New AndCondition(New EqualCondition(VFC_SeriesLegacy.Column.Series, serie))
        End If

        seriesTable = GetLegacy_VFC_Series(cond)

        _SeriesDataRepository = New Dictionary(Of String, ISeriesData)()
        Dim sd As LabControlSeriesData = Nothing

        ' These series have no database rows; a single synthetic row is created for them with an
        ' empty basic size, keyed by the series name alone.
        If serie = "TAM-Lab" OrElse serie = "FMS-Lab" OrElse serie = "DummySerieLab" Then
            sd = New LabControlSeriesData(serie, String.Empty)
            _SeriesDataRepository.Add(sd.Series & sd.BasicSize, sd)
        Else
            For Each row In seriesTable
                sd = New LabControlSeriesData(row, exGroup)
                ' Skips a row only when it is ATEX, of basic size "100" and of an AK or TVR
                ' series; an ATEX TVR row of size 125 is still added. Two rows with the same
                ' series and size make Add throw.
                If Not sd.IsAtex OrElse sd.BasicSize <> "100" OrElse Not (sd.Series.StartsWith("AK") OrElse sd.Series.StartsWith("TVR")) Then
                    _SeriesDataRepository.Add(sd.Series & sd.BasicSize, sd)
                End If
            Next
        End If
    End Sub


    <Browsable(False)>
    Public ReadOnly Property SeriesData() As ISeriesData Implements IVolumeFlowControllerData.SeriesData
        Get
            Return _SeriesData
        End Get
    End Property

    Public ReadOnly Property SeriesDataRepository As Dictionary(Of String, ISeriesData) Implements IVolumeFlowControllerData.SeriesDataRepository
        Get
            ' Lazy load for callers that read the repository before CreateNewOrderCode has filled
            ' it, for example after deserialization.
            If _SeriesDataRepository Is Nothing Then
                InitSeriesDataRepository()
            End If
            Return _SeriesDataRepository
        End Get
    End Property

    <Browsable(False)>
    Public Property SilencerData() As ISilencerData Implements IVolumeFlowControllerData.SilencerData
        Get
            ' Reading clears the stored silencer whenever the series or specific data forbids one,
            ' so the getter has a side effect on _SilencerData.
            If Not CanHaveSilencer Then
                _SilencerData = Nothing
            End If

            Return _SilencerData
        End Get
        Set(ByVal value As ISilencerData)
            SetSilencerData(value)
        End Set
    End Property

    Public ReadOnly Property ControlPanelData As LabControlAccessoriesData
        Get
            ' The three accessory getters clear their field when the specific data allows no
            ' accessories, so the data cannot reappear later without SetAccessoryData.
            If Not CanShowAccessories Then
                _ControlPanelData = Nothing
            End If

            Return _ControlPanelData
        End Get
    End Property

    Public ReadOnly Property TransducerData As LabControlAccessoriesData
        Get
            If Not CanShowAccessories Then
                _TransducerData = Nothing
            End If

            Return _TransducerData
        End Get
    End Property

    Public Property AdditionalDeviceData As LabControlAccessoriesData
        Get
            If Not CanShowAccessories Then
                _AdditionalDeviceData = Nothing
            End If

            Return _AdditionalDeviceData
        End Get
        Set(ByVal value As LabControlAccessoriesData)
            _AdditionalDeviceData = value
        End Set
    End Property

    Public Property IsXAirControlWizardMember() As Boolean
        Get
            Return _IsXAirControlWizardMember
        End Get
        Set(ByVal value As Boolean)
            _IsXAirControlWizardMember = value
        End Set
    End Property

    Public Property TamOrderCode() As IOrderCode
        Get
            Return _TAMOrdercode
        End Get
        Set(ByVal Value As IOrderCode)
            _TAMOrdercode = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property SilencerfilterResult As String Implements IVolumeFlowControllerData.SilencerfilterResult
        Get
            ' Reading resets the filter to "o" whenever a silencer is not allowed, so a stale
            ' filter never survives a series change.
            If Not CanHaveSilencer Then
                _SilencerFilter = "o"
            End If

            Return _SilencerFilter
        End Get
        Set(ByVal value As String)
            _SilencerFilter = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasPreliminaryText() As Boolean
        Get
            Return SpezificData.HasPreliminaryText()
        End Get
    End Property

    Public Overrides ReadOnly Property PreliminaryTextType() As String
        Get
            Return SpezificData.PreliminaryTextType()
        End Get
    End Property

    Public Overrides ReadOnly Property PreliminaryText() As String
        Get
            Return SpezificData.PreliminaryText()
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property VolumeFlowMax() As Double Implements IVolumeFlowControllerData.VolumeFlowMax
        Get
            Return _VolumeFlowMax
        End Get
        Set(ByVal value As Double)
            _VolumeFlowMax = value

            ' Setting NaN puts the series maximum / 3.6 into Volumeflow.Value, or NaN when no
            ' series row is loaded yet.
            Volumeflow.Value = If(Double.IsNaN(value), If(_SeriesData Is Nothing, Double.NaN, _SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR), value)
        End Set
    End Property

    ''' <summary>
    ''' Maximum volume flow used for grid display. TVM-Vari uses the cold maximum, all other series
    ''' the normal maximum, each falling back to the series VolumeFlowMaxMax / 3.6 when NaN; for
    ''' example 3600 gives 1000. Both TVM-Vari branches currently return the same expression.
    ''' </summary>
    Private ReadOnly Property VolumeFlowMaxMappingInternal As Double
        Get
            If NewOrdercode.Serie = "TVM-Vari" Then
                If Not ConstantVolumeFlow Then
                    Return CType(If(Double.IsNaN(VolumeFlowMaxCold), SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR, VolumeFlowMaxCold), Double)
                Else
                    Return CType(If(Double.IsNaN(VolumeFlowMaxCold), SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR, VolumeFlowMaxCold), Double)
                End If
            Else
                Return CType(If(Double.IsNaN(VolumeFlowMax), SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR, VolumeFlowMax), Double)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The current volumeflow data unit defined by settings.
    ''' </summary>
    <GridEditable(False)>
    Public ReadOnly Property VolumeFlowMaxMapping As Double
        Get
            ' Converts the internal value with the conversion service, passing unit 0, and rounds
            ' to the nearest whole number.
            Return System.Math.Round(ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService).ConvertFromSItoUI(VolumeFlowMaxMappingInternal, CType(0, clsUnits.eUnit)))
        End Get
    End Property

    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="V", DisplayUnit:=eUnit.CubicMeterPerHour, Type:=GetType(String))>
    Public ReadOnly Property VolumeFlowMaxMappingDisplay As String
        Get
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
            ' Formats the same value in the user's unit system with zero decimals, as text for the
            ' grid column.
            Return units.DisplayValue(VolumeFlowMaxMappingInternal, clsUnits.eUnit.CubicMeterPerHour, 0)
        End Get
    End Property

    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=eUnit.PressureLoss, Precision:=0, Type:=GetType(String))>
    Public ReadOnly Property AirPressureDropDisplay As String
        Get
            ' The pressure drop is shown with zero decimals; a NaN DeltaP is passed to
            ' DisplayValue unchanged.
            Dim pressureDrop = DeltaP
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Return New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).DisplayValue(pressureDrop, clsUnits.eUnit.PressureLoss, 0)
        End Get
    End Property

    <GridBrowsable("GeneratedNoise", DisplayName:="generated noise", DisplayUnit:=eUnit.Frequency, Precision:=0)>
    <GridEditable(False)>
    Public ReadOnly Property GeneratedNoiseMapping As Double
        Get
            Return _GeneratedNoise
        End Get
    End Property

    ''' <summary>
    ''' The eight indexed octave getters read straight from GeneratedOctave, so a missing array or
    ''' one shorter than eight entries throws.
    ''' </summary>
    Public ReadOnly Property GeneratedOctave0 As Double
        Get
            Return GeneratedOctave(0)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave1 As Double
        Get
            Return GeneratedOctave(1)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave2 As Double
        Get
            Return GeneratedOctave(2)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave3 As Double
        Get
            Return GeneratedOctave(3)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave4 As Double
        Get
            Return GeneratedOctave(4)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave5 As Double
        Get
            Return GeneratedOctave(5)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave6 As Double
        Get
            Return GeneratedOctave(6)
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave7 As Double
        Get
            Return GeneratedOctave(7)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property VolumeFlowMin() As Double Implements IVolumeFlowControllerData.VolumeFlowMin
        Get
            Return _VolumeFlowMin
        End Get
        Set(ByVal value As Double)
            _VolumeFlowMin = value
        End Set
    End Property

    Public Property VolumeFlow2() As Double
        Get
            Return _VolumeFlow2
        End Get
        Set(ByVal value As Double)
            _VolumeFlow2 = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property VolumeFlowMaxCold() As Double Implements IVolumeFlowControllerData.VolumeFlowMaxCold
        Get
            Return _VolumeFlowMaxCold
        End Get
        Set(ByVal value As Double)
            _VolumeFlowMaxCold = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property VolumeFlowMinCold() As Double Implements IVolumeFlowControllerData.VolumeFlowMinCold
        Get
            Return _VolumeFlowMinCold
        End Get
        Set(ByVal value As Double)
            _VolumeFlowMinCold = value
        End Set
    End Property

#End Region


#Region "ICustomizedTextProvider"
    ''' <summary>
    ''' The customized options table is the same as the standard one built by the specific data.
    ''' </summary>
    Public Function CreateCustomizedOptionsTable() As DataTable Implements ICustomizedTextProvider.CreateCustomizedOptionsTable
        Return CreateOptionsTable()
    End Function

    ''' <summary>
    ''' Resolves the specification for this item from the given XML through the specification text
    ''' service and flattens it into plain text.
    ''' </summary>
    Public Function GetCustomizedSpecificationText(ByVal xml As XmlDocument) As String Implements ICustomizedTextProvider.GetCustomizedSpecificationText
        Dim specificationTextService = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)()
        Dim spec = specificationTextService.GetSpecification(Me, xml)

        Return GetSpecificationMainText(spec)
    End Function
#End Region

    ''' <summary>
    ''' Concatenates description, materials, accessories and variants, each as a title line followed
    ''' by its text and a blank line, then appends the control component, finish and manufacturer
    ''' texts. Sections whose text is blank are left out completely, title included.
    ''' </summary>
    Protected Overridable Function GetSpecificationMainText(specificationText As ISpecification) As String

        Dim t As String = ""

        Dim txt = specificationText.DescriptionText
        If Not String.IsNullOrEmpty(txt.Trim) Then
            t &= specificationText.DescriptionTitle & vbCrLf
            t &= txt & vbCrLf & vbCrLf
        End If

        txt = specificationText.MaterialsText
        If Not String.IsNullOrEmpty(txt.Trim) Then
            t &= specificationText.MaterialsTitle & vbCrLf
            t &= txt & vbCrLf & vbCrLf
        End If

        txt = specificationText.AccessoriesText
        If Not String.IsNullOrEmpty(txt.Trim) Then
            t &= specificationText.AccessoriesTitle & vbCrLf
            t &= txt & vbCrLf & vbCrLf
        End If

        txt = specificationText.VariantsText
        If Not String.IsNullOrEmpty(txt.Trim) Then
            t &= specificationText.VariantsTitle & vbCrLf
            t &= txt & vbCrLf & vbCrLf
        End If

        ' These three parts end with a single line break instead of a blank line, because their
        ' helpers append only one vbCrLf.
        t &= GetControlComponentText(specificationText)
        t &= GetVariantText(specificationText)
        t &= GetProductText(specificationText)

        Return t
    End Function
    ''' <summary>
    ''' Prices are always shown; the setter ignores assignments.
    ''' </summary>
    Public Overrides Property CanShowPrices() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Property ControlPanelOrdercode As IOrderCode
        Get
            Return _ControlPanelOrdercode
        End Get
        Set(value As IOrderCode)
            _ControlPanelOrdercode = value
        End Set
    End Property

    Public Property ControlPanelNone() As Boolean
        Get
            Return _ControlPanelNone
        End Get
        Set(ByVal value As Boolean)
            _ControlPanelNone = value
        End Set
    End Property

    Public Property AdditionalDeviceOrdercode As IOrderCode
        Get
            Return _AdditionalDeviceOrdercode
        End Get
        Set(value As IOrderCode)
            _AdditionalDeviceOrdercode = value
        End Set
    End Property

    Public Property AdditionalDeviceNone() As Boolean
        Get
            Return _AdditionalDeviceNone
        End Get
        Set(ByVal value As Boolean)
            _AdditionalDeviceNone = value
        End Set
    End Property

    Public Property TransducerNone() As Boolean
        Get
            Return _TransducerNone
        End Get
        Set(ByVal value As Boolean)
            _TransducerNone = value
        End Set
    End Property

    Public Property TransducerOrdercode As IOrderCode
        Get
            Return _TransducerOrdercode
        End Get
        Set(value As IOrderCode)
            _TransducerOrdercode = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the accessory order codes in step with the accessory UI. A changed SelectedIndex or
    ''' IsValidSelection on a group, or IsValidSelection on a single accessory, re-reads the valid
    ''' selection of the group concerned and stores it through SetAccessoryOrderCodeByGroup.
    ''' </summary>
    Public Sub AccessoryData_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _accessoryData.PropertyChanged

        ' For SelectedIndex the sender is cast to IAccessoryGroup directly. Only the
        ' IsValidSelection branch checks the sender type and also accepts a single accessory.
        If "SelectedIndex".Equals(e.PropertyName) Then
            Dim group = CType(sender, IAccessoryGroup)
            SetAccessoryOrderCodeByGroup(group, _accessoryData.GetValidOrdercodeSelection(Of IOrderCode)(group.Name))
        ElseIf "IsValidSelection".Equals(e.PropertyName) Then
            If TypeOf sender Is IAccessoryGroup Then
                Dim group As IAccessoryGroup = CType(sender, IAccessoryGroup)
                SetAccessoryOrderCodeByGroup(group, _accessoryData.GetValidOrdercodeSelection(Of IOrderCode)(group.Name))
            ElseIf TypeOf sender Is IAccessory Then
                Dim accessory As IAccessory = CType(sender, IAccessory)
                Dim ordercode = _accessoryData.GetValidOrdercodeSelection(Of IOrderCode)(accessory.Group.Name)
                SetAccessoryOrderCodeByGroup(accessory.Group, ordercode)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reloads the repository when needed, selects the series row for the specific data's key and
    ''' resets the pressure drop to that row's default, the same steps CreateNewOrderCode performs.
    ''' </summary>
    Private Sub SetDeltaPDefault()
        If _SeriesDataRepository Is Nothing Then
            InitSeriesDataRepository()
        End If
        SetSeriesData(_SeriesDataRepository(SpezificData.KeyForSeriesDataRepository))
        DeltaP = _SeriesData.DeltaPaDefault
    End Sub

    ''' <summary>
    ''' Stores the order code for one accessory group, named by group, and refreshes the cached
    ''' accessory prices. For the three standard groups a Nothing order code also sets the None
    ''' flag; for example clearing the transducer sets TransducerNone to True. AccessoryAdded is
    ''' raised whenever a non-empty selection was stored.
    ''' </summary>
    Public Sub SetAccessoryOrderCodeByGroup(ByVal group As IAccessoryGroup, ByVal ordercode As IOrderCode)
        Select Case group.Name
            Case "Control panels"

                ControlPanelOrdercode = ordercode
                ' The None flag follows the selection, so an emptied group is not refilled with a
                ' default by the next CreateSpezificData.
                ControlPanelNone = ordercode Is Nothing

                If Not ControlPanelNone Then
                    RaiseEvent AccessoryAdded()
                End If
            Case "Transducer"
                TransducerOrdercode = ordercode
                TransducerNone = ordercode Is Nothing
                If Not TransducerNone Then
                    RaiseEvent AccessoryAdded()
                End If
            Case "Additional devices"
                AdditionalDeviceOrdercode = ordercode
                AdditionalDeviceNone = ordercode Is Nothing
                If Not AdditionalDeviceNone Then
                    RaiseEvent AccessoryAdded()
                End If

            ' Both TAM groups share _TAMOrdercode; SetAccessoryData decides from the selected
            ' group which additional-function option the TAM order code gets.
            Case "TAM-LAB"
                _TAMOrdercode = ordercode
                If _TAMOrdercode IsNot Nothing Then
                    RaiseEvent AccessoryAdded()
                End If

            Case "TAM-CLR"
                _TAMOrdercode = ordercode
                If _TAMOrdercode IsNot Nothing Then
                    RaiseEvent AccessoryAdded()
                End If

        End Select
        ' Runs for every group name, including names that match no Case.
        SetAccessoryPrice()
    End Sub

    ''' <summary>
    ''' Collects the order codes of the silencer, transducer, control panel and additional device,
    ''' in that order and only where present. Any exception ends collection and returns what was
    ''' gathered so far.
    ''' </summary>
    Public Overrides Function GetSubProductOrdercodes() As IList(Of IOrdercodeBase)
        Dim result = New List(Of IOrdercodeBase)()

        Try
            ' HasSilencer guarantees _SilencerData is set before its inner SilencerData is read.
            If HasSilencer AndAlso _SilencerData.SilencerData IsNot Nothing Then
                result.Add(_SilencerData.SilencerData.OrderCode)
            End If

            If Not TransducerNone AndAlso TransducerOrdercode IsNot Nothing Then
                result.Add(New OrdercodeAdapter(TransducerOrdercode))
            End If

            If Not ControlPanelNone AndAlso ControlPanelOrdercode IsNot Nothing Then
                result.Add(New OrdercodeAdapter(ControlPanelOrdercode))
            End If

            If Not AdditionalDeviceNone AndAlso AdditionalDeviceOrdercode IsNot Nothing Then
                result.Add(New OrdercodeAdapter(AdditionalDeviceOrdercode))
            End If

        Catch ex As Exception

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Assigns prices from the given dictionary to each present sub-product and returns how many
    ''' were matched, from 0 to 4. An exception stops the remaining assignments but still returns
    ''' the count so far.
    ''' </summary>
    Public Overrides Function SetSubProductPrices(ByVal prices As IDictionary(Of PriceKey, IPrice)) As Integer
        Dim result = 0
        Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

        Dim price As IPrice = Nothing

        Try
            If _SilencerData IsNot Nothing AndAlso _SilencerData.SilencerData IsNot Nothing AndAlso _SilencerData.SilencerData.OrderCode IsNot Nothing Then
                ' The price service reports a match and delivers the price through the ByRef
                ' argument; only then is the price stored and counted.
                If priceService.ConnectOrdercodeWithPrices(_SilencerData.SilencerData.OrderCode, prices, price) Then
                    _SilencerData.SilencerData.Price = price
                    result += 1
                End If
            End If

            If Not TransducerNone AndAlso TransducerOrdercode IsNot Nothing Then
                If priceService.ConnectOrdercodeWithPrices(New OrdercodeAdapter(TransducerOrdercode), prices, price) Then
                    _TransducerPrice = price
                    result += 1
                End If
            End If

            If Not ControlPanelNone AndAlso ControlPanelOrdercode IsNot Nothing Then
                If priceService.ConnectOrdercodeWithPrices(New OrdercodeAdapter(ControlPanelOrdercode), prices, price) Then
                    _ControlPanelPrice = price
                    result += 1
                End If
            End If

            If Not AdditionalDeviceNone AndAlso AdditionalDeviceOrdercode IsNot Nothing Then
                If priceService.ConnectOrdercodeWithPrices(New OrdercodeAdapter(AdditionalDeviceOrdercode), prices, price) Then
                    _AdditionaDevicePrice = price
                    result += 1
                End If
            End If

        Catch ex As Exception

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Lab control products are recognised by the base class of their specific data; Region, ERP
    ''' output and the cost item name all branch on this.
    ''' </summary>
    Private Function IsLabControlProduct() As Boolean
        Return TypeOf SpezificData Is SpezificLabControlDataBase
    End Function

    Private Function IsVariControlProduct() As Boolean
        Return TypeOf (SpezificData) Is SpezificVariControlDataBase
    End Function

    ''' <summary>
    ''' Builds the single fixed-width ERP line for non-lab products. Columns are: name right-aligned
    ''' in 16, generated noise 5, radiated noise 5, pressure drop 6, four spaces, then manufacturer
    ''' 9, controller 12 and actuator 12, left-aligned: 69 characters in all.
    ''' </summary>
    Private Function ErpTechnicalDataVari(ByVal positionName As String) As List(Of String)
        Dim result = New List(Of String)

        Dim sb = New StringBuilder
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        ' The trimmed position name is cut to 16 characters, so "Position 0001 ground floor"
        ' becomes "Position 0001 gr".
        Dim namePart As String = If(String.IsNullOrEmpty(positionName.Trim), String.Empty, New String(positionName.Trim().Take(16).ToArray()))
        Dim noiseGeneratedPart As String = String.Empty
        Dim noiseRadiatedPart As String = String.Empty
        Dim pressureLossPart As String = String.Empty
        Dim manufacturerPart As String = String.Empty
        Dim controllerPart As String = String.Empty
        Dim actuatorPart As String = String.Empty

        Dim volumeFlowMaxValueWarm As Double = Double.NaN
        Dim noiseTitle As String = String.Empty
        ' Noise and pressure columns are filled only when both generated and radiated noise are
        ' set; otherwise all three stay blank.
        If Not Double.IsNaN(_GeneratedNoise) AndAlso Not Double.IsNaN(_RadiatedNoise) Then
            noiseGeneratedPart = units.DisplayValue(_GeneratedNoise, clsUnits.eUnit.Frequency)
            noiseRadiatedPart = units.DisplayValue(_RadiatedNoise, clsUnits.eUnit.Frequency)
            pressureLossPart = _DeltaP.ToString
        End If

        If Not IsSilencer Then
            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Reads the field, not the ComponentData property, so the last computed or assigned
            ' component is used. No component, an empty code or a code starting with "XA0" counts
            ' as no control component.
            If _ComponentData Is Nothing OrElse String.IsNullOrEmpty(_ComponentData.ControlComponent.Trim) OrElse _ComponentData.ControlComponent.StartsWith("XA0") Then
                volumeFlowMaxValueWarm = If(Double.IsNaN(VolumeFlowMax), SeriesData.VolumeFlowMaxMax / VOLUMEFLOWFACTOR, VolumeFlowMax)
                ' Without a component, the last three columns carry an "(Lp bei …)" note with the
                ' maximum volume flow. It is padded to 33 characters and sliced into 9, 12 and 12
                ' characters to span the manufacturer, controller and actuator columns.
                Dim ls As String = String.Format("(Lp bei {0})", units.valueWithUnitsToString(volumeFlowMaxValueWarm, clsUnits.eUnit.CubicMeterPerHour, " ")).PadRight(33)
                manufacturerPart = ls.Substring(0, 9)
                controllerPart = ls.Substring(9, 12)
                actuatorPart = ls.Substring(21, 12)
            Else
                ' Translated names are trimmed and cut to 8, 11 and 12 characters, so each column
                ' keeps at least one trailing space except the actuator.
                manufacturerPart = New String(translatingService.Translate(_ComponentData.Manufacturer).Trim().Take(8).ToArray())
                controllerPart = New String(translatingService.Translate(_ComponentData.Controller).Trim().Take(11).ToArray())
                actuatorPart = New String(translatingService.Translate(_ComponentData.Actuator).Trim().Take(12).ToArray())
            End If
        End If

        ' PadLeft never shortens, so values longer than their column widths push the later columns
        ' to the right.
        sb.Append(namePart.PadLeft(16))
        sb.Append(noiseGeneratedPart.PadLeft(5))
        sb.Append(noiseRadiatedPart.PadLeft(5))
        sb.Append(pressureLossPart.PadLeft(6))
        sb.Append(Space(4))
        sb.Append(manufacturerPart.PadRight(9))
        sb.Append(controllerPart.PadRight(12))
        sb.Append(actuatorPart.PadRight(12))
        result.Add(sb.ToString)

        Return result
    End Function

    ''' <summary>
    ''' Builds the ERP text for lab products: two empty lines, the position name (up to 79
    ''' characters), a blank line, the finish text and the product text without the manufacturer
    ''' block. The result is split on line feeds and every line is wrapped at 80 characters.
    ''' </summary>
    Private Function ErpTechnicalDataLabControl(ByVal positionName As String) As List(Of String)
        Dim result = New List(Of String)

        ' The two leading empty strings are part of the layout and come before the name line.
        result.AddRange({String.Empty, String.Empty})

        Dim sb As StringBuilder = New StringBuilder
        Dim xml = LoadXmlFile(NewOrdercode.Serie)

        Dim specificationText = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)().GetSpecification(Me, xml)
        Dim namePart As String = If(String.IsNullOrEmpty(positionName.Trim), String.Empty, New String(positionName.Trim().Take(79).ToArray()))
        sb.Append(namePart)
        sb.Append(" ")
        sb.Append(vbCrLf)
        sb.Append(vbCrLf)
        sb.Append(GetVariantText(specificationText))
        sb.Append(CutManufacturer(GetProductText(specificationText)))

        ' Carriage returns become spaces before splitting on line feeds, so "A\r\nB" yields "A "
        ' and "B".
        Dim splittedStrings = sb.ToString.Replace(vbCr, " ").Split(vbLf)

        For Each str As String In splittedStrings
            ' Each call cuts one chunk of at most 80 characters off the front of str; the
            ' remainder of 80 characters or fewer is added after the loop.
            While str.Length > 80
                AddSubString(result, str)
            End While

            result.Add(str)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Moves one line of at most 80 characters from copyLine into result. It breaks at the last
    ''' space within the first 80 characters, or hard at 80 when there is none. For example, with
    ''' 100 characters and the last space at index 75, characters 0–74 are added and copyLine keeps
    ''' the 24 characters after the space.
    ''' </summary>
    Private Shared Sub AddSubString(ByVal result As List(Of String), ByRef copyLine As String)
        If copyLine.Length <= 80 Then
            result.Add(copyLine)
            copyLine = String.Empty
            Return
        End If

        Dim shortLine = copyLine.Substring(0, 80)
        Dim lastWhitespace = shortLine.LastIndexOf(" "c)
        ' Without any space in the first 80 characters, the word is split hard and no character is
        ' dropped.
        If lastWhitespace < 0 Then
            copyLine = copyLine.Remove(0, 80)
            result.Add(shortLine)
            Return
        End If
        ' The space at the break is removed, so the next line does not start with it.
        copyLine = copyLine.Remove(0, lastWhitespace + 1)
        result.Add(shortLine.Substring(0, lastWhitespace))
    End Sub

    ''' <summary>
    ''' Loads the specification XML for a series in the user's language, retrying with "EN" when
    ''' nothing is stored for that language. It returns an empty XmlDocument when neither lookup
    ''' finds a text.
    ''' </summary>
    Private Function LoadXmlFile(ByVal serie As String) As XmlDocument
        Dim language As String = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)().TwoLetterISOLanguageName
        Dim repository As ISpecificationTextsRepository = ServiceLocator.Current.GetInstance(Of ISpecificationTextsRepository)()

        Dim xml As XmlDocument = New XmlDocument
        Dim specificationText As SpecificationTextsLegacy = repository.GetSpecificationText(serie.ToUpper, language.ToUpper)

        ' The series and language are upper-cased for the lookup; the fallback is skipped only
        ' when the language is exactly "EN".
        If VBLang.IsNothing(specificationText) AndAlso Not language.Equals(DefaultLanguage) Then
            specificationText = repository.GetSpecificationText(serie.ToUpper, DefaultLanguage)
        End If

        If Not VBLang.IsNothing(specificationText) Then
            xml.LoadXml(specificationText.XMLText)
        End If

        Return xml
    End Function

    ''' <summary>
    ''' Returns the control component title and text, each followed by a line break, or an empty
    ''' string when the text is blank.
    ''' </summary>
    Private Function GetControlComponentText(ByVal specificationText As ISpecification) As String
        Dim sText As String = String.Empty
        Dim text As String = String.Empty
        sText = specificationText.ControlComponentText

        If Not String.IsNullOrEmpty(sText.Trim) Then
            text &= specificationText.ControlComponentTitle & vbCrLf
            text &= sText & vbCrLf
        End If

        Return text
    End Function

    Private Function GetVariantText(ByVal specificationText As ISpecification) As String
        Dim sText As String = String.Empty
        Dim text As String = String.Empty
        sText = specificationText.FinishText

        If Not String.IsNullOrEmpty(sText.Trim) Then
            text &= specificationText.FinishTitle & vbCrLf
            text &= sText & vbCrLf
        End If

        Return text
    End Function

    ''' <summary>
    ''' Uses the base class's ManufacturerInfoText, not the specification, so the specificationText
    ''' argument does not affect the result.
    ''' </summary>
    Private Function GetProductText(ByVal specificationText As ISpecification) As String
        Dim sText As String = String.Empty
        Dim text As String = String.Empty
        sText = ManufacturerInfoText

        If Not String.IsNullOrEmpty(sText.Trim) Then
            text &= sText & vbCrLf
        End If

        Return text
    End Function

    ''' <summary>
    ''' Removes everything from the manufacturer marker onward, then cuts back to the last line feed
    ''' before it. For "A\nB\n" followed by the marker, the first step leaves "A\nB\n" and the
    ''' second "A\nB". Text without the marker is returned unchanged.
    ''' </summary>
    Private Function CutManufacturer(ByVal productText As String) As String
        Dim idx As Integer = productText.IndexOf("FENTARIO SE")

        If idx >= 0 Then
            productText = productText.Remove(idx)
            productText = productText.Remove(productText.LastIndexOf(vbLf))
        End If

        Return productText
    End Function

    ''' <summary>
    ''' Lists volume flow, pressure drop and the generated and radiated sound levels as technical
    ''' properties, leaving out values that are NaN. An octave set is added only when the array
    ''' exists and none of its entries is NaN, and it then needs at least eight entries.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
        Dim result = New List(Of ITechnicalProperty)

        If _Volumeflow IsNot Nothing AndAlso Not Double.IsNaN(_Volumeflow.Value) Then
            result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.Volumeflow, TechnicalPropertyTypeDiscriminator.all, "Volumeflow", _Volumeflow.Value, clsUnits.eUnit.CubicMeterPerHour))
        End If

        If Not Double.IsNaN(DeltaP) Then
            result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.DeltaP, TechnicalPropertyTypeDiscriminator.all, "Pressure drop", DeltaP, clsUnits.eUnit.PressureLoss))
        End If

        If Not Double.IsNaN(GeneratedNoise) Then
            result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLw, TechnicalPropertyTypeDiscriminator.generated, "Sound power level", GeneratedNoise, clsUnits.eUnit.Frequency))
        End If

        ' The generated octaves appear twice: here as sound power octaves and below as LpA octaves
        ' with the same values.
        If GeneratedOctave IsNot Nothing Then
            If Not GeneratedOctave.Any(Function(g) Double.IsNaN(g)) Then
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave1, TechnicalPropertyTypeDiscriminator.generated, "Octave 63 Hz", GeneratedOctave(0), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave2, TechnicalPropertyTypeDiscriminator.generated, "Octave 125 Hz", GeneratedOctave(1), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave3, TechnicalPropertyTypeDiscriminator.generated, "Octave 250 Hz", GeneratedOctave(2), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave4, TechnicalPropertyTypeDiscriminator.generated, "Octave 500 Hz", GeneratedOctave(3), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave5, TechnicalPropertyTypeDiscriminator.generated, "Octave 1000 Hz", GeneratedOctave(4), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave6, TechnicalPropertyTypeDiscriminator.generated, "Octave 2000 Hz", GeneratedOctave(5), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave7, TechnicalPropertyTypeDiscriminator.generated, "Octave 4000 Hz", GeneratedOctave(6), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave8, TechnicalPropertyTypeDiscriminator.generated, "Octave 8000 Hz", GeneratedOctave(7), clsUnits.eUnit.Slope))
            End If
        End If

        ' The generated noise is added a second time under the LpA type, with the same value as
        ' the sound power entry above.
        If Not Double.IsNaN(GeneratedNoise) Then
            result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpA, TechnicalPropertyTypeDiscriminator.generated, "Generated Sound power level", GeneratedNoise, clsUnits.eUnit.Frequency))
        End If

        If GeneratedOctave IsNot Nothing Then
            If Not GeneratedOctave.Any(Function(g) Double.IsNaN(g)) Then
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave1, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 63 Hz", GeneratedOctave(0), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave2, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 125 Hz", GeneratedOctave(1), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave3, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 250 Hz", GeneratedOctave(2), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave4, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 500 Hz", GeneratedOctave(3), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave5, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 1000 Hz", GeneratedOctave(4), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave6, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 2000 Hz", GeneratedOctave(5), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave7, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 4000 Hz", GeneratedOctave(6), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.LpAOctave8, TechnicalPropertyTypeDiscriminator.generated, "Generated Octave 8000 Hz", GeneratedOctave(7), clsUnits.eUnit.Slope))
            End If
        End If

        If Not Double.IsNaN(RadiatedNoise) Then
            result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.RadiatedLw, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Sound power level", RadiatedNoise, clsUnits.eUnit.Frequency))
        End If

        ' Radiated octaves reuse the GeneratedLwOctave types and are told apart only by the
        ' radiated discriminator and their titles.
        If RadiatedOctave IsNot Nothing Then
            If Not RadiatedOctave.Any(Function(r) Double.IsNaN(r)) Then
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave1, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 63 Hz", RadiatedOctave(0), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave2, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 125 Hz", RadiatedOctave(1), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave3, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 250 Hz", RadiatedOctave(2), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave4, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 500 Hz", RadiatedOctave(3), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave5, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 1000 Hz", RadiatedOctave(4), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave6, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 2000 Hz", RadiatedOctave(5), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave7, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 4000 Hz", RadiatedOctave(6), clsUnits.eUnit.Slope))
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.GeneratedLwOctave8, TechnicalPropertyTypeDiscriminator.radiated, "Radiated Octave 8000 Hz", RadiatedOctave(7), clsUnits.eUnit.Slope))
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Migrates project sub-items on synchronization. A BE-SEG-02 sub-item is replaced by the
    ''' ControllerBeSeg02 control panel; if the item it was converted from contains BE-SEG-21, the
    ''' ControllerBeAdp21 additional device is added too. The sub-items are then rebuilt, and an
    ''' info dialog is shown when a device was added. A Nothing argument clears the control panel.
    ''' The result is always Nothing.
    ''' </summary>
    Public Overrides Function SynchronizeWithProject(ByVal productData As AbstractItem) As IData
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        If productData IsNot Nothing Then
            Dim oldContrPanelName = String.Empty
            Dim contrPanelName = String.Empty
            Dim addDevName = String.Empty
            Dim contrPanelChanged = False
            Dim addDevChanged = False
            For Each subItem In productData.Items
                Dim ordercode = CType(subItem, ProductSubItem).OrderCode
                Dim gaProductData = projectService.GetDataById(Of CYSADEX.Core.ProductData.ProductData)(subItem.Id)

                ' Only sub-items that also exist as product data in the project are migrated;
                ' their IsConvertedFrom text is the old control panel name.
                If {"BE-SEG-02"}.Contains(ordercode) AndAlso gaProductData IsNot Nothing Then
                    oldContrPanelName = gaProductData.IsConvertedFrom
                    Dim accessoryData = SpezificData.GetAccessoryData()
                    ' Single throws unless exactly one group is named "Control panels", and
                    ' FirstOrDefault below yields Nothing when no accessory of that name exists.
                    Dim ctrlPanels = accessoryData.Groups.Single(Function(acc) acc.Name = "Control panels").Accessories
                    Dim ctrlPans = ctrlPanels.Where(Function(ctrlPan) ctrlPan.Name = "ControllerBeSeg02")
                    Dim moduleProvider = ServiceLocator.Current.GetInstance(Of IModuleProvider)(eProductGroupType.VFController.ToString)
                    Dim product = moduleProvider.GetDataByOrderCode(ctrlPans.FirstOrDefault().Ordercode)
                    contrPanelName = product.OrderCodePresentation
                    ' The control panel data and order code are set directly instead of through
                    ' SetAccessoryOrderCodeByGroup, so ControlPanelNone and AccessoryAdded are not
                    ' touched for the panel.
                    _ControlPanelData = CType(product, LabControlAccessoriesData)
                    ControlPanelOrdercode = New OrderCodeWrapper(_ControlPanelData.OrderCode).GetOriginalOrderCode(Of IOrderCode)()
                    contrPanelChanged = True
                    ' Only an old panel converted from BE-SEG-21 also needs the additional device;
                    ' it is stored through SetAccessoryOrderCodeByGroup, which clears
                    ' AdditionalDeviceNone and raises AccessoryAdded.
                    If oldContrPanelName.Contains("BE-SEG-21") Then
                        Dim addDevices = accessoryData.Groups.Single(Function(acc) acc.Name = "Additional devices").Accessories
                        Dim adDevs = addDevices.Where(Function(addDev) addDev.Name = "ControllerBeAdp21")
                        product = moduleProvider.GetDataByOrderCode(adDevs.FirstOrDefault().Ordercode)
                        addDevName = product.OrderCodePresentation
                        _AdditionalDeviceData = CType(product, LabControlAccessoriesData)
                        AdditionalDeviceOrdercode = New OrderCodeWrapper(AdditionalDeviceData.OrderCode).GetOriginalOrderCode(Of IOrderCode)()
                        Dim addDevGroup As IAccessoryGroup = _accessoryData.GetGroup("Additional devices")
                        SetAccessoryOrderCodeByGroup(addDevGroup, AdditionalDeviceOrdercode)
                        addDevChanged = True
                    End If
                End If
            Next

            ' Sub-items are deleted and recreated once after the loop, so several migrated
            ' sub-items cause a single rebuild.
            If contrPanelChanged Then
                CreateOrUpdateProductSubItems(Nothing)
                If addDevChanged Then
                    Dim result = New List(Of String)
                    result.Add(productData.Title)
                    Dim str = String.Format(translatingService.Translate("{0} has been replaced by {1}. Therefore an aditional device {2} has To be added."), oldContrPanelName, contrPanelName, addDevName)

                    Dim frm As ProjectItemConverterDialog = New ProjectItemConverterDialog(Title,
                                                                      str, result,
                                                                      String.Format(translatingService.Translate("{0} will be added"), addDevName), ProjectItemConverterDialog.DialogType.Info, Nothing)
                    frm.ShowDialog()
                    frm.Dispose()
                End If
            End If
        Else
            ' Without project data the control panel is dropped completely; the ControlPanelNone
            ' flag stays as it was.
            _ControlPanelData = Nothing
            ControlPanelOrdercode = Nothing
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the calculated and selected values from origData to labControlData, mostly through
    ''' properties, so setter side effects run: GeneratedNoise fills LWA(0) and VolumeFlowMax
    ''' updates Volumeflow.Value. Any exception stops the copy and leaves the target partly updated.
    ''' The item and XML arguments are not read.
    ''' </summary>
    Public Shared Sub AssignLabControlData(ByVal item As IItem, ByVal xmlDocument As XDocument, ByVal labControlData As LabControlData, ByVal origData As LabControlData)
        Try
            labControlData.CladdingType = origData._CladdingType
            labControlData._ComponentData = origData._ComponentData
            labControlData._ConstantVolumeFlow = origData.ConstantVolumeFlow
            labControlData.GeneratedNoise = origData.GeneratedNoise
            labControlData.GeneratedOctave = origData.GeneratedOctave
            labControlData.GeneratedNoiseAttenuation = origData.GeneratedNoiseAttenuation
            labControlData.GeneratedNoiseMax = origData.GeneratedNoiseMax
            labControlData.Id = origData.Id
            labControlData.IgnorePrice = origData.IgnorePrice
            labControlData.InsertionLossOctave = origData.InsertionLossOctave
            labControlData.IsDirty = origData.IsDirty
            labControlData.NeedsCalculation = origData.NeedsCalculation
            labControlData.RadiatedNoise = origData.RadiatedNoise
            labControlData.RadiatedNoiseAttenuation = origData.RadiatedNoiseAttenuation
            labControlData.RadiatedNoiseMax = origData.RadiatedNoiseMax
            labControlData.RadiatedOctave = origData.RadiatedOctave
            labControlData._SilencerData = origData._SilencerData
            ' The repository and series row are copied before VolumeFlowMax, so a NaN maximum
            ' falls back to the copied series maximum / 3.6 in the VolumeFlowMax setter.
            labControlData._SeriesDataRepository = origData.SeriesDataRepository
            labControlData._SeriesData = CType(origData.SeriesData, LabControlSeriesData)
            labControlData.Volumeflow = origData.Volumeflow
            labControlData.VolumeFlow2 = origData.VolumeFlow2
            labControlData.VolumeFlowMax = origData.VolumeFlowMax
            labControlData.VolumeFlowMaxCold = origData.VolumeFlowMaxCold
            labControlData.VolumeFlowMin = origData.VolumeFlowMin
            labControlData.VolumeFlowMinCold = origData.VolumeFlowMinCold
            labControlData.WizardData = origData.WizardData
            labControlData._ControlPanelData = origData._ControlPanelData
            labControlData.AdditionalDeviceData = origData._AdditionalDeviceData
            labControlData.ControlPanelOrdercode = origData.ControlPanelOrdercode
            labControlData.TamOrderCode = origData.TamOrderCode
            labControlData.Quantity = origData.Quantity
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Raised after an accessory selection is stored and after sub-items were created; handlers are
    ''' expected to refresh the position.
    ''' </summary>
    Public Event AccessoryAdded()

    Public Overrides ReadOnly Property PlugInName() As String
        Get
            Return "LabControl"
        End Get
    End Property

    Public Overrides ReadOnly Property OrderCodePresentation() As String
        Get
            Return If(NewOrdercode IsNot Nothing, NewOrdercode.CurrentPresentation, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Every read wraps the current NewOrdercode in a new OrderCodeWrapper.
    ''' </summary>
    Public Overrides ReadOnly Property Code() As ICode

        Get
            Return New OrderCodeWrapper(NewOrdercode)
        End Get

    End Property

    Public Overrides Function GetPrintObject() As Object
        Return Me.GetLLPrintObject()
    End Function

    Public Overrides Function GetWizardPrintObject() As Object
        Return GetLLPrintObject()
    End Function

    ''' <summary>
    ''' Builds the VDI data for the main order code and adds the silencer, read through the
    ''' SilencerData getter, when one is allowed and set.
    ''' </summary>
    Public Overrides Function GetVDIData() As IVDIData
        Dim VDIData As IVDIData = New VDIDataFactory().GetVDIDataForOrdercode(NewOrdercode)

        If Not Information.IsNothing(Me.SilencerData) Then
            VDIData.InitAccessories(Me.SilencerData)
        End If

        VDIData.DimensioningArguments = """{0}"" {1} 0.7071068 0.3535534 -0.6123724 -0.7071068 0.3535534 -0.6123724"

        Return VDIData
    End Function

    ''' <summary>
    ''' The previous item argument is not used; all sub-items of this position are deleted and then
    ''' rebuilt from the current accessory and silencer data.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(ByVal obsoletItem As AbstractItem)
        DeleteSubItems()
        CreateUpdateSubItems()
    End Sub

    ''' <summary>
    ''' Returns the sub-products this position would create, keyed by their translated role name,
    ''' without changing the project. It refreshes the accessory data first and gives a
    ''' SilencersData silencer this item's volume flow.
    ''' </summary>
    Public Overrides Function GetCurrentVolatileProductSubItems() As Dictionary(Of String, CYSADEX.Core.Model.Positions.IProductData)
        Dim result = New Dictionary(Of String, CYSADEX.Core.Model.Positions.IProductData)
        SetAccessoryData()
        If ControlPanelData IsNot Nothing Then
            UpdateCurrentVolatileSubData("ControlPanel", ControlPanelData, ControlPanelData.NewOrdercode, result)
        End If

        If AdditionalDeviceData IsNot Nothing Then
            UpdateCurrentVolatileSubData("AdditionalDevice", AdditionalDeviceData, AdditionalDeviceData.NewOrdercode, result)
        End If

        If TransducerData IsNot Nothing Then
            UpdateCurrentVolatileSubData("Transducer", TransducerData, TransducerData.NewOrdercode, result)
        End If

        If _TAMData IsNot Nothing Then
            UpdateCurrentVolatileSubData("TAM", _TAMData, _TAMData.NewOrdercode, result)
        End If

        ' The silencer's own volume flow and its selection's air volume flow are set to this
        ' item's Volumeflow.Value, so the sub-product is calculated for the same flow.
        If SilencerData IsNot Nothing Then
            If TypeOf (SilencerData.SilencerData) Is SilencersData Then
                Dim sd = DirectCast(SilencerData.SilencerData, SilencersData)
                sd.Volumeflow.Value = Volumeflow.Value
                sd.SelectionData.ProductSelectionData.AirVolumeFlow.Value = Volumeflow.Value
            End If

            ' A silencer order code that is not an OrdercodeAdapter is passed as Nothing, which
            ' skips the rule set lookup.
            Dim adapter = TryCast(SilencerData.SilencerData.OrderCode, OrdercodeAdapter)
            If adapter Is Nothing Then
                UpdateCurrentVolatileSubData("Silencer", SilencerData.SilencerData, Nothing, result)
            Else
                UpdateCurrentVolatileSubData("Silencer", SilencerData.SilencerData, adapter.GetOrdercode(), result)
            End If

        End If

        Return result
    End Function

    ''' <summary>
    ''' Adds accessoryData under the translated name when it has an original order code, first
    ''' selecting the "Subproduct" rule set on the given order code. The return value is always
    ''' False. Adding a name twice makes Dictionary.Add throw.
    ''' </summary>
    Private Function UpdateCurrentVolatileSubData(translate As String, accessoryData As CYSADEX.Core.Model.Positions.IProductData, ordercode As IOrderCode, ByRef result As Dictionary(Of String, CYSADEX.Core.Model.Positions.IProductData)) As Boolean
        Dim added As Boolean = False
        Dim translated As String = Nothing
        If Not String.IsNullOrWhiteSpace(translate) Then
            translated = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(translate)
        End If

        If accessoryData.Code.OriginalOrderCode IsNot Nothing Then
            If ordercode IsNot Nothing Then
                FindRuleSet(accessoryData, ordercode)
            End If

            result.Add(translated, accessoryData)
        End If

        Return added
    End Function

    ''' <summary>
    ''' Deletes all project sub-items under this position. Only runs for an item whose Id is set.
    ''' </summary>
    Private Shadows Sub DeleteSubItems()
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        If Me.Id <> Nothing Then
            Dim parentItem = projectService.GetItemById(Me.Id)
            projectService.DeleteAllSubItems(parentItem.Id)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the accessory data, then creates a project sub-item for each present control
    ''' panel, additional device, transducer, TAM and silencer. AccessoryAdded is raised once at the
    ''' end if any sub-item was created.
    ''' </summary>
    Private Shadows Sub CreateUpdateSubItems()
        SetAccessoryData()
        Dim added As Boolean = False
        If ControlPanelData IsNot Nothing Then
            added = UpdateSubData(Nothing, Id, ControlPanelData, ControlPanelData.NewOrdercode)
        End If
        If AdditionalDeviceData IsNot Nothing Then
            ' UpdateSubData is evaluated first, so every accessory is created even when an earlier
            ' one already set added to True.
            added = UpdateSubData(Nothing, Id, AdditionalDeviceData, AdditionalDeviceData.NewOrdercode) OrElse added
        End If
        If TransducerData IsNot Nothing Then
            added = UpdateSubData(Nothing, Id, TransducerData, TransducerData.NewOrdercode) OrElse added
        End If

        If _TAMData IsNot Nothing Then
            added = UpdateSubData(Nothing, Id, _TAMData, _TAMData.NewOrdercode) OrElse added
        End If

        If SilencerData IsNot Nothing Then
            If TypeOf (SilencerData.SilencerData) Is SilencersData Then
                Dim sd = DirectCast(SilencerData.SilencerData, SilencersData)
                sd.Volumeflow.Value = Volumeflow.Value
                sd.SelectionData.ProductSelectionData.AirVolumeFlow.Value = Volumeflow.Value
            End If

            Dim adapter = TryCast(SilencerData.SilencerData.OrderCode, OrdercodeAdapter)
            If adapter Is Nothing Then
                added = UpdateSubData(Nothing, Id, SilencerData.SilencerData, Nothing) OrElse added
            Else
                added = UpdateSubData(Nothing, Id, SilencerData.SilencerData, adapter.GetOrdercode()) OrElse added
            End If

        End If

        If added Then
            RaiseEvent AccessoryAdded()
        End If
    End Sub

    ''' <summary>
    ''' Creates one project sub-item under the given Id with this item's Quantity and a factor of 1,
    ''' after selecting the "Subproduct" rule set when an order code is passed. Data without an
    ''' original order code is skipped and False is returned.
    ''' </summary>
    Private Function UpdateSubData(translate As String, id As Guid, accessoryData As CYSADEX.Core.Model.Positions.IProductData, ordercode As IOrderCode) As Boolean
        Dim added As Boolean = False
        Dim translated As String = Nothing
        If Not String.IsNullOrWhiteSpace(translate) Then
            translated = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(translate)
        End If

        If accessoryData.Code.OriginalOrderCode IsNot Nothing Then
            If ordercode IsNot Nothing Then
                FindRuleSet(accessoryData, ordercode)
            End If

            ' Every call site passes Nothing for translate, so the sub-item is created without a
            ' translated name.
            ServiceLocator.Current.GetInstance(Of IProjectService).CreateSubItem(id, translated, Quantity, accessoryData, 1)
            added = True
        End If

        Return added
    End Function

    ''' <summary>
    ''' Selects the "Subproduct" rule set on orderCode when the data's original order code offers
    ''' one with that name; otherwise the order code keeps its rule set.
    ''' </summary>
    Private Shared Sub FindRuleSet(ByVal data As CYSADEX.Core.Model.Positions.IProductData, ByVal orderCode As IOrderCode)
        For Each rulesetName In OCService.GetInstance.GetAllRuleSetNames(data.Code.GetOriginalOrderCode(Of IOrderCode))
            If rulesetName = "Subproduct" Then
                orderCode.SetRuleSetName(rulesetName)
            End If
        Next
    End Sub

    Public Overrides Property CanShowActionBar() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Accessory support comes from the specific data; a False value makes the accessory data
    ''' getters clear their fields.
    ''' </summary>
    Public Overrides ReadOnly Property CanShowAccessories() As Boolean
        Get
            Return SpezificData.CanHaveAccessories
        End Get
    End Property

    Public Overrides Function GetAccessoryData() As CYSADEX.Core.UI.IAccessoryData
        Return SpezificData.GetAccessoryData
    End Function

    Public Overrides Property CanShowAccessoryControl() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the data objects of the transducer, TAM, control panel and additional device from
    ''' their order codes, after refreshing the cached prices. A cached price is attached only when
    ''' its order code text equals the data's presentation. A missing order code clears the matching
    ''' data object.
    ''' </summary>
    Private Sub SetAccessoryData()

        Dim dataService = ServiceLocator.Current.GetInstance(Of IDataService)()

        ' Runs first so that the transducer and control panel prices reflect the current order
        ' codes before they are compared below.
        SetAccessoryPrice()

        If TransducerOrdercode IsNot Nothing Then
            _TransducerData = GetLabControlAccessoryDataByOrderCode(TransducerOrdercode, dataService)
            If _TransducerData IsNot Nothing AndAlso _TransducerPrice IsNot Nothing AndAlso String.Compare(_TransducerData.OrderCodePresentation, _TransducerPrice.OrdercodeText) = 0 Then
                _TransducerData.Price = _TransducerPrice
            End If
        Else
            _TransducerData = Nothing
        End If

        ' The TAM data is loaded as a LabControlData of this plug-in and marked IgnorePrice, so
        ' its price is not counted.
        If _TAMOrdercode IsNot Nothing Then
            _TAMData = dataService.GetDataBySerie(Of LabControlData)(New OrderCodeWrapper(_TAMOrdercode), PlugInName)
            _TAMData.IgnorePrice = True

            ' The position's power supply option, when set, is copied into the TAM order code, and
            ' the changed code is assigned back through NewOrdercode so OrdercodeUpdated fires on
            ' the TAM data.
            Dim voltage As PowerSupplyOptions? = ProjectSettingsHelper.GetPowerSupply(NewOrdercode)

            If voltage.HasValue Then
                Dim oc = _TAMData.NewOrdercode
                ProjectSettingsHelper.SetPowerSupply(oc, voltage.Value)
                _TAMData.NewOrdercode = oc
            End If

            ' All TAM order code parts become read-only. The "Additional functions" option is set
            ' to "LabRmf" or "ClrRmf", depending on which TAM group has a selection; TAM-LAB is
            ' checked first.
            For Each part In _TAMData.NewOrdercode.GetParts()
                part.SetState(AccessState.ReadOnly)
                If part.Title.Equals("Additional functions", StringComparison.CurrentCultureIgnoreCase) Then
                    For Each codeOption As CYSADEX.Core.Model.OC.OrderCodeOption In part.GetOptions()
                        If codeOption.Title.Equals("Additional functions", StringComparison.CurrentCultureIgnoreCase) Then

                            If Me.GetAccessoryData.GetGroup("TAM-LAB").SelectedIndex >= 0 Then
                                codeOption.SetCurrent("LabRmf")
                            ElseIf Me.GetAccessoryData.GetGroup("TAM-CLR").SelectedIndex >= 0 Then
                                codeOption.SetCurrent("ClrRmf")
                            End If

                        End If
                    Next
                End If
            Next
        Else
            _TAMData = Nothing
        End If

        ' The previous control panel's Id is carried over to the reloaded object, so the sub-item
        ' keeps its identity across refreshes.
        If ControlPanelOrdercode IsNot Nothing Then
            Dim controlPanelId As Guid = Nothing
            If _ControlPanelData IsNot Nothing Then
                controlPanelId = _ControlPanelData.Id
            End If
            _ControlPanelData = GetLabControlAccessoryDataByOrderCode(ControlPanelOrdercode, dataService)
            If _ControlPanelData IsNot Nothing Then _ControlPanelData.Id = controlPanelId
            If _ControlPanelData IsNot Nothing AndAlso _ControlPanelPrice IsNot Nothing AndAlso String.Compare(_ControlPanelData.OrderCodePresentation, _ControlPanelPrice.OrdercodeText) = 0 Then
                _ControlPanelData.Price = _ControlPanelPrice
            End If
        Else
            _ControlPanelData = Nothing
        End If

        If AdditionalDeviceOrdercode IsNot Nothing Then
            _AdditionalDeviceData = GetLabControlAccessoryDataByOrderCode(AdditionalDeviceOrdercode, dataService)
            If _AdditionalDeviceData IsNot Nothing AndAlso
                _AdditionaDevicePrice IsNot Nothing AndAlso
                String.Compare(_AdditionalDeviceData.OrderCodePresentation, _AdditionaDevicePrice.OrdercodeText) = 0 Then
                _AdditionalDeviceData.Price = _AdditionaDevicePrice
            End If
        Else
            _AdditionalDeviceData = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reads the prices of the current transducer and control panel order codes from the price
    ''' cache. Additional device prices are only set by SetSubProductPrices. Any exception leaves
    ''' both stored prices unchanged, because they are assigned after the lookup.
    ''' </summary>
    Private Sub SetAccessoryPrice()
        Try
            Dim ordercodes = New List(Of IOrdercodeBase)
            If Not TransducerNone AndAlso TransducerOrdercode IsNot Nothing Then
                ordercodes.Add(New OrdercodeAdapter(TransducerOrdercode))
            End If

            If Not ControlPanelNone AndAlso ControlPanelOrdercode IsNot Nothing Then
                ordercodes.Add(New OrdercodeAdapter(ControlPanelOrdercode))
            End If

            ' Groups marked None or without an order code are not requested, so their price
            ' lookups below find no entry.
            Dim accessoryPrices = ServiceLocator.Current.GetInstance(Of IPriceService).GetPricesFromCache(ordercodes)

            ' SingleOrDefault yields Nothing when no price matches and throws when two prices
            ' carry the same order code text.
            _TransducerPrice = accessoryPrices.SingleOrDefault(Function(p) TransducerOrdercode IsNot Nothing AndAlso p.OrdercodeText = TransducerOrdercode.CurrentPresentation)
            _ControlPanelPrice = accessoryPrices.SingleOrDefault(Function(p) p.OrdercodeText = ControlPanelOrdercode.CurrentPresentation)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the accessory data for an order code through the plug-in named on the code; returns
    ''' Nothing when the order code or its plug-in name is missing.
    ''' </summary>
    Private Function GetLabControlAccessoryDataByOrderCode(orderCode As IOrderCode, dataService As IDataService) As LabControlAccessoriesData
        If orderCode IsNot Nothing Then
            Dim plugIn As String = orderCode.PlugInName
            If plugIn IsNot Nothing Then
                Return dataService.GetDataBySerie(Of LabControlAccessoriesData)(New OrderCodeWrapper(orderCode), plugIn)
            End If

        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Which controller family an item belongs to; new instances start as Init, and the value is
    ''' serialized with the item.
    ''' </summary>
    Public Enum Membership As Integer
        Init = 0
        FumeCupboardControllers = 1
        ConstantControllers = 2
        VariableExtractSupplyAirControllers = 3
    End Enum

End Class
