' Exposes the wizard's project data to a data-bound form, with most properties reading or writing
' straight through to XAirControlWizardData.ProjectData. Setters raise PropertyChanged for
' dependent properties so the form re-queries them. Setting ProjectType resets the feature flags
' and re-runs the TotalNumberOfZones setter, which zeroes the five area counts and spreads the
' total across them in blocks of 25. Read-only properties then derive validation texts, visibility
' and enablement from ProjectType, the total and the area counts, and WITHOUT_ZONE projects bypass
' areas entirely. Reading the Areas2 to Areas5 visibility properties can also zero area counts, so
' those getters change state.
Imports System.ComponentModel
Imports DevExpress.XtraLayout.Utils
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.C02
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.XAirControl.Model
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Public Class XAirControlWizardDataBinding
	Implements INotifyPropertyChanged

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	Private _XAirControlWizardData As XAirControlWizardData
	Private _Area1 As Int32 = 0
	Private _Area2 As Int32 = 0
	Private _Area3 As Int32 = 0
	Private _Area4 As Int32 = 0
	Private _Area5 As Int32 = 0
	Private _SelectedNode As Object
	Private Const _factor_calculation = 1.1
	Private Const _costs_per_hour = 100.0
	Private Const _costs_overnight = 10.0
	Private Const _costs_flat = 1458.0
	Private Const _costs_overhight_flat = 150.0
	Private Const _costs_arrival_flat = 710.0
	Private Const _business_hours = 8.0
	Private Const _business_zonemaster_hours = 1.0
	Private Const _business_zonemodule_hours = 0.5
	''' <summary>
	''' Computed at compile time: 100.0 / 60 ≈ 1.667 per minute.
	''' </summary>
	Private Const _costs_per_minute = _costs_per_hour / 60
	Private _Dict As Dictionary(Of String, Double) = New Dictionary(Of String, Double)

	Public Sub New(data As XAirControlWizardData)
		Me._XAirControlWizardData = data
	End Sub
	Public Property OptimizerFunction As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.OptimizerFunction
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.OptimizerFunction = value
		End Set
	End Property
	''' <summary>
	''' Raises SupplyButtonEnabled because, while this flag is on, that property also requires a
	''' nonzero CentralWaterTemperatureSensor.
	''' </summary>
	Public Property AutoChangeOverHeatCoolValve As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.AutoChangeOverHeatCoolValve
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.AutoChangeOverHeatCoolValve = value
			Me.RaisePropertyChangedEvent("SupplyButtonEnabled")
		End Set
	End Property
	Public Property Commissioning As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.Commissioning
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.Commissioning = value
		End Set
	End Property
	Public Property GLT As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.GLT
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.GLT = value
		End Set
	End Property
	Public Property WebBrowser As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.WebBrowser
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.WebBrowser = value
		End Set
	End Property
	Public Property HotelFunction As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.HotelFunction
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.HotelFunction = value
		End Set
	End Property
	Public Property TrendRecording As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.TrendRecording
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.TrendRecording = value
		End Set
	End Property
	Public Property ExhaustAirRegulator As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.ExhaustAirRegulator
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.ExhaustAirRegulator = value
		End Set
	End Property
	''' <summary>
	''' Raises SupplyButtonEnabled because, while this flag is on, that property also requires a
	''' nonzero CentralOutdoorTemperatureSensor.
	''' </summary>
	Public Property SummerWinterCompensation As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.SummerWinterCompensation
		End Get
		Set(value As Boolean)
			Me._XAirControlWizardData.ProjectData.SummerWinterCompensation = value
			Me.RaisePropertyChangedEvent("SupplyButtonEnabled")
		End Set
	End Property
	Public ReadOnly Property CentralWaterTemperatureSensorEnable As Boolean
		Get
			Return True
		End Get
	End Property
	Public ReadOnly Property CentralOutdoorTemperatureSensorEnable As Boolean
		Get
			Return True
		End Get
	End Property
	''' <summary>
	''' A value of 0 counts as no sensor in SupplyButtonEnabled, so changes here notify that
	''' property.
	''' </summary>
	Public Property CentralWaterTemperatureSensor As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.CentralWaterTemperatureSensor
		End Get
		Set(value As Int32)
			Me._XAirControlWizardData.ProjectData.CentralWaterTemperatureSensor = value
			Me.RaisePropertyChangedEvent("SupplyButtonEnabled")
		End Set
	End Property
	Public Property CentralOutdoorTemperatureSensor As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.CentralOutdoorTemperatureSensor
		End Get
		Set(value As Int32)
			Me._XAirControlWizardData.ProjectData.CentralOutdoorTemperatureSensor = value
			Me.RaisePropertyChangedEvent("SupplyButtonEnabled")
		End Set
	End Property
	''' <summary>
	''' Setting the node notifies IsAreaSelected, which is derived from the node's type.
	''' </summary>
	Public Property SelectedNode As Object
		Get
			Return Me._SelectedNode
		End Get
		Set(value As Object)
			Me._SelectedNode = value
			Me.RaisePropertyChangedEvent("IsAreaSelected")
			Me.RaisePropertyChangedEvent("CopyButtonVisibility")
		End Set
	End Property
	''' <summary>
	''' For WITHOUT_ZONE only a positive total is valid, and there is no upper limit here; for other
	''' types only the upper bound of 125 is checked, so a total of 0 counts as valid.
	''' </summary>
	Public ReadOnly Property IsTotalNumberOfZonesValid As Boolean
		Get
			Select Case Me.ProjectType
				Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
					Return Me.TotalNumberOfZones > 0
				Case Else
					Return Me.TotalNumberOfZones <= 125
			End Select
		End Get
	End Property

	''' <summary>
	''' Compared against TotalNumberOfZones by SupplyButtonEnabled and by every AreasNErrorText.
	''' </summary>
	Public ReadOnly Property SelectedTotalZonesCount As Int32
		Get
			Return Me.Area1Zones + Me.Area2Zones + Me.Area3Zones + Me.Area4Zones + Me.Area5Zones
		End Get
	End Property
	''' <summary>
	''' Counts the Areas entries whose outdoor sensor flag is set; WITHOUT_ZONE returns 0 without
	''' touching Areas.
	''' </summary>
	Public Function CentralOutdoorTemperatureSensorCount() As Int32
		Dim result = 0
		Select Case Me.ProjectType
			Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
				Return 0
			Case Else
				result = Me.Areas.Where(Function(x) x.CentralOutdoorTemperatureSensor).Count
		End Select
		Return result
	End Function
	''' <summary>
	''' Same rule as the outdoor sensor count, using each area's water sensor flag.
	''' </summary>
	Public Function CentralWaterTemperatureSensorCount() As Int32
		Dim result = 0
		Select Case Me.ProjectType
			Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
				Return 0
			Case Else
				result = Me.Areas.Where(Function(x) x.CentralWaterTemperatureSensor).Count
		End Select
		Return result
	End Function
	''' <summary>
	''' The setter writes and notifies only when the value really changes, so assigning the current
	''' value raises nothing. The same pattern holds for Area2Zones to Area5Zones.
	''' </summary>
	Public Property Area1Zones As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.Area1Zones
		End Get
		Set(value As Int32)
			If value <> Me._XAirControlWizardData.ProjectData.Area1Zones Then
				Me._XAirControlWizardData.ProjectData.Area1Zones = value
				Me.RaisePropertyChangedEvent("Areas1ErrorText")
			End If
		End Set
	End Property
	Public Property Area2Zones As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.Area2Zones
		End Get
		Set(value As Int32)
			If value <> Me._XAirControlWizardData.ProjectData.Area2Zones Then
				Me._XAirControlWizardData.ProjectData.Area2Zones = value
				Me.RaisePropertyChangedEvent("Areas2ErrorText")
			End If
		End Set
	End Property
	Public Property Area3Zones As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.Area3Zones
		End Get
		Set(value As Int32)
			If value <> Me._XAirControlWizardData.ProjectData.Area3Zones Then
				Me._XAirControlWizardData.ProjectData.Area3Zones = value
				Me.RaisePropertyChangedEvent("Areas3ErrorText")
			End If
		End Set
	End Property
	Public Property Area4Zones As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.Area4Zones
		End Get
		Set(value As Int32)
			If value <> Me._XAirControlWizardData.ProjectData.Area4Zones Then
				Me._XAirControlWizardData.ProjectData.Area4Zones = value
				Me.RaisePropertyChangedEvent("Areas4ErrorText")
			End If
		End Set
	End Property
	Public Property Area5Zones As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.Area5Zones
		End Get
		Set(value As Int32)
			If value <> Me._XAirControlWizardData.ProjectData.Area5Zones Then
				Me._XAirControlWizardData.ProjectData.Area5Zones = value
				Me.RaisePropertyChangedEvent("Areas5ErrorText")
			End If
		End Set
	End Property

	Public Property ProjectName As String
		Get
			Return Me._XAirControlWizardData.ProjectData.ProjectName
		End Get
		Set(value As String)
			Me._XAirControlWizardData.ProjectData.ProjectName = value
		End Set
	End Property
	''' <summary>
	''' Notifies PostalCodeErrorText so the form re-validates the postal code after each edit.
	''' </summary>
	Public Property PLZ As String
		Get
			Return _XAirControlWizardData.ProjectData.ProjectLocation.PLZ
		End Get
		Set(value As String)
			Me._XAirControlWizardData.ProjectData.ProjectLocation.PLZ = value
			Me.RaisePropertyChangedEvent("PostalCodeErrorText")
		End Set
	End Property
	Public Property Locality As String
		Get
			Return Me._XAirControlWizardData.ProjectData.ProjectLocation.Locality
		End Get
		Set(value As String)
			Me._XAirControlWizardData.ProjectData.ProjectLocation.Locality = value
		End Set
	End Property
	''' <summary>
	''' The type is stored first so the following TotalNumberOfZones self-assignment redistributes
	''' the areas under the new type. That assignment is not a no-op: the setter zeroes and refills
	''' all five areas. Switching to WITHOUT_ZONE therefore leaves every area at 0.
	''' </summary>
	Public Property ProjectType As XAirControlWizardProjectData.ProjectTypeEnum
		Get
			Return Me._XAirControlWizardData.ProjectData.ProjectType
		End Get
		Set(value As XAirControlWizardProjectData.ProjectTypeEnum)
			Me._XAirControlWizardData.ProjectData.ProjectType = value
			Me.TotalNumberOfZones = Me.TotalNumberOfZones
			If Me._XAirControlWizardData.ProjectData.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE Then
				DefaultsForIndividualRoomCcontrol()
			Else
				DefaultsForNotIndividualRoomCcontrol()
			End If
			Me.RaisePropertyChangedEvent("SupplyButtonEnabled")
			Me.RaisePropertyChangedEvent("FunctionsVisibility")
		End Set
	End Property

	''' <summary>
	''' Writes ProjectData directly instead of going through the flag properties, so no
	''' PropertyChanged is raised for the individual flags.
	''' </summary>
	Private Sub DefaultsForIndividualRoomCcontrol()
		Me._XAirControlWizardData.ProjectData.GLT = False
		Me._XAirControlWizardData.ProjectData.WebBrowser = False
		Me._XAirControlWizardData.ProjectData.HotelFunction = False
		Me._XAirControlWizardData.ProjectData.TrendRecording = False
		Me._XAirControlWizardData.ProjectData.ExhaustAirRegulator = False
	End Sub
	Private Sub DefaultsForNotIndividualRoomCcontrol()
		Me._XAirControlWizardData.ProjectData.GLT = True
		Me._XAirControlWizardData.ProjectData.WebBrowser = True
		Me._XAirControlWizardData.ProjectData.HotelFunction = True
		Me._XAirControlWizardData.ProjectData.TrendRecording = True
		Me._XAirControlWizardData.ProjectData.ExhaustAirRegulator = True
	End Sub
	''' <summary>
	''' Returns the same stored value as TotalNumberOfZones.
	''' </summary>
	Public ReadOnly Property AssignedAreas As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.TotalNumberOfZones
		End Get
	End Property
	''' <summary>
	''' The total is stored before the areas are zeroed. Each area setter that changes a value
	''' raises its own error-text notification. Example: a total of 60 on a zoned project yields 25,
	''' 25, 10, 0, 0; a total of 125 yields 25 in every area.
	''' </summary>
	Public Property TotalNumberOfZones As Int32
		Get
			Return Me._XAirControlWizardData.ProjectData.TotalNumberOfZones
		End Get
		Set(value As Int32)
			Me._XAirControlWizardData.ProjectData.TotalNumberOfZones = value
			Me.Area1Zones = 0
			Me.Area2Zones = 0
			Me.Area3Zones = 0
			Me.Area4Zones = 0
			Me.Area5Zones = 0
			Dim restOfZones As Int32 = value
			' For WITHOUT_ZONE, or a total above 125, all five areas stay at 0.
			If Me.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE OrElse Me.TotalNumberOfZones > 125 Then
				' DO NOTHING
			Else
				If restOfZones > 25 Then
					Me.Area1Zones = 25
					restOfZones -= 25
				Else
					Me.Area1Zones = restOfZones
					restOfZones = 0
				End If
				If restOfZones > 25 Then
					Me.Area2Zones = 25
					restOfZones -= 25
				Else
					Me.Area2Zones = restOfZones
					restOfZones = 0
				End If
				If restOfZones > 25 Then
					Me.Area3Zones = 25
					restOfZones -= 25
				Else
					Me.Area3Zones = restOfZones
					restOfZones = 0
				End If
				If restOfZones > 25 Then
					Me.Area4Zones = 25
					restOfZones -= 25
				Else
					Me.Area4Zones = restOfZones
					restOfZones = 0
				End If
				If restOfZones > 25 Then
					Me.Area5Zones = restOfZones
					restOfZones -= 25
				Else
					Me.Area5Zones = restOfZones
				End If
			End If
			Me.RaisePropertyChangedEvent("SupplyButtonEnabled")
		End Set
	End Property
	''' <summary>
	''' Only zoned projects above 125 get a message; WITHOUT_ZONE totals are never flagged here.
	''' </summary>
	Public ReadOnly Property TotalNumberOfZonesErrorText As String
		Get
			If Me.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE And Me.TotalNumberOfZones > 125 Then
				Return Me.Translate("XAir_ErrorText_not more then 125 Zones")
			Else
				Return String.Empty
			End If
		End Get
	End Property
	Dim _ProjectTypes As BindingList(Of ProjectTypeItem)
	''' <summary>
	''' Built on first read and cached, so the form keeps binding to the same list instance.
	''' </summary>
	Public ReadOnly Property ProjectTypes As BindingList(Of ProjectTypeItem)
		Get
			If _ProjectTypes Is Nothing Then
				_ProjectTypes = ProjectTypeItem.GetProjectTypeItems
			End If
			Return _ProjectTypes
		End Get
	End Property
	Public Property Areas As List(Of Area)
		Get
			Return Me._XAirControlWizardData.ProjectData.Areas
		End Get
		Set(value As List(Of Area))
			Me._XAirControlWizardData.ProjectData.Areas = value
		End Set
	End Property
	Public Property Zones As List(Of Zone)
		Get
			Return Me._XAirControlWizardData.ProjectData.Zones
		End Get
		Set(value As List(Of Zone))
			Me._XAirControlWizardData.ProjectData.Zones = value
		End Set
	End Property
	''' <summary>
	''' Fetches the default order code for the series from the data service, then sets option "01"
	''' of part "01" to the signature. Only after that does it load the product data, so the
	''' returned data reflects the signature. DirectCast throws if the loaded data is not
	''' LabControlAccessoriesData.
	''' </summary>
	Public Function GetLabControlAccessorie(ByVal _Serie As String, ByVal _Signatur As String) As LabControlAccessoriesData
		Dim ds As CYSADEX.Core.Services.UI.IDataService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)()
		Dim orderCode As ICode = ds.GetDefaultOrderCodeBySerie(_Serie, "LabControlAccessories")
		Call DirectCast(orderCode.OriginalOrderCode, IOrderCode).GetPart("01").GetOption("01").SetCurrent(_Signatur)
		Return DirectCast(ds.GetDataByOrderCode(Of IProductData)(orderCode, "LabControlAccessories"), LabControlAccessoriesData)
	End Function
	Public Function CommissioningTotalCosts() As Dictionary(Of String, Double)
		Return Me._XAirControlWizardData.CommissioningTotalCosts
	End Function
	''' <summary>
	''' Counts one per entry in Areas, or 0 for WITHOUT_ZONE.
	''' </summary>
	Public Function ZoneMastereCount() As Int32
		Dim zoneMaster = 0
		Select Case Me.ProjectType
			Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
				zoneMaster = 0
			Case Else
				zoneMaster = Me.Areas.Count
		End Select

		Return zoneMaster
	End Function
	''' <summary>
	''' WITHOUT_ZONE sums ZoneModuleCount over the flat Zones list; other types sum it over the
	''' zones nested in each area. Example: two areas with zones holding 2 and 3 modules give 5.
	''' </summary>
	Public Function ZoneModuleCount() As Int32
		Dim zoneModule = 0
		Select Case Me.ProjectType
			Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
				For Each zoneItem In Me.Zones
					zoneModule += zoneItem.ZoneModuleCount
				Next
			Case Else
				For Each areaItem In Me.Areas
					For Each areaZone In areaItem.Zones
						zoneModule += areaZone.ZoneModuleCount
					Next
				Next
		End Select
		Return zoneModule
	End Function
	Private Function IsAreaZoneCountValid(ByVal _AreaZonesCount As Int32) As Boolean
		Return _AreaZonesCount > 0 AndAlso _AreaZonesCount <= 25
	End Function
	''' <summary>
	''' Counts the areas holding 1 to 25 zones. Example: 25, 25, 10, 0, 0 gives 3.
	''' </summary>
	Public Function AreasCount() As Int32
		Dim count As Int32 = 0
		If Me.Area1Zones > 0 AndAlso Me.Area1Zones <= 25 Then
			count += 1
		End If
		If Me.Area2Zones > 0 AndAlso Me.Area2Zones <= 25 Then
			count += 1
		End If
		If Me.Area3Zones > 0 AndAlso Me.Area3Zones <= 25 Then
			count += 1
		End If
		If Me.Area4Zones > 0 AndAlso Me.Area4Zones <= 25 Then
			count += 1
		End If
		If Me.Area5Zones > 0 AndAlso Me.Area5Zones <= 25 Then
			count += 1
		End If
		Return count
	End Function
	''' <summary>
	''' Three independent checks, any of which enables the button. WITHOUT_ZONE needs a total of 1
	''' to 250. Zoned types need a total of 1 to 125 that equals the sum of the five areas, plus a
	''' nonzero central sensor for each of summer/winter compensation and auto change-over that is
	''' switched on. Example: total 60 with areas summing to 60, but compensation on and outdoor
	''' sensor 0, stays disabled.
	''' </summary>
	Public ReadOnly Property SupplyButtonEnabled As Boolean
		Get
			Dim result = False
			If Me.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE AndAlso Me.TotalNumberOfZones > 0 AndAlso Me.TotalNumberOfZones <= 250 Then
				result = True
			End If

			If Me.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE AndAlso (Not Me._XAirControlWizardData.ProjectData.SummerWinterCompensation OrElse Me._XAirControlWizardData.ProjectData.CentralOutdoorTemperatureSensor <> 0) AndAlso (Not Me._XAirControlWizardData.ProjectData.AutoChangeOverHeatCoolValve OrElse Me._XAirControlWizardData.ProjectData.CentralWaterTemperatureSensor <> 0) AndAlso Me.TotalNumberOfZones > 0 AndAlso Me.TotalNumberOfZones <= 125 AndAlso Me.TotalNumberOfZones = Me.SelectedTotalZonesCount Then
				result = True
			End If
			If Me.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE AndAlso Not Me._XAirControlWizardData.ProjectData.SummerWinterCompensation AndAlso Not Me._XAirControlWizardData.ProjectData.AutoChangeOverHeatCoolValve AndAlso Me.TotalNumberOfZones > 0 AndAlso Me.TotalNumberOfZones <= 125 AndAlso Me.TotalNumberOfZones = Me.SelectedTotalZonesCount Then
				result = True
			End If
			Return result
		End Get
	End Property
	''' <summary>
	''' Function options are shown only for zoned projects whose total is 1 to 125.
	''' </summary>
	Public ReadOnly Property FunctionsVisibility As LayoutVisibility
		Get
			Select Case Me.ProjectType
				Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
					Return LayoutVisibility.Never
				Case Else
					If Me.TotalNumberOfZones > 0 AndAlso Me.TotalNumberOfZones <= 125 Then
						Return LayoutVisibility.Always
					Else
						Return LayoutVisibility.Never
					End If
			End Select
		End Get
	End Property
	''' <summary>
	''' Hidden for WITHOUT_ZONE, for a zero total, or for a total above 125.
	''' </summary>
	Public ReadOnly Property AreasVisibility As LayoutVisibility
		Get
			If Me.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE OrElse Me.TotalNumberOfZones = 0 OrElse (Me.TotalNumberOfZones > 125 AndAlso Me.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE) Then
				Return LayoutVisibility.Never
			Else
				Return LayoutVisibility.Always
			End If
		End Get
	End Property
	''' <summary>
	''' Looks at the stored Areas and Zones lists, not at the area counts.
	''' </summary>
	Public ReadOnly Property HasZonesInProject As Boolean
		Get
			Return Me._XAirControlWizardData.ProjectData.Areas.Count > 0 OrElse Me._XAirControlWizardData.ProjectData.Zones.Count > 0
		End Get
	End Property
	''' <summary>
	''' True only for a zoned project with a positive total.
	''' </summary>
	Public ReadOnly Property HasAreas As Boolean
		Get
			If Me.TotalNumberOfZones <= 0 OrElse Me.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE Then
				Return False
			Else
				Return True
			End If
		End Get
	End Property
	''' <summary>
	''' The pattern accepts exactly five digits whose first two are 01 to 99. For example "01234"
	''' passes, while "00123" and "1234" fail. An empty value yields no error.
	''' </summary>
	Public ReadOnly Property PostalCodeErrorText As String
		Get
			Dim regex As String = "^([0]{1}[1-9]{1}|[1-9]{1}[0-9]{1})[0-9]{3}$"
			Dim result = String.Empty
			Dim plzRegex = New System.Text.RegularExpressions.Regex(regex, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
			If plzRegex.Matches(Me._XAirControlWizardData.ProjectData.ProjectLocation.PLZ).Count = 0 And Me._XAirControlWizardData.ProjectData.ProjectLocation.PLZ.Length > 0 Then
				result = Me.Translate("XAir_ErrorText_Valid zipcode")
			End If
			Return result
		End Get
	End Property
	''' <summary>
	''' The over-total check wins over the per-area limit. Example: with a total of 30 and areas of
	''' 25 and 10, the sum 35 exceeds 30, so the first message is returned.
	''' </summary>
	Public ReadOnly Property Areas1ErrorText As String
		Get
			If Me.SelectedTotalZonesCount > Me.TotalNumberOfZones And Me.Areas1Enabled Then
				Return Me.Translate("XAir_ErrorText_much more then TotalZoneCount")
			ElseIf Me.Area1Zones > 25 And Me.Areas1Enabled Then
				Return String.Format(Me.Translate("XAir_ErrorText_more then {0} ZoneCount"), 25)
			Else
				Return String.Empty
			End If
		End Get
	End Property
	Public ReadOnly Property Areas1Enabled As Boolean
		Get
			Return True
		End Get
	End Property
	''' <summary>
	''' Area 1 follows IsTotalNumberOfZonesValid, while areas 2 to 5 depend on the areas before
	''' them.
	''' </summary>
	Public ReadOnly Property Areas1Visibility As LayoutVisibility
		Get
			If Me.IsTotalNumberOfZonesValid Then
				Return LayoutVisibility.Always
			Else
				Return LayoutVisibility.Never
			End If
		End Get
	End Property
	Public ReadOnly Property Areas2ErrorText As String
		Get
			If Me.SelectedTotalZonesCount > Me.TotalNumberOfZones And Me.Areas2Enabled Then
				Return Me.Translate("XAir_ErrorText_much more then TotalZoneCount")
			ElseIf Me.Area2Zones > 25 And Me.Areas2Enabled Then
				Return String.Format(Me.Translate("XAir_ErrorText_more then {0} ZoneCount"), 25)
			Else
				Return String.Empty
			End If
		End Get
	End Property
	''' <summary>
	''' Area 2 is editable only when area 1 holds 1 to 25 zones and zones remain beyond it.
	''' </summary>
	Public ReadOnly Property Areas2Enabled As Boolean
		Get
			Return Me.TotalNumberOfZones > Me.Area1Zones And Me.Area1Zones > 0 AndAlso Me.Area1Zones <= 25
		End Get
	End Property
	''' <summary>
	''' When hidden, the getter also zeroes Area2Zones, which raises Areas2ErrorText if the value
	''' changed. Example: with a total of 20 and area 1 at 20, area 2 is hidden and reset to 0.
	''' </summary>
	Public ReadOnly Property Areas2Visibility As LayoutVisibility
		Get
			If Me.TotalNumberOfZones > Me.Area1Zones And Me.Area1Zones > 0 AndAlso Me.Area1Zones <= 25 Then
				Return LayoutVisibility.Always
			Else
				Me.Area2Zones = 0
				Return LayoutVisibility.Never
			End If
		End Get
	End Property
	Public ReadOnly Property Areas3ErrorText As String
		Get
			If Me.SelectedTotalZonesCount > Me.TotalNumberOfZones And Me.Areas3Enabled Then
				Return Me.Translate("XAir_ErrorText_much more then TotalZoneCount")
			ElseIf Me.Area3Zones > 25 And Me.Areas3Enabled Then
				Return String.Format(Me.Translate("XAir_ErrorText_more then {0} ZoneCount"), 25)
			Else
				Return String.Empty
			End If
		End Get
	End Property
	Public ReadOnly Property CombiValveVisibility As LayoutVisibility
		Get
			Select Case Me.ProjectType
				Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
					Return LayoutVisibility.Never
				Case Else
					Return LayoutVisibility.Always
			End Select
		End Get
	End Property
	Public ReadOnly Property Way6ValveVisibility As LayoutVisibility
		Get
			Select Case Me.ProjectType
				Case XAirControlWizardProjectData.ProjectTypeEnum.WITHOUT_ZONE
					Return LayoutVisibility.Never
				Case Else
					Return LayoutVisibility.Always
			End Select
		End Get
	End Property
	''' <summary>
	''' Same rule one level further: area 3 needs area 2 to hold 1 to 25 zones and zones left beyond
	''' areas 1 and 2, and is zeroed when hidden.
	''' </summary>
	Public ReadOnly Property Areas3Visibility As LayoutVisibility
		Get
			If Me.TotalNumberOfZones > Me.Area1Zones + Me.Area2Zones And Me.Area2Zones > 0 AndAlso Me.Area2Zones <= 25 Then
				Return LayoutVisibility.Always
			Else
				Me.Area3Zones = 0
				Return LayoutVisibility.Never
			End If
		End Get
	End Property
	Public ReadOnly Property Areas3Enabled As Boolean
		Get
			Return Me.TotalNumberOfZones > Me.Area1Zones + Me.Area2Zones And Me.Area2Zones > 0 AndAlso Me.Area2Zones <= 25
		End Get
	End Property
	Public ReadOnly Property Areas4ErrorText As String
		Get
			If Me.SelectedTotalZonesCount > Me.TotalNumberOfZones And Me.Areas4Enabled Then
				Return Me.Translate("XAir_ErrorText_much more then TotalZoneCount")
			ElseIf Me.Area4Zones > 25 And Me.Areas4Enabled Then
				Return String.Format(Me.Translate("XAir_ErrorText_more then {0} ZoneCount"), 25)
			Else
				Return String.Empty
			End If
		End Get
	End Property
	''' <summary>
	''' Area 4 needs area 3 to hold 1 to 25 zones and zones left beyond areas 1 to 3, and is zeroed
	''' when hidden.
	''' </summary>
	Public ReadOnly Property Areas4Visibility As LayoutVisibility
		Get
			If Me.TotalNumberOfZones > Me.Area1Zones + Me.Area2Zones + Me.Area3Zones And Me.Area3Zones > 0 AndAlso Me.Area3Zones <= 25 Then
				Return LayoutVisibility.Always
			Else
				Me.Area4Zones = 0
				Return LayoutVisibility.Never
			End If
		End Get
	End Property
	Public ReadOnly Property Areas4Enabled As Boolean
		Get
			Return Me.TotalNumberOfZones > Me.Area1Zones + Me.Area2Zones + Me.Area3Zones And Me.Area3Zones > 0 AndAlso Me.Area3Zones <= 25
		End Get
	End Property
	Public ReadOnly Property Areas5ErrorText As String
		Get
			If Me.SelectedTotalZonesCount > Me.TotalNumberOfZones And Me.Areas5Enabled Then
				Return Me.Translate("XAir_ErrorText_much more then TotalZoneCount")
			ElseIf Me.Area5Zones > 25 And Me.Areas5Enabled Then
				Return String.Format(Me.Translate("XAir_ErrorText_more then {0} ZoneCount"), 25)
			Else
				Return String.Empty
			End If
		End Get
	End Property
	''' <summary>
	''' Area 5 needs area 4 to hold 1 to 25 zones and zones left beyond areas 1 to 4, and is zeroed
	''' when hidden.
	''' </summary>
	Public ReadOnly Property Areas5Visibility As LayoutVisibility
		Get
			If Me.TotalNumberOfZones > Me.Area1Zones + Me.Area2Zones + Me.Area3Zones + Me.Area4Zones And Me.Area4Zones > 0 AndAlso Me.Area4Zones <= 25 Then
				Return LayoutVisibility.Always
			Else
				Me.Area5Zones = 0
				Return LayoutVisibility.Never
			End If
		End Get
	End Property
	Public ReadOnly Property Areas5Enabled As Boolean
		Get
			Return Me.TotalNumberOfZones > Me.Area1Zones + Me.Area2Zones + Me.Area3Zones + Me.Area4Zones And Me.Area4Zones > 0 AndAlso Me.Area4Zones <= 25
		End Get
	End Property
	Public ReadOnly Property TabZonesVisible As Boolean
		Get

			Return True
		End Get
	End Property
	Public ReadOnly Property TabAreasVisible As Boolean
		Get

			Return False
		End Get
	End Property
	Public ReadOnly Property IsPanelExpanded As Boolean
		Get
			Return True
		End Get
	End Property
	''' <summary>
	''' Hidden when the selected node is an Area; any other node, or Nothing, shows the item.
	''' </summary>
	Public ReadOnly Property IsAreaSelected As LayoutVisibility
		Get
			If TypeOf (Me._SelectedNode) Is Area Then
				Return LayoutVisibility.Never
			End If
			Return LayoutVisibility.Always
		End Get
	End Property
	Public ReadOnly Property CopyButtonVisibility As LayoutVisibility
		Get
			Return LayoutVisibility.Always
		End Get
	End Property
	Protected Sub RaisePropertyChangedEvent(ByVal propertyName As String)
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
	End Sub
	''' <summary>
	''' Resolves the translating service anew on each call rather than caching it.
	''' </summary>
	Private Function Translate(ByVal _s As String) As String
		Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_s)
	End Function
End Class
