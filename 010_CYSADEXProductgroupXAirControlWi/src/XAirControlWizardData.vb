' Turns the zone, area and controller selections held in one XAirControlWizardProjectData into
' project output: classification groups and sub-items created through IProjectService, a
' commissioning cost breakdown, an XML block of commissioning counts and a translated preliminary
' text. Project type 0 works on the flat zone list, and any other type works on areas that each
' hold their own zones. AllDevices arms a shared flag so that only the first product it hands to a
' SetPreliminaryText method receives the text from BuildPreliminaryText. That text in turn embeds
' the costs from GetCommissioningTotalCosts. SynchronizeWithProject and SynchronizeWithChild pull
' edited controller data back into the zones and realign each controller's Serie with its order
' code's series alias.
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Service
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data.XAirControlWizardProjectData

''' <summary>
''' The binary formatter stores every field not marked NonSerialized, while the data contract stores
''' only DataMember members, and of the fields declared in this class only _ProjectData is one.
''' </summary>
<Serializable()>
   <DataContract()>
Public Class XAirControlWizardData
	Inherits CYSADEX.Core.Model.Positions.WizardData


       Const _WizardName As String = "XAirControl"

	''' <summary>
	''' Not kept by either serializer. It starts True for an instance created with New, but
	''' deserialization skips field initializers, so a restored instance starts with False.
	''' </summary>
	<NonSerialized()>
	Private _IsDirty As Boolean = True
	''' <summary>
	''' Used in BuildPreliminaryText as the custom format "{0:#,##0.00 €}". For 1458 it yields
	''' 1,458.00 followed by the euro sign, with group and decimal separators taken from the current
	''' culture.
	''' </summary>
	Const FMT_PRICE As String = "#,##0.00 €"
	''' <summary>
	''' Fill character for PadRight(40, ...), so each cost label is dotted out to 40 characters
	''' before its price. Labels already 40 characters or longer are left at full length.
	''' </summary>
	Const RIGHT_PAD As Char = "."c

	Private _Title As String

       ''' <summary>
       ''' Holds all zone, area, valve and option data that the counting, costing, text and
       ''' synchronize members read. The ProjectData setter replaces this whole object.
       ''' </summary>
       <DataMember()>
       Private WithEvents _ProjectData As XAirControlWizardProjectData

       ''' <summary>
       ''' Recomputed by GetCommissioningTotalCosts on every read, so it follows the current counts.
       ''' It is an empty dictionary when commissioning is switched off.
       ''' </summary>
       Public ReadOnly Property CommissioningTotalCosts As Dictionary(Of String, Double)

           Get
               Return GetCommissioningTotalCosts()
           End Get
       End Property


#Region "Constructor" 'N
       ''' <summary>
       ''' Subscribes to language changes only when the locator returns a notification service, then
       ''' starts with an empty XAirControlWizardProjectData. ServiceLocator.Current needs a
       ''' provider set before this constructor runs.
       ''' </summary>
       Public Sub New()
           Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
           If notificationService IsNot Nothing Then
               notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
           End If
           _ProjectData = New XAirControlWizardProjectData()
       End Sub
#End Region 'END -Constructor

#Region "EventHandler" 'N
#End Region 'END -EventHandler

