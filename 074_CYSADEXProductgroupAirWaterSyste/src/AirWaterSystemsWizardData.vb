' Holds the persisted state of the air-water systems wizard and turns its selected result into
' project sub items. Dirty tracking uses two flags: IsDirty follows the latest edit, while
' IsDirtyToProject stays set until ResetIsDirtyToProject is called. Validity and savability both
' come from IsProductValid. Setting it publishes a change message through the notification
' service, but only when the value differs from the last one published.
' CreateOrUpdateProductSubItems first deletes the sub items under this Id and then adds at most
' one new one, built from the room wizard's selected result.
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data
Imports CYSADEX.Data.Product
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Services.AirWaterSystem.Wizards.Generic
Imports CYSADEX.Services.Wizard.Data
Imports Tools.Interchange

<Serializable(), DataContract()>
Public Class AirWaterSystemsWizardData
    Inherits WizardData

    ''' <summary>
    ''' This goes through the IsProductValid setter, and the cached previous values start False, so
    ''' a new instance publishes both a validity message and a savability message.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.IsProductValid = True
    End Sub

    'Zwischenspeicher damit er nichtmehrere male reagiert wenn es gar keine Ändereung voriger Zustand zu jetziger ist
    <NonSerialized()> Private _previousValidation As Boolean
    ''' <summary>
    ''' Neither cache is a DataMember, so a deserialized instance starts with both False again. The
    ''' next IsProductValid set then republishes a True state even if it did not change.
    ''' </summary>
    <NonSerialized()> Private _previousSavability As Boolean

    Public Overrides ReadOnly Property WizardName As String
        Get
            Return "AirWaterSystems"
        End Get
    End Property

#Region "Save Data"

#Region "DataMembers"

    'locale variable attention: datamember name has to be "the same" or gone because it tracks only the
    'datamember from same name back into a private variable

    <DataMember>
    Private _isDirty As Boolean
    <DataMember>
    Private _isDirtyToProject As Boolean
    <DataMember>
    Private _roomWizardData As AirWaterSystemsRoomWizardData
    <DataMember>
    Private _isProductValid As Boolean

#End Region

#Region "properties"

    ''' <summary>
    ''' This is the source for both sub item creation and SetProductData. When it is Nothing,
    ''' CreateOrUpdateProductSubItems only deletes.
    ''' </summary>
    Public Property AirWaterSystemsRoomWizardData As AirWaterSystemsRoomWizardData
        Get
            Return _roomWizardData
        End Get
        Set(value As AirWaterSystemsRoomWizardData)
            _roomWizardData = value
        End Set
    End Property

    ''' <summary>
    ''' Deletion runs before creation, so when creation returns early the item is left with no sub
    ''' items rather than stale ones.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(itemBase As AbstractItem)
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        'delete all old sub items
        DeleteSubItems(itemBase)
        'create sub items if possible
        CreateUpdateSubItems(itemBase, projectService)

    End Sub

