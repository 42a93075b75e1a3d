Imports CYSADEX.Core.Validation
Imports System.Collections.ObjectModel
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance
Imports NLog

''' <summary>
''' Generic collection of IO (inputs, outputs, hood, etc.)
''' </summary>
<Serializable>
Public MustInherit Class RoomControlInputOutputDataCollection(Of T As AbstractRoomControlInputOutputData)
  Inherits SupplyExtractAirDataCollection(Of T)

#Region "Logging"

  ''' <summary>
  ''' All purpose Logger
  ''' </summary>
  Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(RoomControlInputOutputDataCollection(Of T)).FullName)

  ''' <summary>
  ''' Logging type
  ''' </summary>
  Private Shared ReadOnly LogType As String = "RoomControlInputOutputDataCollection"

#End Region

#Region "Declarations"

  ''' <summary>
  ''' Nothing after the parameterless constructor and after Dispose. It must be set before the
  ''' VInc/VRed sums or the balance checks are read, because those dereference it.
  ''' </summary>
  Protected _WizardData As LabControlWizardData

  Private myRessourcesDisposed As Boolean = False

#End Region

#Region "Validations"

  ''' <summary>
  ''' Validation collection
  ''' </summary>
  <NonSerialized>
  Private _Validations As ValidationCollection

  ''' <inheritdoc />
  Protected Overrides ReadOnly Property CollectiveValidations As ValidationCollection
    Get
      ' Built once on first access. _Validations is NonSerialized, so after deserialization it
      ' is Nothing and gets rebuilt here. The lambdas read the items each time they run, so
      ' later changes are still checked.
      If _Validations Is Nothing Then
        ' An empty collection passes all three percentage checks. Otherwise the shares for each
        ' mode must add up to exactly 100.
        _Validations = New ValidationCollection(New Validation() {
          New Validation(Validation.ValidationType.CheckError, {"MultipleControllersDoNotMatchRequirements", ControllerName},
                       Function()
                         ' True when the collection is empty, because the loop then finds no
                         ' failing item.
                         Return AreAllControllersMatchingRequirements
                       End Function, False),
          New Validation(Validation.ValidationType.CheckError, {"SumPercentageDoesNotMatch", PartFieldName, "100%"},
                       Function()
                         'at least the related fields for create default only 1 can have invalid values, otherwise validations return too often false. 
                         'So, not all fields will have invalid values
                         Return Count = 0 OrElse AirSupplyExtractPartSum = 100
                       End Function, False),
          New Validation(Validation.ValidationType.CheckError, {"SumPercentageDoesNotMatchVInc", PartFieldName, "100%"},
                       Function()
                         'at least the related fields for create default only 1 can have invalid values, otherwise validations return too often false. 
                         'So, not all fields will have invalid values
                         Return Count = 0 OrElse AirSupplyExtractPartVIncSum = 100
                       End Function, False),
          New Validation(Validation.ValidationType.CheckError, {"SumPercentageDoesNotMatchVRed", PartFieldName, "100%"},
                       Function()
                         'at least the related fields for create default only 1 can have invalid values, otherwise validations return too often false. 
                         'So, not all fields will have invalid values
                         Return Count = 0 OrElse AirSupplyExtractPartVRedSum = 100
                       End Function, False)})
      End If

      Return _Validations
    End Get
  End Property

  ''' <summary>
  ''' IO part fieldname
  ''' </summary>
  Protected MustOverride ReadOnly Property PartFieldName As String

  ''' <summary>
  ''' Controller name
  ''' </summary>
  Protected MustOverride ReadOnly Property ControllerName As String

  ''' <summary>
  ''' Get IO part sum
  ''' </summary>
  Protected ReadOnly Property AirSupplyExtractPartSum As Double
    Get
      Dim Sum As Double = 0
      For Each Item As T In Me
        Sum += Item.AirSupplyExtractPart
      Next
      Return Sum
    End Get
  End Property

  ''' <summary>
  ''' Get IO part VInc sum
  ''' </summary>
  Protected ReadOnly Property AirSupplyExtractPartVIncSum As Double
    Get
      'exclude if not requested in Room Settings
      If Not _WizardData.Room.DisplayEmerge Then Return 100
      ' Reached only when DisplayEmerge is set. Otherwise 100 is returned, so the VInc
      ' percentage validation passes without summing the items.
      Dim Sum As Double = 0
      For Each Item As T In Me
        Sum += Item.AirSupplyExtractPartVInc
      Next
      Return Sum
    End Get
  End Property

  ''' <summary>
  ''' Get IO part VRed sum 
  ''' </summary>
  Protected ReadOnly Property AirSupplyExtractPartVRedSum As Double
    Get
      'exclude if not requested in Room Settings
      If Not _WizardData.Room.DisplayStandby Then Return 100
      ' Reached only when DisplayStandby is set. Otherwise 100 is returned, so the VRed
      ' percentage validation passes without summing the items.
      Dim Sum As Double = 0
      For Each Item As T In Me
        Sum += Item.AirSupplyExtractPartVRed
      Next
      Return Sum
    End Get
  End Property

  ''' <summary>
  ''' Are resultant, supply and extract volume flows equal, including night etc.? 
  ''' </summary>
  Public Overridable ReadOnly Property ResultantAirSupplyExtractEqualsRequired As Boolean
    Get
      ' Row 7 must equal row 6 clamped at zero in every checked mode. For example, if row 6
      ' VminUV is -50, row 7 VminUV must be 0. Standby and increased operation are compared only
      ' when the room displays them.
      If _WizardData.RoomBalanceOverview(7).VminUV.CurrentValue = {_WizardData.RoomBalanceOverview(6).VminUV.CurrentValue, 0}.Max() AndAlso
       _WizardData.RoomBalanceOverview(7).VmaxUV.CurrentValue = {_WizardData.RoomBalanceOverview(6).VmaxUV.CurrentValue, 0}.Max() AndAlso
       (Not _WizardData.Room.DisplayStandby OrElse _WizardData.RoomBalanceOverview(7).VReducedOperationUV.CurrentValue = {_WizardData.RoomBalanceOverview(6).VReducedOperationUV.CurrentValue, 0}.Max()) AndAlso
       (Not _WizardData.Room.DisplayEmerge OrElse _WizardData.RoomBalanceOverview(7).VIncreasedOperationUV.CurrentValue = {_WizardData.RoomBalanceOverview(6).VIncreasedOperationUV.CurrentValue, 0}.Max()) Then
        'Yes, for all 4 balance modes: VimMin, VImMax, VReduced, VIncreased
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  ''' <summary>
  ''' Are supply and extract volume flows equal or greater than the minimum required by airflow minimum and airflow maximum? 
  ''' </summary>
  Public Overridable ReadOnly Property SumExtractSupplyAirGreaterEqualsMinimum As Boolean
    Get
      ' Unlike the equality check above, all four modes are compared here whatever the display
      ' flags are. Row 4 must be at least row 0 in each mode.
      If _WizardData.RoomBalanceOverview(4).VminUV.CurrentValue >= _WizardData.RoomBalanceOverview(0).VminUV.CurrentValue AndAlso
         _WizardData.RoomBalanceOverview(4).VmaxUV.CurrentValue >= _WizardData.RoomBalanceOverview(0).VmaxUV.CurrentValue AndAlso
         _WizardData.RoomBalanceOverview(4).VReducedOperationUV.CurrentValue >= _WizardData.RoomBalanceOverview(0).VReducedOperationUV.CurrentValue AndAlso
         _WizardData.RoomBalanceOverview(4).VIncreasedOperationUV.CurrentValue >= _WizardData.RoomBalanceOverview(0).VIncreasedOperationUV.CurrentValue Then
        'Yes, for all 4 balance modes: VimMin, VImMax, VReduced, VIncreased
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  ''' <summary>
  ''' Count the number of pressure control devices
  ''' </summary>
  Public ReadOnly Property PressureControlDeviceCount As Integer
    Get
      Dim Counter = 0

      For Each Item As T In Me
        ' Each item adds at most one, so the result ranges from 0 to Count.
        If Item.isPressureControlDevice Then Counter += 1
      Next
      Return Counter
    End Get
  End Property

  ''' <summary>
  ''' Are all controllers matching requirements?
  ''' </summary>
  Private ReadOnly Property AreAllControllersMatchingRequirements As Boolean
    Get
      For Each Item As T In Me
        If Not Item.IsControllerMatchingRequirements Then Return False
      Next
      Return True
    End Get
  End Property

