' Holds the state of one room wizard: a room record and six device collections (fume cupboards,
' variable, constant and additional supply/extract devices, and room control output and input
' devices). It keeps derived balances, validation results and project sub items in step with that
' state. Property changes from the room and every collection arrive in OnWizardDataChanged, which
' can recalculate the balance overview through PrepareCalculation, drops cached validations when
' needed, publishes validity and savability messages and forwards the event. PrepareCalculation
' shares the required air among the room control devices by their percentage parts and repeats
' until no device flow changes. CreateOrUpdateProductSubItems and SynchronizeWithProject write
' devices out to project sub items and read changes back, matched by device Id.
' SynchronizeWithChild and SetOperatingValues align a single device with its stored product data.
Option Strict On
Option Explicit On

Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Validation
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Validation
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance
Imports CYSADEX.Business.Product.Objects
Imports Tools.Interchange
Imports CYSADEX.Core.Math
Imports CYSADEX.Productgroup.LabControl.Wizards.Report
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Convert.Action
Imports CYSADEX.Core.Model.Dimension
Imports CYSADEX.Core.Model.Products
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.UI
Imports CommonServiceLocator

''' <summary>
''' Serialized through data contracts, so the constructor does not run on load. Fields marked
''' DataMember are restored directly, and OnDeserialized then re-attaches their event handlers.
''' </summary>
<System.Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class LabControlWizardData
    Inherits WizardData
    Implements IValidatableData
    Implements ITabbedData
    Implements IDisposable