#End Region
#Region "IsDirty trough Wizard"

    Public Overrides Property IsDirty As Boolean
        Get
            Return _isDirty
        End Get
        Set(value As Boolean)
            _isDirty = value
            ' The Or keeps the project flag sticky. Setting True and then False leaves IsDirty
            ' False but IsDirtyToProject True.
            _isDirtyToProject = value Or _isDirtyToProject
        End Set
    End Property

    Public Overrides ReadOnly Property IsDirtyToProject As Boolean
        Get
            Return _isDirtyToProject OrElse _isDirty
        End Get

    End Property
    'overrides the dirty to Project check
    Friend Property IsProductValid As Boolean
        Get
            Return _isProductValid
        End Get
        Set(value As Boolean)
            _isProductValid = value
            ' A message goes out only when the value changes, so setting the same value twice
            ' publishes nothing the second time.
            SendValidityAndSavabilityChangedEvent()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' IsValid and IsSavable return the same flag, so their messages always change together.
    ''' </summary>
    Public Overrides Function IsValid() As Boolean
        Return IsProductValid
    End Function

    Public Overrides Function IsSavable() As Boolean
        Return IsProductValid
    End Function
    'sets dirtyToProject Property back to false after Save
    Public Overrides Sub ResetIsDirtyToProject()
        ' This clears only the project flag. While _isDirty is still True, IsDirtyToProject keeps
        ' returning True.
        _isDirtyToProject = False
    End Sub

    Public Overrides Property Title As String
        Get
            ' Falls back to the literal "Title" when there is no room name data.
            If RoomNameData IsNot Nothing Then Return RoomNameData.RoomName
            Return "Title"
        End Get
        Set(value As String)
            ' When RoomNameData is Nothing, the assigned title is dropped without any error.
            If RoomNameData IsNot Nothing Then RoomNameData.RoomName = value
        End Set
    End Property

#End Region

#Region "Create/delete sub items"

    Private Sub DeleteSubItems(itemBase As AbstractItem)
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' Sub items are found by this wizard data's Id, not through itemBase.
        projectService.DeleteAllSubItems(Id)
    End Sub


    Private Sub CreateUpdateSubItems(itemBase As AbstractItem, projectService As IProjectService)
        ' If any link in the chain from room data to the selected product data is missing, no sub
        ' item is created.
        If AirWaterSystemsRoomWizardData Is Nothing OrElse
           AirWaterSystemsRoomWizardData.SelectedResult Is Nothing OrElse
           AirWaterSystemsRoomWizardData.SelectedResult.ProductData Is Nothing Then
            Return
        End If

        ' The product is built in SI units whatever the user's unit settings are.
        Dim AirWaterSystems = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(AirWaterSystemsRoomWizardData.SelectedResult.ProductData, systemOfUnits:=CYSADEXGlobalization.CYSADEXSystemOfUnits.SI)

        ' Wraps the product as generic product data that carries the room wizard data with it.
        Dim AirWaterSystemsVents As IProductData = New GenericProductData(AirWaterSystems) With {.WizardData = AirWaterSystemsRoomWizardData}
        ' The new sub item is created for this wizard's Id and takes QTYHidden from the selected
        ' result.
        projectService.CreateSubItem(Id, Nothing, AirWaterSystemsRoomWizardData.SelectedResult.QTYHidden, AirWaterSystemsVents, 1)
    End Sub

    ''' <summary>
    ''' Copies the selected result and the wizard inputs into an AirWaterSystemsData. It returns
    ''' without changes when data is of another type or no result is selected.
    ''' </summary>
    Private Sub SetProductData(data As IProductData)
        ' replacement to filling fields in popupform
        Dim wizardData = AirWaterSystemsRoomWizardData
        Dim ProductSelectionData = TryCast(data, AirWaterSystemsData)
        If ProductSelectionData Is Nothing Then Return
        Dim SWdata = wizardData.SelectedResult
        If SWdata Is Nothing Then Return

        ' The selected air volume flow is treated as a value in the user's unit and converted to
        ' SI through the m3_h unit before it is stored.
        ProductSelectionData.Volumeflow.Value = ConvertFromUItoSI(Convert.ToDouble(SWdata.AirVolumeFlow), clsUnits.eUnit.m3_h) '1. Ventil
        ProductSelectionData.DistanceA.Value = Convert.ToDouble(SWdata.A) 'RoomLength
        ' Example: a room height of 3.0 gives DistanceH1 = 3.0 - 1.8 = 1.2.
        ProductSelectionData.DistanceH1.Value = CDbl(RoomMeasurementsData.RoomHeight - 1.8)
        ProductSelectionData.DistanceX = wizardData.ArrangementData.X1
        ' These values are copied directly from the room wizard's comfort criteria and product
        ' selection data, so that data must be filled in before this runs.
        ProductSelectionData.AirTemperaturePrim_Cool.Value = wizardData.ComfortCriteriaData.SupplyAirTemperature.Value
        ProductSelectionData.WaterTemperatureDiff_Cool.Value = wizardData.ProductSelectionData.CoolWaterFlowTemperature.Value
        ProductSelectionData.WaterVolumeFlow_Cool.Value = wizardData.ProductSelectionData.CoolWaterVolumeflow
        ProductSelectionData.AirTemperatureRoom_Cool = wizardData.ProductSelectionData.CoolRoomTemperature
        ProductSelectionData.Humidity.Value = wizardData.ProductSelectionData.Humidity.Value
    End Sub

    ''' <summary>
    ''' Reverses the display conversion for a unit: result = (uivalue - offset) / factor. Example:
    ''' with factor 2 and offset 0, a value of 100 becomes 50.
    ''' </summary>
    Private Function ConvertFromUItoSI(uivalue As Double, Unit As clsUnits.eUnit) As Double
        Dim result = uivalue
        ' Infinity and NaN are returned unchanged, before any settings are read.
        If Double.IsInfinity(uivalue) OrElse Double.IsNaN(uivalue) Then
            Return result
        End If
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim unitSettings = settingsService.GetSettings(Of SettingsUnitsData)()
        ' The unit system comes from the shortcut stored in the current unit settings, so the same
        ' UI value can convert differently after those settings change.
        Dim units As New clsUnits(unitSettings.SystemOfUnitsShortCut)
        Dim factor = CDbl(units.Factor(Unit))
        Dim offset = CDbl(units.Offset(Unit))

        result = (uivalue - offset) / factor
        Return result
    End Function


#End Region
#Region "Helper methods"
    Private Sub SendValidityAndSavabilityChangedEvent()
        Dim valid = Me.IsValid()
        Dim savable = Me.IsSavable()

        ' Each flag is compared with its own cached value, so repeated sets of an unchanged state
        ' do not reach subscribers.
        If Not valid.Equals(_previousValidation) Then
            ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New ValidityChangedMessage(valid))
            _previousValidation = valid
        End If

        If Not savable.Equals(_previousSavability) Then
            ' Unlike the validity message, the savability message also carries this instance.
            ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New SavabilityChangedMessage(savable, Me))
            _previousSavability = savable

        End If
    End Sub
#End Region
#Region "Persistence"



    <DataMember>
    Public Property OrderCode As AirWaterSystemsOrderCode


    ''' <summary>
    ''' Always True; it does not consult IsProductValid.
    ''' </summary>
    Public ReadOnly Property IsProductDataValid As Boolean
        Get
            Return True
        End Get
    End Property

