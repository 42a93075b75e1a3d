' Builds, holds and persists the state of an air-diffuser room wizard. CreateDefaultData assembles
' a fresh instance from the settings service, using fixed fallbacks where a setting is missing.
' IsDirty also raises a project-level dirty flag that stays set until ResetIsDirtyToProject clears
' it. IsProductValid drives both IsValid and IsSavable, and notifications go out only when either
' result changes. CreateOrUpdateProductSubItems deletes every sub-item under this wizard's Id and
' then creates at most one new sub-item from the selected result.
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Business.Product.Objects
Imports IProduct = CYSADEX.Business.Product.Objects.IProduct
Imports ProductFactory = CYSADEX.Business.Product.ProductFactory
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports CYSADEX.Services.Wizard.Data
Imports CYSADEX.Services.Wizard.Data.AirDiffuser

''' <summary>
''' Serialized through DataContract, so only members marked DataMember are written. Deserialization
''' does not run the constructor, which is why OnDeserializing repeats the initialization.
''' </summary>
<Serializable, DataContract()> Public Class AirDiffuserWizardData

    Inherits WizardData

#Region "Fields"

    ''' <summary>
    ''' The section objects below are all filled in by CreateDefaultData; a plain New leaves them
    ''' Nothing.
    ''' </summary>
    <DataMember()> Public Property RoomNameData As RoomNameData
    <DataMember()> Public Property RoomMeasurementsData As RoomMeasurementsData
    <DataMember()> Public Property GridCeilingSystemData As GridCeilingSystemData
    <DataMember()> Public Property ArrangementData As ArrangementData

    <DataMember()> Public Property AirPropertyData As AirPropertyData
    <DataMember()> Public Property ComfortCriteriaData As ComfortCriteriaData
    <DataMember()> Public Property AirTemperatureData As AirTemperatureData
    <DataMember()> Public Property DiffuserType As DiffuserType

    ''' <summary>
    ''' These two fields start False and hold the last published validity and savability. Because
    ''' the constructor sets IsProductValid to True, a new instance publishes both messages once.
    ''' </summary>
    <NonSerialized()>
    Private _previousValidation As Boolean
    <NonSerialized()>
    Private _previousSavability As Boolean

    ''' <summary>
    ''' This field is restored from the stream after OnDeserializing runs, so the stored value
    ''' replaces the False that InitData set.
    ''' </summary>
    <DataMember()> Private _isDirty As Boolean

    <DataMember()> Private _isDirtyToProject As Boolean
    <DataMember()>
    Private _roomWizardData As AirDiffusersRoomWizardData

    ''' <summary>
    ''' This field has no DataMember, so after deserialization it keeps the True set by InitData in
    ''' OnDeserializing.
    ''' </summary>
    Private _isProductValid As Boolean


#End Region ' Fields