#Region "Fields"
    ''' <summary>
    ''' Log 
    ''' </summary>

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(LabControlWizardData).FullName)

    ''' <summary>
    ''' LogType
    ''' </summary>

    Private Shared ReadOnly LogType As String = "LabControlWizardData"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Persists the expanded flag that the input collection itself holds. The getter and setter
    ''' create the collection first when it is still Nothing, so the serializer can read or write
    ''' the flag before the field has been restored.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Shadows Property IsVolumeflowOverviewExpandedInputWrapper As Boolean
        Get
            ' The new collection is given Me as its owner, just as the constructor creates it.
            If _inputDevices Is Nothing Then
                _inputDevices = New RoomControlInputDataCollection(Of RoomControlInputData)(Me)
            End If
            Return _inputDevices.IsVolumeflowOverviewExpanded
        End Get
        Set
            If _inputDevices Is Nothing Then
                _inputDevices = New RoomControlInputDataCollection(Of RoomControlInputData)(Me)
            End If
            _inputDevices.IsVolumeflowOverviewExpanded = Value
        End Set
    End Property

    ''' <summary>
    ''' Same as the input wrapper above, but for the output collection's expanded flag.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Shadows Property IsVolumeflowOverviewExpandedOutputWrapper As Boolean
        Get
            If _outputDevices Is Nothing Then
                _outputDevices = New RoomControlOutputDataCollection(Of RoomControlOutputData)(Me)
            End If
            Return _outputDevices.IsVolumeflowOverviewExpanded
        End Get
        Set
            If _outputDevices Is Nothing Then
                _outputDevices = New RoomControlOutputDataCollection(Of RoomControlOutputData)(Me)
            End If
            _outputDevices.IsVolumeflowOverviewExpanded = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag is not marked DataMember, so it keeps its initial False after a data contract
    ''' load.
    ''' </summary>
    Public Property IsDefaultObject As Boolean = False

    ''' <summary>
    ''' Exposes the fume cupboards as a plain list. The private setter replaces the collection's
    ''' contents through Reset instead of swapping the collection, so the WithEvents subscription on
    ''' _fumeCupboards stays in place.
    ''' </summary>
    Public Shadows Property FumeCupBoardsWrapper As List(Of FumeCupboardData)
        Get
            If _fumeCupboards Is Nothing Then
                _fumeCupboards = New SupplyExtractAirDataCollection(Of FumeCupboardData)
            End If
            ' Each wrapper getter lazily creates its collection, so it never returns Nothing even
            ' before construction or deserialization has filled the field.
            Return _fumeCupboards.GetList()
        End Get
        Private Set
            If _fumeCupboards Is Nothing Then
                _fumeCupboards = New SupplyExtractAirDataCollection(Of FumeCupboardData)
            End If
            ' Reset loads the given list into the existing collection object. The other wrapper
            ' setters below follow the same pattern for their own collections.
            _fumeCupboards.Reset(Value)
        End Set
    End Property

    Public Shadows Property VariableDevicesWrapper As List(Of VariableSupplyExtractAirData)
        Get
            If _variableDevices Is Nothing Then
                _variableDevices = New SupplyExtractAirDataCollection(Of VariableSupplyExtractAirData)
            End If
            Return _variableDevices.GetList()
        End Get
        Private Set
            If _variableDevices Is Nothing Then
                _variableDevices = New SupplyExtractAirDataCollection(Of VariableSupplyExtractAirData)
            End If
            _variableDevices.Reset(Value)
        End Set
    End Property

    Public Shadows Property ConstantDevicesWrapper As List(Of ConstantSupplyExtractAirData)
        Get
            If _constantDevices Is Nothing Then
                _constantDevices = New SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData)
            End If
            Return _constantDevices.GetList()
        End Get
        Private Set
            If _constantDevices Is Nothing Then
                _constantDevices = New SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData)
            End If
            _constantDevices.Reset(Value)
        End Set
    End Property

    Public Shadows Property AdditionalDevicesWrapper As List(Of AdditionalSupplyExtractAirData)
        Get
            If _additionalDevices Is Nothing Then
                _additionalDevices = New SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData)
            End If
            Return _additionalDevices.GetList()
        End Get
        Private Set
            If _additionalDevices Is Nothing Then
                _additionalDevices = New SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData)
            End If
            _additionalDevices.Reset(Value)
        End Set
    End Property

    Public Shadows Property OutputDevicesWrapper As List(Of RoomControlOutputData)
        Get
            If _outputDevices Is Nothing Then
                _outputDevices = New RoomControlOutputDataCollection(Of RoomControlOutputData)(Me)
            End If
            Return _outputDevices.GetList()
        End Get
        Private Set
            If _outputDevices Is Nothing Then
                _outputDevices = New RoomControlOutputDataCollection(Of RoomControlOutputData)(Me)
            End If
            _outputDevices.Reset(Value)
        End Set
    End Property

    Public Shadows Property InputDevicesWrapper As List(Of RoomControlInputData)
        Get
            If _inputDevices Is Nothing Then
                _inputDevices = New RoomControlInputDataCollection(Of RoomControlInputData)(Me)
            End If
            Return _inputDevices.GetList()
        End Get
        Private Set
            If _inputDevices Is Nothing Then
                _inputDevices = New RoomControlInputDataCollection(Of RoomControlInputData)(Me)
            End If
            _inputDevices.Reset(Value)
        End Set
    End Property

    ''' <summary>
    ''' Runs after a data contract load. Assigning each WithEvents field to itself goes through the
    ''' field's generated setter, which removes the handlers from the old value and adds them to the
    ''' new one. The restored collections are therefore hooked to OnWizardDataChanged again, because
    ''' the constructor that normally attaches them did not run.
    ''' </summary>
    <System.Runtime.Serialization.OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As System.Runtime.Serialization.StreamingContext)
        _room = _room
        _constantDevices = _constantDevices
        _fumeCupboards = _fumeCupboards
        _inputDevices = _inputDevices
        _additionalDevices = _additionalDevices
        _outputDevices = _outputDevices
        _variableDevices = _variableDevices

    End Sub

    ''' <summary>
    ''' NonSerialized keeps subscribers out of the serialized state. This is the event that
    ''' listeners actually receive notifications on.
    ''' </summary>
    <NonSerialized()>
    Public Shadows Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' AddHandler and RemoveHandler store nothing, so subscribing to this event has no effect. Its
    ''' RaiseEvent block only logs the property name and forwards to PropertyChanged, which is the
    ''' one listeners must subscribe to.
    ''' </summary>
    Public Custom Event PropertyChangedWrapper As System.ComponentModel.PropertyChangedEventHandler
        AddHandler(value As System.ComponentModel.PropertyChangedEventHandler)
        End AddHandler
        RemoveHandler(value As System.ComponentModel.PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
            Log.Info("EVENTINFO: {0}.{1}", Me.GetType().Name, e.PropertyName)
            RaiseEvent PropertyChanged(sender, e)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' WithEvents lets the Handles clause on OnWizardDataChanged receive the room's PropertyChanged
    ''' events. The six collection fields below are wired the same way.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _room As RoomData

    ''' <summary>
    ''' Not a DataMember, so project settings are not persisted. ProjectSettings creates the object
    ''' lazily.
    ''' </summary>
    Private WithEvents _Settings As ProjectSettingDataObject

    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _fumeCupboards As SupplyExtractAirDataCollection(Of FumeCupboardData)

    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _variableDevices As SupplyExtractAirDataCollection(Of VariableSupplyExtractAirData)

    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _constantDevices As SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData)

    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _additionalDevices As SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData)

    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _outputDevices As RoomControlOutputDataCollection(Of RoomControlOutputData)

    <System.Runtime.Serialization.DataMember()>
    Private WithEvents _inputDevices As RoomControlInputDataCollection(Of RoomControlInputData)

    ''' <summary>
    ''' Lazily computed. When no overview is cached, a full recalculation runs first, which also
    ''' updates the volume flows of the room control devices.
    ''' </summary>
    Public ReadOnly Property RoomBalanceOverview As IEnumerable(Of IStaticBalance)
        Get
            If _roomBalanceOverview Is Nothing Then
                recalculateOverview()
            End If

            Return _roomBalanceOverview
        End Get
    End Property

    ''' <summary>
    ''' Checks the room and every collection before the wizard's own cross validations and stops at
    ''' the first one that requires an immediate solution. IsSavable is the negation of this result.
    ''' </summary>
    Public ReadOnly Property IsImmediateSolutionCurrentlyRequired As Boolean
        Get
            If Room.IsImmediateSolutionRequired Then Return True
            If FumeCupboards.IsImmediateSolutionRequired Then Return True
            If VariableSupplyExtractAirDevices.IsImmediateSolutionRequired Then Return True
            If ConstantSupplyExtractAirDevices.IsImmediateSolutionRequired Then Return True
            If AdditionalSupplyExtractAirDevices.IsImmediateSolutionRequired Then Return True
            If RoomControlOutputDevices.IsImmediateSolutionRequired Then Return True
            If RoomControlInputDevices.IsImmediateSolutionRequired Then Return True
            Return Validations.IsImmediateSolutionRequired
        End Get
    End Property

    ''' <summary>
    ''' Unlike IsImmediateSolutionCurrentlyRequired, this interface member looks only at the
    ''' wizard's own cross validations, not at the room or the collections.
    ''' </summary>
    Public ReadOnly Property IsImmediateSolutionRequired As Boolean Implements IValidatableData.IsImmediateSolutionRequired
        Get
            Return Validations.IsImmediateSolutionRequired
        End Get
    End Property

    ''' <summary>
    ''' The room and each collection must be valid before the wizard's own cross validations are
    ''' consulted. IsValid returns this result.
    ''' </summary>
    Private ReadOnly Property IsDataValid() As Boolean Implements IValidatableData.IsValid
        Get
            If Not Room.IsValid Then Return False
            If Not FumeCupboards.IsValid Then Return False
            If Not VariableSupplyExtractAirDevices.IsValid Then Return False
            If Not ConstantSupplyExtractAirDevices.IsValid Then Return False
            If Not AdditionalSupplyExtractAirDevices.IsValid Then Return False
            If Not RoomControlOutputDevices.IsValid Then Return False
            If Not RoomControlInputDevices.IsValid Then Return False

            Return Validations.isValid
        End Get
    End Property

    ''' <summary>
    ''' Built once from the seven cached cross validations. OnWizardDataChanged sets the field to
    ''' Nothing on an "ExtItemSelectionType" change, and the next access rebuilds the collection
    ''' from the same cached Validation objects.
    ''' </summary>
    Public ReadOnly Property Validations() As ValidationCollection Implements IValidatableData.Validations
        Get
            If _Validations Is Nothing Then
                _Validations = New ValidationCollection({LabRmfValidation,
                                                        ClrRmfValidation,
                                                        LabTamValidation,
                                                        ClrTamValidation,
                                                        ControllerCountValidation,
                                                        VolumeflowShearOutputValidation,
                                                        VolumeflowShearInputValidation})
            End If
            Return _Validations
        End Get
    End Property

    Public Sub ResetValidations() Implements IValidatableData.ResetValidations
        Throw New NotImplementedException("IValidatableData.ResetValidations not implemented!")
    End Sub

    ''' <summary>
    ''' Rule keyed "RmfRequired"/"LAB". It passes when an FH fume cupboard exists, when the room
    ''' control type is INPUT, or when RmfExists is True. It fails only when there is no FH fume
    ''' cupboard, the type is not INPUT and no device carries an Rmf or TAM function.
    ''' </summary>
    Private ReadOnly Property LabRmfValidation As Validation
        Get
            If _LabRmfValidation Is Nothing Then
                _LabRmfValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                    {"RmfRequired", "LAB"},
                                                    Function() Not (Not FumeCupboardWithFHExists AndAlso Not ControlTypeData.INPUT.Equals(Room.ControlType)) OrElse RmfExists,
                                                    False)
            End If
            Return _LabRmfValidation
        End Get
    End Property

    ''' <summary>
    ''' Same rule as LabRmfValidation with OUTPUT in place of INPUT. For any room control type at
    ''' least one of the two checks applies unless an FH fume cupboard exists.
    ''' </summary>
    Private ReadOnly Property ClrRmfValidation As Validation
        Get
            If _ClrRmfValidation Is Nothing Then
                _ClrRmfValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                    {"RmfRequired", "CLR"},
                                                    Function() Not (Not FumeCupboardWithFHExists AndAlso Not ControlTypeData.OUTPUT.Equals(Room.ControlType)) OrElse RmfExists,
                                                    False)
            End If
            Return _ClrRmfValidation
        End Get
    End Property

    ''' <summary>
    ''' Mirror of the Rmf rules. Here the requirement is triggered by the presence of an FH fume
    ''' cupboard, and it is met only by a TAM function.
    ''' </summary>
    Private ReadOnly Property LabTamValidation As Validation
        Get
            If _LabTamValidation Is Nothing Then
                ' Fails only when all three hold: an FH fume cupboard exists, the control type is
                ' not INPUT, and TamExists is False.
                _LabTamValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                    {"TamRequired", "LAB"},
                                                    Function() Not (FumeCupboardWithFHExists AndAlso Not ControlTypeData.INPUT.Equals(Room.ControlType)) OrElse TamExists,
                                                    False)
            End If
            Return _LabTamValidation
        End Get
    End Property

    ''' <summary>
    ''' Same rule as LabTamValidation with OUTPUT in place of INPUT.
    ''' </summary>
    Private ReadOnly Property ClrTamValidation As Validation
        Get
            If _ClrTamValidation Is Nothing Then
                _ClrTamValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                    {"TamRequired", "CLR"},
                                                    Function() Not (FumeCupboardWithFHExists AndAlso Not ControlTypeData.OUTPUT.Equals(Room.ControlType)) OrElse TamExists,
                                                    False)
            End If
            Return _ClrTamValidation
        End Get
    End Property

    ''' <summary>
    ''' Passes when GetControllerCount returns 24 or fewer, or when the room system is not EASYLAB.
    ''' Example: 20 fume cupboards plus 5 room control input devices gives 25, which fails only
    ''' under EASYLAB.
    ''' </summary>
    Private ReadOnly Property ControllerCountValidation As Validation
        Get
            If _ControllerCountValidation Is Nothing Then
                _ControllerCountValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                       {"ControllerCount"},
                                                        Function() GetControllerCount() <= 24 OrElse Not SystemData.EASYLAB.Equals(_room.System),
                                                        False)
            End If
            Return _ControllerCountValidation
        End Get
    End Property

    ''' <summary>
    ''' Passes when the room's volume flow shear is exactly 0.0, when the control type is not INPUT,
    ''' or when at least one room control output device exists. So a nonzero shear in an INPUT room
    ''' needs an output device.
    ''' </summary>
    Private ReadOnly Property VolumeflowShearOutputValidation As Validation
        Get
            If _VolumeflowShearOutputValidation Is Nothing Then
                _VolumeflowShearOutputValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                       {"VFShearRequiresOutput"},
                                                        Function() _room.VolumeFlowShear = 0.0 OrElse Not ControlTypeData.INPUT.Equals(Room.ControlType) OrElse _outputDevices.Count > 0,
                                                        False)
            End If
            Return _VolumeflowShearOutputValidation
        End Get
    End Property

    ''' <summary>
    ''' Counterpart for OUTPUT rooms, which need at least one room control input device when the
    ''' shear is nonzero.
    ''' </summary>
    Private ReadOnly Property VolumeflowShearInputValidation As Validation
        Get
            If _VolumeflowShearInputValidation Is Nothing Then
                _VolumeflowShearInputValidation = New Validation(Validation.ValidationType.CrossValidation,
                                                       {"VFShearRequiresInput"},
                                                        Function() _room.VolumeFlowShear = 0.0 OrElse Not ControlTypeData.OUTPUT.Equals(Room.ControlType) OrElse _inputDevices.Count > 0,
                                                        False)
            End If
            Return _VolumeflowShearInputValidation
        End Get
    End Property

    ''' <summary>
    ''' Default property, so wizardData(DataType.ROOM) returns the validations for one tab. While
    ''' the object is not disposed, every access rebuilds all seven entries, so the result always
    ''' reflects the current collections. After Dispose only the requested key is filled, with an
    ''' empty collection.
    ''' </summary>
    Default Public ReadOnly Property ValidationsByType(ByVal t As DataType) As ValidationCollection
        Get
            If _ValidationsByType Is Nothing Then
                _ValidationsByType = New Dictionary(Of DataType, ValidationCollection)
            End If
            ' Dispose sets the collection fields to Nothing, so the entries must not be rebuilt
            ' from them afterwards.
            If Not myRessourcesDisposed Then
                ' The room tab also shows the controller count rule, because it depends on the
                ' room's system as well as on the device quantities.
                _ValidationsByType(DataType.ROOM) = New ValidationCollection(_room.Validations, {ControllerCountValidation})
                _ValidationsByType(DataType.FUME_CUPBOARDS) = _fumeCupboards.Validations
                _ValidationsByType(DataType.VARIABLE_DEVICES) = _variableDevices.Validations
                _ValidationsByType(DataType.CONSTANT_DEVICES) = _constantDevices.Validations
                _ValidationsByType(DataType.ADDITIONAL_DEVICES) = _additionalDevices.Validations
                ' The output and input tabs add the Rmf rules and their volume flow shear rule on
                ' top of the collection's own validations. A missing Rmf or TAM device therefore
                ' shows on those tabs.
                _ValidationsByType(DataType.OUTPUT_DEVICES) = New ValidationCollection(_outputDevices.Validations.Validations, {LabRmfValidation, ClrRmfValidation, VolumeflowShearOutputValidation})
                _ValidationsByType(DataType.INPUT_DEVICES) = New ValidationCollection(_inputDevices.Validations.Validations, {LabRmfValidation, ClrRmfValidation, VolumeflowShearInputValidation})
            Else
                _ValidationsByType(t) = New ValidationCollection()
            End If
            Return _ValidationsByType(t)
        End Get
    End Property

    ''' <summary>
    ''' The setter raises a notification only on a real change, under the name "SelectedPanel".
    ''' OnWizardDataChanged lists that name among the non-device names, so switching tabs can
    ''' trigger a recalculation.
    ''' </summary>
    Public Property SelectedDataIndex As Integer Implements ITabbedData.SelectedDataIndex
        Get
            Return _selectedPanel
        End Get
        Set(ByVal Value As Integer)
            If _selectedPanel <> Value Then
                _selectedPanel = Value
                OnWizardDataChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SelectedPanel"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Maps the tab index to the object whose validations the tab displays. Indices 6 and 7 swap
    ''' their collections when the room control type is OUTPUT: index 6 then returns the output
    ''' devices and index 7 the input devices.
    ''' </summary>
    Public ReadOnly Property SelectedData As IValidatableData Implements ITabbedData.SelectedData
        Get
            Select Case SelectedDataIndex
                Case cProjectSettingsIndex
                    Return ProjectSettings
                Case cRoomIndex
                    Return Room
                Case cFumeCupboardsIndex
                    Return FumeCupboards
                Case cVariableSupplyExtractAirDevicesIndex
                    Return VariableSupplyExtractAirDevices
                Case cConstantSupplyExtractAirDevicesIndex
                    Return ConstantSupplyExtractAirDevices
                Case cAdditionalSupplyExtractAirDevicesIndex
                    Return AdditionalSupplyExtractAirDevices
                Case cRoomControlInputDevicesIndex
                    If Not Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
                        Return RoomControlInputDevices
                    Else
                        Return RoomControlOutputDevices
                    End If
                Case cRoomControlOutputDevicesIndex
                    If Not Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
                        Return RoomControlOutputDevices
                    Else
                        Return RoomControlInputDevices
                    End If
                ' Any index outside 0 to 7 yields Nothing, so callers must handle a missing
                ' selection.
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Fixed at 8, matching the index constants 0 to 7 used by SelectedData.
    ''' </summary>
    Public ReadOnly Property DataCount As Integer Implements ITabbedData.DataCount
        Get
            Return 8
        End Get
    End Property

    Public ReadOnly Property Room As RoomData
        Get
            Return _room
        End Get
    End Property

    ''' <summary>
    ''' Created on first access. Its validity members return fixed values, so the settings tab
    ''' always reports as invalid and requiring an immediate solution.
    ''' </summary>
    Public ReadOnly Property ProjectSettings As ProjectSettingDataObject
        Get
            If _Settings Is Nothing Then
                _Settings = New ProjectSettingDataObject
            End If
            Return _Settings
        End Get
    End Property

    ''' <summary>
    ''' These accessors return the fields directly, without the lazy creation the wrapper properties
    ''' perform. They are Nothing after Dispose.
    ''' </summary>
    Public ReadOnly Property FumeCupboards As SupplyExtractAirDataCollection(Of FumeCupboardData)
        Get
            Return _fumeCupboards
        End Get
    End Property

    Public ReadOnly Property ConstantSupplyExtractAirDevices As SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData)
        Get
            Return _constantDevices
        End Get
    End Property

    Public ReadOnly Property VariableSupplyExtractAirDevices As SupplyExtractAirDataCollection(Of VariableSupplyExtractAirData)
        Get
            Return _variableDevices
        End Get
    End Property

    Public ReadOnly Property AdditionalSupplyExtractAirDevices As SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData)
        Get
            Return _additionalDevices
        End Get
    End Property

    Public ReadOnly Property RoomControlOutputDevices As RoomControlInputOutputDataCollection(Of RoomControlOutputData)
        Get
            Return _outputDevices
        End Get
    End Property

    Public ReadOnly Property RoomControlInputDevices As RoomControlInputOutputDataCollection(Of RoomControlInputData)
        Get
            Return _inputDevices
        End Get
    End Property

    ''' <summary>
    ''' True as soon as any output or input device has TAM_LAB or TAM_CLR as its additional
    ''' function. An empty pair of collections yields False.
    ''' </summary>
    Public ReadOnly Property TamExists As Boolean
        Get
            For Each dev As RoomControlOutputData In RoomControlOutputDevices
                If AdditionalFunctionData.TAM_LAB.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.TAM_CLR.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
            Next

            For Each dev As RoomControlInputData In RoomControlInputDevices
                If AdditionalFunctionData.TAM_LAB.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.TAM_CLR.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Broader than TamExists: the LAB_RMF, CLR_RMF, TAM_LAB and TAM_CLR functions all count. So
    ''' any device that makes TamExists True also makes RmfExists True.
    ''' </summary>
    Public ReadOnly Property RmfExists As Boolean
        Get
            For Each dev As RoomControlOutputData In RoomControlOutputDevices
                If AdditionalFunctionData.LAB_RMF.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.CLR_RMF.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.TAM_LAB.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.TAM_CLR.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
            Next

            For Each dev As RoomControlInputData In RoomControlInputDevices
                If AdditionalFunctionData.LAB_RMF.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.CLR_RMF.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.TAM_LAB.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
                If AdditionalFunctionData.TAM_CLR.Equals(dev.AdditionalFunction) Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Looks for a fume cupboard whose order code part "05", option "01", has a current signature
    ''' key starting with "FH". Entries with a missing order code, part or option are skipped
    ''' instead of failing.
    ''' </summary>
    Public ReadOnly Property FumeCupboardWithFHExists As Boolean
        Get
            For Each fc As FumeCupboardData In FumeCupboards
                If fc Is Nothing OrElse fc.OrderCode Is Nothing Then
                    Continue For
                End If

                Dim part05 As IOrderCodePart = fc.OrderCode.GetPart("05")
                If part05 Is Nothing Then
                    Continue For
                End If

                Dim part05Option01 As IOrderCodeOption = part05.GetOption("01")
                If part05Option01 Is Nothing Then
                    Continue For
                End If

                ' CurrentSignature is not checked for Nothing here, so a present option is
                ' expected to carry a signature.
                Dim part05Option01SignaturKey As String = part05Option01.CurrentSignature.SignaturKey

                If part05Option01SignaturKey.StartsWith("FH") Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' AllDevices builds a fresh list on each call, so this count costs one full pass over all six
    ''' collections.
    ''' </summary>
    Public ReadOnly Property AllDevicesCount As Integer
        Get
            Return AllDevices.Count
        End Get
    End Property

    ''' <summary>
    ''' Each access creates a new calculator and initialises it from this object. No instance is
    ''' cached, and results reflect the state at the moment of access.
    ''' </summary>
    Public ReadOnly Property BalanceCalculator As RoomBalance.IRoomBalanceCalculator
        Get
            Dim calculator As IRoomBalanceCalculator = New RoomBalance.RoomBalanceCalculator()
            calculator.Init(Me)
            Return calculator
        End Get
    End Property

    ''' <summary>
    ''' False while any of the room or collection fields is Nothing, such as after Dispose.
    ''' OnWizardDataChanged uses it to ignore events until every field exists.
    ''' </summary>
    Private ReadOnly Property IsInitialized As Boolean
        Get
            Return _room IsNot Nothing AndAlso
               _fumeCupboards IsNot Nothing AndAlso
               _variableDevices IsNot Nothing AndAlso
               _constantDevices IsNot Nothing AndAlso
               _additionalDevices IsNot Nothing AndAlso
               _outputDevices IsNot Nothing AndAlso
               _inputDevices IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Builds an XML element with per-category device counts for commissioning. Every device from
    ''' AllDevices is tested against order code parts and options by signature key. A missing part
    ''' or option yields Nothing through "?.", and a set literal's Contains(Nothing) is False, so
    ''' such devices are not counted for that category.
    ''' </summary>
    Public ReadOnly Property SystemXMLCamosCommissioning As Xml.Linq.XElement
        Get
            Dim ELABFC As Integer = 0
            Dim ELABRSRE As Integer = 0
            Dim ELABSCEC As Integer = 0
            Dim ELABPC As Integer = 0
            Dim TVREx As Integer = 0
            Dim TVREx_TE As Integer = 0
            Dim TVREx_S1 As Integer = 0
            Dim VARYCONTROL As Integer = 0
            Dim EMIPBase As Integer = 0
            Dim EMIPAdd As Integer = 0
            Dim EMBack As Integer = 0
            ' Each device's OrderCode is dereferenced without a null check, so every device here
            ' is expected to have an order code.
            For Each device As AbstractSupplyExtractAirData In AllDevices()
                Dim orderCode As IOrderCode = device.OrderCode

                ' The literal sets turn each test into an equality check that tolerates a missing
                ' key. For example, a device whose part "12" option "00" key is "FH" adds one to
                ' ELABFC, which is emitted as the "ELABFH" element.
                If {"FH"}.Contains(orderCode.GetPart("12")?.GetOption("00")?.CurrentSignature.SignaturKey) Then
                    ELABFC += 1
                End If
                If {"RS", "RE"}.Contains(orderCode.GetPart("12")?.GetOption("01")?.CurrentSignature.SignaturKey) Then
                    ELABRSRE += 1
                End If
                If {"SC", "EC"}.Contains(orderCode.GetPart("12")?.GetOption("03")?.CurrentSignature.SignaturKey) Then
                    ELABSCEC += 1
                End If
                ' "And" rather than "AndAlso" evaluates both tests. A device counts only when part
                ' "12" option "01" is "PC" and part "04" option "01" is "Elab".
                If {"PC"}.Contains(orderCode.GetPart("12")?.GetOption("01")?.CurrentSignature.SignaturKey) And {"Elab"}.Contains(orderCode.GetPart("04")?.GetOption("01")?.CurrentSignature.SignaturKey) Then
                    ELABPC += 1
                End If
                ' Nullable Boolean: if part "04" option "01" is missing, both sides are Nothing
                ' and so is the result. For a present key, it is True when the key starts with
                ' "TE" or "S1".
                Dim isTEorS1 As Boolean? = orderCode.GetPart("04")?.GetOption("01")?.CurrentSignature.SignaturKey.StartsWith("TE") Or orderCode.GetPart("04")?.GetOption("01")?.CurrentSignature.SignaturKey.StartsWith("S1")
                ' The three TVR-Ex blocks split those devices by their part "04" option "01" key:
                ' keys starting with "TE", keys starting with "S1", and any other key.
                ' GetValueOrDefault drops devices with no key, because Not Nothing stays Nothing.
                If {"TVR-Ex"}.Contains(orderCode.SerieAlias) Then
                    Dim _TVREx As Boolean? = (Not isTEorS1)
                    If _TVREx.GetValueOrDefault = True Then
                        TVREx += 1
                    End If
                End If
                If {"TVR-Ex"}.Contains(orderCode.SerieAlias) Then
                    Dim _TVREx_TE As Boolean? = (orderCode.GetPart("04")?.GetOption("01")?.CurrentSignature.SignaturKey.StartsWith("TE"))
                    If _TVREx_TE.GetValueOrDefault = True Then
                        TVREx_TE += 1
                    End If
                End If
                If {"TVR-Ex"}.Contains(orderCode.SerieAlias) Then
                    Dim _TVREx_S1 As Boolean? = (orderCode.GetPart("04")?.GetOption("01")?.CurrentSignature.SignaturKey.StartsWith("S1"))
                    If _TVREx_S1.GetValueOrDefault = True Then
                        TVREx_S1 += 1
                    End If
                End If
                ' Counts every device whose part "04" option "01" key is not "Elab", including
                ' devices where that option is missing.
                If Not {"Elab"}.Contains(orderCode.GetPart("04")?.GetOption("01")?.CurrentSignature.SignaturKey) Then
                    VARYCONTROL += 1
                End If

                ' Note the option keys "2" and "3" here and "1" below, which are not the two-digit
                ' keys used above. A device counts when part "13" option "2" is "I" or "R".
                If {"I"}.Contains(orderCode.GetPart("13")?.GetOption("2")?.CurrentSignature.SignaturKey) Or
                   {"R"}.Contains(orderCode.GetPart("13")?.GetOption("2")?.CurrentSignature.SignaturKey) Then
                    EMIPBase += 1
                End If
                ' Each match adds 2, not 1. It requires part "12" option "1" to be "RE", part "13"
                ' option "2" to be "B" and part "13" option "3" to be "Z".
                If {"RE"}.Contains(orderCode.GetPart("12")?.GetOption("1")?.CurrentSignature.SignaturKey) And {"B"}.Contains(orderCode.GetPart("13")?.GetOption("2")?.CurrentSignature.SignaturKey) And {"Z"}.Contains(orderCode.GetPart("13")?.GetOption("3")?.CurrentSignature.SignaturKey) Then
                    EMBack += 2
                End If
            Next

            Dim xe = New Xml.Linq.XElement("CamosCommissioning")
            xe.Add(New Xml.Linq.XElement("ELABFH", ELABFC))
            xe.Add(New Xml.Linq.XElement("ELABRSRE", ELABRSRE))
            xe.Add(New Xml.Linq.XElement("ELABSCEC", ELABSCEC))
            xe.Add(New Xml.Linq.XElement("ELABPC", ELABPC))
            ' The three TVR-Ex counters are emitted as one sum. Example: one TVR-Ex device with
            ' key "TE1", one with "S10" and two with "AB" give 1 + 1 + 2 = 4.
            xe.Add(New Xml.Linq.XElement("TVREx", TVREx + TVREx_TE + TVREx_S1))
            xe.Add(New Xml.Linq.XElement("VARYCONTROL", VARYCONTROL))
            xe.Add(New Xml.Linq.XElement("EMIPBase", EMIPBase))
            xe.Add(New Xml.Linq.XElement("EMIPAdd", EMIPAdd))
            xe.Add(New Xml.Linq.XElement("EMBACMOD", EMBack))
            ' These last two elements are written with the fixed value 1 whatever the devices are.
            xe.Add(New Xml.Linq.XElement("LCInstruction", 1))
            xe.Add(New Xml.Linq.XElement("LCOnSitePlanning", 1))

            Return xe
        End Get
    End Property


#End Region

#Region "Indizes"

    ''' <summary>
    ''' Tab indices used by SelectedData and stored in _selectedPanel. Their count matches
    ''' DataCount.
    ''' </summary>
    Public Const cProjectSettingsIndex As Integer = 0
    Public Const cRoomIndex As Integer = 1
    Public Const cFumeCupboardsIndex As Integer = 2
    Public Const cVariableSupplyExtractAirDevicesIndex As Integer = 3
    Public Const cConstantSupplyExtractAirDevicesIndex As Integer = 4
    Public Const cAdditionalSupplyExtractAirDevicesIndex As Integer = 5
    Public Const cRoomControlInputDevicesIndex As Integer = 6
    Public Const cRoomControlOutputDevicesIndex As Integer = 7

#End Region

#Region "Constants"

    ''' <summary>
    ''' Compared with each order code's PlugInName to tell the wizard's own product data apart from
    ''' the "GENERIC_ADAPTER" data.
    ''' </summary>
    Private Const _WizardName As String = "LabControl"