#End Region
#Region "Data"


    Private _IsFinished As Boolean
    <DataMember()>
    Public Property IsFinished As Boolean
        Get
            Return _IsFinished
        End Get
        Set(ByVal value As Boolean)
            _IsFinished = value
        End Set
    End Property

    Private _RoomNameData As RoomNameData
    <DataMember()>
    Public Property RoomNameData As RoomNameData
        Get
            Return _RoomNameData
        End Get
        Set(ByVal value As RoomNameData)
            _RoomNameData = value
        End Set
    End Property

    Private _RoomMeasurementsData As RoomMeasurementsData
    <DataMember()>
    Public Property RoomMeasurementsData As RoomMeasurementsData
        Get
            Return _RoomMeasurementsData
        End Get
        Set(ByVal value As RoomMeasurementsData)
            _RoomMeasurementsData = value
        End Set
    End Property

    Private _GridCeilingSystemData As GridCeilingSystemData
    <DataMember()>
    Public Property GridCeilingSystemData As GridCeilingSystemData
        Get
            Return _GridCeilingSystemData
        End Get
        Set(ByVal value As GridCeilingSystemData)
            _GridCeilingSystemData = value
        End Set
    End Property

    Private _ArrangementData As ArrangementData
    <DataMember()>
    Public Property ArrangementData As ArrangementData
        Get
            Return _ArrangementData
        End Get
        Set(ByVal value As ArrangementData)
            _ArrangementData = value
        End Set
    End Property

    Private _AirPropertyData As AirWaterSystemsAirPropertyData
    <DataMember()>
    Public Property AirPropertyData As AirWaterSystemsAirPropertyData
        Get
            Return _AirPropertyData
        End Get
        Set(ByVal value As AirWaterSystemsAirPropertyData)
            _AirPropertyData = value
        End Set
    End Property

    Private _AirOutletType As AirOutletTypeData
    <DataMember()>
    Public Property AirOutletType As AirOutletTypeData
        Get
            Return _AirOutletType
        End Get
        Set(ByVal value As AirOutletTypeData)
            _AirOutletType = value
        End Set
    End Property

    Private _ComfortCriteriaData As ComfortCriteriaData
    <DataMember()>
    Public Property ComfortCriteriaData As ComfortCriteriaData
        Get
            Return _ComfortCriteriaData
        End Get
        Set(ByVal value As ComfortCriteriaData)
            _ComfortCriteriaData = value
        End Set
    End Property

    Private _AirTemperatureData As AirTemperatureData
    <DataMember()>
    Public Property AirTemperatureData As AirTemperatureData
        Get
            Return _AirTemperatureData
        End Get
        Set(ByVal value As AirTemperatureData)
            _AirTemperatureData = value
        End Set
    End Property

    Private _MountingType As MountingTypeData
    <DataMember()>
    Public Property MountingType As MountingTypeData
        Get
            Return _MountingType
        End Get
        Set(ByVal value As MountingTypeData)
            _MountingType = value
        End Set
    End Property

    Private _PerformanceData As PerformanceDataData
    <DataMember()>
    Public Property PerformanceData As PerformanceDataData
        Get
            Return _PerformanceData
        End Get
        Set(ByVal value As PerformanceDataData)
            _PerformanceData = value
        End Set
    End Property

    ''' <summary>
    ''' GridType has no DataMember attribute, so data contract serialization does not store it,
    ''' unlike the properties around it.
    ''' </summary>
    Public Property GridType As GridType


    <DataMember> Public Property ProductPicture As String

    <DataMember> Public Property Number As Integer
#End Region
End Class
