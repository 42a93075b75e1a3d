' Holds the binding state for a wizard step that picks air flow controllers, attachments, control
' components and zone modules from a LabControl order code, and turns the chosen controller series
' into a sorted result table. The constructor and the CurrentOrderCode setter both run
' InitializeBindings, which copies the signature sets of parts 01 to 04 into lists. The list
' properties filter those copies to active signatures and translate each description once, while
' the Current and Key properties read and write the order code directly. Reading ResultTable runs
' GetResultTable: SelectedController's EditValue gives the series and its Tag the key, a
' LabControl module is loaded and recorded in VolumeFlowControllersNew, and the module goes
' through UpdateResultTable with VMin and VMax. Changes to the order code are passed on as a
' PropertyChanged notification named OrderCode.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Business.Product.ObjectSelectors
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports System.Data
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
<Serializable, DataContract>
Partial Public Class ControlSelectionCriteriaBindingData
    Implements IControlSelectionCriteriaBindingData

#Region "Fields"

    ''' <summary>
    ''' This and the following signature lists are copies taken in InitializeBindings: part 01
    ''' options 01 to 04 for the air flow lists, part 02 for attachments, part 03 for controls and
    ''' part 04 for zone modules. They are refreshed only when CurrentOrderCode is assigned.
    ''' </summary>
    <DataMember()> _
    Protected _AirFlowControlDevices1 As List(Of ISignature)

    <DataMember()> _
    Protected _SegmentAirFlowControlDevices As List(Of ISignature)

    <DataMember()> _
    Protected _AirFlowControlDevices2 As List(Of ISignature)

    <DataMember()> _
    Protected _AirFlowControlDevices3 As List(Of ISignature)

    <DataMember()> _
    Protected _Attachements As List(Of ISignature)

    <DataMember()> _
    Protected _Controls As List(Of ISignature)

    <DataMember()> _
    Protected _ZoneModules As List(Of ISignature)

    <DataMember()> _
    Protected _VolumeFlowControllers As Dictionary(Of LookUpEdit, SelectedControllerData)

    ''' <summary>
    ''' Per-controller state keyed by the integer taken from the selected LookUpEdit's Tag; each
    ''' successful GetResultTable run adds or updates one entry.
    ''' </summary>
    <DataMember()> _
    Protected _VolumeFlowControllersNew As Dictionary(Of Integer, SelectedControllerData)

    ''' <summary>
    ''' Exposed through ResultGridFilterSilencer and ResultGridFilterCladding; unlike most fields
    ''' here these carry no DataMember attribute, so data contract serialization leaves them out.
    ''' </summary>
    Protected _ResultGridFilterSilencer As EnumResultGridFilter

    Protected _ResultGridFilterCladding As EnumResultGridFilter

    ''' <summary>
    ''' Binding data of the LabControl module most recently loaded by GetResultTable or passed into
    ''' UpdateResultTable; Nothing until one of them has run.
    ''' </summary>
    Private _LabControlBindingsData As LabControlBindingDataBase

#End Region


    ''' <summary>
    ''' Speichert die zuletzt ausgewählte Sorte (die zuletzt ausgewählte Steuerung).
    ''' </summary>
    Private _OldSerie As String

    ''' <summary>
    ''' Speichert den Index der zuletzt geänderten Steuerung.
    ''' </summary>
    <DataMember()>
    Private _LastSelectedVolumeFlowController As EnumVolumeFlowControllers

    ''' <summary>
    ''' Declared WithEvents so that assigning a new order code, in the constructor or in the
    ''' CurrentOrderCode setter, moves the OrdercodeChanged handler below to the new object.
    ''' </summary>
    <DataMember()>
    Private WithEvents _CurrentOrdercode As IOrderCode

    ''' <summary>
    ''' 0.0 stands for no limit: UpdateResultTable turns a zero VMin or VMax into Double.NaN before
    ''' handing it to the LabControl binding data.
    ''' </summary>
    <DataMember()>
    Private _VMin As Double = 0.0

    <DataMember()>
    Private _VMax As Double = 0.0

    ''' <summary>
    ''' Last table built by GetResultTable; ResultTable returns it unchanged when the current
    ''' selection does not lead to a new lookup.
    ''' </summary>
    Private _DataTable As DataTable

    ''' <summary>
    ''' Supplies both inputs of GetResultTable: EditValue is read as the chosen series and Tag as
    ''' the key into VolumeFlowControllersNew.
    ''' </summary>
    Private _SelectedController As LookUpEdit

    ''' <summary>
    ''' Passed as the index when GetResultTable creates a new SelectedControllerData entry.
    ''' </summary>
    Private _SelectedRowIndex As Integer = 0

    ''' <summary>
    ''' Signatures whose description has already been translated and stored.
    ''' </summary>
    Private _TranslatedSignatures As HashSet(Of ISignature)

	#Region "Properties"

    ''' <summary>
    ''' When Nothing is passed, a fixed LabControl order code is fetched from the order code service
    ''' instead, so the instance always starts with an order code.
    ''' </summary>
    Public Sub New(ByVal orderCode As IOrderCode)

        If orderCode Is Nothing Then
            orderCode = OCService.GetInstance.GetOrdercode(1157) 'Produktgruppe LabControl
        End If

        ' The field must be set before InitializeBindings, which reads it through
        ' CurrentOrderCode; assigning the WithEvents field also attaches the change handler.
        Me._CurrentOrdercode = orderCode
		' Initialize all bindings
        Me.InitializeBindings()

    End Sub

    ''' <summary>
    ''' Copies the signature sets of the used part and option pairs into the backing lists and makes
    ''' sure the controller dictionary exists; it runs again on every CurrentOrderCode assignment.
    ''' </summary>
    Private Sub InitializeBindings()

        ' Without an order code the lists keep their previous contents, which are Nothing on first
        ' use; the list properties call Where on them and so need this block to have run once.
        If Me.CurrentOrderCode IsNot Nothing Then
            Me._AirFlowControlDevices1 = Me.CurrentOrderCode.GetPart("01").GetOption("01").GetSignatures.ToList
            Me._SegmentAirFlowControlDevices = Me.CurrentOrderCode.GetPart("01").GetOption("02").GetSignatures.ToList
            Me._AirFlowControlDevices2 = Me.CurrentOrderCode.GetPart("01").GetOption("03").GetSignatures.ToList
            Me._AirFlowControlDevices3 = Me.CurrentOrderCode.GetPart("01").GetOption("04").GetSignatures.ToList

            Me._Attachements = Me.CurrentOrderCode.GetPart("02").GetOption("01").GetSignatures.ToList
            Me._Controls = Me.CurrentOrderCode.GetPart("03").GetOption("01").GetSignatures.ToList
            Me._ZoneModules = Me.CurrentOrderCode.GetPart("04").GetOption("01").GetSignatures.ToList
        End If

        ' Created only when missing, so replacing the order code keeps the per-controller entries
        ' gathered so far.
        If _VolumeFlowControllersNew Is Nothing Then
            _VolumeFlowControllersNew = New Dictionary(Of Integer, SelectedControllerData)
        End If

    End Sub

    ''' <summary>
    ''' Yields the active signatures of part 01 option 01 with translated descriptions. The Where
    ''' query is lazy, so the State of each signature in the copy is checked again on every
    ''' enumeration.
    ''' </summary>
    Public ReadOnly Property AirFlowControlDevices1() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.AirFlowControlDevices1
        Get
            Return GetRelevantSignaturesTranslated(Me._AirFlowControlDevices1.Where(Function(sig) sig.State = AccessStateSignature.Active).Select(Function(sig) sig))
        End Get
    End Property

    ''' <summary>
    ''' Read live from the order code on each access, unlike the list above, which comes from the
    ''' copy taken in InitializeBindings.
    ''' </summary>
    Public ReadOnly Property CurrentAirFlowController1() As ISignature Implements IControlSelectionCriteriaBindingData.CurrentAirFlowController1
        Get
            Return Me.CurrentOrderCode.GetPart("01").GetOption("01").CurrentSignature
        End Get

    End Property

    ''' <summary>
    ''' Key-based access to the same option: the getter returns SignaturKey of the current signature
    ''' and the setter hands the key string to SetCurrent.
    ''' </summary>
    Public Property CurrentAirFlowController1Key() As String
        Get
            Return Me.CurrentAirFlowController1.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("01").GetOption("01").SetCurrent(value)
        End Set
    End Property


    Public ReadOnly Property SegmentAirFlowControlDevices() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.SegmentAirFlowControlDevices
        Get
            Return GetRelevantSignaturesTranslated(Me._SegmentAirFlowControlDevices.Where(Function(sig) sig.State = AccessStateSignature.Active).Select(Function(sig) sig))
        End Get
    End Property

    ''' <summary>
    ''' The setter selects by value.Presentation, not by SignaturKey as
    ''' CurrentSegmentAirFlowControllerKey does; a Nothing value throws NullReferenceException.
    ''' </summary>
    Public Property CurrentSegmentAirFlowController() As ISignature Implements IControlSelectionCriteriaBindingData.CurrentSegmentAirFlowController
        Get
            Return Me.CurrentOrderCode.GetPart("01").GetOption("02").CurrentSignature
        End Get
        Set(ByVal value As ISignature)
            _CurrentOrdercode.GetPart("01").GetOption("02").SetCurrent(value.Presentation)
        End Set
    End Property
    Public Property CurrentSegmentAirFlowControllerKey() As String
        Get
            Return Me.CurrentSegmentAirFlowController.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent(value)
        End Set
    End Property


    Public ReadOnly Property AirFlowControlDevices2() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.AirFlowControlDevices2
        Get
            Return GetRelevantSignaturesTranslated(Me._AirFlowControlDevices2.Where(Function(sig) sig.State = AccessStateSignature.Active).Select(Function(sig) sig))
        End Get
    End Property

    Public ReadOnly Property CurrentAirFlowController2() As ISignature Implements IControlSelectionCriteriaBindingData.CurrentAirFlowController2
        Get
            Return Me.CurrentOrderCode.GetPart("01").GetOption("03").CurrentSignature
        End Get

    End Property

    Public Property CurrentAirFlowController2Key() As String
        Get
            Return Me.CurrentAirFlowController2.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("01").GetOption("03").SetCurrent(value)
        End Set
    End Property


    Public ReadOnly Property AirFlowControlDevices3() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.AirFlowControlDevices3
        Get
            Return GetRelevantSignaturesTranslated(Me._AirFlowControlDevices3.Where(Function(sig) sig.State = AccessStateSignature.Active).Select(Function(sig) sig))
        End Get
    End Property

    Public ReadOnly Property CurrentAirFlowController3() As ISignature Implements IControlSelectionCriteriaBindingData.CurrentAirFlowController3
        Get
            Return Me.CurrentOrderCode.GetPart("01").GetOption("04").CurrentSignature
        End Get

    End Property

    Public Property CurrentAirFlowController3Key() As String
        Get
            Return Me.CurrentAirFlowController3.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("01").GetOption("04").SetCurrent(value)
        End Set
    End Property


    ''' <summary>
    ''' CurrentAttachement also decides in GetResultTable whether a series is looked up with an Easy
    ''' or Vari suffix, and its presentation is copied into the loaded LabControl order code.
    ''' </summary>
    Public ReadOnly Property Attachements() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.Attachements
        Get
            Return GetRelevantSignaturesTranslated((Me._Attachements.Where(Function(sig) sig.State = AccessStateSignature.Active)).Select(Function(sig) sig))
        End Get
    End Property

    Public ReadOnly Property CurrentAttachement() As ISignature Implements IControlSelectionCriteriaBindingData.CurrentAttachement
        Get
            Return Me.CurrentOrderCode.GetPart("02").GetOption("01").CurrentSignature
        End Get
    End Property

    Public Property CurrentAttachementKey() As String
        Get
            Return Me.CurrentAttachement.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property


    Public ReadOnly Property ControlComponents() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.ControlComponents
        Get
            Return GetRelevantSignaturesTranslated((Me._Controls.Where(Function(sig) sig.State = AccessStateSignature.Active)).Select(Function(sig) sig))
        End Get
    End Property

    Public ReadOnly Property CurentControlComponent() As ISignature Implements IControlSelectionCriteriaBindingData.CurentControlComponent
        Get
            Return Me.CurrentOrderCode.GetPart("03").GetOption("01").CurrentSignature
        End Get
    End Property

    Public Property CurentControlComponentKey() As String
        Get
            Return Me.CurentControlComponent.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("03").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public ReadOnly Property ZoneModules() As IEnumerable(Of ISignature) Implements IControlSelectionCriteriaBindingData.ZoneModules
        Get
            Return GetRelevantSignaturesTranslated((Me._ZoneModules.Where(Function(sig) sig.State = AccessStateSignature.Active)).Select(Function(sig) sig))
        End Get
    End Property

    ''' <summary>
    ''' Like CurrentSegmentAirFlowController, the setter selects by the given signature's
    ''' Presentation rather than its key.
    ''' </summary>
    Public Property CurentZoneModule() As ISignature Implements IControlSelectionCriteriaBindingData.CurentZoneModule
        Get
            Return Me.CurrentOrderCode.GetPart("04").GetOption("01").CurrentSignature
        End Get
        Set(ByVal value As ISignature)
            _CurrentOrdercode.GetPart("04").GetOption("01").SetCurrent(value.Presentation)
        End Set
    End Property

    Public Property CurentZoneModuleKey() As String
        Get
            Return Me.CurentZoneModule.SignaturKey
        End Get
        Set(value As String)
            Me.CurrentOrderCode.GetPart("04").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Property LastSelectedVolumeFlowController As EnumVolumeFlowControllers Implements IControlSelectionCriteriaBindingData.LastSelectedVolumeFlowController
        Get
            Return Me._LastSelectedVolumeFlowController
        End Get
        Set(value As EnumVolumeFlowControllers)
            Me._LastSelectedVolumeFlowController = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new order code rebuilds every signature list through InitializeBindings; the
    ''' translation set and the controller dictionary are kept.
    ''' </summary>
    Public Property CurrentOrderCode() As CYSADEX.Core.Model.IOC.IOrderCode Implements IControlSelectionCriteriaBindingData.CurrentOrderCode
        Get
            Return Me._CurrentOrdercode
        End Get
        Set(ByVal value As CYSADEX.Core.Model.IOC.IOrderCode)
            Me._CurrentOrdercode = value
            Me.InitializeBindings()
        End Set
    End Property

    ''' <summary>
    ''' GetResultTable reads this dictionary without a check, so it must not be Nothing while
    ''' ResultTable is read; InitializeBindings recreates an empty one only on the next
    ''' CurrentOrderCode assignment.
    ''' </summary>
    Public Property VolumeFlowControllersNew As Dictionary(Of Integer, SelectedControllerData) Implements IControlSelectionCriteriaBindingData.VolumeFlowControllersNew
        Get
            Return Me._VolumeFlowControllersNew
        End Get
        Set(value As Dictionary(Of Integer, SelectedControllerData))
            Me._VolumeFlowControllersNew = value
        End Set
    End Property

    ''' <summary>
    ''' Lower volume flow bound entered in the wizard; 0.0 means unset and is passed on as NaN by
    ''' UpdateResultTable.
    ''' </summary>
    Public Property VMin As Double Implements IControlSelectionCriteriaBindingData.VMin
        Get
            Return Me._VMin
        End Get
        Set(value As Double)
            Me._VMin = value
        End Set
    End Property

    Public Property VMax As Double Implements IControlSelectionCriteriaBindingData.VMax
        Get
            Return Me._VMax
        End Get
        Set(value As Double)
            Me._VMax = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set, with a non-Nothing EditValue, before ResultTable is read; otherwise ResultTable
    ''' returns the previous table.
    ''' </summary>
    Public Property SelectedController As LookUpEdit Implements IControlSelectionCriteriaBindingData.SelectedController
        Get
            Return Me._SelectedController
        End Get
        Set(value As LookUpEdit)
            Me._SelectedController = value
        End Set
    End Property

    Public Property SelectedRowIndex As Integer Implements IControlSelectionCriteriaBindingData.SelectedRowIndex
        Get
            Return Me._SelectedRowIndex
        End Get
        Set(value As Integer)
            Me._SelectedRowIndex = value
        End Set
    End Property


    ''' <summary>
    ''' Never when the option is marked Invisible or its current signature's Presentation is
    ''' "hidden", otherwise Always. OrElse stops after the first test, so the current signature is
    ''' read only for an option that is not Invisible.
    ''' </summary>
    Public ReadOnly Property AirFlowController1Visibility As LayoutVisibility Implements IControlSelectionCriteriaBindingData.AirFlowController1Visibility
        Get
            Return If(Me.CurrentOrderCode.GetPart("01").GetOption("01").AccessState.Equals(AccessState.Invisible) OrElse Me.CurrentOrderCode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "hidden", LayoutVisibility.Never, LayoutVisibility.Always)
        End Get
    End Property

    Public ReadOnly Property SegmentAirFlowControllerVisibility As LayoutVisibility Implements IControlSelectionCriteriaBindingData.SegmentAirFlowControllerVisibility
        Get
            Return If(Me.CurrentOrderCode.GetPart("01").GetOption("02").AccessState.Equals(AccessState.Invisible) OrElse Me.CurrentOrderCode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "hidden", LayoutVisibility.Never, LayoutVisibility.Always)
        End Get
    End Property

    Public ReadOnly Property AirFlowController2Visibility As LayoutVisibility Implements IControlSelectionCriteriaBindingData.AirFlowController2Visibility
        Get
            Return If(Me.CurrentOrderCode.GetPart("01").GetOption("03").AccessState.Equals(AccessState.Invisible) OrElse Me.CurrentOrderCode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "hidden", LayoutVisibility.Never, LayoutVisibility.Always)
        End Get
    End Property

    Public ReadOnly Property AirFlowController3Visibility As LayoutVisibility Implements IControlSelectionCriteriaBindingData.AirFlowController3Visibility
        Get
            Return If(Me.CurrentOrderCode.GetPart("01").GetOption("04").AccessState.Equals(AccessState.Invisible) OrElse Me.CurrentOrderCode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "hidden", LayoutVisibility.Never, LayoutVisibility.Always)
        End Get
    End Property

    Public Property ResultGridFilterCladding As EnumResultGridFilter Implements IControlSelectionCriteriaBindingData.ResultGridFilterCladding
        Get
            Return Me._ResultGridFilterCladding
        End Get
        Set(value As EnumResultGridFilter)
            Me._ResultGridFilterCladding = value
        End Set
    End Property

    Public Property ResultGridFilterSilencer As EnumResultGridFilter Implements IControlSelectionCriteriaBindingData.ResultGridFilterSilencer
        Get
            Return Me._ResultGridFilterSilencer
        End Get
        Set(value As EnumResultGridFilter)
            Me._ResultGridFilterSilencer = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt die LabControlBindingData.
    ''' </summary>
    Public ReadOnly Property LabControlBindingsData As LabControlBindingDataBase Implements IControlSelectionCriteriaBindingData.LabControlBindingsData
        Get
            ' Set as a side effect of GetResultTable and UpdateResultTable; Nothing before either
            ' has run.
            Return Me._LabControlBindingsData
        End Get
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised with the name OrderCode both when the order code reports a change and from
    ''' ChangeSelection.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements IControlSelectionCriteriaBindingData.PropertyChanged

    Public Event AddedAccessory As ILabControlBindingData.AddedAccessoryEventHandler Implements IControlSelectionCriteriaBindingData.AddedAccessory