#Region "Properties" 'N
       Public Overrides Property IsDirty As Boolean
           Get
               Return _IsDirty
           End Get
           Set(value As Boolean)
               _IsDirty = value
           End Set
       End Property

	Public Overrides Property Title As String
           Get
               ' The getter returns a fixed label whatever was assigned. The setter's value goes
               ' to _Title and is not returned here.
               Return "X-AIRCONTROL"
           End Get
           Set
			_Title = Value
		End Set
	End Property

	''' <summary>
	''' Declared Overloads, so it hides a base member of the same name and signature, if any, and
	''' exposes the X-AIR-specific type.
	''' </summary>
	Public Overloads Property ProjectData As XAirControlWizardProjectData
		Get
			Return _ProjectData

		End Get
		Set
			_ProjectData = Value
		End Set
	End Property

       ''' <summary>
       ''' True for a newly constructed instance. In this class only ResetIsDirtyToProject changes
       ''' it, and it only clears it.
       ''' </summary>
       <NonSerialized()>
       Protected _IsDirtyToProject As Boolean = True

       Private _pastime As CYSADEX.Core.Forms.Pastime

       Public Overrides ReadOnly Property IsDirtyToProject As Boolean
           Get
               Return _IsDirtyToProject
           End Get
       End Property

       Public Overrides Sub ResetIsDirtyToProject()
           ' Assigning IsDirty to its own backing field leaves the dirty state unchanged. Only the
           ' project flag is actually cleared.
           _IsDirty = IsDirty
           _IsDirtyToProject = False
       End Sub

       ''' <summary>
       ''' Accepts every state; no zone, area or option is checked.
       ''' </summary>
       Public Overrides Function IsValid() As Boolean
           Return True
       End Function

       ''' <summary>
       ''' Like IsValid, it reports every state as savable without inspecting the data.
       ''' </summary>
       Public Overrides Function IsSavable() As Boolean
           Return True
       End Function

       ''' <summary>
       ''' Returns "XAirControl", which is not the same text as the "X-AIRCONTROL" label returned by
       ''' Title.
       ''' </summary>
       Public Overrides ReadOnly Property WizardName As String
           Get
               Return _WizardName
           End Get
       End Property

       ''' <summary>
       ''' Counts are taken over both the flat zone list and the zones inside areas, regardless of
       ''' ProjectType, so each figure is the sum of the two sources. Example: 2 flat zones with
       ''' ZoneModuleCount 1 each plus one area zone with ZoneModuleCount 3 give ZMO = 5.
       ''' </summary>
       Public ReadOnly Property SystemXMLCamosCommissioning As XElement
           Get
               Dim sensorCount As Integer = 0
               Dim areaCount As Integer = 0
               Dim moduleCount As Integer = 0
               Dim actuatorCount As Integer = 0
               Dim controlCount As Integer = 0
               Dim valveCount As Integer = 0
               ' XAIRInstruction is always emitted as 1.
               Dim instruction As Integer = 1

               ' Counts every area, unlike ZoneMastereCount, which returns 0 for project type 0.
               For Each area In ProjectData.Areas
                   areaCount += 1
               Next

               ' Modules of flat zones are added first, then the loop below adds those of area
               ' zones to the same total.
               For Each zone In ProjectData.Zones
                   moduleCount = moduleCount + zone.ZoneModuleCount

               Next

               For Each area In ProjectData.Areas
                   For Each zone In area.Zones
                       moduleCount = moduleCount + zone.ZoneModuleCount
                   Next
               Next

               ' One sensor per XAirSensors entry, across flat zones here and area zones in the
               ' next loop.
               For Each zone In ProjectData.Zones
                   For Each xairSensors In zone.XAirSensors
                       sensorCount = sensorCount + 1
                   Next
               Next

               For Each area In ProjectData.Areas
                   For Each zone In area.Zones
                       For Each xairSensors In zone.XAirSensors
                           sensorCount = sensorCount + 1
                       Next
                   Next
               Next

               ' One actuator per supply or exhaust controller entry that carries
               ' GenericProductData. Entries without it are skipped, matching the entries
               ' AllDevices turns into sub-items.
               For Each zone In ProjectData.Zones
                   For Each zoneSupply In zone.MyDataBindingSupply.VolumeFlowControllersNew.Values
                       If zoneSupply.GenericProductData IsNot Nothing Then
                           actuatorCount = actuatorCount + 1
                       End If
                   Next
                   For Each zoneExhaust In zone.MyDataBindingExhaust.VolumeFlowControllersNew.Values
                       If zoneExhaust.GenericProductData IsNot Nothing Then
                           actuatorCount = actuatorCount + 1
                       End If
                   Next
               Next

               ' Same actuator count for zones inside areas.
               For Each area In ProjectData.Areas
                   For Each zone In area.Zones
                       For Each zoneSupply In zone.MyDataBindingSupply.VolumeFlowControllersNew.Values
                           If zoneSupply.GenericProductData IsNot Nothing Then
                               actuatorCount = actuatorCount + 1
                           End If
                       Next
                       For Each zoneExhaust In zone.MyDataBindingExhaust.VolumeFlowControllersNew.Values
                           If zoneExhaust.GenericProductData IsNot Nothing Then
                               actuatorCount = actuatorCount + 1
                           End If
                       Next
                   Next
               Next

               ' One control unit per XAirOperationUnits entry, flat zones here and area zones in
               ' the next loop.
               For Each zone In ProjectData.Zones
                   For Each xairOperation In zone.XAirOperationUnits
                       controlCount = controlCount + 1
                   Next
               Next

               For Each area In ProjectData.Areas
                   For Each zone In area.Zones
                       For Each xairOperation In zone.XAirOperationUnits
                           controlCount = controlCount + 1
                       Next
                   Next
               Next

               'AraActuatorValveCount
               For Each zone In ProjectData.Zones
                   ' Each zone adds one per valve flag that is set. A zone with heating and
                   ' cooling valves adds 2, and one with all four flags adds 4.
                   If zone.HeatingValve = True Then
                       valveCount = valveCount + 1
                   End If
                   If zone.CoolingValve = True Then
                       valveCount = valveCount + 1
                   End If
                   If zone.CombiValve = True Then
                       valveCount = valveCount + 1
                   End If
                   If zone.Way6Valve = True Then
                       valveCount = valveCount + 1
                   End If

               Next
               ' Same four valve flags, counted for zones inside areas.
               For Each area In ProjectData.Areas
                   For Each zone In area.Zones
                       If zone.HeatingValve = True Then
                           valveCount = valveCount + 1
                       End If
                       If zone.CoolingValve = True Then
                           valveCount = valveCount + 1
                       End If
                       If zone.CombiValve = True Then
                           valveCount = valveCount + 1
                       End If
                       If zone.Way6Valve = True Then
                           valveCount = valveCount + 1
                       End If
                   Next
               Next

               ' The seven child elements are added in a fixed order. For a project with no zones
               ' or areas every count is 0 except XAIRInstruction.
               Dim element As New XElement("CamosCommissioning")
               element.Add(New XElement("ZMAS", areaCount))
               element.Add(New XElement("ZMO", moduleCount))
               element.Add(New XElement("XAIRSensor", sensorCount))
               element.Add(New XElement("XAIRActuators", actuatorCount))
               element.Add(New XElement("XAIRControlUnits", controlCount))
               element.Add(New XElement("XAIRActuatorsOnSite", valveCount))
               element.Add(New XElement("XAIRInstruction", instruction))
               Return element

           End Get
       End Property

#End Region 'END - Properties


#Region "Methods"

	''' <summary>
	''' Calls BuildPreliminaryText, which reads translations and the current commissioning costs.
	''' The returned text is not stored by this handler.
	''' </summary>
	Private Sub OnLanguageChanged(obj As LanguageChangedMessage)


		'Nebenwirkung
		BuildPreliminaryText()

	End Sub

       ''' <summary>
       ''' Stays Nothing until SynchronizeWithChild first needs it. It then holds four keys, two per
       ''' range: E0 and F0 map to 0-10V, E2 and F2 map to 2-10V.
       ''' </summary>
       Dim _MappingForCurrentControl As Dictionary(Of String, String)

       ''' <summary>
       ''' Replaces any existing map with a new dictionary, so a repeated call does not run into
       ''' duplicate-key errors from Dictionary.Add.
       ''' </summary>
       Private Sub CreateMapping()
           _MappingForCurrentControl = New Dictionary(Of String, String)
           _MappingForCurrentControl.Add("E0", "0-10V")
           _MappingForCurrentControl.Add("F0", "0-10V")
           _MappingForCurrentControl.Add("E2", "2-10V")
           _MappingForCurrentControl.Add("F2", "2-10V")

       End Sub

       ''' <summary>
       ''' One zone master per area in area projects, and none in a flat project (type 0). The
       ''' result feeds the hour estimate in GetCommissioningTotalCosts.
       ''' </summary>
       Public Function ZoneMastereCount() As Integer

           If ProjectData.ProjectType = 0 Then
			Return 0
		Else
			Return ProjectData.Areas.Count()
		End If


	End Function

       ''' <summary>
       ''' Unlike SystemXMLCamosCommissioning, it reads only the list that matches the project type:
       ''' flat zones for type 0, zones inside areas otherwise.
       ''' </summary>
       Public Function ZoneModuleCount() As Integer

           Dim moduleCount As Integer = 0
           If ProjectData.ProjectType = 0 Then

               For Each zone In ProjectData.Zones

                   moduleCount = moduleCount + zone.ZoneModuleCount

               Next
           Else
               For Each area In ProjectData.Areas
                   For Each zone In area.Zones
                       moduleCount = moduleCount + zone.ZoneModuleCount
                   Next
               Next
           End If
           Return moduleCount
       End Function

	''' <summary>
	''' Parameters of the commissioning estimate: 1 hour per zone master, 0.5 hour per zone module,
	''' a 1.1 factor, 8-hour days, 100 per hour, a flat 1458 below one day, otherwise 710 arrival
	''' plus 150 per overnight stay.
	''' </summary>
	Private Const _factor_calculation As Double = 1.1
	Private Const _costs_per_hour As Double = 100
	Private Const _costs_overnight As Double = 10
	Private Const _costs_flat As Double = 1458
	Private Const _costs_overhight_flat As Double = 150
	Private Const _costs_arrival_flat As Double = 710
	Private Const _business_hours As Double = 8
	Private Const _business_zonemaster_hours As Double = 1
	Private Const _business_zonemodule_hours As Double = 0.5
	Private Const _costs_per_minute As Double = 1.6666666666666667 ' _costs_per_hour / 60

	''' <summary>
	''' Hours are (zone masters × 1 + zone modules × 0.5) × 1.1. Example: 4 areas and 20 modules
	''' give (4 + 10) × 1.1 = 15.4 hours and floor(15.4 / 8) = 1 overnight, so arrival 710,
	''' overnight 150, business 1540, total 2400. With 2 areas and 10 modules, 7 × 1.1 = 7.7 hours
	''' stays under 8 and only the flat total of 1458 is returned.
	''' </summary>
	Private Function GetCommissioningTotalCosts() As Dictionary(Of String, Double)

		Dim _CommissioningHours As Double = CDbl(0)
		Dim _Overnights As Double = CDbl(0)

		_CommissioningHours = _CommissioningHours + (ZoneMastereCount() * _business_zonemaster_hours)
		_CommissioningHours = _CommissioningHours + (ZoneModuleCount() * _business_zonemodule_hours)


		' The factor is applied before the comparison with the 8-hour day. So 7.3 raw hours become
		' 8.03 and already leave the flat rate.
		_CommissioningHours = _CommissioningHours * _factor_calculation

		Dim _results As New Dictionary(Of String, Double)

           ' With commissioning off, the dictionary is returned empty.
           If ProjectData.Commissioning() = True Then

               ' Exactly 8.0 hours already takes the itemised branch, with floor(8 / 8) = 1
               ' overnight.
               If _CommissioningHours < _business_hours Then
                   _results.Add("XAir_Commissioning total cost", _costs_flat)
               Else
                   _Overnights = (System.Math.Floor(_CommissioningHours / _business_hours))
                   _results.Add("XAir_Arrival flat cost", _costs_arrival_flat)
                   _results.Add("XAir_Overnight flat cost", _costs_overhight_flat * _Overnights)
                   _results.Add("XAir_Business cost", _CommissioningHours * _costs_per_hour)
                   ' The total equals the sum of the three itemised amounts. Every key is later
                   ' used as a translation key when BuildPreliminaryText prints the lines.
                   _results.Add("XAir_Commissioning total cost", (_CommissioningHours * _costs_per_hour) + _costs_arrival_flat + (_costs_overhight_flat * _Overnights))
               End If
           End If

		Return _results

	End Function


	''' <summary>
	''' The sub-items reach the project through the IProjectService calls made inside AllDevices.
	''' obsoleteItem is not read here.
	''' </summary>
	Public Overrides Sub CreateOrUpdateProductSubItems(ByVal obsoleteItem As CYSADEX.Core.Model.Projects.AbstractItem)

		Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
		Dim CommissioningList As Dictionary(Of String, Double) = GetCommissioningTotalCosts()

		Dim devices As List(Of LabControlData) = AllDevices()

	End Sub

	' Alle Products der X-AIR aufbauen auf Grunadlage dieses Wizzards.
	Friend Function AllDevices() As List(Of LabControlData)


		' Every classification item and sub-item is created as a side effect through
		' projectService. The nesting is this wizard's Id, then the area group, then the zone
		' group, then separate groups for operating units, sensors, supply controllers and exhaust
		' controllers. Group titles are translated format strings filled with names and numbers.
		Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
		Dim zoneMasterClassificationItem As ClassificationItem = Nothing
		Dim zoneClassificationItem As ClassificationItem = Nothing
		Dim zoneModuleCoverClassificationItem As ClassificationItem = Nothing
		Dim zoneOperatingClassificationItem As ClassificationItem = Nothing
		Dim zoneSupplyClassificationItem As ClassificationItem = Nothing
		Dim zoneExhaustClassificationItem As ClassificationItem = Nothing
		Dim zonePCasesClassificationItem As ClassificationItem = Nothing
		Dim zoneSensorClassificationItem As ClassificationItem = Nothing
		' One accessory object from ProjectData serves as the zone master sub-item of every area.
		Dim zoneMaster As LabControlAccessoriesData = ProjectData.GetZoneMaster

		'Preliminary Text...nur bei der ersten Controller-Möglichkeit setzen
		_addPreliminaryText = True

		Dim _Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)


		' Any non-zero ProjectType is treated as an area project. Type 0 takes the flat branch
		' further down.
		If ProjectData.ProjectType <> 0 Then

			' When HasProjectDatas is False, no items are created in either branch.
			If ProjectData.HasProjectDatas Then 'Projekt Anlagenebene

                   'Ebene Zonemaster
                   For Each area In ProjectData.Areas

                       ' An area without data gets no group, and its zones are skipped with it.
                       If area.HasData = True Then
                           area.HasData()
                           zoneMasterClassificationItem = projectService.CreateClassificationItem(Me.Id, String.Format(_Translator.Translate("XAir_{0} (Area {1})"), area.AreaName, area.AreaNumber))
                           ' In area projects the zone master of the first area with data is the
                           ' first product passed to a SetPreliminaryText method, so it is the one
                           ' that receives the preliminary text.
                           SetPreliminaryTextAccessory(zoneMaster)
                           projectService.CreateSubItem(zoneMasterClassificationItem.Id, zoneMaster.OrderCodePresentation, 1, zoneMaster, 1)
                           'Beide Items haben im Küchenbereich Unterschiedliche ChangeOverValue!
                           If area.XAIRPCASE230V = True Then
                               ' GetLabControlAccessorie is called twice: once for the order code
                               ' presentation used as the item name, once for the data object
                               ' attached to the sub-item.
                               projectService.CreateSubItem(zoneMasterClassificationItem.Id, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, 1, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V"), 1)
                           End If

                           'Ebene Zone
                           For Each zone In area.Zones
                               ' Zones without data get neither a group nor any sub-items.
                               If zone.HasDatas Then


                                   'Spezieller Hinweis:
                                   'Bei mocos genau das gleiche Procedere wie in der Projektfunktion.
                                   'Eine Case_ZMO und darein zwei X-Air_ZMO

                                   zoneClassificationItem = projectService.CreateClassificationItem(zoneMasterClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0} (Zone {1})"), zone.ZoneName, zone.ZoneNumber))

                                   ' A zone gets at most one zone module. The supply key is used
                                   ' unless it is "none", in which case the exhaust key is taken;
                                   ' with both set to "none" nothing is added.
                                   If zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none" Then
                                       Dim _ZoneModuleKey As String = zone.MyDataBindingSupply.CurentZoneModuleKey
                                       If _ZoneModuleKey = "none" Then _ZoneModuleKey = zone.MyDataBindingExhaust.CurentZoneModuleKey
                                       projectService.CreateSubItem(zoneClassificationItem.Id, _ProjectData.GetZoneModule(_ZoneModuleKey).OrderCodePresentation, 1, _ProjectData.GetZoneModule(_ZoneModuleKey), 1)
                                   End If

                                   ' The cover accessory is added only in area projects; the flat
                                   ' branch has no such step.
                                   If zone.ZoneModuleCoverXAIRZMOCOVER = True Then
                                       projectService.CreateSubItem(zoneClassificationItem.Id, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE-C").OrderCodePresentation, 1, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE-C"), 1)
                                   End If

                                   If zone.InstallationCaseXAIRPCASE230V = True Then
                                       projectService.CreateSubItem(zoneClassificationItem.Id, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, 1, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V"), 1)
                                   End If


                                   'Spezieller Hinweis:
                                   'Bei mocos die exgtra erstellten Operationsgeräte einfach auflisten.
                                   If zone.XAirOperationUnits.Count > 0 Then
                                       zoneOperatingClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0} , operating units (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                                       For Each xairOperation In zone.XAirOperationUnits
                                           SetPreliminaryTextAccessory(xairOperation.Value.SelectedXAirAccessoriesData)
                                           ' Each operating unit becomes one sub-item with
                                           ' quantity 1, named by its Signatur.
                                           projectService.CreateSubItem(zoneOperatingClassificationItem.Id, xairOperation.Value.Signatur, 1, xairOperation.Value.SelectedXAirAccessoriesData, 1)
                                       Next
                                   End If
                                   If zone.XAirSensors.Count > 0 Then
                                       zoneSensorClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0}, sensors (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                                       For Each xairSensor In zone.XAirSensors
                                           SetPreliminaryTextAccessory(xairSensor.Value.SelectedXAirAccessoriesData)
                                           projectService.CreateSubItem(zoneSensorClassificationItem.Id, xairSensor.Value.Signatur, 1, xairSensor.Value.SelectedXAirAccessoriesData, 1)
                                       Next
                                   End If

                                   'Supply
                                   Dim _ControllerNewSupply As Dictionary(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) = zone.MyDataBindingSupply.VolumeFlowControllersNew
                                   ' The supply group is created whenever the dictionary has
                                   ' entries, so it stays empty if none of them carries
                                   ' GenericProductData.
                                   If _ControllerNewSupply.Count > 0 Then


                                       zoneSupplyClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0}, supply (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                                       For Each entry In _ControllerNewSupply

                                           If entry.Value.GenericProductData IsNot Nothing Then

                                               ' The named rule set is applied only if the order
                                               ' code offers it; see SetRuleSet.
                                               SetRuleSet(entry.Value.GenericProductData, "SubproductXAirControlWizard")
                                               SetPreliminaryTextController(entry.Value.GenericProductData)
                                               ' Named by the controller's Serie, which the
                                               ' synchronize methods keep equal to the order code's
                                               ' series alias.
                                               projectService.CreateSubItem(zoneSupplyClassificationItem.Id, entry.Value.Serie, 1, entry.Value.GenericProductData, 1)
                                           End If
                                       Next
                                   End If

                                   'Exhaust
                                   Dim _ControllerNewExhaust As Dictionary(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) = zone.MyDataBindingExhaust.VolumeFlowControllersNew
                                   ' Exhaust controllers follow the same steps as supply, in their
                                   ' own group.
                                   If _ControllerNewExhaust.Count > 0 Then


                                       zoneExhaustClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0}, exhaust (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                                       For Each entry In _ControllerNewExhaust

                                           If entry.Value.GenericProductData IsNot Nothing Then

                                               SetRuleSet(entry.Value.GenericProductData, "SubproductXAirControlWizard")
                                               SetPreliminaryTextController(entry.Value.GenericProductData)
                                               projectService.CreateSubItem(zoneExhaustClassificationItem.Id, entry.Value.Serie, 1, entry.Value.GenericProductData, 1)
                                           End If
                                       Next
                                   End If
                               End If

                           Next

                       End If

                   Next

               End If

           Else

               ' In flat projects the zone group is created only when the zone has controllers,
               ' operating units, sensors, a zone module or a 230V case. The module and case items
               ' below hang under that zone group.
               If ProjectData.HasProjectDatas Then
                   For Each zone In ProjectData.Zones
                       If zone.MyDataBindingSupply.VolumeFlowControllersNew.Count > 0 OrElse zone.MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0 OrElse zone.XAirOperationUnits.Count > 0 OrElse zone.XAirSensors.Count > 0 OrElse zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none" OrElse zone.InstallationCaseXAIRPCASE230V = True Then
                           zoneClassificationItem = projectService.CreateClassificationItem(Me.Id, String.Format(_Translator.Translate("XAir_{0} (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                       End If

                       ' Same supply-before-exhaust key choice as in the area branch, attached to
                       ' the zone group.
                       If zone.MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse zone.MyDataBindingExhaust.CurentZoneModuleKey <> "none" Then
                           Dim _ZoneModuleKey As String = zone.MyDataBindingSupply.CurentZoneModuleKey
                           If _ZoneModuleKey = "none" Then _ZoneModuleKey = zone.MyDataBindingExhaust.CurentZoneModuleKey
                           projectService.CreateSubItem(zoneClassificationItem.Id, _ProjectData.GetZoneModule(_ZoneModuleKey).OrderCodePresentation, 1, _ProjectData.GetZoneModule(_ZoneModuleKey), 1)
                       End If
                       If zone.InstallationCaseXAIRPCASE230V = True Then
                           projectService.CreateSubItem(zoneClassificationItem.Id, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V").OrderCodePresentation, 1, _ProjectData.GetLabControlAccessorie("X-AIR-PCASE", "X-AIR-PCASE230V"), 1)
                       End If

                       'Spezieller Hinweis:
                       'Bei mocos die exgtra erstellten Operationsgeräte einfach auflisten.
                       If zone.XAirOperationUnits.Count > 0 Then
                           zoneOperatingClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0} , operating units (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                           For Each xairOperation In zone.XAirOperationUnits
                               SetPreliminaryTextAccessory(xairOperation.Value.SelectedXAirAccessoriesData)
                               projectService.CreateSubItem(zoneOperatingClassificationItem.Id, xairOperation.Value.Signatur, 1, xairOperation.Value.SelectedXAirAccessoriesData, 1)
                           Next
                       End If
                       If zone.XAirSensors.Count > 0 Then
                           zoneSensorClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0}, sensors (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                           For Each xairSensor In zone.XAirSensors
                               SetPreliminaryTextAccessory(xairSensor.Value.SelectedXAirAccessoriesData)
                               projectService.CreateSubItem(zoneSensorClassificationItem.Id, xairSensor.Value.Signatur, 1, xairSensor.Value.SelectedXAirAccessoriesData, 1)
                           Next
                       End If

                       'Supply
                       Dim _ControllerNewSupply As Dictionary(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) = zone.MyDataBindingSupply.VolumeFlowControllersNew
                       If _ControllerNewSupply.Count > 0 Then

                           zoneSupplyClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0}, supply (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                           For Each entry In _ControllerNewSupply

                               If entry.Value.GenericProductData IsNot Nothing Then
                                   SetRuleSet(entry.Value.GenericProductData, "SubproductXAirControlWizard")
                                   SetPreliminaryTextController(entry.Value.GenericProductData)
                                   projectService.CreateSubItem(zoneSupplyClassificationItem.Id, entry.Value.Serie, 1, entry.Value.GenericProductData, 1)
                               End If
                           Next
                       End If

                       'Exhaust
                       Dim _ControllerNewExhaust As Dictionary(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) = zone.MyDataBindingExhaust.VolumeFlowControllersNew
                       If _ControllerNewExhaust.Count > 0 Then


                           zoneExhaustClassificationItem = projectService.CreateClassificationItem(zoneClassificationItem.Id, String.Format(_Translator.Translate("XAir_{0}, exhaust (Zone {1})"), zone.ZoneName, zone.ZoneNumber))
                           For Each entry In _ControllerNewExhaust

                               If entry.Value.GenericProductData IsNot Nothing Then
                                   SetRuleSet(entry.Value.GenericProductData, "SubproductXAirControlWizard")
                                   SetPreliminaryTextController(entry.Value.GenericProductData)
                                   projectService.CreateSubItem(zoneExhaustClassificationItem.Id, entry.Value.Serie, 1, entry.Value.GenericProductData, 1)
                               End If
                           Next
                       End If
                   Next
               End If

		End If


		' Always returns Nothing; the products exist only through the projectService calls above.
		Return Nothing


	End Function

	''' <summary>
	''' All three overloads follow one rule: while the shared flag is set, the product gets the full
	''' text and the flag is cleared. So at most one product per AllDevices run receives it.
	''' </summary>
	Private Sub SetPreliminaryTextController(ByVal productData As ISpezificLabData)
		If _addPreliminaryText = True Then
			productData.SetPreliminaryText = BuildPreliminaryText().ToString()
			_addPreliminaryText = False
		End If
	End Sub

	''' <summary>
	''' Overload for generic controller data, with the same one-shot flag handling.
	''' </summary>
	Private Sub SetPreliminaryTextController(ByVal productData As CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)
		If _addPreliminaryText = True Then
			productData.SetPreliminaryText = BuildPreliminaryText().ToString()
			_addPreliminaryText = False
		End If
	End Sub

	''' <summary>
	''' Overload for accessories such as the zone master, operating units and sensors.
	''' </summary>
	Private Sub SetPreliminaryTextAccessory(ByVal productData As LabControlAccessoriesData)
		If _addPreliminaryText = True Then
			productData.SetPreliminaryText = BuildPreliminaryText().ToString()
			_addPreliminaryText = False
		End If
       End Sub

       ''' <summary>
       ''' Shared, so one value serves all instances of this class. AllDevices sets it True at its
       ''' start, and the first SetPreliminaryText call clears it.
       ''' </summary>
       Private Shared _addPreliminaryText As Boolean = False

       ''' <summary>
       ''' Each enabled feature appends a block in the fixed order below: two blank lines, the
       ''' translated title, a line break, the translated text, a line break. With nothing enabled
       ''' the builder stays empty. Translations are read at call time, so the result follows the
       ''' current language.
       ''' </summary>
       Private Function BuildPreliminaryText() As StringBuilder
		Dim NewPreliminaryText As New StringBuilder
		Dim _Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

		' Numeric at project level; any non-zero value adds the summer/winter compensation block.
		If _ProjectData.CentralOutdoorTemperatureSensor <> 0 Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_SummerWinterCompensation_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_SummerWinterCompensation")))
			NewPreliminaryText.AppendLine()
		End If
		If _ProjectData.AutoChangeOverHeatCoolValve = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_AutoChangeOverHeating/CoolingValve_Title"))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_AutoChangeOverHeating/CoolingValve"))
			NewPreliminaryText.AppendLine()
		End If
		If _ProjectData.CoolingValve = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_CoolingValve_Title"))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_CoolingValve_Text"))
			NewPreliminaryText.AppendLine()
		End If
		If _ProjectData.HeatingValve = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_HeatingValve_Title"))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_HeatingValve_Text"))
			NewPreliminaryText.AppendLine()
		End If
		If _ProjectData.CombiValve = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_CombiValve_Title"))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_CombiValve_Text"))
			NewPreliminaryText.AppendLine()
		End If
		If _ProjectData.Way6Valve = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_Way6Valve_Title"))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(_Translator.Translate("XAir_Way6Valve_Text"))
			NewPreliminaryText.AppendLine()
		End If

		' Added when at least one area has the flag set. The title is formatted with the project's
		' sensor count as argument 0.
		If _ProjectData.Areas.Where(Function(x) x.CentralOutdoorTemperatureSensor).Count <> 0 Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_CentralOutdoorTemperatureSensor_Title"), _ProjectData.CentralOutdoorTemperatureSensorCount))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_CentralOutdoorTemperatureSensor_Text")))
			NewPreliminaryText.AppendLine()
		End If

		If _ProjectData.Areas.Where(Function(x) x.CentralWaterTemperatureSensor).Count <> 0 Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_CentralWaterTemperatureSensor_Title"), _ProjectData.CentralWaterTemperatureSensorCount))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_CentralWaterTemperatureSensor_Text")))
			NewPreliminaryText.AppendLine()
		End If

		' The remaining blocks follow the same pattern, each switched by one boolean of the
		' project data.
		If _ProjectData.GLT = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_ConnectionToBuildingControl_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_ConnectionToBuildingControl_Text")))
			NewPreliminaryText.AppendLine()
		End If

		If _ProjectData.WebBrowser = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_WebBrowserOperation_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_WebBrowserOperation_Text")))
			NewPreliminaryText.AppendLine()
		End If

		If _ProjectData.HotelFunction = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_HotelFunction_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_HotelFunction_Text")))
			NewPreliminaryText.AppendLine()
		End If

		If _ProjectData.OptimizerFunction = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_OptimizerFunction_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_OptimizerFunction_Text")))
			NewPreliminaryText.AppendLine()
		End If

		If _ProjectData.TrendRecording = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_TrendRecording_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_TrendRecording_Text")))
			NewPreliminaryText.AppendLine()
		End If

		' The ExhaustAirRegulator flag selects the blocks keyed CommonExhaustVAVTerminalUnit.
		If _ProjectData.ExhaustAirRegulator = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_CommonExhaustVAVTerminalUnit_Title")))
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_CommonExhaustVAVTerminalUnit_Text")))
			NewPreliminaryText.AppendLine()
		End If

		' Unlike the other blocks, its text is a format string whose argument 0 receives the cost
		' lines, and no line break follows it.
		If _ProjectData.Commissioning = True Then
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.AppendLine()
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_Commissioning_Title")))
			NewPreliminaryText.AppendLine()

			Dim _ItemAll As String = String.Empty
			' CommissioningTotalCosts is recomputed on each access here, once for the check and
			' once for the loop.
			If Not CommissioningTotalCosts Is Nothing Then
				For Each _Item In CommissioningTotalCosts
					' Each line is the translated key padded with dots to 40 characters, then the
					' price formatted with FMT_PRICE and a line feed. A 35-character label gets 5
					' dots before 1,458.00 €.
					_ItemAll = _ItemAll + String.Format(_Translator.Translate(_Item.Key)).ToString.PadRight(40, RIGHT_PAD) + String.Format("{0:" & FMT_PRICE & "}", _Item.Value) + vbLf
				Next

			End If
			NewPreliminaryText.Append(String.Format(_Translator.Translate("XAir_Commissioning_Text"), _ItemAll))
		End If

           ' Returned as a StringBuilder; the SetPreliminaryText methods turn it into a string
           ' with ToString.
           Return NewPreliminaryText

	End Function

	''' <summary>
	''' Assigns the named rule set only when it appears among the order code's rule set names; with
	''' no match the order code is left unchanged. This overload works on NewOrdercode.
	''' </summary>
	Private Sub SetRuleSet(ByVal data As LabControlData, ByVal ruleSetName As String)
		For Each _ruleSetName As String In OCService.GetInstance().GetAllRuleSetNames(data.NewOrdercode)
			If _ruleSetName = ruleSetName Then
				data.NewOrdercode.SetRuleSetName(_ruleSetName)
			End If
		Next

	End Sub


	''' <summary>
	''' Same matching as the LabControlData overload, applied to the generic product's OrderCode.
	''' </summary>
	Private Sub SetRuleSet(ByVal data As CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData, ByVal ruleSetName As String)
		For Each _ruleSetName As String In OCService.GetInstance().GetAllRuleSetNames(data.OrderCode)
			If _ruleSetName = ruleSetName Then
				data.OrderCode.SetRuleSetName(_ruleSetName)
			End If
		Next

	End Sub


#End Region 'END - Methods

	' The Wizard calls this to check more recent data from the project
	Public Overrides Function SynchronizeWithProject(ByVal wizardItem As Core.Model.Projects.AbstractItem) As CYSADEX.Core.Model.Positions.IData
		' Works on the copy stored in the project under this wizard's Id, not on this instance.
		' Every supply and exhaust controller, in flat zones and area zones alike, is reloaded by
		' its Id, and the copy is written back with UpdateData.
		Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
		Dim wizardData As XAirControlWizardData = projectService.GetDataById(Of XAirControlWizardData)(Me.Id)
           For Each zone In wizardData.ProjectData.Zones
               For Each controlsupply In zone.MyDataBindingSupply.VolumeFlowControllersNew
                   ' Each controller is replaced by the project's current data for its Id.
                   ' Entries without GenericProductData are skipped.
                   If controlsupply.Value.GenericProductData Is Nothing Then Continue For
                   controlsupply.Value.GenericProductData = projectService.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(controlsupply.Value.GenericProductData.Id)
                   ' When the series alias changed, Serie is updated and the binding's
                   ' CurrentAttachementKey is taken from option "01" of part "04". With several
                   ' changed controllers in one binding, the last one processed sets the key.
                   If Not controlsupply.Value.Serie = controlsupply.Value.GenericProductData.OrderCode.SerieAlias Then
                       controlsupply.Value.Serie = controlsupply.Value.GenericProductData.OrderCode.SerieAlias
                       zone.MyDataBindingSupply.CurrentAttachementKey = controlsupply.Value.GenericProductData.OrderCode.GetPart("04").GetOption("01").CurrentPresentation
                   End If
               Next
               For Each controlexhaust In zone.MyDataBindingExhaust.VolumeFlowControllersNew
                   If controlexhaust.Value.GenericProductData Is Nothing Then Continue For
                   controlexhaust.Value.GenericProductData = projectService.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(controlexhaust.Value.GenericProductData.Id)
                   If Not controlexhaust.Value.Serie = controlexhaust.Value.GenericProductData.OrderCode.SerieAlias Then
                       controlexhaust.Value.Serie = controlexhaust.Value.GenericProductData.OrderCode.SerieAlias
                       zone.MyDataBindingExhaust.CurrentAttachementKey = controlexhaust.Value.GenericProductData.OrderCode.GetPart("04").GetOption("01").CurrentPresentation
                   End If
               Next
           Next

           ' Area zones get the same refresh as flat zones, whatever the ProjectType.
           For Each area In wizardData.ProjectData.Areas
               For Each zone In area.Zones
                   For Each controlsupply In zone.MyDataBindingSupply.VolumeFlowControllersNew
                       If controlsupply.Value.GenericProductData Is Nothing Then Continue For
                       controlsupply.Value.GenericProductData = projectService.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(controlsupply.Value.GenericProductData.Id)
                       If Not controlsupply.Value.Serie = controlsupply.Value.GenericProductData.OrderCode.SerieAlias Then
                           controlsupply.Value.Serie = controlsupply.Value.GenericProductData.OrderCode.SerieAlias
                           zone.MyDataBindingSupply.CurrentAttachementKey = controlsupply.Value.GenericProductData.OrderCode.GetPart("04").GetOption("01").CurrentPresentation
                       End If
                   Next
                   For Each controlexhaust In zone.MyDataBindingExhaust.VolumeFlowControllersNew
                       If controlexhaust.Value.GenericProductData Is Nothing Then Continue For
                       controlexhaust.Value.GenericProductData = projectService.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(controlexhaust.Value.GenericProductData.Id)
                       If Not controlexhaust.Value.Serie = controlexhaust.Value.GenericProductData.OrderCode.SerieAlias Then
                           controlexhaust.Value.Serie = controlexhaust.Value.GenericProductData.OrderCode.SerieAlias
                           zone.MyDataBindingExhaust.CurrentAttachementKey = controlexhaust.Value.GenericProductData.OrderCode.GetPart("04").GetOption("01").CurrentPresentation
                       End If
                   Next
               Next
           Next
		' Persists the refreshed copy so later reads of this Id see the new controller data.
		projectService.UpdateData(wizardData)

	End Function

	''' <summary>
	''' Pushes one edited child back into the zones: a controller whose GenericProductData has the
	''' child's Id is replaced by the child itself, which must be a GenericProductData or DirectCast
	''' throws InvalidCastException. Every controller's Serie, matched or not, is then realigned
	''' with its series alias. Unlike SynchronizeWithProject, only the list for the current
	''' ProjectType is walked and CurrentAttachementKey is left as it is.
	''' </summary>
	Public Overrides Sub SynchronizeWithChild(ByVal wizardItem As Core.Model.Positions.IData)

		' Nothing is done when the child reports no volatile sub-items.
		If Not wizardItem.GetCurrentVolatileProductSubItems() Is Nothing Then
			Dim strNeuControllerNumber As String = String.Empty
			Dim strAltControllerNumber As String = String.Empty
			' The mapping is built once, on first use.
			If _MappingForCurrentControl Is Nothing Then
				CreateMapping()
			End If
			' Ein Dataobject bearbeitet oder neu hinzugefügt. Diese Updates gelten nur für Controller
			' Der Updatebereich muss nicht übereinstimmen.
               If ProjectData.ProjectType <> 0 Then

                   For Each area In Me.ProjectData.Areas
                       For Each zone In area.Zones
                           'Supply
                           'AAC
                           For Each _Controller In zone.MyDataBindingSupply.VolumeFlowControllersNew
                               If _Controller.Value.GenericProductData Is Nothing Then Continue For

                               ' Matching is by Id, so the cast runs only for the controller that
                               ' owns this child.
                               If _Controller.Value.GenericProductData.Id = wizardItem.Id Then
                                   _Controller.Value.GenericProductData = DirectCast(wizardItem, GenericAdapter.Data.GenericProductData)
                               End If
                               ' Runs for every controller with data, so Serie values that differ
                               ' from the alias are corrected on unmatched controllers as well.
                               If Not _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias Then
                                   _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias
                               End If
                           Next

                           'Exhaust
                           For Each _Controller In zone.MyDataBindingExhaust.VolumeFlowControllersNew
                               If _Controller.Value.GenericProductData Is Nothing Then Continue For

                               If _Controller.Value.GenericProductData.Id = wizardItem.Id Then
                                   _Controller.Value.GenericProductData = DirectCast(wizardItem, GenericAdapter.Data.GenericProductData)
                               End If
                               If Not _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias Then
                                   _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias
                               End If

                           Next

                       Next
                   Next
               Else


                   ' Flat projects walk ProjectData.Zones with the same replace-and-realign steps.
                   For Each zone In ProjectData.Zones


                       'Supply
                       'AAC
                       For Each _Controller In zone.MyDataBindingSupply.VolumeFlowControllersNew
                           If _Controller.Value.GenericProductData Is Nothing Then Continue For

                           If _Controller.Value.GenericProductData.Id = wizardItem.Id Then
                               _Controller.Value.GenericProductData = DirectCast(wizardItem, GenericAdapter.Data.GenericProductData)
                           End If
                           If Not _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias Then
                               _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias
                           End If

                       Next

                       'Exhaust
                       For Each _Controller In zone.MyDataBindingExhaust.VolumeFlowControllersNew
                           If _Controller.Value.GenericProductData Is Nothing Then Continue For

                           If _Controller.Value.GenericProductData.Id = wizardItem.Id Then
                               _Controller.Value.GenericProductData = DirectCast(wizardItem, GenericAdapter.Data.GenericProductData)
                           End If
                           If Not _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias Then
                               _Controller.Value.Serie = _Controller.Value.GenericProductData.OrderCode.SerieAlias
                           End If
                       Next

                   Next


               End If
           End If

       End Sub
   End Class