#End Region

#Region "IsVolumeflowOverviewExpanded aufklappen"

  ''' <summary>
  ''' IsVolumeflowOverviewExpanded wird in die Collection übertragen, um zu bestimmen ob aufgeklappt oder zusammengefaltet
  ''' </summary>
  Protected _IsVolumeflowOverviewExpanded As Boolean

  ''' <summary>
  ''' IsVolumeflowOverviewExpanded wird in die Collection übertragen, um zu bestimmen ob aufgeklappt oder zusammengefaltet 
  ''' </summary>
  Public Property IsVolumeflowOverviewExpanded As Boolean
    Get
      Return _IsVolumeflowOverviewExpanded
    End Get
    Set(ByVal Value As Boolean)
      _IsVolumeflowOverviewExpanded = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Ctor
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Ctor
  ''' </summary>
  Public Sub New(ByVal wizardData As LabControlWizardData)
    _WizardData = wizardData
  End Sub

  ''' <summary>
  ''' Dispose local ressources
  ''' </summary>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If Not myRessourcesDisposed Then
        ' Only an explicit dispose releases anything. A call with disposing False leaves the
        ' flag unset and does nothing.
        If disposing Then
          ' The flag is set before the base dispose, so a repeated or re-entrant call does no
          ' further work.
          myRessourcesDisposed = True
          MyBase.Dispose(True)
          _Validations?.Dispose()

          _WizardData = Nothing
          _Validations = Nothing
        End If
      End If
    Catch ex As Exception
      ' Errors during dispose are logged and swallowed, so Dispose never throws to the caller.
      Log.Error(ex)
    End Try
  End Sub

End Class
