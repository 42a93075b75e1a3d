' Each controller slot pairs a list of offered signatures with a current-signature property and a
' visibility property. The chosen controllers and their data are kept in VolumeFlowControllersNew,
' together with the VMin and VMax bounds and the selected result row. Because the interface
' inherits INotifyPropertyChanged, an implementation can notify bound page controls when these
' values change. ChangeSelection feeds a chosen result-table row back into the implementation.
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils

''' <summary>
''' The control-selection page's binding data: the signatures offered for the flow controllers,
''' attachment, control component and zone module, the controllers chosen per slot with their
''' volume flows and result list, and the filters of that list.
''' </summary>
Public Interface IControlSelectionCriteriaBindingData
    Inherits INotifyPropertyChanged

    ''' <summary>
    ''' Of the current-selection properties, only those of the segment controller and the zone
    ''' module are settable through this interface.
    ''' </summary>
    ReadOnly Property AirFlowControlDevices1() As IEnumerable(Of ISignature)
    ReadOnly Property CurrentAirFlowController1() As ISignature
    ReadOnly Property SegmentAirFlowControlDevices() As IEnumerable(Of ISignature)
    Property CurrentSegmentAirFlowController() As ISignature
    ReadOnly Property AirFlowControlDevices2() As IEnumerable(Of ISignature)
    ReadOnly Property CurrentAirFlowController2() As ISignature
    ReadOnly Property AirFlowControlDevices3() As IEnumerable(Of ISignature)
    ReadOnly Property CurrentAirFlowController3() As ISignature
    ReadOnly Property Attachements() As IEnumerable(Of ISignature)
    ReadOnly Property CurrentAttachement() As ISignature
    ReadOnly Property ControlComponents() As IEnumerable(Of ISignature)
    ReadOnly Property CurentControlComponent() As ISignature
    ReadOnly Property ZoneModules() As IEnumerable(Of ISignature)
    Property CurentZoneModule() As ISignature
    Property LastSelectedVolumeFlowController As EnumVolumeFlowControllers
    Property CurrentOrderCode() As CYSADEX.Core.Model.IOC.IOrderCode
    ''' <summary>
    ''' The integer key is not defined here; its meaning is left to the implementing class.
    ''' </summary>
    Property VolumeFlowControllersNew As Dictionary(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData)
    Property VMin As Double
    Property VMax As Double
    ''' <summary>
    ''' This property exposes the DevExpress LookUpEdit control itself rather than a value, so an
    ''' implementation holds a reference to a UI editor.
    ''' </summary>
    Property SelectedController As LookUpEdit
    Property SelectedRowIndex As Integer
    ''' <summary>
    ''' The visibility properties are read-only, so which slots show is decided by the
    ''' implementation.
    ''' </summary>
    ReadOnly Property AirFlowController1Visibility As LayoutVisibility
    ReadOnly Property SegmentAirFlowControllerVisibility As LayoutVisibility
    ReadOnly Property AirFlowController2Visibility As LayoutVisibility
    ReadOnly Property AirFlowController3Visibility As LayoutVisibility
    Property ResultGridFilterCladding As EnumResultGridFilter
    Property ResultGridFilterSilencer As EnumResultGridFilter
    ReadOnly Property LabControlBindingsData As LabControlBindingDataBase
    Event AddedAccessory As ILabControlBindingData.AddedAccessoryEventHandler
    ReadOnly Property ResultTable As DataTable
    ''' <summary>
    ''' Receives the chosen result row together with a series, a size and three integer indices; how
    ''' they are applied is left to the implementation.
    ''' </summary>
    Sub ChangeSelection(serieCladdingAndSilencer As String, size As String, selectedRow As DataRow, indexGenF63Hz As Integer, indexRadF63Hz As Integer, indexInsF63Hz As Integer)
End Interface