#End Region

#Region "Fields"

    ''' <summary>
    ''' The wizard's own dirty flag. IsDirty and IsDirtyInternal combine it with the dirty flags of
    ''' the room and the collections.
    ''' </summary>
    <NonSerialized()>
    Private _isDirty As Boolean

    <NonSerialized()>
    Protected _IsDirtyToProject As Boolean

    Private _Identifier As Guid = Guid.NewGuid()

    ''' <summary>
    ''' Persisted, so the last selected tab is restored after a load.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Private _selectedPanel As Integer

    ''' <summary>
    ''' Persisted so that SynchronizeWithProject runs its reconciliation only once per wizard data.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Private _IsSynchronizedWithProject As Boolean = False

    ''' <summary>
    ''' Cache read through RoomBalanceOverview. It is replaced on every recalculation and cleared by
    ''' Dispose.
    ''' </summary>
    <NonSerialized>
    Private _roomBalanceOverview As IEnumerable(Of IStaticBalance)

    ''' <summary>
    ''' Both previous results start as False. The first valid or savable result therefore differs
    ''' from them and is published.
    ''' </summary>
    <NonSerialized>
    Private _previousValidationResult As Boolean

    <NonSerialized>
    Private _previousSavabilityResult As Boolean

    ''' <summary>
    ''' Each rule is created lazily by its property. It is cached so that Validations and
    ''' ValidationsByType share the same instance.
    ''' </summary>
    <NonSerialized>
    Private _LabRmfValidation As Validation

    <NonSerialized>
    Private _ClrRmfValidation As Validation

    <NonSerialized>
    Private _LabTamValidation As Validation

    <NonSerialized>
    Private _ClrTamValidation As Validation

    <NonSerialized>
    Private _ControllerCountValidation As Validation

    <NonSerialized>
    Private _VolumeflowShearOutputValidation As Validation

    <NonSerialized>
    Private _VolumeflowShearInputValidation As Validation

    ''' <summary>
    ''' Set to Nothing when "ExtItemSelectionType" changes, which forces Validations to rebuild the
    ''' collection.
    ''' </summary>
    <NonSerialized>
    Private _Validations As ValidationCollection

    ''' <summary>
    ''' Set to Nothing when "ControlType" changes. ValidationsByType recreates the dictionary on its
    ''' next access.
    ''' </summary>
    <NonSerialized>
    Private _ValidationsByType As Dictionary(Of DataType, ValidationCollection)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates the room and all six collections. Each WithEvents assignment attaches
    ''' OnWizardDataChanged at once, and IsInitialized stays False until the last field is set.
    ''' </summary>
    Public Sub New()
        ' The room comes first. Events raised before the collections exist are dropped by the
        ' IsInitialized check.
        _room = New RoomData()
        _fumeCupboards = New SupplyExtractAirDataCollection(Of FumeCupboardData)
        _variableDevices = New SupplyExtractAirDataCollection(Of VariableSupplyExtractAirData)
        _constantDevices = New SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData)
        _additionalDevices = New SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData)
        ' The room control collections receive Me as their owner, as do the lazy creations in the
        ' wrapper properties.
        _outputDevices = New RoomControlOutputDataCollection(Of RoomControlOutputData)(Me)
        _inputDevices = New RoomControlInputDataCollection(Of RoomControlInputData)(Me)
    End Sub

#End Region