#End Region

#Region "Methods"


    ''' <summary>
    ''' Gib den Tag aus.
    ''' </summary>
    ''' <returns>Tag als Integer.</returns>
    Private Function GetSelectedControllerTag() As Integer

        ' Tag is converted to a 16-bit integer and then widened. A Nothing Tag yields 0, a value
        ' outside the Int16 range throws OverflowException, and a Tag of "3" gives the key 3.
        Return Convert.ToInt16(Me.SelectedController.Tag)

    End Function


    ''' <summary>
	''' Returns ResultTable based on selected controller.
	''' </summary>
	Private Sub GetResultTable()


        ' Every guard falls through without a result. With no controller, no EditValue, the series
        ' "none", or a search series containing "none" or "hidden", _DataTable is left as it was.
        If Me.SelectedController IsNot Nothing AndAlso Me.SelectedController.EditValue IsNot Nothing Then
            If Me.SelectedController IsNot Nothing Then

                Dim selectedSerie As String = Me.SelectedController.EditValue.ToString()

                If selectedSerie IsNot Nothing AndAlso selectedSerie <> "none" Then

                        'Serie --> searchSerie
                        'e.g. Silenzio using Silenzio-Easy


                        Dim searchSerie As String = String.Empty

                        Dim dataService As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()

                        ' Maps the chosen series to the name looked up in the data service. The
                        ' three listed names, and anything ending in "Easy", are used as they are.
                        ' Otherwise the attachment decides: series "S" with attachment
                        ' presentation "Easy" becomes "S-Easy", and with any other presentation
                        ' "S-Vari".
                        If New String() {"TZ-Silenzio", "TA-Silenzio", "VFC"}.Contains(selectedSerie) OrElse selectedSerie.EndsWith("Easy") Then
                            searchSerie = String.Format("{0}", selectedSerie)
                        Else
                            If Me.CurrentAttachement.Presentation = "Easy" Then
                                searchSerie = String.Format("{0}-Easy", selectedSerie)
                            Else
                                searchSerie = String.Format("{0}-Vari", selectedSerie)
                            End If
                        End If


                        ' Contains is a substring test, so a search series such as "S-none" is
                        ' skipped as well, not only an exact "none".
                        If Not searchSerie.Contains("none") AndAlso Not searchSerie.Contains("hidden") Then

                            ' Loads the default LabControl code for the search series, then the
                            ' product data for that code; the DirectCast requires that data to be
                            ' a LabControlData.
                            Dim code As CYSADEX.Core.Model.Positions.ICode = dataService.GetDefaultOrderCodeBySerie(searchSerie, "LabControl")
                            Dim labControlProductData As LabControlData = DirectCast(dataService.GetDataBySerie(Of CYSADEX.Core.Model.Positions.IProductData)(code, "LabControl"), LabControlData)

                            ' Unless the attachment is "none", its presentation is copied into
                            ' part 04 option 01 of the loaded product's new order code, so the
                            ' LabControl result follows the wizard's attachment choice.
                            If Not Me.CurrentAttachement.Presentation.Equals("none") Then
                                labControlProductData.NewOrdercode.GetPart("04").GetOption("01").SetCurrent(Me.CurrentAttachement.Presentation)
                            End If

                            ' Both flags are set before either branch below builds the module from
                            ' this product data.
                            labControlProductData.IsXAirControlWizardMember = True
                            labControlProductData.CladdingType = LabControlBindingDataBase.CladdingChoise.WithoutCladding

                            'define which controller was selected
                            Dim tag As Integer = Me.GetSelectedControllerTag()

                            Dim LabcontrolBindingsdataService As CommonBindingDataBase

                            ' With the same key and the same series, only the selected binding
                            ' data and model of the existing entry are refreshed, and its Serie,
                            ' LabControlBindingData and SelectedIndex are kept. Otherwise the
                            ' entry is created or rewritten and its SelectedIndex is reset to -1,
                            ' so an old row index is not carried over to another series' table.
                            If Me.VolumeFlowControllersNew.ContainsKey(tag) AndAlso Me.VolumeFlowControllersNew(tag).Serie = selectedSerie Then

                                ' Each run asks the data service for a module built from the fresh
                                ' product data and takes its binding data; both DirectCasts throw
                                ' InvalidCastException if the module or the binding data are of
                                ' another type.
                                LabcontrolBindingsdataService = DirectCast(DirectCast(dataService.GetModulByData(labControlProductData, "LabControl"), LabcontrolModulFacade).LabControlModule.BindingData, CommonBindingDataBase)
                                Me._LabControlBindingsData = DirectCast(LabcontrolBindingsdataService, LabControlBindingDataBase)

                                ' Sicherstellen, dass die Id initialisiert ist, später wird hierüber geprüft, ob ein Änderungsereignis das Modell invalidieren kann oder nicht
                                If Me._LabControlBindingsData.Model.Id = Guid.Empty Then
                                    Me._LabControlBindingsData.Model.Id = Guid.NewGuid()
                                End If

                                Me.VolumeFlowControllersNew(tag).SelectedLabControlBindingData = Me._LabControlBindingsData
                                Me.VolumeFlowControllersNew(tag).SelectedLabControlData = LabcontrolBindingsdataService.Model

                            Else

                                LabcontrolBindingsdataService = DirectCast(DirectCast(dataService.GetModulByData(labControlProductData, "LabControl"), LabcontrolModulFacade).LabControlModule.BindingData, CommonBindingDataBase)
                                Me._LabControlBindingsData = DirectCast(LabcontrolBindingsdataService, LabControlBindingDataBase)
                                ' Sicherstellen, dass die Id initialisiert ist, später wird hierüber geprüft, ob ein Änderungsereignis das Modell invalidieren kann oder nicht
                                If Me._LabControlBindingsData.Model.Id = Guid.Empty Then
                                    Me._LabControlBindingsData.Model.Id = Guid.NewGuid()
                                End If

                                'check, if already an entry exist that one has to be updated with the new values


                                If Me.VolumeFlowControllersNew.ContainsKey(tag) Then

                                    ' An entry for this controller exists but belongs to another
                                    ' series, so its series and both binding data references are
                                    ' replaced in place.
                                    Me.VolumeFlowControllersNew(tag).Serie = selectedSerie

                                    Me.VolumeFlowControllersNew(tag).LabControlBindingData = Me._LabControlBindingsData
                                    Me.VolumeFlowControllersNew(tag).SelectedLabControlBindingData = Me._LabControlBindingsData
                                    Me.VolumeFlowControllersNew(tag).SelectedLabControlData = LabcontrolBindingsdataService.Model
                                    Me.VolumeFlowControllersNew(tag).SelectedIndex = -1

                                Else
                                    ' The constructor stores SelectedRowIndex as SelectedIndex,
                                    ' but the lines below overwrite it with -1, so new and
                                    ' rewritten entries start the same way.
                                    Me.VolumeFlowControllersNew.Add(tag, New SelectedControllerData(selectedSerie,
                                                                                    SelectedController, Me._LabControlBindingsData, Me.SelectedRowIndex, Nothing))

                                    Me.VolumeFlowControllersNew(tag).LabControlBindingData = Me._LabControlBindingsData
                                    Me.VolumeFlowControllersNew(tag).SelectedLabControlBindingData = Me._LabControlBindingsData
                                    Me.VolumeFlowControllersNew(tag).SelectedLabControlData = LabcontrolBindingsdataService.Model
                                    Me.VolumeFlowControllersNew(tag).SelectedIndex = -1

                                End If

                            End If


                            ' UpdateResultTable applies VMin and VMax to the binding data before
                            ' its ResultTable is read. The view is then sorted by SortSize, which
                            ' the table must contain, and ToTable copies the rows in that order
                            ' into a new table, so later changes to the module's table do not
                            ' reach _DataTable.
                            Dim resultTable As DataView = Me.UpdateResultTable(LabcontrolBindingsdataService)
                            ' Records the series whose table was built last.
                            _OldSerie = selectedSerie
                            resultTable.Sort = "SortSize"
                            _DataTable = resultTable.ToTable()


                        End If

                End If
            End If
        End If

    End Sub


	''' <summary>
	''' Updates ResultTable.
	''' </summary>
	''' <param name="bindingsData">LabControlBindingDataBase.</param>
    Public Function UpdateResultTable(ByVal bindingsData As CommonBindingDataBase) As DataView

        ' Also makes the given binding data the current LabControlBindingsData; the CType throws
        ' InvalidCastException when it is not a LabControlBindingDataBase. Example: VMin 0.0 and
        ' VMax 250.0 set VolumeFlowMin to NaN and VolumeFlowMax to 250.0.
        _LabControlBindingsData = CType(bindingsData, LabControlBindingDataBase)
        If Me._VMin = 0.0 Then
            _LabControlBindingsData.VolumeFlowMin = Double.NaN
        Else
            _LabControlBindingsData.VolumeFlowMin = Me._VMin
        End If
        If Me._VMax = 0.0 Then
            _LabControlBindingsData.VolumeFlowMax = Double.NaN
        Else
            _LabControlBindingsData.VolumeFlowMax = Me._VMax
        End If

        ' The view wraps the binding data's ResultTable, read only after both limits are set;
        ' sorting the view does not reorder that table's rows.
        Return New DataView(CType(bindingsData, LabControlBindingDataBase).ResultTable)

    End Function

    ''' <summary>
    ''' Every read runs GetResultTable again, which reloads a LabControl module and updates
    ''' VolumeFlowControllersNew and LabControlBindingsData. The result is Nothing if no table has
    ''' been built yet.
    ''' </summary>
    Public ReadOnly Property ResultTable As DataTable Implements IControlSelectionCriteriaBindingData.ResultTable
        Get

            GetResultTable()
            Return _DataTable

        End Get
    End Property

    Private Sub InitializeCladding(ByVal bindingsData As CommonBindingDataBase)

    End Sub

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so this is safe to call at any time.
    ''' </summary>
    Protected Sub RaisePropertyChangedEvent(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Bound consumers receive one OrderCode notification for any change reported by the order
    ''' code, not one per affected property.
    ''' </summary>
    Private Sub _CurrentOrdercode_OrdercodeChanged(ByVal sender As IOrderCode, ByVal e As OrderCodeChangedEventArgs) Handles _CurrentOrdercode.OrdercodeChanged
        RaisePropertyChangedEvent("OrderCode")
    End Sub

    ''' <summary>
    ''' Raises the same OrderCode notification as an order code change; none of the passed selection
    ''' values is read or stored here.
    ''' </summary>
    Public Sub ChangeSelection(ByVal serieCladdingAndSilencer As String, ByVal size As String, ByVal selectedRow As DataRow, ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer) Implements IControlSelectionCriteriaBindingData.ChangeSelection
        RaisePropertyChangedEvent("OrderCode")
    End Sub

    ''' <summary>
    ''' The signature objects are changed in place. Each signature's description is translated
    ''' only once; later reads of a list property keep the stored translation.
    ''' </summary>
    Protected Function GetRelevantSignaturesTranslated(ByVal relevantSignatures As IEnumerable(Of ISignature)) As IEnumerable(Of ISignature)

        ' The set is shared by all list properties, so a signature that appears in several lists,
        ' or is read many times, is translated once. Signatures with a null or empty description
        ' are never sent to the translator.
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Created on first use; it has no DataMember attribute and is not part of the serialized
        ' state.
        If _TranslatedSignatures Is Nothing Then
            _TranslatedSignatures = New HashSet(Of ISignature)
        End If

        ' This loop runs the caller's Where filter once. The same lazy query is returned, so the
        ' caller's own enumeration filters again and sees the changed descriptions.
        For Each sig As ISignature In relevantSignatures
            ' Each element must be a CYSADEX.Core.Model.OC.Signature, otherwise DirectCast throws
            ' InvalidCastException.
            Dim ocSignature As CYSADEX.Core.Model.OC.Signature = DirectCast(sig, CYSADEX.Core.Model.OC.Signature)
            If Not String.IsNullOrEmpty(sig.Description) AndAlso Not _TranslatedSignatures.Contains(sig) Then
                ' SetDescription overwrites the original text in the signature itself, and the
                ' hash set keeps an already translated description from being translated a second
                ' time.
                Dim translatedDescription As String = translatingService.Translate(sig.Description)
                sig.SetDescription(translatedDescription)
                _TranslatedSignatures.Add(sig)
            End If
        Next

        Return relevantSignatures

    End Function

    #End Region

    ''' <summary>
    ''' Per-controller state kept in VolumeFlowControllersNew. Only the properties marked DataMember
    ''' take part in data contract serialization; the LookUpEdit, module, binding data, product and
    ''' view model references do not.
    ''' </summary>
    <Serializable, DataContract>
    Public Class SelectedControllerData

        Private _Serie As String
        Private _LookupEdit As LookUpEdit
        Private _CommonBinding As ICysadexModule
        Private _LabControlBindingData As LabControlBindingDataBase
        Private _SelectedIndex As Integer
        Private _SelectedSilencerFilterIndex As Integer
        Private _SelectedCladdingFilterIndex As Integer
        Private _SelectedVMin As Double
        Private _SelectedVMax As Double
        Private _SelectedLabControlBindingData As LabControlBindingDataBase
        Private _SearchSerie As String
        Private _SearchSize As String
        Private _SelectedLabControlData As LabControlData
        Private _LastSelectedController As Integer
        Private _IProduct As IProduct
        Private _GenericProductData As GenericProductData
        Private _CladdingType As ListProductSelectorFilterType
        Private _SilencerType As ListProductSelectorFilterType
        Private _ViewModel As Object

        ''' <summary>
        ''' GetResultTable compares this with the controller's current EditValue to decide whether
        ''' to refresh the entry or rebuild it.
        ''' </summary>
        <DataMember()>
        Public Property Serie As String
            Get
                Return _Serie
            End Get
            Set(value As String)
                _Serie = value
            End Set
        End Property

        Public Property LookupEdit As LookUpEdit
            Get
                Return _LookupEdit
            End Get
            Set(value As LookUpEdit)
                _LookupEdit = value
            End Set
        End Property

        Public Property CommonBinding As ICysadexModule
            Get
                Return _CommonBinding
            End Get
            Set(value As ICysadexModule)
                _CommonBinding = value
            End Set
        End Property

        ''' <summary>
        ''' Set, together with SelectedLabControlBindingData, only when the entry is created or its
        ''' series changes. The same-series path in GetResultTable refreshes
        ''' SelectedLabControlBindingData alone, so the two can refer to different objects.
        ''' </summary>
        Public Property LabControlBindingData As LabControlBindingDataBase
            Get
                Return _LabControlBindingData
            End Get
            Set(value As LabControlBindingDataBase)
                _LabControlBindingData = value
            End Set
        End Property

        ''' <summary>
        ''' GetResultTable sets this to -1 whenever the entry is created or its series changes.
        ''' </summary>
        <DataMember()>
        Public Property SelectedIndex As Integer
            Get
                Return _SelectedIndex
            End Get
            Set(value As Integer)
                _SelectedIndex = value
            End Set
        End Property

        <DataMember()>
        Public Property SelectedSilencerFilterIndex As Integer
            Get
                Return _SelectedSilencerFilterIndex
            End Get
            Set(value As Integer)
                _SelectedSilencerFilterIndex = value
            End Set
        End Property

        <DataMember()>
        Public Property SelectedCladdingFilterIndex As Integer
            Get
                Return _SelectedCladdingFilterIndex
            End Get
            Set(value As Integer)
                _SelectedCladdingFilterIndex = value
            End Set
        End Property

        <DataMember()>
        Public Property SelectedVMin As Double
            Get
                Return _SelectedVMin
            End Get
            Set(value As Double)
                _SelectedVMin = value
            End Set
        End Property

        <DataMember()>
        Public Property SelectedVMax As Double
            Get
                Return _SelectedVMax
            End Get
            Set(value As Double)
                _SelectedVMax = value
            End Set
        End Property

        Public Property SelectedLabControlBindingData As LabControlBindingDataBase
            Get
                Return _SelectedLabControlBindingData
            End Get
            Set(value As LabControlBindingDataBase)
                _SelectedLabControlBindingData = value
            End Set
        End Property

        <DataMember()>
        Public Property SearchSerie As String
            Get
                Return _SearchSerie
            End Get
            Set(value As String)
                _SearchSerie = value
            End Set
        End Property

        <DataMember()>
        Public Property SearchSize As String
            Get
                Return _SearchSize
            End Get
            Set(value As String)
                _SearchSize = value
            End Set
        End Property

        ''' <summary>
        ''' Model of the most recently loaded module, refreshed on every GetResultTable run for this
        ''' controller.
        ''' </summary>
        <DataMember()>
        Public Property SelectedLabControlData As LabControlData
            Get
                Return _SelectedLabControlData
            End Get
            Set(value As LabControlData)
                _SelectedLabControlData = value
            End Set
        End Property

        <DataMember()>
        Public Property LastSelectedController As Integer
            Get
                Return _LastSelectedController
            End Get
            Set(value As Integer)
                _LastSelectedController = value
            End Set
        End Property

        Public Property IProduct As IProduct
            Get
                Return _IProduct
            End Get
            Set(value As IProduct)
                _IProduct = value
            End Set
        End Property

        <DataMember()>
        Public Property GenericProductData As GenericProductData
            Get
                Return _GenericProductData
            End Get
            Set(value As GenericProductData)
                _GenericProductData = value
            End Set
        End Property

        <DataMember()>
        Public Property CladdingType As ListProductSelectorFilterType
            Get
                Return _CladdingType
            End Get
            Set(value As ListProductSelectorFilterType)
                _CladdingType = value
            End Set
        End Property

        <DataMember()>
        Public Property SilencerType As ListProductSelectorFilterType
            Get
                Return _SilencerType
            End Get
            Set(value As ListProductSelectorFilterType)
                _SilencerType = value
            End Set
        End Property

        Public Property ViewModel As Object
            Get
                Return _ViewModel
            End Get
            Set(value As Object)
                _ViewModel = value
            End Set
        End Property

        ''' <summary>
        ''' The parameter names match the private fields and shadow them, so the assignments go
        ''' through the properties, which write those fields. Properties not assigned here keep
        ''' their type defaults until callers set them.
        ''' </summary>
        Public Sub New(ByVal _Serie As String, ByVal _LookupEdit As LookUpEdit, ByVal _LabControlBindingData As LabControlBindingDataBase, ByVal _SelectedIndex As Integer, ByVal _GenericProductData As GenericProductData)
            Serie = _Serie
            LookupEdit = _LookupEdit
            LabControlBindingData = _LabControlBindingData
            SelectedIndex = _SelectedIndex
        End Sub

    End Class

    End Class