#Region "Shared Methods"

    ''' <summary>
    ''' Reads settings once and fills every section. For example, a Raster of 1.2 gives grid cells
    ''' of 1.2 by 1.2, SpacingA 0.6 and SpacingB 1.56.
    ''' </summary>
    Public Shared Function CreateDefaultData() As AirDiffuserWizardData

        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of CYSADEX.Productgroup.AirDiffuser.Data.SettingsData)()
        ' When Raster is NaN, 0.6 is used, which gives SpacingA 0.3 and SpacingB 0.78. The row,
        ' grid and front-length counts are fixed and do not depend on settings.
        Dim arrangementGrid =
                New ArrangementWithGridData With
                {
                    .NumberOfRowsInWidth = 2,
                    .NumberOfRowsInLength = 2,
                    .FrontLengthInWidth = 11,
                    .FrontLengthInLength = 20,
                    .NumberOfInLength = 2,
                    .NumberOfInWidth = 2,
                    .NumberOfGridsInLength = 2,
                    .NumberOfGridsInWidth = 2,
                    .SpacingA = If(Double.IsNaN(settings.Raster), 0.6, settings.Raster) / 2,
                    .SpacingB = (If(Double.IsNaN(settings.Raster), 0.6, settings.Raster) * 1.3),
                    .IsSymmetric = True,
                    .DistanceX1 = 0,
                    .DistanceX2 = 0,
                    .DistanceY1 = 0,
                    .DistanceY2 = 0
                }

        ' Every value in the without-grid arrangement is fixed and independent of settings.
        Dim arrangementNoGrid =
                New ArrangementWithoutGridData With
                {
                    .NumberOfRowsInWidth = 2,
                    .NumberOfRowsInLength = 2,
                    .FrontLengthInWidth = 10,
                    .FrontLengthInLength = 15,
                    .NumberOfInLength = 2,
                    .NumberOfInWidth = 2,
                    .SpacingA = 6,
                    .SpacingB = 3.5,
                    .IsSymmetric = True,
                    .DistanceX1 = 0,
                    .DistanceX2 = 0,
                    .DistanceY1 = 0,
                    .DistanceY2 = 0
                }
        Dim data = New AirDiffuserWizardData()
        With data
            ' The name and description are translation keys, returned unchanged in the development
            ' environment.
            .RoomNameData = New RoomNameData() With {
                    .Name = Translate("Name"),
                    .Description = Translate("Description")
                }

            .RoomMeasurementsData = New RoomMeasurementsData() With {
                .Height = settings.RoomHeight,
                .Width = settings.RoomWidth,
                .Length = settings.RoomLength
            }
            .DiffuserType = Data.DiffuserType.SwirlDiffusers
            ' The grid ceiling system starts switched off, even though ArrangementData below
            ' starts with WithGrid True. X and Y use the same NaN fallback of 0.6 as the
            ' arrangement spacings.
            .GridCeilingSystemData = New GridCeilingSystemData() With {
                .WithGridCeilingSystem = False,
                .WithManualOffset = False,
                .OffsetX = 0,
                .OffsetY = 0,
                .X = If(Double.IsNaN(settings.Raster), 0.6, settings.Raster),
                .Y = If(Double.IsNaN(settings.Raster), 0.6, settings.Raster),
                .GridType = GridType.CeilingRaster
            }

            ' With Method set to AirChangeRate, only AirChangeRate carries a value, and the volume
            ' flow and load start at 0.
            .AirPropertyData = New AirPropertyData() With {
                .AirChangeRate = settings.AirChangeRate,
                .AirVolumeFlow = 0,
                .CoolingHeatingLoad = 0,
                .Method = AirPropertyData.AirPropertyMethod.AirChangeRate
            }
            ' The sound pressure limits are taken from the sound power level settings.
            ' ComfortNormCategoryKey casts settings.Norm to NormCategory and uses the enum name to
            ' read a shared field of ComfortNormCategory through reflection. That field name must
            ' exist, otherwise GetField returns Nothing and the GetValue call fails.
            .ComfortCriteriaData = New ComfortCriteriaData() With {
                .AirVelocity = settings.AirVelocityTargetValue,
                .SoundPressureLevel = 41,
                .AirVelocityMinValue = settings.AirVelocityMinValue,
                .AirVelocityMaxValue = settings.AirVelocityMaxValue,
                .SoundPressureLevelMinValue = settings.SoundPowerLevelMinValue,
                .SoundPressureLevelMaxValue = settings.SoundPowerLevelMaxValue,
                .RoomAttenuation = 5,
                .RoomAttenuationMinValue = settings.RoomAttenuationMinValue,
                .RoomAttenuationMaxValue = settings.RoomAttenuationMaxValue,
                .RoomCategoryKey = settings.RoomType.Coalesce("Offices\Landscaped offices").ToString,
                .ComfortNormCategoryKey =
                    GetType(ComfortNormCategory).GetField(
                        CType(settings.Norm, CYSADEX.Productgroup.AirDiffuser.Data.SettingsData.NormCategory).ToString).GetValue(Nothing).ToString
            }
            .AirTemperatureData = New AirTemperatureData() With {
                .RoomAirTemperature = settings.RoomAirTemperature,
                .SupplyAirTemperature = settings.SupplyAirTemperature
            }
            ' Both arrangement variants are stored, and WithGrid decides which one applies.
            .ArrangementData = New ArrangementData() With {
                .IsAutoArrangement = True,
                .WithSlotDiffuserOptions = False,
                .Orientation = Orientation.Widthwise,
                .Spreading = Spreading.Discrete,
                .WithGrid = True,
                .ArrangementWithoutGridData = arrangementNoGrid,
                .ArrangementWithGridData = arrangementGrid
            }
        End With

        Return data
    End Function
    ''' <summary>
    ''' Skips the translating service in the development environment, so the key text itself is
    ''' shown.
    ''' </summary>
    Private Shared Function Translate(text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return text
        Else
            Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
        End If
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        Call InitData()
    End Sub

    ''' <summary>
    ''' The order matters. The project flag is cleared first, so setting IsDirty to False cannot
    ''' carry a stale True into it. Setting IsProductValid last publishes the initial validity and
    ''' savability.
    ''' </summary>
    Private Sub InitData()
        ResetIsDirtyToProject()
        IsDirty = False
        IsProductValid = True
    End Sub

    ''' <summary>
    ''' Runs before any members are read from the stream, giving the non-serialized fields their
    ''' defaults.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
    End Sub

#End Region


#Region "Properties"

    Public Overrides ReadOnly Property WizardName() As String
        Get
            Return "AirDiffusers"
        End Get
    End Property

    Public Property AirDiffusersRoomWizardData() As AirDiffusersRoomWizardData
        Get
            Return _roomWizardData
        End Get
        Set(ByVal value As AirDiffusersRoomWizardData)
            _roomWizardData = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True also latches _isDirtyToProject. Setting False clears only _isDirty, so pending
    ''' project changes survive until ResetIsDirtyToProject.
    ''' </summary>
    Public Overrides Property IsDirty() As Boolean
        Get
            Return _isDirty
        End Get
        Set(ByVal value As Boolean)
            _isDirty = value
            _isDirtyToProject = (value Or _isDirtyToProject)
        End Set
    End Property

    ''' <summary>
    ''' Reports True if either flag is set, so a freshly dirty wizard counts even before the
    ''' setter's latch is read.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirtyToProject() As Boolean
        Get
            Return _isDirtyToProject OrElse _isDirty
        End Get
    End Property

    ''' <summary>
    ''' Every assignment runs the change check, but messages go out only when the result differs
    ''' from the last one published.
    ''' </summary>
    Public Property IsProductValid() As Boolean
        Get
            Return _isProductValid
        End Get
        Set(ByVal value As Boolean)
            _isProductValid = value
            SendValidityAndSavabilityChangedEvent()
        End Set
    End Property

    ''' <summary>
    ''' The getter falls back to "Title" when RoomNameData is Nothing. The setter writes straight
    ''' into RoomNameData.
    ''' </summary>
    Public Overrides Property Title() As String
        Get
            If (Me.RoomNameData IsNot Nothing) Then
                Return RoomNameData.Name
            Else
                Return "Title"
            End If
        End Get
        Set(ByVal value As String)
            Me.RoomNameData.Name = value
        End Set
    End Property


#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' The delete must run before the create. Otherwise the new sub-item would sit beside the old
    ''' ones or be removed with them.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(ByVal itemBase As AbstractItem)
        Dim projectService As IProjectService
        projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        DeleteSubItems(itemBase, projectService)
        CreateUpdateSubItems(itemBase, projectService)
    End Sub

    ''' <summary>
    ''' Return Validation result
    ''' </summary>
    Public Overrides Function IsValid() As Boolean
        ' Validity is only the product flag; no section data is checked here.
        Return IsProductValid
    End Function

    ''' <summary>
    ''' Returns savability result
    ''' </summary>
    Public Overrides Function IsSavable() As Boolean
        Return IsProductValid
    End Function

    ''' <summary>
    ''' Resets internal flag for saving positions
    ''' </summary>
    Public Overrides Sub ResetIsDirtyToProject()
        _isDirtyToProject = False
    End Sub

    ''' <summary>
    ''' Deleting any potential leftover subitems
    ''' </summary>
    ''' <param name="itemBase">Any project item</param>
    Private Sub DeleteSubItems(ByVal itemBase As AbstractItem, ByVal projectService As IProjectService)
        ' Removes sub-items by this wizard's Id rather than by itemBase.
        projectService.DeleteAllSubItems(Me.Id)
    End Sub

    ''' <summary>
    ''' Creating or updating any subitems
    ''' </summary>
    ''' <param name="itemBase">Any project item</param>
    ''' <param name="projectService">The project service</param>
    Private Sub CreateUpdateSubItems(ByVal itemBase As AbstractItem, ByVal projectService As IProjectService)
        ' Nothing is created unless a result with product data is selected. In that case the item
        ' is left with no sub-items after the delete.
        If AirDiffusersRoomWizardData IsNot Nothing AndAlso AirDiffusersRoomWizardData.SelectedResult IsNot Nothing AndAlso AirDiffusersRoomWizardData.SelectedResult.ProductData IsNot Nothing Then
            ' The product is built in the unit system its data holds, not in the current settings.
            Dim product = ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct(AirDiffusersRoomWizardData.SelectedResult.ProductData)
            ' The generic item carries the room wizard data, so the sub-item can be traced back to
            ' this wizard's selection.
            Dim genProductItem As New GenericProductData(product)
            genProductItem.WizardData = Me.AirDiffusersRoomWizardData
            Dim subItem As IProductData = genProductItem
            Dim category As String = Nothing
            ' The sub-item count comes from the room wizard's Quantity, and the category is passed
            ' as Nothing.
            projectService.CreateSubItem(Me.Id, category, Me.AirDiffusersRoomWizardData.Quantity, subItem, 1)
        End If
    End Sub

    ''' <summary>
    ''' Returns the smallest of d1 and all of d2. An empty d2 makes Enumerable.Min throw
    ''' InvalidOperationException.
    ''' </summary>
    Private Function min(d1 As Double, ParamArray d2() As Double) As Double
        Return System.Math.Min(d1, d2.Min)
    End Function

    ''' <summary>
    ''' Compares against the last published values, so repeated assignments of the same validity
    ''' send nothing.
    ''' </summary>
    Private Sub SendValidityAndSavabilityChangedEvent()
        Dim currentValidation = Me.IsValid()
        Dim currentSavablity = Me.IsSavable()

        If (currentValidation <> _previousValidation) Then
            ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New ValidityChangedMessage(currentValidation))
            _previousValidation = currentValidation
        End If

        If (currentSavablity <> _previousSavability) Then
            ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New SavabilityChangedMessage(currentSavablity, Me))
            _previousSavability = currentSavablity
        End If
    End Sub

    ''' <summary>
    ''' Supplies no print object, so callers receive Nothing.
    ''' </summary>
    Public Overrides Function GetPrintObject() As Object
        Return Nothing
    End Function


#End Region ' Methods

End Class