#Region "Methods"

    Public Sub RemoveEventHandlers()
    End Sub

    ''' <summary>
    ''' Routes a device to its collection by comparing its exact runtime type. An instance of a
    ''' subclass of these types matches no branch and is not added.
    ''' </summary>
    Public Sub addSupplyExtractAirDevice(ByVal supplyExtractAirDevice As AbstractSupplyExtractAirData)
        ' The type is read without a null check, so a Nothing argument raises an exception here.
        Dim devClass = supplyExtractAirDevice.[GetType]()
        If devClass = GetType(FumeCupboardData) Then
            _fumeCupboards.Add(CType(supplyExtractAirDevice, FumeCupboardData))

        ElseIf devClass = GetType(VariableSupplyExtractAirData) Then
            _variableDevices.Add(CType(supplyExtractAirDevice, VariableSupplyExtractAirData))

        ElseIf devClass = GetType(ConstantSupplyExtractAirData) Then
            _constantDevices.Add(CType(supplyExtractAirDevice, ConstantSupplyExtractAirData))
        ElseIf devClass = GetType(AdditionalSupplyExtractAirData) Then
            _additionalDevices.Add(CType(supplyExtractAirDevice, AdditionalSupplyExtractAirData))
        ElseIf devClass = GetType(RoomControlOutputData) Then
            _outputDevices.Add(CType(supplyExtractAirDevice, RoomControlOutputData))
        ElseIf devClass = GetType(RoomControlInputData) Then
            _inputDevices.Add(CType(supplyExtractAirDevice, RoomControlInputData))
        Else
            'This code area should have never been reached.
            'Instead of throwing an exception, try to do nothing, please.
        End If

        ' Recalculates with validDeviceExists True. Room control devices whose parts are still -1
        ' then get the remaining percentage. Room control devices always trigger the
        ' recalculation, other devices only when their flows allow a calculation.
        If IsCalculationPossible({supplyExtractAirDevice}) OrElse TypeOf supplyExtractAirDevice Is AbstractRoomControlInputOutputData Then
            recalculateOverview(1, True)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same exact-type routing as addSupplyExtractAirDevice, so an unmatched type removes
    ''' nothing.
    ''' </summary>
    Public Sub removeSupplyExtractAirDevice(ByVal supplyExtractAirDevice As AbstractSupplyExtractAirData)
        Dim devClass = supplyExtractAirDevice.[GetType]()
        If devClass = GetType(FumeCupboardData) Then
            _fumeCupboards.Remove(CType(supplyExtractAirDevice, FumeCupboardData))
        ElseIf devClass = GetType(VariableSupplyExtractAirData) Then
            _variableDevices.Remove(CType(supplyExtractAirDevice, VariableSupplyExtractAirData))
        ElseIf devClass = GetType(ConstantSupplyExtractAirData) Then
            _constantDevices.Remove(CType(supplyExtractAirDevice, ConstantSupplyExtractAirData))
        ElseIf devClass = GetType(AdditionalSupplyExtractAirData) Then
            _additionalDevices.Remove(CType(supplyExtractAirDevice, AdditionalSupplyExtractAirData))
        ElseIf devClass = GetType(RoomControlOutputData) Then
            _outputDevices.Remove(CType(supplyExtractAirDevice, RoomControlOutputData))
        ElseIf devClass = GetType(RoomControlInputData) Then
            _inputDevices.Remove(CType(supplyExtractAirDevice, RoomControlInputData))
        Else
            'This code area should have never been reached.
            'Instead of throwing an exception, try to do nothing, please.
        End If
        ' Always recalculates, whether or not a device was removed. Unlike adding, this leaves
        ' parts that are still -1 unfilled.
        recalculateOverview()
    End Sub

    ''' <summary>
    ''' Returns the device's position within its own collection, not within AllDevices.
    ''' </summary>
    Public Function indexOfSupplyExtractAirDevice(ByVal supplyExtractAirDevice As AbstractSupplyExtractAirData) As Integer
        Dim devClass = supplyExtractAirDevice.[GetType]()
        If devClass = GetType(FumeCupboardData) Then
            Return _fumeCupboards.IndexOf(CType(supplyExtractAirDevice, FumeCupboardData))
        ElseIf devClass = GetType(VariableSupplyExtractAirData) Then
            Return _variableDevices.IndexOf(CType(supplyExtractAirDevice, VariableSupplyExtractAirData))
        ElseIf devClass = GetType(ConstantSupplyExtractAirData) Then
            Return _constantDevices.IndexOf(CType(supplyExtractAirDevice, ConstantSupplyExtractAirData))
        ElseIf devClass = GetType(AdditionalSupplyExtractAirData) Then
            Return _additionalDevices.IndexOf(CType(supplyExtractAirDevice, AdditionalSupplyExtractAirData))
        ElseIf devClass = GetType(RoomControlOutputData) Then
            Return _outputDevices.IndexOf(CType(supplyExtractAirDevice, RoomControlOutputData))
        ElseIf devClass = GetType(RoomControlInputData) Then
            Return _inputDevices.IndexOf(CType(supplyExtractAirDevice, RoomControlInputData))
        Else
            'This code area should have never been reached.
            'Instead of throwing an exception, try to do nothing, please.
        End If
        ' Reached only for an unmatched type, which yields 0, the same value as the first
        ' position.
        Return 0
    End Function


    ''' <summary>
    ''' Central handler for PropertyChanged events from the room and every collection, and also
    ''' called directly by SelectedDataIndex and SetDirty. It decides whether to recalculate the
    ''' balance overview, invalidates cached validations, publishes messages and finally forwards
    ''' the event.
    ''' </summary>
    Private Sub OnWizardDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles _room.PropertyChanged, _fumeCupboards.PropertyChanged, _variableDevices.PropertyChanged, _constantDevices.PropertyChanged, _additionalDevices.PropertyChanged, _outputDevices.PropertyChanged, _inputDevices.PropertyChanged
        ' Skips events raised while the constructor or a load has not yet set every field, or
        ' after Dispose cleared them.
        If Not IsInitialized Then
            Return
        End If

        ' Device-related senders are room control devices themselves or the two room control
        ' collections. Events from any other sender, including the other collections, take the
        ' second branch.
        Dim isDevice As Boolean = TypeOf sender Is AbstractRoomControlInputOutputData OrElse TypeOf sender Is RoomControlInputDataCollection(Of RoomControlInputData) OrElse
                                  TypeOf sender Is RoomControlOutputDataCollection(Of RoomControlOutputData)

        If isDevice Then
            ' A Quantity change always recalculates. The name in the list below is never reached
            ' for it because this branch catches it first.
            If {"Quantity"}.Contains(e.PropertyName) Then
                recalculateOverview()
            ElseIf {"AirSupplyExtractPart", "AirSupplyExtractPartVRed", "AirSupplyExtractPartVInc", "OrderCode", "Quantity", "InputDevices", "VolumeflowMin", "VolumeflowMax", "DeviceVolumeflowMin", "DeviceVolumeflowMax"}.Contains(e.PropertyName) Then
                ' Flow-related changes recalculate only when every device's flows allow a
                ' calculation, so a half-edited device does not trigger one.
                If IsCalculationPossible(AllDevices) Then
                    recalculateOverview()
                End If
            End If
            'sender contains AbstractRoomControlInputOutputData
            'and property AirSupplyExtractPart has changed
        Else
            ' For other senders only the listed names matter, and a change from the room itself
            ' always recalculates. Any name outside the list, such as "ControlType", causes no
            ' recalculation here.
            If {"SelectedPanel", "Name", "IsImmediateSolutionRequired", "OrderCode", "ResultGrid", "ResultGridPartially", "ResultGridPrices", "RoomSize", "ShortDescription", "LongDescription", "RoomPressureControl", "SimultaneousnessControl", "CustomerName", "ControlPanel", "DeviceFunction", "DeviceRadiatedNoise", "DeviceGeneratedNoise", "ConnectionType", "ControllerTypeData", "VolumeflowTypeData", "IsValid", "IsImmediateSolutionRequired"}.Contains(e.PropertyName) Then
                If IsCalculationPossible(AllDevices) OrElse TypeOf sender Is RoomData Then
                    recalculateOverview()
                End If
            End If
        End If

        ' Runs after any recalculation. A control type change rebuilds the per-tab map on its next
        ' access, and an item selection type change rebuilds the overall collection.
        Select Case e.PropertyName
            Case "ControlType"
                _ValidationsByType = Nothing
            Case "ExtItemSelectionType"
                _Validations = Nothing
        End Select

        ' Both results are taken after the recalculation, so they include any volume flow changes
        ' it made.
        Dim curValidationResult = IsValid()
        Dim curSavabilityResult = Me.IsSavable

        ' A message is published when the result changes or whenever it is False. For example, a
        ' valid-to-valid change sends nothing, while every change during an invalid state sends a
        ' new message with False.
        If curValidationResult <> _previousValidationResult OrElse Not curValidationResult Then
            'only send once if invalid, otherwise each property change of some data triggers a change veto
            'warning before user wants to save data
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            notificationService.Publish(New ValidityChangedMessage(curValidationResult))
            _previousValidationResult = curValidationResult
        End If

        If curSavabilityResult <> _previousSavabilityResult OrElse Not curSavabilityResult Then
            'only send once if not savable, otherwise each property change of some data triggers a change veto
            'warning before user wants to save data
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            notificationService.Publish(New SavabilityChangedMessage(curSavabilityResult, Me))
            _previousSavabilityResult = curSavabilityResult
        End If

        ' Forwarded through the custom event, which logs the name and raises PropertyChanged with
        ' the original sender and arguments.
        RaiseEvent PropertyChangedWrapper(sender, e)
    End Sub

#End Region

#Region "ILabControlData"

    ''' <summary>
    ''' Reports True when the wizard itself, the room or any collection is dirty. Setting False
    ''' clears all of them through ResetDirty, while setting True marks only the wizard's own flag.
    ''' </summary>
    Public Overrides Property IsDirty As Boolean
        Get
            If IsDirtyInternal Then
                Return True
            End If
            Return _isDirty
        End Get
        Set(value As Boolean)
            If value Then
                _isDirty = value
            Else
                ResetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stays True after ResetDirty only if _IsDirtyToProject was set. Otherwise it follows the same
    ''' combined dirty state as IsDirty.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirtyToProject As Boolean
        Get
            Return _IsDirtyToProject OrElse IsDirtyInternal
        End Get
    End Property

    ''' <summary>
    ''' Checks the wizard flag, the room and each collection in turn, and stops at the first dirty
    ''' one.
    ''' </summary>
    Private ReadOnly Property IsDirtyInternal As Boolean
        Get
            If _isDirty Then
                Return True
            ElseIf _room.IsDirty Then
                Return True
            ElseIf _fumeCupboards.IsDirty Then
                Return True
            ElseIf _variableDevices.IsDirty Then
                Return True
            ElseIf _constantDevices.IsDirty Then
                Return True
            ElseIf _additionalDevices.IsDirty Then
                Return True
            ElseIf _outputDevices.IsDirty Then
                Return True
            ElseIf _inputDevices.IsDirty Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Marks the wizard dirty and routes the change name through OnWizardDataChanged, so the usual
    ''' recalculation and messaging rules apply.
    ''' </summary>
    Private Sub SetDirty(ByVal nameOfChangedProperty As String)
        _isDirty = True
        OnWizardDataChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(nameOfChangedProperty))
    End Sub

    ''' <summary>
    ''' Children are cleared first, then the wizard's own flag.
    ''' </summary>
    Public Sub ResetDirty()
        ResetDirtyInternal()
        _isDirty = False
    End Sub

    ''' <summary>
    ''' Each collection's flag is cleared, and then each device in it. A collection's flag alone
    ''' does not cover its members.
    ''' </summary>
    Private Sub ResetDirtyInternal()
        Room.ResetDirty()
        _fumeCupboards.ResetDirty()
        For Each data As FumeCupboardData In _fumeCupboards
            data.ResetDirty()
        Next

        _variableDevices.ResetDirty()
        For Each data As VariableSupplyExtractAirData In _variableDevices
            data.ResetDirty()
        Next

        _constantDevices.ResetDirty()
        For Each data As ConstantSupplyExtractAirData In _constantDevices
            data.ResetDirty()
        Next

        _additionalDevices.ResetDirty()
        For Each data As AdditionalSupplyExtractAirData In _additionalDevices
            data.ResetDirty()
        Next

        _outputDevices.ResetDirty()
        For Each data As RoomControlOutputData In _outputDevices
            data.ResetDirty()
        Next

        _inputDevices.ResetDirty()
        For Each data As RoomControlInputData In _inputDevices
            data.ResetDirty()
        Next
    End Sub

    ''' <summary>
    ''' Folds the combined dirty state into _isDirty before the children are cleared, so IsDirty
    ''' keeps returning what it returned before. Only the project flag is reset.
    ''' </summary>
    Public Overrides Sub ResetIsDirtyToProject()
        ' IsDirty reads the children as well, which is why this line must run before
        ' ResetDirtyInternal.
        _isDirty = IsDirty
        _IsDirtyToProject = False
        ResetDirtyInternal()
    End Sub

    ''' <summary>
    ''' Delegates to the private IsDataValid, which checks the room and every collection before the
    ''' wizard's own rules.
    ''' </summary>
    Public Overrides Function IsValid() As Boolean
        Return IsDataValid
    End Function

    ''' <summary>
    ''' Savable means that no part requires an immediate solution, which is a separate question from
    ''' validity.
    ''' </summary>
    Public Overrides Function IsSavable() As Boolean
        Return Not IsImmediateSolutionCurrentlyRequired
    End Function

    ''' <summary>
    ''' The title is stored as the room's short description, so renaming the wizard also changes the
    ''' room.
    ''' </summary>
    Public Overrides Property Title() As String
        Get
            Return Room.ShortDescription
        End Get
        Set(value As String)
            Room.ShortDescription = value
        End Set
    End Property

    Public Overrides ReadOnly Property WizardName() As String
        Get
            Return _WizardName
        End Get
    End Property

#End Region

#Region "IDataTreeItem"

    Public Property IsSynchronizedWithProject As Boolean
        Get
            Return _IsSynchronizedWithProject
        End Get
        Set
            _IsSynchronizedWithProject = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Created lazily by GetDeletedSubItems and returned as is.
    ''' </summary>
    Private _DeletedSubItems As List(Of Guid)

    Protected Overrides Function GetDeletedSubItems() As IEnumerable(Of Guid)
        If _DeletedSubItems Is Nothing Then
            _DeletedSubItems = New List(Of Guid)
        End If

        Return _DeletedSubItems
    End Function

    ''' <summary>
    ''' Reconciles the project sub items under this wizard's item with the current devices in three
    ''' passes. Existing sub items are first classified as updatable or to be deleted. Matched ones
    ''' are then updated, devices without a sub item get a new one, and finally the leftover sub
    ''' items are deleted. The obsoleteItem argument is not read.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(obsoleteItem As AbstractItem)
        ' Both services come from the service locator, so they must be registered before this
        ' runs.
        Dim projectService As IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim dataService As IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IDataService)()
        ' The wizard's own project item, whose Items are the existing sub items to reconcile.
        Dim projectItem As AbstractItem = projectService.GetItemById(Id)

        Dim data As Object = Nothing

        ' Collects the sub items to delete. Deletion waits until the end, so the update and create
        ' passes still see every item.
        Dim processedItems As New List(Of AbstractItem)

        'Get a copy of value, because it will consist removed devices.
        'NOTE: it is a shallow copy of AllDevices and NOT a deep copy!
        Dim supplyExtractAirDevices As List(Of AbstractSupplyExtractAirData) = AllDevices()

        'Which subitems has to be remove, updated or added. We store it here before we will touching the database.
        Dim updatableSubItems As New List(Of Tuple(Of AbstractItem, AbstractSupplyExtractAirData, Object))

        ' Starts with every device. Each updated device is removed from it, so whatever remains
        ' has no sub item yet and gets one created.
        Dim handledDevices As New List(Of AbstractSupplyExtractAirData)

        'Create TOOLS unit conversion object: the order codes' flows are "Volume flow in m³/h" in every unit setting
        Dim unit As clsUnits = New clsUnits("DE_m3ph")

        'For each child of the wizards item shall check if the underlying data is still needed
        For Each item As AbstractItem In projectItem.Items

            ' Stays Nothing unless a matching device is found, which marks the sub item for
            ' deletion. Only GenericProductData items can be matched, so sub items holding other
            ' data are always deleted and then recreated from their device.
            Dim sed As AbstractSupplyExtractAirData = Nothing
            Dim pc As IOrderCode = Nothing

            data = projectService.GetDataById(Of IProductData)(item.Id)
            'Check if the ordercode of the underlying device is still needed

            'if the ordercode is a generic data
            '-> get the pa value
            '-> that should be unique
            If TypeOf data Is GenericProductData Then
                ' Any exception during matching is swallowed and leaves sed as Nothing, so the sub
                ' item is deleted.
                Try
                    Dim productGroupTP As Business.Product.Objects.ITechnicalProperty = DirectCast(data, GenericProductData).Business.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"))


                    If data IsNot Nothing AndAlso TypeOf data Is GenericProductData Then
                        pc = DirectCast(data, GenericProductData).OrderCode
                    Else
                        pc = DirectCast(data, LabControlData).NewOrdercode
                    End If

                    'search for the corresponding data element in the list of devices
                    For Each sea As AbstractSupplyExtractAirData In supplyExtractAirDevices
                        ' A match needs the same Id, an exactly equal pressure value and matching
                        ' order codes according to IsItemsOrderCodeUpdated. Otherwise the sub item
                        ' is replaced.
                        If item.Id.Equals(sea.Id) Then
                            'just use the product if it's part of current lab configuration
                            Dim ordercode As IOrderCode = sea.OrderCode
                            ' PaValue is compared with "=" on the raw values, so even a tiny
                            ' difference in pressure fails the match.
                            If sea.PaValue = productGroupTP.Value AndAlso IsItemsOrderCodeUpdated(pc, ordercode) Then
                                sed = sea
                                Exit For
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If

            'The ordercode does not exists anymore in the list of ordercode
            'or the ordercode has changed so it has to be removed or updated
            If sed Is Nothing Then
                'mark it for deletion
                processedItems.Add(item)
            Else
                'mark it for update
                If data IsNot Nothing AndAlso TypeOf data Is GenericProductData Then
                    ' The tuple keeps the sub item, the device and the stored data, so the update
                    ' pass can work without another lookup.
                    updatableSubItems.Add(New Tuple(Of AbstractItem, AbstractSupplyExtractAirData, Object)(item, sed, DirectCast(data, GenericProductData)))
                Else
                    updatableSubItems.Add(New Tuple(Of AbstractItem, AbstractSupplyExtractAirData, Object)(item, sed, DirectCast(data, LabControlData)))
                End If
            End If
        Next

        'Adding new devices is necessary; the list of the remaining(not updatable) devices is a proposal of new devices to add
        handledDevices.AddRange(supplyExtractAirDevices)

        ' Update pass. The branch depends on the device's plug-in name, and devices from any other
        ' plug-in are left untouched and stay in handledDevices.
        For Each item In updatableSubItems
            Dim actionObj As AbstractItem
            Dim sed As AbstractSupplyExtractAirData
            actionObj = item.Item1
            sed = item.Item2

            ' For the wizard's own products the stored data is cast to LabControlData.
            If sed.OrderCode.PlugInName = _WizardName Then
                data = DirectCast(item.Item3, LabControlData)

                'Save the subitems attributes to the associated data element
                AddOrRemoveAdditionalDevice(data, sed)
                ' When the presentations differ, only parts 1 to 3 decide whether the data is
                ' reloaded. A difference in a later part keeps the existing data object, which
                ' SetDetailData then updates.
                If (Not DirectCast(data, LabControlData).NewOrdercode.CurrentPresentation.Equals(sed.OrderCode.CurrentPresentation)) Then
                    Dim differenceFlag As Boolean = False
                    For i As Integer = 1 To 3
                        If Not DirectCast(data, LabControlData).NewOrdercode.GetPart(i).CurrentPresentation.Equals(sed.OrderCode.GetPart(i).CurrentPresentation) Then
                            differenceFlag = True
                        End If
                    Next
                    If differenceFlag Then
                        Dim dataId As Guid = DirectCast(data, LabControlData).Id
                        Dim dataTitle As String = DirectCast(data, LabControlData).Title
                        data = dataService.GetDataBySerie(Of LabControlData)(New OrderCodeWrapper(sed.OrderCode), sed.OrderCode.PlugInName)
                        DirectCast(data, LabControlData).Id = dataId
                        DirectCast(data, LabControlData).Title = dataTitle
                    End If

                End If
                ' SetDetailData copies the device's flows, noise values, accessories, quantity and
                ' name onto the data and the sub item. The rule set is applied afterwards.
                SetDetailData(actionObj, DirectCast(data, LabControlData), sed)
                SetRuleSet(DirectCast(data, LabControlData), "Subproduct")

                projectService.UpdateData(DirectCast(data, LabControlData))

                'General devices remove it from adding list
                handledDevices.Remove(sed)
            ElseIf sed.OrderCode.PlugInName = "GENERIC_ADAPTER" Then
                Dim generic As GenericProductData
                generic = DirectCast(item.Item3, GenericProductData)
                If Not generic.OrderCode.CurrentPresentation.Equals(sed.OrderCode.CurrentPresentation) Then
                    Dim differenceFlag As Boolean = False
                    If DirectCast(generic, GenericProductData).OrderCode.GetPart("12")?.CurrentPresentation.Equals(sed.OrderCode.GetPart("12").CurrentPresentation) = False Then
                        differenceFlag = True
                    Else
                        For Each partIdx As Integer In {1, 2, 3}
                            If Not DirectCast(generic, GenericProductData).OrderCode.GetPart(partIdx).CurrentPresentation.Equals(sed.OrderCode.GetPart(partIdx).CurrentPresentation) Then
                                differenceFlag = True
                                Exit For
                            End If
                        Next
                    End If
                    If differenceFlag Then
                        Dim dataId As Guid = generic.Id
                        Dim dataTitle As String = generic.Title
                        generic = dataService.GetDataBySerie(Of GenericProductData)(New OrderCodeWrapper(sed.OrderCode), sed.OrderCode.PlugInName)
                        generic.Id = dataId
                        generic.Title = dataTitle
                    End If

                End If
                ' CInt rounds to the nearest integer, with halves going to the even value.
                generic.Quantity = CInt(sed.Quantity)
                If TypeOf actionObj Is ProductSubItem Then
                    DirectCast(actionObj, ProductSubItem).Title = sed.Name
                End If
                data = generic
                AddOrRemoveAdditionalDevice(data, sed)
                SetRuleSet(generic, "Subproduct")
                projectService.UpdateData(generic)

                'General devices remove it from adding list
                handledDevices.Remove(sed)
            End If
        Next

        'Add the left items(new devices)  
        For Each sed As AbstractSupplyExtractAirData In handledDevices
            ' settingType keeps the enum's default value when the device matches none of the
            ' listed types.
            Dim settingType As ProjectSetting.LabControlParts
            Dim genericData As GenericProductData
            ' Devices without an order code get no sub item.
            If sed.OrderCode IsNot Nothing Then
                If sed.OrderCode.PlugInName = _WizardName Then
                    ' The data is loaded by series from the device's order code, so a new sub item
                    ' starts from the catalogue's defaults before SetDetailData fills it.
                    data = dataService.GetDataBySerie(Of LabControlData)(New OrderCodeWrapper(sed.OrderCode), sed.OrderCode.PlugInName)
                    AddOrRemoveAdditionalDevice(data, sed)
                    SetRuleSet(DirectCast(data, LabControlData), "Subproduct")
                    Dim psi As ProductSubItem = projectService.CreateSubItem(Id, sed.Name, CInt(sed.Quantity), DirectCast(data, LabControlData), 1)

                    sed.Id = psi.Id
                    SetDetailData(psi, DirectCast(data, LabControlData), sed)
                    If TypeOf sed Is RoomControlInputData Then
                        settingType = ProjectSetting.LabControlParts.RoomControlInput

                    ElseIf TypeOf sed Is RoomControlOutputData Then
                        settingType = ProjectSetting.LabControlParts.RoomControlOutput

                    ElseIf TypeOf sed Is VariableSupplyExtractAirData Then
                        settingType = ProjectSetting.LabControlParts.VariableSupply
                    ElseIf TypeOf sed Is ConstantSupplyExtractAirData Then
                        settingType = ProjectSetting.LabControlParts.ConstantSupply

                    ElseIf TypeOf sed Is AdditionalSupplyExtractAirData Then
                        settingType = ProjectSetting.LabControlParts.AdditionalSupply

                    ElseIf TypeOf sed Is FumeCupboardData Then
                        settingType = ProjectSetting.LabControlParts.FumeCupboard
                    End If
                    ' The project-level settings for this device category are applied to the new
                    ' order code before the data is saved.
                    Dim projSetting As ProjectSetting = DirectCast(projectService.GetProjectItem.Settings(settingType.ToString()), ProjectSetting)
                    With DirectCast(data, LabControlData)
                        projSetting.ApplySettings(.NewOrdercode)
                    End With
                    projectService.UpdateData(DirectCast(data, LabControlData))

                Else
                    ' Generic products get their flow range written into part "08" options "01"
                    ' and "02" as display strings converted to the "Lsec" unit. The calculation
                    ' state is switched off while the values change and switched on again
                    ' afterwards.
                    data = dataService.GetDataBySerie(Of GenericProductData)(New OrderCodeWrapper(sed.OrderCode), sed.OrderCode.PlugInName)
                    genericData = DirectCast(data, GenericProductData)

                    genericData.Business.SetCalculationState(Business.Product.Objects.CalculationState.NoCalculation)
                    Dim volumeMin As String = unit.DisplayValue(sed.ContextualVolumeFlowMin, clsUnits.eUnit.Lsec)
                    Dim volumeMax As String = unit.DisplayValue(sed.ContextualVolumeFlowMax, clsUnits.eUnit.Lsec)
                    Dim volumeMin_Str As String = String.Empty
                    Dim volumeMax_Str As String = String.Empty
                    ' Room control devices can hold a minimum above their maximum. Their strings
                    ' are swapped so that option "01" receives the smaller value, for example 300
                    ' and 100 become 100 and 300.
                    If (TypeOf sed Is RoomControlInputData OrElse TypeOf sed Is RoomControlOutputData) AndAlso sed.ContextualVolumeFlowMin > sed.ContextualVolumeFlowMax Then
                        volumeMin_Str = volumeMax
                        volumeMax_Str = volumeMin
                    Else
                        volumeMin_Str = volumeMin
                        volumeMax_Str = volumeMax
                    End If

                    'Create an new data with the specified ordercode
                    genericData.Business.Ordercode.GetPart("08").GetOption("01").SetCurrentSignatureValue(volumeMin_Str.ToString(), True)
                    genericData.Business.Ordercode.GetPart("08").GetOption("02").SetCurrentSignatureValue(volumeMax_Str.ToString(), True)
                    ' The target flow and pressure are written into the two technical properties
                    ' read by SetOperatingValues, converted to the current unit system by
                    ' SetTarget.
                    SetTarget(EvaluateVolumeFlowToCalculate(sed), clsUnits.eUnit.Lsec, genericData.Business.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")))
                    SetTarget(sed.PaValue, clsUnits.eUnit.Pa, genericData.Business.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")))

                    genericData.Business.SetCalculationState(Business.Product.Objects.CalculationState.Calculated)
                    SetRuleSet(genericData, "Subproduct")

                    AddOrRemoveAdditionalDevice(data, sed)
                    Dim psi As ProductSubItem = projectService.CreateSubItem(Id, sed.Name, CInt(sed.Quantity), genericData, 1)
                    sed.Id = psi.Id
                    projectService.UpdateData(genericData)
                End If
            End If
        Next

        'Remove the left items(deleted devices)
        For Each c As AbstractItem In processedItems
            ' Deletions run last, after every update and creation has been saved.
            projectService.DeleteItem(c.Id)
        Next
    End Sub

    Private Sub SetTarget(ByVal sourceValue As Double, ByVal sourceUnit As clsUnits.eUnit, targetProperty As Business.Product.Objects.ITechnicalProperty)

        Dim TP As Business.Product.Objects.TechnicalProperty = DirectCast(targetProperty, Business.Product.Objects.TechnicalProperty)

        ' Unknown units pass the value through unchanged. Otherwise the value is converted from
        ' sourceUnit into the currently set unit system.
        TP.Value = If(sourceUnit = clsUnits.eUnit.Unknown, sourceValue, New clsUnits(GetCurrentMetric()).Value(sourceValue, sourceUnit))

    End Sub

    ''' <summary>
    ''' Reads the unit system from the unsaved settings, so a change the user has not saved yet
    ''' already applies. Any failure, such as a missing service, falls back to "DE_lps".
    ''' </summary>
    Private Function GetCurrentMetric() As String
        Dim _systemOfUnitsShortCut As String = "DE_lps"

        Try
            Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            _systemOfUnitsShortCut = settingsService.GetUnsavedSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
        Catch ex As Exception
            _systemOfUnitsShortCut = "DE_lps"
        End Try

        Return _systemOfUnitsShortCut
    End Function

    ''' <summary>
    ''' Adjusts accessory data for a device's product. The data parameter is ByRef but is not
    ''' reassigned here, and callers still see their own object.
    ''' </summary>
    Private Sub AddOrRemoveAdditionalDevice(ByRef data As Object, device As AbstractSupplyExtractAirData)
        ' The wizard's own fume cupboards get the "ControllerBeAdp21" accessory when their adapter
        ' is named "DeviceBeAdp21". Any other adapter clears the "Additional devices" group.
        If device.OrderCode.PlugInName = _WizardName Then
            If TypeOf device Is FumeCupboardData Then
                Dim conAdpt As ControlPanelAdapterData = DirectCast(device, FumeCupboardData).ControlPanelAdapter
                ' conAdpt is checked for Nothing first, so devices without an adapter go to the
                ' clearing branch.
                If conAdpt IsNot Nothing AndAlso conAdpt.Name.Equals("DeviceBeAdp21") Then
                    Dim moduleProvider As IModuleProvider = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IModuleProvider)(Tools.Interchange.OrderCode.eProductGroupType.LabControlAccessories.ToString)
                    ' Single throws unless exactly one group is named "Additional devices".
                    ' FirstOrDefault below yields Nothing when no accessory of that name exists.
                    Dim addAccessoryList = DirectCast(data, LabControlData).SpezificData.GetAccessoryData.Groups.Single(Function(acc) acc.Name = "Additional devices").Accessories
                    Dim addAccessoryDevice = addAccessoryList.Where(Function(addDev) addDev.Name = "ControllerBeAdp21")
                    Dim dev = moduleProvider.GetDataByOrderCode(addAccessoryDevice.FirstOrDefault.Ordercode)


                    DirectCast(data, LabControlData).AdditionalDeviceData = DirectCast(dev, LabControlAccessoriesData)
                    ' Map BE-Adp-21 back to FH
                    Dim addoCode = New OrderCodeWrapper(DirectCast(data, LabControlData).AdditionalDeviceData.OrderCode).GetOriginalOrderCode(Of IOrderCode)()
                    Dim addGroup = DirectCast(data, LabControlData).SpezificData.GetAccessoryData.Groups.Single(Function(acc) acc.Name = "Additional devices")
                    DirectCast(data, LabControlData).SetAccessoryOrderCodeByGroup(addGroup, addoCode)
                Else
                    ' Cleanup in case new device is not a parent
                    ' Sometimes old FH remains as subitem of changed CU device
                    Try
                        ' Products without that group throw here. The exception is ignored, and
                        ' the accessory group stays untouched.
                        Dim addGroup = DirectCast(data, LabControlData).SpezificData.GetAccessoryData.Groups.Single(Function(acc) acc.Name = "Additional devices")
                        DirectCast(data, LabControlData).SetAccessoryOrderCodeByGroup(addGroup, Nothing)
                    Catch ex As Exception
                        'Some controllers does not have additional devices therefore are not those accessory group available and Exception will thrown
                        'After reach this code (exception is not important to handle) other accessories will be add to data
                    End Try

                End If
            End If
        Else
            ' Generic products of fume cupboards and room control devices get their control panel
            ' and adapter accessories selected by AddAccessory. Other device types are not
            ' changed.
            If TypeOf device Is FumeCupboardData Then
                Dim conPan As ControlPanelData = DirectCast(device, FumeCupboardData).ControlPanel
                Dim conAdpt As ControlPanelAdapterData = DirectCast(device, FumeCupboardData).ControlPanelAdapter
                Dim listAccessory As New List(Of CYSADEX.Core.UI.IAccessoryGroup)
                LabControlWizardData.AddAccessory(data, conPan, listAccessory, conAdpt)
            ElseIf TypeOf device Is RoomControlOutputData Then
                Dim conPan As ControlPanelData = DirectCast(device, RoomControlOutputData).ControlPanel
                Dim conAdpt As ControlPanelAdapterData = DirectCast(device, RoomControlOutputData).ControlPanelAdapter
                Dim listAccessory As New List(Of CYSADEX.Core.UI.IAccessoryGroup)
                LabControlWizardData.AddAccessory(data, conPan, listAccessory, conAdpt)
            ElseIf TypeOf device Is RoomControlInputData Then
                Dim conPan As ControlPanelData = DirectCast(device, RoomControlInputData).ControlPanel
                Dim conAdpt As ControlPanelAdapterData = DirectCast(device, RoomControlInputData).ControlPanelAdapter
                Dim listAccessory As New List(Of CYSADEX.Core.UI.IAccessoryGroup)
                LabControlWizardData.AddAccessory(data, conPan, listAccessory, conAdpt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only on GenericProductData. The two groups are picked by fixed GroupId values. In each
    ''' group, the accessory whose order code string equals the panel's or the adapter's is
    ''' selected.
    ''' </summary>
    Private Shared Sub AddAccessory(data As Object, controlPanel As ControlPanelData, accessoryGroups As List(Of IAccessoryGroup), controlPanelAdapter As ControlPanelAdapterData)
        Dim ordercode As String = ""
        Dim _adapter As String = ""
        ' Any other data type leaves the accessories as they are.
        If TypeOf (data) Is GenericProductData Then

            ' SingleOrDefault adds Nothing to the list when the group is absent. The loop below
            ' reads GroupId from every entry, so both groups are expected to exist.
            Dim inputGroup As IAccessoryGroup = DirectCast(data, GenericProductData).GetAccessoryData.Groups.SingleOrDefault(Function(g) g.GroupId = Guid.Parse("{e722f547-f8ee-47d6-9646-0df5b3fc609b}"))
            accessoryGroups.Add(inputGroup)
            Dim inputGroupAdpt As IAccessoryGroup = DirectCast(data, GenericProductData).GetAccessoryData.Groups.SingleOrDefault(Function(g) g.GroupId = Guid.Parse("{5739fa01-d2fa-471b-8b43-eb0d54059439}"))
            accessoryGroups.Add(inputGroupAdpt)
            For Each accessory As IAccessoryGroup In accessoryGroups
                Select Case accessory.GroupId
                    Case Guid.Parse("{e722f547-f8ee-47d6-9646-0df5b3fc609b}")
                        If controlPanel IsNot Nothing Then
                            ordercode = controlPanel.OrdercodeAsString
                        End If
                        ' VB string "=" treats Nothing as an empty string. With no panel,
                        ' ordercode stays "" and matches accessories that have no order code.
                        ' SingleOrDefault throws when more than one accessory matches.
                        Dim OCtransform As IAccessory = accessory.Accessories.Where(Function(a) a.Ordercode?.OrderCodeAsString = ordercode).SingleOrDefault

                        ' When no accessory matches, nothing is selected and the group's current
                        ' selection remains.
                        If OCtransform IsNot Nothing Then
                            accessory.SelectOrdercode(If(OCtransform.Ordercode Is Nothing, Nothing, OCtransform.Ordercode.OrderCodeAsString))
                        Else
                            'input need to be add
                        End If
                    Case Guid.Parse("{5739fa01-d2fa-471b-8b43-eb0d54059439}")
                        If controlPanelAdapter IsNot Nothing Then
                            _adapter = controlPanelAdapter.OrdercodeAsString
                        End If
                        Dim OCtransform As IAccessory = accessory.Accessories.Where(Function(a) a.Ordercode?.OrderCodeAsString = _adapter).SingleOrDefault

                        If OCtransform IsNot Nothing Then
                            accessory.SelectOrdercode(If(OCtransform.Ordercode Is Nothing, Nothing, OCtransform.Ordercode.OrderCodeAsString))
                        Else
                            'input need to be add
                        End If
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' This method will be called when a device is added to the project
    ''' </summary>
    ''' <param name="child"></param>
    Public Overrides Sub SynchronizeWithChild(child As IData)
        ' Acts only when exactly one device has the child's Id. No match or duplicate Ids leave
        ' the devices unchanged.
        Dim filteredDevices = From device In AllDevices() Select device Where device.Id = child.Id
        Dim oc As IOrderCode = Nothing
        Dim data As Object = Nothing

        ' Count and Single each evaluate the query again over a fresh AllDevices list.
        If filteredDevices.Count = 1 Then
            Dim device = filteredDevices.Single()

            ' Generic children rename the device to their title, unless the title is Nothing, the
            ' placeholder "GENERIC_ADAPTER" or already equal. The flow and pressure are then
            ' aligned through SetOperatingValues.
            If TypeOf child Is GenericProductData Then
                data = DirectCast(child, GenericProductData)
                oc = DirectCast(data, GenericProductData).OrderCode

                Dim generic = DirectCast(data, GenericProductData).Title
                If generic IsNot Nothing AndAlso Not generic.Equals("GENERIC_ADAPTER") AndAlso Not device.Name.Equals(generic) Then
                    device.Name = DirectCast(data, GenericProductData).Title
                End If
                SetOperatingValues(DirectCast(data, GenericProductData), device)
            Else
                data = DirectCast(child, LabControlData)
                oc = DirectCast(data, LabControlData).NewOrdercode
                ' Blank titles are ignored, so a device never gets an empty name from here.
                If data IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(DirectCast(data, LabControlData).Title) AndAlso Not device.Name.Equals(DirectCast(data, LabControlData).Title) Then
                    device.Name = DirectCast(data, LabControlData).Title
                End If
            End If

            'update the device ordercode with the one of the child
            'should never happen according the documentation
            If Not device.OrderCode.CurrentPresentation.Equals(oc.CurrentPresentation) OrElse Not device.OrderCode.Serie.Equals(oc.Serie) Then
                'create a new ordercode from a fresh oc service
                'this is important because the oc state will otherwise be applied again - but it happens only in a certain environment :-)
                'therefore, create a new fresh orderCode before

                Dim orderCodeService As IOCService = OCService.GetInstance
                ' The device gets a new order code built from the child's state, so the two no
                ' longer share one order code object.
                device.OrderCode = orderCodeService.GetOrdercode(orderCodeService.GetState(oc))
            End If

            ' Repeats the rename for LabControlData with a weaker test. Here a title that is not
            ' Nothing is enough, even if it is blank.
            If TypeOf child Is LabControlData Then
                If DirectCast(data, LabControlData).Title IsNot Nothing AndAlso Not device.Name.Equals(DirectCast(data, LabControlData).Title) Then
                    device.Name = DirectCast(data, LabControlData).Title
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Aligns a generic product with its device. It fixes a reversed range in part "08", then
    ''' rewrites target flow and pressure when they differ beyond the tolerance.
    ''' </summary>
    Public Sub SetOperatingValues(data As GenericProductData, device As AbstractSupplyExtractAirData)
        Dim projectService As IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' The two technical properties are read by fixed Guid, the same ones SetTarget writes in
        ' CreateOrUpdateProductSubItems.
        Dim genericVolumeflow As Business.Product.Objects.ITechnicalProperty = data.Business.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"))
        Dim genericPaValue As Business.Product.Objects.ITechnicalProperty = data.Business.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"))

        Dim volumeflow As Business.Product.Objects.TechnicalProperty = DirectCast(genericVolumeflow, Business.Product.Objects.TechnicalProperty)
        Dim pavalue As Business.Product.Objects.TechnicalProperty = DirectCast(genericPaValue, Business.Product.Objects.TechnicalProperty)

        ' The flow to compare depends on the device's control mode. See
        ' EvaluateVolumeFlowToCalculate.
        Dim flowToCalculate As Double = EvaluateVolumeFlowToCalculate(device)


        Dim serieAlias As String = data.OrderCode.Serie

        ' The exception handler covers the range fix only. A failure here leaves the rest of the
        ' method to run.
        Try
            Dim min As IOrderCodeOption = data.OrderCode.GetPart("08").GetOption("01")
            Dim max As IOrderCodeOption = data.OrderCode.GetPart("08").GetOption("02")

            Dim minValue As Integer
            Dim maxValue As Integer

            ' Both values must parse as whole numbers. A presentation such as "120.5" fails, and
            ' the range is then left as it is.
            If Integer.TryParse(min.CurrentPresentation, minValue) AndAlso Integer.TryParse(max.CurrentPresentation, maxValue) Then

                ' Example: min 300 and max 100 are rewritten as min 100 and max 300, and the data
                ' is saved at once.
                If minValue > maxValue Then
                    min.SetCurrentSignatureValue(CDbl(maxValue), True)
                    max.SetCurrentSignatureValue(CDbl(minValue), True)
                    projectService.UpdateData(data)
                End If
            End If
        Catch ex As Exception
            'Exception when device will be deleted and Add-Dev remain in data (must be handle because of add or remove CU)
        End Try

        ' The stored flow is compared with the device flow in the current unit system, as SetTarget
        ' writes it, within 0.5. Example: 100 l/s gives 360 under m³/h, so a stored 360.3 counts as
        ' equal. For the listed series only the flow has to match. For all others the pressure must
        ' also lie within 0.5 Pa.
        ' Anything else writes flow and pressure back and recalculates, except for VFL-2014, which
        ' this method never rewrites.
        If (System.Math.Abs(volumeflow.Value - New clsUnits(GetCurrentMetric()).Value(flowToCalculate, clsUnits.eUnit.Lsec)) < 0.5) AndAlso ({"VME-Vari-2014", "VMR-Vari-2014", "VMRK-Vari-2014", "VME-Lab-2014", "VMR-Lab-2014", "VMRK-Lab-2014", "VMLK-Lab-2014"}.Contains(serieAlias) OrElse (System.Math.Abs(device.PaValue - pavalue.Value) < 0.5)) Then
            ' Actual flow in EPR is same as provided by LC, we do not change the setting in this case...

        Else
            ' VFL-2014 products never have their flow and pressure rewritten by this method.
            If serieAlias <> "VFL-2014" Then
                data.Business.SetCalculationState(Business.Product.Objects.CalculationState.NoCalculation)

                SetTarget(flowToCalculate, clsUnits.eUnit.Lsec, data.Business.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")))
                SetTarget(device.PaValue, clsUnits.eUnit.Pa, data.Business.TechnicalPropertiesByIdDict(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")))

                data.Business.SetCalculationState(Business.Product.Objects.CalculationState.Calculated)

                projectService.UpdateData(data)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Replaces every device Id equal to oldId and reports whether at least one was found.
    ''' </summary>
    Public Overrides Function NotifySubIdChanged(oldId As Guid, newId As Guid) As Boolean
        Dim devices = AllDevices()

        Dim result As Boolean = False

        For Each device In devices
            If oldId.Equals(device.Id) Then
                device.Id = newId
                result = True
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Remaps device Ids through the given dictionary, collection by collection. Ids not in the
    ''' dictionary are left unchanged.
    ''' </summary>
    Public Overrides Sub SynchronizeWizardsSubItems(idsMappingDict As Dictionary(Of Guid, Guid))

        ' Reused for every lookup. TryGetValue overwrites it each time, so no stale value is
        ' assigned.
        Dim newId As Guid = Guid.Empty

        'FumeCupboard
        If Me.FumeCupboards.Count > 0 Then
            ' The Count guards skip empty collections. The loops would do nothing for them anyway.
            For Each fc As FumeCupboardData In Me.FumeCupboards
                If (idsMappingDict.TryGetValue(fc.Id, newId)) Then
                    fc.Id = newId
                End If
            Next
        End If

        'ConstantSupplyExtractAirDevices
        If Me.ConstantSupplyExtractAirDevices.Count > 0 Then
            For Each cvf As ConstantSupplyExtractAirData In Me.ConstantSupplyExtractAirDevices
                If (idsMappingDict.TryGetValue(cvf.Id, newId)) Then
                    cvf.Id = newId
                End If
            Next
        End If

        'VariableSupplyExtractAirDevices
        If Me.VariableSupplyExtractAirDevices.Count > 0 Then
            For Each vvf As VariableSupplyExtractAirData In Me.VariableSupplyExtractAirDevices
                If (idsMappingDict.TryGetValue(vvf.Id, newId)) Then
                    vvf.Id = newId
                End If
            Next
        End If

        'AdditionalSupplyExtractAirDevices
        If Me.AdditionalSupplyExtractAirDevices.Count > 0 Then
            For Each addt As AdditionalSupplyExtractAirData In Me.AdditionalSupplyExtractAirDevices
                If (idsMappingDict.TryGetValue(addt.Id, newId)) Then
                    addt.Id = newId
                End If
            Next
        End If

        'RoomControlOutputDevices
        If Me.RoomControlOutputDevices.Count > 0 Then
            For Each rco As RoomControlOutputData In Me.RoomControlOutputDevices
                If (idsMappingDict.TryGetValue(rco.Id, newId)) Then
                    rco.Id = newId
                End If
            Next
        End If

        'RoomControlInputDevices
        If Me.RoomControlInputDevices.Count > 0 Then
            For Each rci As RoomControlInputData In Me.RoomControlInputDevices
                If (idsMappingDict.TryGetValue(rci.Id, newId)) Then
                    rci.Id = newId
                End If
            Next
        End If

    End Sub


#Region "LogicBegins"

    ''' <summary>
    ''' Public entry point for the balance recalculation. With the defaults, -1 parts are left
    ''' untouched, and only addSupplyExtractAirDevice passes True to fill them.
    ''' </summary>
    Public Sub recalculateOverview(Optional ByVal recursiveCall As Integer = 1, Optional ByVal validDeviceExists As Boolean = False)
        Dim securityExit As Boolean = False
        ' recursiveCall is handed on and increased with each pass, but no value of it ends the
        ' recursion.
        PrepareCalculation(recursiveCall, validDeviceExists)

    End Sub

    ''' <summary>
    ''' Computes the sub balances for the room's control type, caches them, and then gives each room
    ''' control device its share of the required air. If any device's flows changed, the whole pass
    ''' repeats, so it ends only with a pass that changes nothing.
    ''' </summary>
    Private Sub PrepareCalculation(recursiveCall As Integer, validDeviceExists As Boolean)
        Dim recursiveCalc As Boolean = False

        'Calculate overview
        Dim balances As IEnumerable(Of IBalance) = BalanceCalculator.GetSubBalances(_room.ControlType)

        ' The balances are copied into static snapshots, so later reads of RoomBalanceOverview do
        ' not call the calculator again.
        _roomBalanceOverview = ToStaticBalances(balances)

        'Calculate TerminalVolumeflow per Device device

        For Each Device As AbstractRoomControlInputOutputData In RoomControlOutputDevices
            ' A -1 part is set to 0 first, so that it is not counted in the sum. The max value
            ' then equals 100 minus the parts of all devices in the collection. Example: others at
            ' 40 and 30 give 100 - 40 - 30 - 0 = 30. Without the reset it would be 31.
            If Device.AirSupplyExtractPart = -1 AndAlso validDeviceExists Then
                Device.AirSupplyExtractPart() = 0
                Device.AirSupplyExtractPart() = GetAirSupplyExtractPartMaxValue(RoomControlOutputDevices, Device)
            End If
            If Device.AirSupplyExtractPartVInc = -1 AndAlso validDeviceExists Then
                Device.AirSupplyExtractPartVInc() = 0
                Device.AirSupplyExtractPartVInc() = GetAirSupplyExtractPartVIncMaxValue(RoomControlOutputDevices, Device)
            End If
            If Device.AirSupplyExtractPartVRed = -1 AndAlso validDeviceExists Then
                Device.AirSupplyExtractPartVRed() = 0
                Device.AirSupplyExtractPartVRed() = GetAirSupplyExtractPartVRedMaxValue(RoomControlOutputDevices, Device)
            End If

            ' RoomBalanceOverview returns the cache just set above, so no nested recalculation
            ' starts here.
            Dim requiredAir As IStaticBalance = getRequiredAir(Device, RoomBalanceOverview)
            ' setVolumeflowBy writes through the quiet setters. Its result only reports whether
            ' anything changed.
            Dim valuesChanged = setVolumeflowBy(Device, requiredAir)

            If valuesChanged Then
                recursiveCalc = True
            End If
        Next

        ' Input devices go through the same three fill steps and the same flow update, with parts
        ' summed over the input collection only.
        For Each Device As AbstractRoomControlInputOutputData In RoomControlInputDevices
            If Device.AirSupplyExtractPart = -1 AndAlso validDeviceExists Then
                Device.AirSupplyExtractPart() = 0
                Device.AirSupplyExtractPart() = GetAirSupplyExtractPartMaxValue(RoomControlInputDevices, Device)
            End If
            If Device.AirSupplyExtractPartVInc = -1 AndAlso validDeviceExists Then
                Device.AirSupplyExtractPartVInc() = 0
                Device.AirSupplyExtractPartVInc() = GetAirSupplyExtractPartVIncMaxValue(RoomControlInputDevices, Device)
            End If
            If Device.AirSupplyExtractPartVRed = -1 AndAlso validDeviceExists Then
                Device.AirSupplyExtractPartVRed() = 0
                Device.AirSupplyExtractPartVRed() = GetAirSupplyExtractPartVRedMaxValue(RoomControlInputDevices, Device)
            End If

            Dim requiredAir As IStaticBalance = getRequiredAir(Device, RoomBalanceOverview)
            Dim valuesChanged = setVolumeflowBy(Device, requiredAir)

            If valuesChanged Then
                recursiveCalc = True
            End If
        Next

        ' Any changed flow triggers another full pass with fresh balances, because the devices'
        ' new flows can change the balances.
        If recursiveCalc Then
            PrepareCalculation(recursiveCall + 1, validDeviceExists)
        End If
    End Sub

    ''' <summary>
    ''' Wraps each balance in a StaticBalance and collects them into a new list.
    ''' </summary>
    Private Function ToStaticBalances(balances As IEnumerable(Of IBalance)) As IEnumerable(Of IStaticBalance)
        Dim staticBalancesList As New List(Of IStaticBalance)

        For Each balance As IBalance In balances
            staticBalancesList.Add(New StaticBalance(balance))
        Next

        Return staticBalancesList
    End Function

    ''' <summary>
    ''' Both print methods build a new report object from the current state each time.
    ''' </summary>
    Public Overrides Function GetPrintHeaderObject() As DataTable
        Dim llData As LLRoomBalanceData

        Dim instance = New LLRoomBalanceData(Me)

        llData = instance

        Return llData.LLRoomDataHeaderTable
    End Function

    Public Overrides Function GetPrintDetailsObject() As List(Of DataTable)
        Dim llData As LLRoomBalanceData
        Dim instance = New LLRoomBalanceData(Me)
        llData = instance
        Return llData.ListDetailsTables
    End Function

    ''' <summary>
    ''' Picks the balance a device draws its share from. In an OUTPUT room, extract devices use the
    ''' room air balance and supply devices the supply air balance. In other rooms, extract devices
    ''' use the extract air balance and supply devices the room air balance.
    ''' </summary>
    Private Function getRequiredAir(ByRef device As AbstractRoomControlInputOutputData, ByRef balanceOverview As IEnumerable(Of IStaticBalance)) As IStaticBalance
        ' A missing overview, or an air type that is neither EXTRACT nor SUPPLY, yields Nothing.
        ' setVolumeflowBy then sets all four of the device's flows to 0.
        If balanceOverview Is Nothing Then
            Return Nothing
        End If

        Dim requiredAir As IStaticBalance = Nothing

        ' SingleOrDefault throws if the overview holds two balances of the requested type.
        If (Room.ControlType.Equals(ControlTypeData.OUTPUT)) Then
            If (device.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.EXTRACT)) Then
                requiredAir = balanceOverview.SingleOrDefault(Function(x) x.BalanceType.Equals(IStaticBalance.EBalanceType.RequiredRoomAirBalance))
            Else
                If (device.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.SUPPLY)) Then
                    requiredAir = balanceOverview.SingleOrDefault(Function(x) x.BalanceType.Equals(IStaticBalance.EBalanceType.RequiredRoomSupplyAirBalance))
                End If
            End If
        Else
            If (device.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.EXTRACT)) Then
                requiredAir = balanceOverview.SingleOrDefault(Function(x) x.BalanceType.Equals(IStaticBalance.EBalanceType.RequiredRoomExtractAirBalance))
            Else
                If (device.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.SUPPLY)) Then
                    requiredAir = balanceOverview.SingleOrDefault(Function(x) x.BalanceType.Equals(IStaticBalance.EBalanceType.RequiredRoomAirBalance))
                End If
            End If
        End If
        Return requiredAir
    End Function
    ''' <summary>
    ''' Sets the volumeflow of an inputOutputDevice according to the given requiredAir.
    ''' </summary>
    ''' <param name="requiredAir"></param>
    ''' <returns>Return true if the volumeflow of the inputOutputDevice has been changed; false otherwise.</returns>
    ''' <remarks></remarks>
    ''' 
    Private Function setVolumeflowBy(ByRef device As AbstractRoomControlInputOutputData, ByRef requiredAir As IStaticBalance) As Boolean
        ' Old values are captured first, so only the flows that actually changed are written and
        ' flagged.
        Dim volumeflow1 = device.Volumeflow1
        Dim volumeflow2 = device.Volumeflow2
        Dim volumeflowStandby = device.VolumeflowStandby
        Dim volumeflowEmerge = device.VolumeflowEmerge

        Dim newVolumeflow1 As Double = 0.0
        Dim newVolumeflow2 As Double = 0.0
        Dim newVolumeflowStandby As Double = 0.0
        Dim newVolumeflowEmerge As Double = 0.0

        ' Without a usable balance, or if Vmin or Vmax is NaN, all four new values stay 0.0, and
        ' the device's flows are set to 0.
        If ((requiredAir IsNot Nothing) AndAlso (Not Double.IsNaN(requiredAir.Vmin)) AndAlso (Not Double.IsNaN(requiredAir.Vmax))) Then
            newVolumeflow1 = calculateVolumeflow(requiredAir.Vmin, device.AirSupplyExtractPart, device.Quantity)
            newVolumeflow2 = calculateVolumeflow(requiredAir.Vmax, device.AirSupplyExtractPart, device.Quantity)
            ' Standby and emergency flows become NaN when the room does not display them.
            ' Double.Equals treats NaN as equal to NaN, so a NaN stored earlier does not count as
            ' a change.
            If Room.DisplayStandby Then
                newVolumeflowStandby = calculateVolumeflow(requiredAir.VReducedOperation, device.AirSupplyExtractPartVRed, device.Quantity)
            Else
                newVolumeflowStandby = Double.NaN
            End If
            If Room.DisplayEmerge Then
                newVolumeflowEmerge = calculateVolumeflow(requiredAir.VIncreasedOperation, device.AirSupplyExtractPartVInc, device.Quantity)
            Else
                newVolumeflowEmerge = Double.NaN
            End If

            ' Negative results are clamped to 0. A NaN result fails the "< 0" test and stays NaN.
            If newVolumeflow1 < 0 Then
                newVolumeflow1 = 0
            End If

            If newVolumeflow2 < 0 Then
                newVolumeflow2 = 0
            End If

            If newVolumeflowStandby < 0 Then
                newVolumeflowStandby = 0
            End If

            If newVolumeflowEmerge < 0 Then
                newVolumeflowEmerge = 0
            End If
        End If

        ' Double.Equals is used rather than "=", so NaN values compare as equal and the recursion
        ' in PrepareCalculation can settle.
        If volumeflow1.Equals(newVolumeflow1) AndAlso volumeflow2.Equals(newVolumeflow2) AndAlso volumeflowEmerge.Equals(newVolumeflowEmerge) AndAlso volumeflowStandby.Equals(newVolumeflowStandby) Then
            Return False
        Else
            ' Each flow that changed is written quietly, and the device is flagged as changed so
            ' that it can be told apart from one edited directly.
            If Not volumeflow1.Equals(newVolumeflow1) Then
                device.SetVolumeFlow1Quiet(newVolumeflow1)
                device.VolumeFlowChanged = True
            End If
            If Not volumeflow2.Equals(newVolumeflow2) Then
                device.SetVolumeFlow2Quiet(newVolumeflow2)
                device.VolumeFlowChanged = True
            End If
            If Not volumeflowStandby.Equals(newVolumeflowStandby) Then
                device.SetVolumeFlowStandbyQuiet(newVolumeflowStandby)
                device.VolumeFlowChanged = True
            End If
            If Not volumeflowEmerge.Equals(newVolumeflowEmerge) Then
                device.SetVolumeFlowEmergeQuiet(newVolumeflowEmerge)
                device.VolumeFlowChanged = True
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Divides the balance flow by percentage part and per unit of quantity. Example: flow 600,
    ''' part 50, quantity 2 gives 600 * 50 / 200 = 150.
    ''' </summary>
    Private Function calculateVolumeflow(ByVal flow As Double, ByVal part As Double, ByVal quantity As Double) As Double
        ' This is floating-point division, so a quantity of 0 gives infinity or NaN instead of an
        ' exception.
        Dim result = ((flow * part) / (100 * quantity))
        If result < 0 Then
            result = 0
        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns 100 minus the sum of one part over every device in the list, including the current
    ''' device. currentDevice itself is not read.
    ''' </summary>
    Private Function GetAirSupplyExtractPartMaxValue(ByRef devices As IEnumerable(Of AbstractRoomControlInputOutputData), ByRef currentDevice As AbstractRoomControlInputOutputData) As Double
        Dim result As Double = 100
        For Each dev As AbstractRoomControlInputOutputData In devices
            result -= dev.AirSupplyExtractPart()
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same sum over the increased-operation parts.
    ''' </summary>
    Private Function GetAirSupplyExtractPartVIncMaxValue(ByRef devices As IEnumerable(Of AbstractRoomControlInputOutputData), ByRef currentDevice As AbstractRoomControlInputOutputData) As Double
        Dim result As Double = 100
        For Each dev As AbstractRoomControlInputOutputData In devices
            result -= dev.AirSupplyExtractPartVInc()
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same sum over the reduced-operation parts.
    ''' </summary>
    Private Function GetAirSupplyExtractPartVRedMaxValue(ByRef devices As IEnumerable(Of AbstractRoomControlInputOutputData), ByRef currentDevice As AbstractRoomControlInputOutputData) As Double
        Dim result As Double = 100
        For Each dev As AbstractRoomControlInputOutputData In devices
            result -= dev.AirSupplyExtractPartVRed()
        Next
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Returns a list of all AbstractSupplyExtractAirData objects including FumeCupboards and RoomControlOutput and InputDevices
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function AllDevices() As List(Of AbstractSupplyExtractAirData)
        ' Builds a new list on each call, holding the same device objects. The order is fume
        ' cupboards, variable, constant and additional devices, followed by the room control
        ' devices.
        Dim devices = New List(Of AbstractSupplyExtractAirData)()
        For Each fc As FumeCupboardData In _fumeCupboards
            devices.Add(CType(fc, AbstractSupplyExtractAirData))
        Next
        For Each d As VariableSupplyExtractAirData In _variableDevices
            devices.Add(CType(d, AbstractSupplyExtractAirData))
        Next
        For Each d As ConstantSupplyExtractAirData In _constantDevices
            devices.Add(CType(d, AbstractSupplyExtractAirData))
        Next
        For Each d As AdditionalSupplyExtractAirData In _additionalDevices
            devices.Add(CType(d, AbstractSupplyExtractAirData))
        Next

        ' INPUT rooms list input devices before output devices, and all other types list outputs
        ' first. The order matters for ValidationsByType and for whichever device Single or First
        ' returns.
        If ControlTypeData.INPUT.Equals(_room.ControlType) Then
            'room control type input
            'output = fc, head and remaing devices from input :-)
            '-> input = fc and roomcontroloutput
            '-> output = rco
            For Each d As RoomControlInputData In _inputDevices
                devices.Add(CType(d, AbstractSupplyExtractAirData))

            Next
            For Each d As RoomControlOutputData In _outputDevices
                devices.Add(CType(d, AbstractSupplyExtractAirData))
            Next
        Else
            'room control type output
            'input = fc
            '-> input = rcin
            '-> output = fc and rco
            For Each d As RoomControlOutputData In _outputDevices
                devices.Add(CType(d, AbstractSupplyExtractAirData))
            Next
            For Each d As RoomControlInputData In _inputDevices
                devices.Add(CType(d, AbstractSupplyExtractAirData))
            Next
        End If

        Return devices

    End Function

    ''' <summary>
    ''' Copies a device's state onto its product data and sub item. It sets the flow range by
    ''' control mode, the pressure, noise values computed by the calculator service, panel and TAM
    ''' accessories, quantity and name, and finally the device's order code.
    ''' </summary>
    Private Sub SetDetailData(ByVal item As AbstractItem, ByVal data As LabControlData, device As AbstractSupplyExtractAirData)

        ' Room control devices get a range clamped to the device limits.
        If TypeOf device Is AbstractRoomControlInputOutputData Then
            ' The lower of the two set flows is raised to at least DeviceVolumeflowMin and capped
            ' at DeviceVolumeflowMax. Example: set 200 and 50 with limits 80 and 150 gives
            ' min(max(50, 80), 150) = 80.
            data.VolumeFlowMin = Enumerable.Min(New Double() {Enumerable.Max(New Double() {Enumerable.Min(New Double() {device.VolumeflowMin, device.VolumeflowMax}), device.DeviceVolumeflowMin}), device.DeviceVolumeflowMax})
            ' Same clamp applied to the higher set flow. With the example above, min(max(200, 80),
            ' 150) = 150.
            data.VolumeFlowMax = Enumerable.Min(New Double() {Enumerable.Max(New Double() {Enumerable.Max(New Double() {device.VolumeflowMin, device.VolumeflowMax}), device.DeviceVolumeflowMin}), device.DeviceVolumeflowMax})
        Else
            ' The modes are tested in order, so a device reporting several of them uses the first
            ' one that applies.
            If device.HasConstantVolumeFlow Then
                data.VolumeFlowMax = device.Volumeflow
                data.VolumeFlowMin = device.DeviceVolumeflowMin
                data.Volumeflow.Value = device.Volumeflow
                data.ConstantVolumeFlow = True
                ' Variable devices with a LABCONTROLLER controller are stored as not constant,
                ' even when their flow is constant.
                If TypeOf device Is VariableSupplyExtractAirData Then
                    If ControllerTypeData.LABCONTROLLER.Equals(DirectCast(device, VariableSupplyExtractAirData).ControllerType) Then
                        data.ConstantVolumeFlow = False
                    End If
                End If
            ElseIf device.HasVariableVolumeFlow Then
                ' Variable flow copies the set range without clamping it to the device limits.
                data.VolumeFlowMin = device.VolumeflowMin
                data.VolumeFlowMax = device.VolumeflowMax
                data.ConstantVolumeFlow = False
            ElseIf device.IsTwoPointControl Then
                data.VolumeFlowMin = device.Volumeflow1
                data.VolumeFlowMax = device.Volumeflow2
            ElseIf device.IsThreePointControl Then
                data.VolumeFlowMin = device.Volumeflow1
                data.VolumeFlow2 = device.Volumeflow2
                data.VolumeFlowMax = device.Volumeflow3
            End If
        End If

        data.DeltaP = CDbl(device.PaValue)

        'Get the calculator
        Dim calculator As IVFCCalculator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ICalculatorService)().GetCalculator(Of IVFCCalculator)()
        ' The order code's part "02" option "01" presentation is passed to every calculator call
        ' below.
        Dim tu = device.OrderCode.GetPart("02").GetOption("01").CurrentPresentation
        Dim dtP As Double = data.PriceValue
        Dim isOpen As Boolean = False
        ' Only series whose alias starts with "TA" or "TZ" can be open, which depends on part "01"
        ' option "01" having the key "D".
        If (device.OrderCode.SerieAlias.StartsWith("TA") OrElse (device.OrderCode.SerieAlias.StartsWith("TZ"))) Then
            isOpen = device.OrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "D"
        End If
        data.RadiatedNoise = device.DeviceRadiatedNoise
        data.GeneratedNoise = device.DeviceGeneratedNoise
        ' The maximum flow is multiplied by 3.6 before each calculator call. For example, 150 is
        ' passed as 540.
        data.RadiatedOctave = calculator.CalculateRadiatedNoise(device.OrderCode.SerieAlias, tu, data.VolumeFlowMax * 3.6, device.PaValue)
        data.GeneratedOctave = calculator.CalculateGeneratedNoise(device.OrderCode.SerieAlias, tu, data.VolumeFlowMax * 3.6, device.PaValue)
        data.RadiatedNoiseAttenuation = calculator.CalculateAverageInsertionLossRadiated(device.OrderCode.SerieAlias, isOpen, data.RadiatedNoise, data.RadiatedOctave, data.VolumeFlowMax * 3.6, tu, dtP)
        data.GeneratedNoiseAttenuation = calculator.CalculateAverageInsertionLossGenerated(device.OrderCode.SerieAlias, data.GeneratedNoise, data.GeneratedOctave, data.VolumeFlowMax * 3.6)
        'Only for new data the seriesData can be null
        If data.SeriesData IsNot Nothing Then
            ' The device limits are multiplied by 3.6 and rounded with CInt. Example: 41.7 * 3.6 =
            ' 150.12 becomes 150. Both Min* and Max* fields receive the same pair of values.
            data.SeriesData.VolumeFlowMinMin = CInt(device.DeviceVolumeflowMin * 3.6)
            data.SeriesData.VolumeFlowMaxMin = CInt(device.DeviceVolumeflowMax * 3.6)
            data.SeriesData.VolumeFlowMinMax = CInt(device.DeviceVolumeflowMin * 3.6)
            data.SeriesData.VolumeFlowMaxMax = CInt(device.DeviceVolumeflowMax * 3.6)
        End If

        ' Only devices with a control panel select a panel accessory. Cast and read without
        ' checks, so the panel itself must not be Nothing.
        If TypeOf device Is AbstractControlPanelData Then
            'device has a control panel
            Dim cp = DirectCast(device, AbstractControlPanelData).ControlPanel

            data.SpezificData.GetAccessoryData.SelectOrdercode("Control panels", cp.OrdercodeAsString)
            If TypeOf device Is RoomControlOutputData Then
                Dim rco As RoomControlOutputData = TryCast(device, RoomControlOutputData)
                If rco IsNot Nothing AndAlso rco.AdditionalFunction IsNot Nothing Then
                    ' When TAM is selected, the "TAM-LAB" accessory gets the "TAM-Lab" order code
                    ' for output devices, and the "TAM-CLR" accessory gets it for input devices
                    ' below. Otherwise the TAM order code is cleared.
                    If rco.AdditionalFunction.IsTAMSelected Then
                        data.SpezificData.GetAccessoryData.SelectOrdercode("TAM-LAB", OCService.GetInstance.GetOrdercode("TAM-Lab", True).CurrentPresentation)
                    Else
                        data.TamOrderCode = Nothing
                    End If
                End If
            End If
            If TypeOf device Is RoomControlInputData Then
                Dim rci As RoomControlInputData = TryCast(device, RoomControlInputData)
                If rci IsNot Nothing AndAlso rci.AdditionalFunction IsNot Nothing Then
                    If rci.AdditionalFunction.IsTAMSelected Then
                        data.SpezificData.GetAccessoryData.SelectOrdercode("TAM-CLR", OCService.GetInstance.GetOrdercode("TAM-Lab", True).CurrentPresentation)
                    Else
                        data.TamOrderCode = Nothing
                    End If
                End If
            End If

        End If

        ' CInt rounds the quantity to the nearest integer, with halves going to the even value.
        data.Quantity = CInt(device.Quantity)

        'Check if the all other data objects exists
        'If not create it

        item.Title = device.Name


        ' Assigned last, after every accessory selection above, so the data ends up holding the
        ' device's order code object itself.
        data.NewOrdercode = device.OrderCode

    End Sub

    ''' <summary>
    ''' Sets the rule set only if the order code service lists that name for this code. Otherwise
    ''' the current rule set stays.
    ''' </summary>
    Private Sub SetRuleSet(data As LabControlData, ruleSetName As String)
        For Each s As String In Service.OCService.GetInstance().GetAllRuleSetNames(data.NewOrdercode)
            If s = ruleSetName Then
                data.NewOrdercode.SetRuleSetName(s)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Overload for generic products, which reads the code from OrderCode instead of NewOrdercode.
    ''' </summary>
    Private Sub SetRuleSet(data As GenericProductData, ruleSetName As String)
        For Each s As String In Service.OCService.GetInstance().GetAllRuleSetNames(data.OrderCode)
            If s = ruleSetName Then
                data.OrderCode.SetRuleSetName(s)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Returns the affected members for the six known collection argument types. For any other
    ''' argument it returns Nothing.
    ''' </summary>
    Private Shared Function getItemsFromEventArgs(ByVal e As System.ComponentModel.PropertyChangedEventArgs) As AbstractSupplyExtractAirData()

        If TypeOf (e) Is CollectionChangedEventArgs(Of FumeCupboardData) Then
            Return DirectCast(e, CollectionChangedEventArgs(Of FumeCupboardData)).AffectedMembers
        ElseIf TypeOf (e) Is CollectionChangedEventArgs(Of VariableSupplyExtractAirData) Then
            Return DirectCast(e, CollectionChangedEventArgs(Of VariableSupplyExtractAirData)).AffectedMembers
        ElseIf TypeOf (e) Is CollectionChangedEventArgs(Of ConstantSupplyExtractAirData) Then
            Return DirectCast(e, CollectionChangedEventArgs(Of ConstantSupplyExtractAirData)).AffectedMembers
        ElseIf TypeOf (e) Is CollectionChangedEventArgs(Of AdditionalSupplyExtractAirData) Then
            Return DirectCast(e, CollectionChangedEventArgs(Of AdditionalSupplyExtractAirData)).AffectedMembers
        ElseIf TypeOf (e) Is CollectionChangedEventArgs(Of RoomControlInputData) Then
            Return DirectCast(e, CollectionChangedEventArgs(Of RoomControlInputData)).AffectedMembers
        ElseIf TypeOf (e) Is CollectionChangedEventArgs(Of RoomControlOutputData) Then
            Return DirectCast(e, CollectionChangedEventArgs(Of RoomControlOutputData)).AffectedMembers
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Nothing yields False, and an empty sequence yields True.
    ''' </summary>
    Private Shared Function IsCalculationPossible(items As IEnumerable(Of AbstractSupplyExtractAirData)) As Boolean
        If items Is Nothing Then
            Return False
        End If

        Dim calculationPossible = True

        For Each item In items
            ' A device blocks the calculation only when its flows are invalid, either device limit
            ' is NaN, and it is not an additional device. Additional devices never block it.
            If Not item.AreVolumeFlowsValid AndAlso (Double.IsNaN(item.DeviceVolumeflowMin) OrElse Double.IsNaN(item.DeviceVolumeflowMax)) AndAlso Not TypeOf item Is AdditionalSupplyExtractAirData Then
                calculationPossible = False
                Exit For
            End If
        Next

        Return calculationPossible
    End Function


    ''' <summary>
    ''' Sums the quantities of all fume cupboards, of the variable devices with a LABCONTROLLER, and
    ''' of all room control input and output devices. Constant and additional devices are not
    ''' counted.
    ''' </summary>
    Private Function GetControllerCount() As Integer
        Dim Result As Integer = 0

        For Each item In _fumeCupboards
            Result += System.Convert.ToInt32(item.Quantity)
        Next

        For Each item In _variableDevices
            If item.ControllerType.Equals(ControllerTypeData.LABCONTROLLER) Then
                Result += System.Convert.ToInt32(item.Quantity)
            End If
        Next

        For Each item In _inputDevices
            Result += System.Convert.ToInt32(item.Quantity)
        Next

        For Each item In _outputDevices
            Result += System.Convert.ToInt32(item.Quantity)
        Next

        Return Result
    End Function


    ''' <summary>
    ''' Reconciles this wizard with its project item once. Devices whose sub item is gone, whose
    ''' device function does not fit a VMR or VME model, or whose part "13" option "02" is "L" are
    ''' removed. Fume cupboard panels and adapters are adjusted, stored values are copied back, and
    ''' the sub items are rebuilt. The result is always Nothing.
    ''' </summary>
    Public Overrides Function SynchronizeWithProject(wizardItem As Core.Model.Projects.AbstractItem) As IData

        Dim projectService As IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        'List is empty
        If wizardItem Is Nothing Then
            ' A missing project item ends the method before anything is read or changed.
            Return Nothing
        End If

        Dim projectItems As ProjectItems = wizardItem.Items

        ' Taken once, so removals further down do not change the list being walked.
        Dim currentDevices = Me.AllDevices()

        Dim isItemAdded As Boolean = False
        Dim isItemRemoved As Boolean = False

        ' The flag and several collections below are read from the stored wizard data fetched by
        ' Id, not from Me.
        Dim wizardData As LabControlWizardData = projectService.GetDataById(Of LabControlWizardData)(Id)

        Dim removedDevices As New List(Of AbstractSupplyExtractAirData)

        Dim roomNames As New List(Of String)
        roomNames.Add(wizardItem.Title)

        ' The stored flag makes the reconciliation run only until it has succeeded once.
        If Not wizardData.IsSynchronizedWithProject Then
            'Compare each item with this data object
            For Each checkItem As AbstractSupplyExtractAirData In currentDevices
                ' Set when some child item has the device's Id. A device with no such child counts
                ' as removed, as long as the project item has any children at all.
                Dim existingCHeck As Boolean = False
                For Each child As AbstractItem In projectItems
                    Dim isFClab As Boolean = False

                    ' Checks for the matching child run inside the handler. A device that is not a
                    ' device-function device throws on the cast, and the error is only logged.
                    If child.Id.Equals(checkItem.Id) Then
                        existingCHeck = True
                        Try
                            'this scenario occured when creating new generic for lab control while doing conversion with lab control standard (v16)
                            'so we need to check the FCs before checking the supplyextract devices 
                            Dim deviceFunction As String = DirectCast(checkItem, AbstractDeviceFunctionData).DeviceFunction.Description
                            ' For these functions, a sub item whose order code starts with "VMR"
                            ' or "VME" removes the device and shows a message naming the function,
                            ' model and air type.
                            If {"EC-2P", "EC-3P", "EC-F"}.Contains(deviceFunction) Then
                                Dim modelName As String = DirectCast(child, Core.Model.Projects.ProductSubItem).OrderCode
                                If modelName.StartsWith("VMR") OrElse modelName.StartsWith("VME") Then
                                    removedDevices.Add(checkItem)
                                    Dim message As String = String.Format("Device function {0} is not available for {1}, please check the selection in {2}", deviceFunction, modelName, checkItem.SupplyExtractAirType.Name)
                                    ShowMessage(roomNames, message)
                                    Log.Info(String.Format("device fuction examination result : Device function {0} is not available for {1}, please check the selection in {2}", deviceFunction, modelName, checkItem.SupplyExtractAirType.Name))
                                End If
                            End If
                            ' A device whose part "13" option "02" presentation is "L" is removed
                            ' with no message.
                            If String.Equals(checkItem.OrderCode?.GetPart("13")?.GetOption("02")?.CurrentPresentation, "L") Then
                                removedDevices.Add(checkItem)
                            End If

                        Catch ex As Exception
                            Log.Error($" device fuction eximination faild, message : '{ex.Message}'")
                        End Try

                    End If
                    ' For every child, each fume cupboard whose Id matches the child's parent is
                    ' given the "BE-SEG-02" panel, together with the BE_ADP_21 adapter on the
                    ' stored wizard's cupboards, when a sibling sub item has that model.
                    ' child.Parent is read without a check.
                    If FumeCupboards.Count > 0 Then
                        For Each fc As FumeCupboardData In FumeCupboards
                            If fc.Id = child.Parent.Id Then

                                For Each _child As AbstractItem In child.Parent.Items
                                    Dim modelName As String = DirectCast(_child, Core.Model.Projects.ProductSubItem).OrderCode
                                    If Not modelName = "BE-SEG-02" Then
                                        Continue For
                                    End If

                                    ' A cupboard that had "ControllerBeSeg21" sets isItemAdded.
                                    ' That later makes this method call
                                    ' CreateOrUpdateProductSubItems, and it also sets the adapter
                                    ' on the cupboard below.
                                    If fc.ControlPanel.Name.Equals("ControllerBeSeg21") Then
                                        isFClab = True
                                        isItemAdded = True
                                    End If
                                    fc.ControlPanel = ControlPanelData.BE_SEG_02
                                    For Each fclab As FumeCupboardData In wizardData.FumeCupboards.Where(Function(x As FumeCupboardData) x.Id.Equals(checkItem.Id))
                                        fclab.ControlPanelAdapter = ControlPanelAdapterData.BE_ADP_21
                                    Next
                                Next
                            End If

                            If isFClab Then
                                fc.ControlPanelAdapter = ControlPanelAdapterData.BE_ADP_21
                                isFClab = False
                            End If
                        Next
                    End If
                Next

                ' The rebuild runs inside the device loop. Once isItemAdded is True it stays True
                ' for the rest of that loop.
                If isItemAdded Then
                    Me.CreateOrUpdateProductSubItems(Nothing)
                End If

                ' With no children in the project item, no device counts as removed.
                If projectItems.Count > 0 AndAlso Not existingCHeck Then
                    isItemRemoved = True
                    If Not removedDevices.Contains(checkItem) Then
                        removedDevices.Add(checkItem)
                    Else
                        'exist in removed devices
                    End If
                Else
                    'exist in project
                End If
            Next

            'Remove unexisting Additional devices
            Dim iLabControlWizardData = projectService.GetDataById(Of LabControlWizardData)(Id)
            ' Additional devices, except those of the "DummySerieLab" series, take part "04"
            ' option "01" back from their stored product data. Generic adapters copy the
            ' signature, while the wizard's own products copy the presentation and record where
            ' they were converted from.
            For Each add As AdditionalSupplyExtractAirData In iLabControlWizardData.AdditionalSupplyExtractAirDevices.Where(Function(x As AdditionalSupplyExtractAirData) x.OrderCode?.SerieAlias <> "DummySerieLab")
                For Each item As AbstractSupplyExtractAirData In currentDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id.Equals(add.Id))
                    Try
                        ' Any failure while reading the stored data is ignored, and the device
                        ' keeps its value.
                        If add.OrderCode IsNot Nothing Then
                            If add.OrderCode.PlugInName = "GENERIC_ADAPTER" Then
                                Dim data = projectService.GetDataById(Of GenericProductData)(add.Id)
                                add.OrderCode.GetPart("04").GetOption("01").SetCurrent(data.Business.Ordercode.GetPart("04").GetOption("01").CurrentSignature)
                            Else
                                Dim data = DirectCast(projectService.GetDataById(Of LabControlData)(add.Id), LabControlData)
                                add.OrderCode.GetPart("04").GetOption("01").SetCurrent(DirectCast(data.OrderCode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart("04").GetOption("01").CurrentPresentation)
                                data.IsConvertedFrom = add.OrderCode.CurrentPresentationUnmodified()
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Next
            'New search
            If wizardData.IsConvertedFrom = "NON_GENERIC" Or removedDevices.Count > 0 Then
                ' Runs after a conversion marked "NON_GENERIC" or when devices were removed. Each
                ' stored device that was removed takes part "13" option "02" back from its generic
                ' product data, and every device is then recalculated through RecalculateItem.
                For Each fumeCupboard As FumeCupboardData In wizardData.FumeCupboards
                    For Each removed As AbstractSupplyExtractAirData In removedDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id = fumeCupboard.Id)
                        Dim generic As IProductData = projectService.GetDataById(Of IProductData)(removed.Id)
                        ' The cast expects the stored data of a removed device to be
                        ' GenericProductData.
                        fumeCupboard.OrderCode.GetPart("13")?.GetOption("02")?.SetCurrent(DirectCast(generic, GenericProductData).Business.Ordercode.GetPart("13")?.GetOption("02")?.CurrentSignature)
                    Next
                    RecalculateItem(projectService, currentDevices, fumeCupboard)
                Next
                For Each variableDevice As VariableSupplyExtractAirData In wizardData.VariableSupplyExtractAirDevices
                    For Each removed As AbstractSupplyExtractAirData In removedDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id = variableDevice.Id)
                        Dim generic As IProductData = projectService.GetDataById(Of IProductData)(removed.Id)
                        variableDevice.OrderCode.GetPart("13")?.GetOption("02")?.SetCurrent(DirectCast(generic, GenericProductData).Business.Ordercode.GetPart("13")?.GetOption("02")?.CurrentSignature)
                    Next
                    RecalculateItem(projectService, currentDevices, variableDevice)
                Next
                For Each constantDevice As ConstantSupplyExtractAirData In wizardData.ConstantSupplyExtractAirDevices
                    For Each removed As AbstractSupplyExtractAirData In removedDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id = constantDevice.Id)
                        Dim generic As IProductData = projectService.GetDataById(Of IProductData)(removed.Id)
                        constantDevice.OrderCode.GetPart("13")?.GetOption("02")?.SetCurrent(DirectCast(generic, GenericProductData).Business.Ordercode.GetPart("13")?.GetOption("02")?.CurrentSignature)
                    Next
                    RecalculateItem(projectService, currentDevices, constantDevice)
                Next
                For Each additionalDevice As AdditionalSupplyExtractAirData In wizardData.AdditionalSupplyExtractAirDevices
                    For Each removed As AbstractSupplyExtractAirData In removedDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id = additionalDevice.Id)
                        Dim generic As IProductData = projectService.GetDataById(Of IProductData)(removed.Id)
                        additionalDevice.OrderCode.GetPart("13")?.GetOption("02")?.SetCurrent(DirectCast(generic, GenericProductData).Business.Ordercode.GetPart("13")?.GetOption("02")?.CurrentSignature)
                    Next
                    RecalculateItem(projectService, currentDevices, additionalDevice)
                Next
                For Each inDevice As RoomControlInputData In wizardData.RoomControlInputDevices
                    For Each removed As AbstractSupplyExtractAirData In removedDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id = inDevice.Id)
                        Dim generic As IProductData = projectService.GetDataById(Of IProductData)(removed.Id)
                        inDevice.OrderCode.GetPart("13")?.GetOption("02")?.SetCurrent(DirectCast(generic, GenericProductData).Business.Ordercode.GetPart("13")?.GetOption("02")?.CurrentSignature)
                    Next
                    RecalculateItem(projectService, currentDevices, inDevice)
                Next
                For Each outDevice As RoomControlOutputData In wizardData.RoomControlOutputDevices
                    For Each removed As AbstractSupplyExtractAirData In removedDevices.Where(Function(x As AbstractSupplyExtractAirData) x.Id = outDevice.Id)
                        Dim generic As IProductData = projectService.GetDataById(Of IProductData)(removed.Id)
                        outDevice.OrderCode.GetPart("13")?.GetOption("02")?.SetCurrent(DirectCast(generic, GenericProductData).Business.Ordercode.GetPart("13")?.GetOption("02")?.CurrentSignature)
                    Next
                    RecalculateItem(projectService, currentDevices, outDevice)
                Next
                ' Cleared, so the conversion branch runs only once.
                wizardData.IsConvertedFrom = String.Empty
            End If

            ' Removed devices are taken out of this object's collections. The rebuild then deletes
            ' their sub items, because no device matches them any more.
            If isItemRemoved Then
                'Update the current active definitions
                For Each item As AbstractSupplyExtractAirData In removedDevices
                    ' Only the removed device is taken out of its collection. The rebuild below
                    ' then deletes its sub item.
                    If TypeOf item Is FumeCupboardData Then
                        ' TypeOf also matches subclasses, unlike the exact type checks in
                        ' addSupplyExtractAirDevice.
                        _fumeCupboards.Remove(CType(item, FumeCupboardData))

                    ElseIf TypeOf item Is VariableSupplyExtractAirData Then
                        _variableDevices.Remove(CType(item, VariableSupplyExtractAirData))
                    ElseIf TypeOf item Is ConstantSupplyExtractAirData Then
                        _constantDevices.Remove(CType(item, ConstantSupplyExtractAirData))
                    ElseIf TypeOf item Is AdditionalSupplyExtractAirData Then
                        _additionalDevices.Remove(CType(item, AdditionalSupplyExtractAirData))
                    ElseIf TypeOf item Is RoomControlOutputData Then
                        _outputDevices.Remove(CType(item, RoomControlOutputData))
                    ElseIf TypeOf item Is RoomControlInputData Then
                        _inputDevices.Remove(CType(item, RoomControlInputData))
                    Else
                        'This code area should have never been reached.
                        'Instead of throwing an exception, try to do nothing, please.
                    End If
                Next

                ' Rebuilds every sub item from the remaining devices. See
                ' CreateOrUpdateProductSubItems.
                Me.CreateOrUpdateProductSubItems(Nothing)

                Dim message As String = String.Format("The room data is no more consistent so please check following: ", _WizardName)

                ' A modal dialog that blocks the calling thread until the user closes it.
                ShowMessage(roomNames, message)

            End If

            ' Marked and saved on the stored wizard data, so the next call returns without doing
            ' anything.
            wizardData.IsSynchronizedWithProject = True
            projectService.UpdateData(wizardData)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Shows a modal dialog titled with the wizard's title. It is made top-most when it is a
    ''' Windows Forms form and disposed after it closes.
    ''' </summary>
    Private Sub ShowMessage(roomName As List(Of String), message As String)
        Dim converterDialog As ProjectItemConverterDialog = New ProjectItemConverterDialog(Me.Title, message, roomName, "Please check:")
        Dim _formForDialog As System.Windows.Forms.Form = TryCast(converterDialog, System.Windows.Forms.Form)
        If _formForDialog IsNot Nothing Then _formForDialog.TopMost = True
        converterDialog.ShowDialog()
        converterDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Recalculates item once for each entry in devices with the same Id, but only for generic
    ''' adapter devices. Exceptions are ignored.
    ''' </summary>
    Private Sub RecalculateItem(projectService As IProjectService, devices As List(Of AbstractSupplyExtractAirData), item As AbstractSupplyExtractAirData)

        Dim data As Object

        For Each device In devices.Where(Function(x As AbstractSupplyExtractAirData) x.Id.Equals(item.Id))
            Try
                If item.OrderCode.PlugInName = "GENERIC_ADAPTER" Then
                    data = projectService.GetDataById(Of GenericProductData)(item.Id)
                    item.recalculate()
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Create the new DeviceFunctionData based on selected control function
    ''' </summary>
    ''' <param name="controlFuction">control Function value</param>
    ''' <returns>DeviceFuncionData</returns>
    ''' <remarks></remarks>
    Private Function CreateNewDeviceFuntion(ByVal controlFuction As String) As DeviceFunctionData
        ' Maps a control function name to its device function. An unknown name returns Nothing.
        Dim fucntionData As DeviceFunctionData = Nothing
        Select Case controlFuction
            Case "ControlFunctionEC2P"
                fucntionData = DeviceFunctionData.EC_2P
            Case "ControlFunctionEC3P"
                fucntionData = DeviceFunctionData.EC_3P
            Case "ControlFunctionECF"
                fucntionData = DeviceFunctionData.EC_F
        End Select
        Return fucntionData
    End Function

    ''' <summary>
    ''' Picks the flow used as the product's target. Constant flow uses Volumeflow, two-point
    ''' control Volumeflow2, three-point control Volumeflow3, and any other device the larger of min
    ''' and max. Example: min 120 and max 80 give 120.
    ''' </summary>
    Private Function EvaluateVolumeFlowToCalculate(device As AbstractSupplyExtractAirData) As Double
        If device.HasConstantVolumeFlow Then
            Return device.Volumeflow

        ElseIf device.IsTwoPointControl Then
            Return device.Volumeflow2
        ElseIf device.IsThreePointControl Then
            Return device.Volumeflow3
        End If

        Return System.Math.Max(device.VolumeflowMin, device.VolumeflowMax)

    End Function


    ''' <summary>
    ''' Synchronize all variable supply extracts with FH devices while new sub item is added to the wizard item
    ''' </summary>
    ''' <param name="deviceItem"></param>
    ''' <remarks></remarks>
    Public Sub UpdateDeviceFunction(ByVal deviceItem As Object)
        ' Turns an "FH-" device function into the matching "EC" signatures on the device's order
        ' code. It then gives the same device function to every variable device with the same Id
        ' and resynchronizes their external order codes.
        Dim controlFunction = String.Empty
        ' DirectCast throws if the item is not a VariableSupplyExtractAirData.
        Dim container = DirectCast(deviceItem, VariableSupplyExtractAirData)
        Dim part12Option00 As IOrderCodeOption
        Dim part12Option01 As IOrderCodeOption
        ' Only functions whose key starts with "FH-" are handled. Any other function leaves the
        ' device unchanged.
        If container.DeviceFunction.SignatureKey.StartsWith("FH-") Then
            ' Generic adapters keep the two signatures in part "12" options "03" and "04". Other
            ' products keep them in part "05" options "03" and "04".
            If container.OrderCode.PlugInName = "GENERIC_ADAPTER" Then
                part12Option00 = container.OrderCode.GetPart("12").GetOption("03")
                part12Option01 = container.OrderCode.GetPart("12").GetOption("04")
            Else
                part12Option00 = container.OrderCode.GetPart("05").GetOption("03")
                part12Option01 = container.OrderCode.GetPart("05").GetOption("04")
            End If

            Dim deviceFunction As DeviceFunctionData
            ' Example: "FH-3P" writes "EC" and "3P" and selects EC_3P. Another key starting with
            ' "FH-" leaves controlFunction empty, and the devices then receive Nothing as their
            ' function.
            Select Case container.DeviceFunction.SignatureKey
                Case "FH-2P"
                    controlFunction = "ControlFunctionEC2P"
                    part12Option00.SetCurrentSignatureValue("EC", True)
                    part12Option01.SetCurrentSignatureValue("2P", True)
                Case "FH-3P"
                    controlFunction = "ControlFunctionEC3P"
                    part12Option00.SetCurrentSignatureValue("EC", True)
                    part12Option01.SetCurrentSignatureValue("3P", True)
                Case "FH-F"
                    controlFunction = "ControlFunctionECF"
                    part12Option00.SetCurrentSignatureValue("EC", True)
                    part12Option01.SetCurrentSignatureValue("F", True)
            End Select
            deviceFunction = CreateNewDeviceFuntion(controlFunction)
            ' Matches by Id in this object's own collection. DeviceFunctionNoDirty sets the
            ' function without marking the device dirty.
            For Each dev As VariableSupplyExtractAirData In _variableDevices.Where(Function(x As VariableSupplyExtractAirData) x.Id.Equals(container.Id))
                dev.DeviceFunctionNoDirty = deviceFunction
                dev.SyncExternalOrdercode()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the stored data's order code still matches the device's. It requires the
    ''' same serie, the same part "02" option "01" key, the same option "02" or "03" key depending
    ''' on the serie, an equal presentation, and equal values for the part "08" options whose access
    ''' state is NotExist.
    ''' </summary>
    Private Function IsItemsOrderCodeUpdated(dataOrdercode As IOrderCode, deviceOrdercode As IOrderCode) As Boolean
        ' A Nothing on either side yields Nothing, which If turns into False, so a missing code
        ' counts as no match.
        If (If(dataOrdercode?.Serie.Equals(deviceOrdercode?.Serie), False)) Then
            Dim dataPart2 As IOrderCodePart = dataOrdercode?.GetPart("02")
            Dim devPart2 As IOrderCodePart = deviceOrdercode?.GetPart("02")

            ' If the data-side option or signature is missing, Not Nothing stays Nothing and the
            ' If treats it as False, so a missing key on that side does not reject the match.
            If (Not dataPart2.GetOption("01")?.CurrentSignature?.SignaturKey.Equals(devPart2.GetOption("01").CurrentSignature.SignaturKey)) Then
                Return False
            End If

            Select Case dataOrdercode.Serie
                ' These series compare option "02" of part "02". All others compare option "03".
                Case "EN-2014", "EN-Ex-2014", "TVLK-Lab-2014", "TVLK-Vari-2014", "VMLK-Lab-2014", "VMLK-Vari-2014", "RN-2014", "TVT-Lab-2014", "TVT-Vari-2014", "VME-Lab-2014", "VME-Vari-2014", "TVJ-Lab-2014", "TVJ-Vari-2014", "VES-2016"
                    If (Not dataPart2.GetOption("02")?.CurrentSignature?.SignaturKey.Equals(devPart2.GetOption("02").CurrentSignature.SignaturKey)) Then
                        Return False
                    End If
                Case Else
                    If (Not dataPart2.GetOption("03")?.CurrentSignature?.SignaturKey.Equals(devPart2.GetOption("03").CurrentSignature?.SignaturKey)) Then
                        Return False
                    End If
            End Select

            If (dataOrdercode IsNot Nothing AndAlso Not dataOrdercode.CurrentPresentation.Equals(deviceOrdercode?.CurrentPresentation)) Then
                Return False
            End If
        Else
            Return False
        End If

        Dim part08 As IOrderCodePart = dataOrdercode?.GetPart("08")
        ' Part "08" is checked only when its access state is NotExist or Read_Write. Its options
        ' with access state NotExist must then present the same value on the device's part of the
        ' same key.
        If part08 IsNot Nothing AndAlso {AccessState.NotExist, AccessState.Read_Write}.Contains(part08.AccessState) Then
            For Each op In part08.GetOptions()?.Where(Function(x) x.AccessState = AccessState.NotExist)
                If Not op?.CurrentPresentation?.Equals(deviceOrdercode.GetPart(part08.Key)?.GetOption(op.Key)?.CurrentPresentation) Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function

#End Region

#Region "DataObjects"

    Public Class ProjectSettingDataObject
        Implements IValidatableData

        Public ReadOnly Property IsImmediateSolutionRequired As Boolean Implements IValidatableData.IsImmediateSolutionRequired
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property IsValid As Boolean Implements IValidatableData.IsValid
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Validations As ValidationCollection Implements IValidatableData.Validations
            Get
                Return Nothing
            End Get
        End Property

        Public Sub ResetValidations() Implements IValidatableData.ResetValidations
            Throw New NotImplementedException("IValidatableData.ResetValidations not implemented!")
        End Sub
    End Class

    Public Class ThreadInterface
        Public MyLabControlWizardData As LabControlWizardData
    End Class


#End Region

#Region "Real Dispose"
    ''' <summary>
    ''' Keys for the per-tab map in ValidationsByType, one for the room and one for each collection.
    ''' </summary>
    Public Enum DataType
        ROOM
        FUME_CUPBOARDS
        VARIABLE_DEVICES
        CONSTANT_DEVICES
        ADDITIONAL_DEVICES
        OUTPUT_DEVICES
        INPUT_DEVICES
    End Enum
    ''' <summary>
    ''' Track whether Dispose has been called.
    ''' </summary>
    ''' <remarks></remarks>
    Private myRessourcesDisposed As Boolean = False

    ''' <summary>
    ''' Dispose method
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Disposes managed members. Calling it again does nothing, because the flag is set on the
        ' first call.
        Dispose(True)

        ' This object will be cleaned up by the Dispose method.
        System.GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' Disposes the room, the collections, the cached rules and the validation collections, then
    ''' sets every field to Nothing. Setting the WithEvents fields to Nothing also detaches their
    ''' handlers. Exceptions are logged and not rethrown.
    ''' </summary>
    Protected Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing Then

                    ' Set before anything is disposed, so a failure part way through cannot cause
                    ' a second attempt. ValidationsByType switches to empty results at the same
                    ' time.
                    myRessourcesDisposed = True

                    If _room IsNot Nothing Then
                        _room.Dispose()
                    End If

                    If _fumeCupboards IsNot Nothing Then
                        _fumeCupboards.Dispose()
                    End If

                    If _variableDevices IsNot Nothing Then
                        _variableDevices.Dispose()
                    End If

                    If _constantDevices IsNot Nothing Then
                        _constantDevices.Dispose()
                    End If

                    If _additionalDevices IsNot Nothing Then
                        _additionalDevices.Dispose()
                    End If

                    If _outputDevices IsNot Nothing Then
                        _outputDevices.Dispose()
                    End If

                    If _inputDevices IsNot Nothing Then
                        _inputDevices.Dispose()
                    End If

                    If _LabRmfValidation IsNot Nothing Then
                        _LabRmfValidation.Dispose()
                    End If

                    If _ClrRmfValidation IsNot Nothing Then
                        _ClrRmfValidation.Dispose()
                    End If

                    If _ControllerCountValidation IsNot Nothing Then
                        _ControllerCountValidation.Dispose()
                    End If

                    If _VolumeflowShearOutputValidation IsNot Nothing Then
                        _VolumeflowShearOutputValidation.Dispose()
                    End If

                    If _VolumeflowShearInputValidation IsNot Nothing Then
                        _VolumeflowShearInputValidation.Dispose()
                    End If

                    If _Validations IsNot Nothing Then
                        _Validations.Dispose()
                    End If

                    If _ValidationsByType IsNot Nothing Then
                        For Each vc In _ValidationsByType.Values
                            vc.Dispose()
                        Next
                        _ValidationsByType.Clear()
                    End If

                    ' Clearing the fields makes IsInitialized False, so any late event is ignored
                    ' by OnWizardDataChanged.
                    _room = Nothing
                    _fumeCupboards = Nothing
                    _variableDevices = Nothing
                    _constantDevices = Nothing
                    _additionalDevices = Nothing
                    _outputDevices = Nothing
                    _inputDevices = Nothing

                    _roomBalanceOverview = Nothing

                    _LabRmfValidation = Nothing
                    _ClrRmfValidation = Nothing
                    _ControllerCountValidation = Nothing
                    _VolumeflowShearOutputValidation = Nothing
                    _VolumeflowShearInputValidation = Nothing
                    _Validations = Nothing
                    _ValidationsByType = Nothing
                End If
            End If
        Catch ex As Exception
            ' Errors are only logged, so Dispose never throws to its caller.
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
