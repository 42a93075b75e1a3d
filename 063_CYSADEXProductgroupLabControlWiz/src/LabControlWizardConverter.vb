' Upgrades a lab-control wizard item loaded from a saved project and writes the result back
' through the project service. For each wizard sub-item it checks whether the saved order-code
' version is older than both the running environment and the sub-item's last upgrade version. If
' so, it rewrites serie aliases in the source XML to their original serie ids. The XML is then
' deserialized into LabControlWizardData, so the rewrite must come first. Devices, additional
' functions and order codes are then reworked in that object and it is stored under its Id.
' Version checks read the Version= part of the XML root's Assembly attribute and compare it with
' the environment's display version.
Imports System.Runtime.Serialization
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter.ProjectConverter
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Data


''' <summary>
''' The constructor seeds the helper list that GetTargetSerieId and GetOrigSerie walk in order,
''' stopping at the first helper that recognises an order code.
''' </summary>
Public Class LabControlWizardConverter
	Inherits ConverterBase
	Public Marketareas As String

	''' <summary>
	''' Set by GetOrigSerie to the helper that resolved the serie, and stays Nothing until a helper
	''' succeeds.
	''' </summary>
	Protected CurrentConverterHelper As IConverterHelper

	Private _origData As LabControlData

	Public Sub New()
		' Registers a LabControlConverterHelper so the serie lookups below can resolve lab-control
		' order codes.
		Me.ConverterHelpers.Add(New LabControlConverterHelper())
	End Sub

	''' <summary>
	''' Nothing is converted here: the given target product data is stored under the item's Id, and
	''' item must implement IIdentifiable or the DirectCast throws.
	''' </summary>
	Protected Overrides Sub ConvertProjectItem(item As IItem, ByRef sourceOrdercode As String,
		 sourceXmlDocument As XDocument, target As IProductData, souvenirBag As List(Of ConversionEvent))

		Dim ProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

		ProjectService.AddOrUpdateProductdata(DirectCast(item, IIdentifiable).Id, target)
		Return

	End Sub

	''' <summary>
	''' Expects item to be a WizardItem, since it is assigned to one directly.
	''' </summary>
	Protected Overrides Sub ConvertProjectItem(item As IItem, sourceXmlDocument As XDocument, souvenirBag As List(Of ConversionEvent))
		Dim ProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
		Dim LabWizardItem As WizardItem = item
		' The binder decides which types the serializer may build from the type names stored in
		' the XML.
		Dim serializer As New NetDataContractSerializer With {.Binder = New KnownTypesBinder()}
		Dim projectItems As ProjectItems = LabWizardItem.Items
		' Cleared as soon as any sub-item needs conversion, and later combined with the version
		' check into IsSynchronizedWithProject.
		Dim digitalInstallationNeeded As Boolean = True
		Dim isConvertedFrom As String = String.Empty
		For Each wizardSubItem As IProductItem In projectItems
			Dim dictionary As Dictionary(Of SerieLegacy, String)
			' The last entry of the returned sequence is taken as the highest version to upgrade
			' to.
			Dim sourceSerieVersions As IEnumerable(Of String) = LabControlConverter.GetVersionToUpgradeForWizardSubItem(wizardSubItem, dictionary, sourceXmlDocument)
			Dim lastVersion As Version = Nothing
			If (sourceSerieVersions IsNot Nothing) Then
				Dim highVersion = sourceSerieVersions.Last()
				' If the text does not parse, lastVersion stays Nothing and this sub-item triggers
				' no conversion.
				Version.TryParse(highVersion, lastVersion)
			End If
			If (lastVersion IsNot Nothing AndAlso Me.Is2BConverted(sourceXmlDocument, lastVersion)) Then

				'is converted - no special product to replace is requested --> no digital communication need
				digitalInstallationNeeded = False

				' Scans the whole document, not just this sub-item, so every
				' _OrderCode/_State/_Serie in the XML is checked.
				Dim ocDescendants = sourceXmlDocument.Descendants().Where(Function(x) x.Name.LocalName.Equals("_OrderCode"))
				Dim sourceSerie As String = String.Empty

				For Each ocElement In ocDescendants
					If (ocElement Is Nothing) Then Continue For
					Dim stateElement = GetSubElementByName(ocElement, "_State")
					If (stateElement Is Nothing) Then Continue For
					Dim serieElement = GetSubElementByName(stateElement, "_Serie")
					Dim origSerie As String = String.Empty
					sourceSerie = serieElement.Value
					' Any serie without "2014" marks the data as NON_GENERIC, and nothing resets
					' it afterwards.
					If Not sourceSerie.Contains("2014") Then
						isConvertedFrom = "NON_GENERIC"
					End If
					Me.TryGetOrigSerieIdByAlias(sourceSerie, origSerie)
					' For example "TVA-Lab" becomes "<2.8.0TVA-Lab". An alias that is not in the
					' table keeps its value.
					If Me.TryGetOrigSerieIdByAlias(serieElement.Value, origSerie) Then
						serieElement.SetValue(origSerie)
					End If
				Next
			End If


		Next

		Dim TAD_Obsolete As New List(Of VariableSupplyExtractAirData)
		' Reads the already rewritten document, so the deserialized order codes carry the original
		' serie ids.
		Dim labtControlData = DirectCast(serializer.ReadObject(sourceXmlDocument.CreateReader()), LabControlWizardData)

		' Each variable device with a StandardVolumeFlowController is rebuilt as an additional
		' device with the same Id, and its selectability is updated in the project.
		For Each sa As VariableSupplyExtractAirData In labtControlData.VariableSupplyExtractAirDevices.GetList.Where(Function(x) x.ControllerType.Name.Equals("StandardVolumeFlowController"))
			ProjectService.MoveDataToProjectService(sa.Id)
			Dim additionalDevice As AdditionalSupplyExtractAirData = New AdditionalSupplyExtractAirData(labtControlData.Room)

			additionalDevice.Id = sa.Id
			additionalDevice.ExtItemSelectionType = ExtItemSelectionData.TROXITEM

			additionalDevice.Name = sa.Name
			additionalDevice.VolumeflowType = sa.VolumeflowType
			additionalDevice.ControllerType = sa.ControllerType
			additionalDevice.ControlComponentType = sa.ControlComponentType

			additionalDevice.Volumeflow = sa.Volumeflow
			additionalDevice.Volumeflow1 = sa.Volumeflow1
			additionalDevice.Volumeflow2 = sa.Volumeflow2
			additionalDevice.Volumeflow3 = sa.Volumeflow3
			additionalDevice.VolumeflowMin = sa.VolumeflowMin
			additionalDevice.VolumeflowMax = sa.VolumeflowMax

			' With a "Konstant" volume-flow type there is only one flow, so the emergency and
			' standby flows take the nominal flow.
			If (sa.VolumeflowType.SignatureKey.Equals("Konstant")) Then
				additionalDevice.VolumeflowEmerge = sa.Volumeflow
				additionalDevice.VolumeflowStandby = sa.Volumeflow
			End If

			additionalDevice.VRedPossible = sa.VRedPossible
			additionalDevice.VIncPossible = sa.VIncPossible

			additionalDevice.DeviceVolumeflowMin = sa.DeviceVolumeflowMin
			additionalDevice.DeviceVolumeflowMax = sa.DeviceVolumeflowMax

			additionalDevice.DeviceGeneratedNoise = sa.DeviceGeneratedNoise
			additionalDevice.DeviceRadiatedNoise = sa.DeviceRadiatedNoise

			additionalDevice.Quantity = sa.Quantity
			additionalDevice.OrderCode = sa.OrderCode

			labtControlData.AdditionalSupplyExtractAirDevices.Add(additionalDevice)
			ProjectService.UpdateSelectabilitySubItem(additionalDevice.Id, True)
			' Collected here and removed in the next loop, because removing from the list during
			' this enumeration would break the enumerator.
			TAD_Obsolete.Add(sa)
		Next

		For Each deletedTAD In TAD_Obsolete
			Dim tempTAD = deletedTAD
			' SingleOrDefault throws if two devices share an Id.
			Dim removeTAD = labtControlData.VariableSupplyExtractAirDevices.GetList.SingleOrDefault(Function(x) x.Id = tempTAD.Id)

			labtControlData.VariableSupplyExtractAirDevices.GetList.Remove(removeTAD)
		Next

		' For each remaining variable device that is not a GENERIC_ADAPTER, the matching sub-item
		' of every WizardItem gets fresh LabControlData built from the device's order code. Exit
		' For leaves only the inner sub-item loop.
		For Each sa As VariableSupplyExtractAirData In labtControlData.VariableSupplyExtractAirDevices
			For Each pi As AbstractItem In (
												From x In ProjectService.GetProjectItem().Items
														 Where TypeOf x Is WizardItem)

				For Each wizardSub As AbstractItem In pi.Items
					If (sa.Id.Equals(wizardSub.Id) AndAlso sa.OrderCode.PlugInName <> "GENERIC_ADAPTER") Then
						Dim revConvTAD As New LabControlData(sa.OrderCode.Serie, sa.OrderCode)
						revConvTAD.IsMemberOf = Nothing
						revConvTAD.IsMemberOf = LabControlData.Membership.VariableExtractSupplyAirControllers
						revConvTAD.Id = wizardSub.Id
						ProjectService.AddOrUpdateProductdata(wizardSub.Id, revConvTAD)
						Exit For
					End If
				Next
			Next

		Next

		'Complete the Lab_Controller with content
		For Each vsea As VariableSupplyExtractAirData In labtControlData.VariableSupplyExtractAirDevices.GetList.Where(Function(x) x.ControllerType.Name.Equals("LabController"))
			' Only LabController devices get their device function recalculated.
			labtControlData.UpdateDeviceFunction(vsea)

			Continue For
		Next

		' Input and output devices with TAMCLR or TAMLAB functions are switched to CLR_RMF or
		' LAB_RMF.
		For Each inputDevice In labtControlData.RoomControlInputDevices.Where(Function(x) x.AdditionalFunction.SignatureKey.Equals("TAMCLR"))
			inputDevice.AdditionalFunction = AdditionalFunctionData.CLR_RMF
			Continue For
		Next
		For Each inputDevice In labtControlData.RoomControlInputDevices.Where(Function(x) x.AdditionalFunction.SignatureKey.Equals("TAMLAB"))
			inputDevice.AdditionalFunction = AdditionalFunctionData.LAB_RMF
			Continue For
		Next
		For Each outputDevice In labtControlData.RoomControlOutputDevices.Where(Function(x) x.AdditionalFunction.SignatureKey.Equals("TAMCLR"))
			outputDevice.AdditionalFunction = AdditionalFunctionData.CLR_RMF
			Continue For
		Next
		For Each outputDevice In labtControlData.RoomControlOutputDevices.Where(Function(x) x.AdditionalFunction.SignatureKey.Equals("TAMLAB"))
			outputDevice.AdditionalFunction = AdditionalFunctionData.LAB_RMF
			Continue For
		Next

		' A serie starting with "<", as written by TryGetOrigSerieIdByAlias, takes its order code
		' from GenericProductData stored under the same Id, if that is what the project holds.
		For Each sea As AbstractSupplyExtractAirData In labtControlData.AllDevices().Where(Function(x) x.OrderCode IsNot Nothing AndAlso x.OrderCode.Serie.StartsWith("<"))
			Dim productData As IProductData = ProjectService.GetDataById(Of IProductData)(sea.Id)
			If (TypeOf productData Is GenericProductData) Then
				sea.OrderCode = CType(productData, GenericProductData).OrderCode
			End If
		Next
		labtControlData.IsConvertedFrom = isConvertedFrom
		' Synchronized only if no sub-item needed conversion and the saved version is not older
		' than the environment.
		labtControlData.IsSynchronizedWithProject = digitalInstallationNeeded AndAlso LabControlWizardConverter.IsTheSameVersion(sourceXmlDocument)
		ProjectService.AddOrUpdateProductdata(labtControlData.Id, labtControlData)
	End Sub

	''' <summary>
	''' Returns True unless the saved version is lower. For example 2.9.0 against 2.9.0 gives True,
	''' and 2.8.0 against 2.9.0 gives False.
	''' </summary>
	Private Shared Function IsTheSameVersion(ByVal sourceXmlDocument As XDocument) As Boolean
		Dim origVersion As Version = Nothing
		Dim environmentVersion As Version = Nothing
		Dim OCVersionRelevantForConversion As String = String.Empty
		OCVersionRelevantForConversion = GetOrigVersionFromXML(sourceXmlDocument, OCVersionRelevantForConversion)

		LabControlWizardConverter.GetVersions(OCVersionRelevantForConversion, origVersion, environmentVersion)

		Return If(origVersion.CompareTo(environmentVersion) < 0, False, True)
	End Function



	''' <summary>
	''' Maps a known alias to its original serie id and returns True. Any other input gives False
	''' and an empty origSerie.
	''' </summary>
	Public Function TryGetOrigSerieIdByAlias(ocAlias As String, ByRef origSerie As String) As Boolean
		Dim result As Boolean = True

		Select Case ocAlias
			Case "TA-Silenzio-Lab"
				origSerie = "<2.8.0TA-Silenz-Lab"
			Case "TVA-Lab"
				origSerie = "<2.8.0TVA-Lab"
			Case "TVLK-Lab"
				origSerie = "<2.8.0TVLK-Lab"
			Case "VME-Lab"
				origSerie = "<2.8.0VME-Lab"
			Case "VMLK-Lab"
				origSerie = "<2.8.0VMLK-Lab"
			Case "VMR-Lab"
				origSerie = "<2.8.0VMR-Lab"
			Case "VMR-Lab-2014"
				origSerie = "<2.9.0VMRLabGen"
			Case "VMRK-Lab"
				origSerie = "<2.8.0VMRK-Lab"
			Case "TVR-Lab"
				origSerie = "<2.8.0TVR-Lab"
			Case "TVRK-Lab"
				origSerie = "<2.8.0TVRK-Lab"
			Case "TVJ-Lab"
				origSerie = "<2.8.0TVJ-Lab"
			Case "TVT-Lab"
				origSerie = "<2.8.0TVT-Lab"
			Case "TVZ-Lab"
				origSerie = "<2.8.0TVZ-Lab"
			Case "TZ-Silenzio-Lab"
				origSerie = "<2.8.0TZ-Silenz-Lab"
			Case Else
				result = False
				origSerie = String.Empty
		End Select

		Return result
	End Function

	''' <summary>
	''' Returns -1 when no helper can name the serie for the order code.
	''' </summary>
	Protected Overrides Function GetTargetSerieId(sourceOrdercode As String) As Integer
		Dim result As Integer = -1
		Dim sourceSerieName As String = String.Empty
		For Each converterHelper In Me.ConverterHelpers
			If converterHelper.TryGetSerieNameBySerie(sourceOrdercode, sourceSerieName) Then
				result = MyBase.GetSerieIdBySerie(sourceSerieName)
				Exit For
			End If
		Next
		Return result
	End Function

	''' <summary>
	''' Falls back to the base OrigSerie only while no CurrentSerie is set. An empty result after
	''' that throws.
	''' </summary>
	Protected Overrides Function GetOrigSerie(sourceOrdercode As String) As String
		Dim result As String = String.Empty
		Dim origSerie As String = String.Empty

		For Each converterHelper In Me.ConverterHelpers
			If converterHelper.TryGetOrigSerieBySerie(sourceOrdercode, origSerie) Then
				result = origSerie
				Me.CurrentConverterHelper = converterHelper
				Exit For
			End If
		Next

		If result = String.Empty AndAlso String.IsNullOrEmpty(MyBase.CurrentSerie) Then
			result = MyBase.OrigSerie
		End If
		If (result = String.Empty) Then
			Throw New Exception("get original serie failed")
		End If
		Return result
	End Function

	''' <summary>
	''' Returns Nothing: product data is built and stored in ConvertProjectItem instead.
	''' </summary>
	Protected Overrides Function CreateProductData(sourceProductItem As IProductItem, targetSerieId As Integer) As IProductData
		Return Nothing
	End Function

	''' <summary>
	''' When the base finds no version, the default is "1.0.0".
	''' </summary>
	Protected Overrides Function GetOcVersion(sourceXmlDocument As XDocument) As String
		Dim result As String = MyBase.GetOcVersion(sourceXmlDocument)
		If String.IsNullOrEmpty(result) Then
			result = "1.0.0"
		End If
		Return result
	End Function

#Region "Functions for is to update checking and setting of the attributes"

	''' <summary>
	''' True only when the saved version is older than the environment and also older than
	''' lastVersion2Convert. For example saved 2.7.0, environment 2.9.0 and last 2.8.0 gives True,
	''' while saved 2.8.0 gives False.
	''' </summary>
	Private Function Is2BConverted(ByVal sourceXmlDocument As XDocument, ByVal lastVersion2Convert As Version) As Boolean
		Dim OCVersionRelevantForConversion As String = String.Empty
		Dim ocDescendants = sourceXmlDocument.Descendants().Where(Function(x) x.Name.LocalName.Equals("_OrderCode"))

		OCVersionRelevantForConversion = GetOrigVersionFromXML(sourceXmlDocument, OCVersionRelevantForConversion)

		Dim origVersion As Version = Nothing
		Dim environmentVersion As Version = Nothing

		LabControlWizardConverter.GetVersions(OCVersionRelevantForConversion, origVersion, environmentVersion)

		Return If(origVersion.CompareTo(environmentVersion) < 0, If(origVersion.CompareTo(lastVersion2Convert) < 0, True, False), False)
	End Function

	Private Shared Function GetOrigVersionFromXML(ByVal sourceXmlDocument As XDocument, ByVal origOcVersionFromXML As String) As String
		For Each assemblyAttr In sourceXmlDocument.Root.Attributes().Where(Function(a) a.Name.LocalName = "Assembly")
			Dim propertyPairs As String() = assemblyAttr.Value.Split(","c)
			origOcVersionFromXML = propertyPairs.Where(Function(x) Trim(x).StartsWith("Version=")).FirstOrDefault().Replace("Version=", String.Empty)
		Next


		Return origOcVersionFromXML
	End Function

	''' <summary>
	''' Both outputs are reset first, so a value that fails to parse comes back as Nothing.
	''' </summary>
	Private Shared Sub GetVersions(ByVal origOcVersionFromXML As String, ByRef origVersion As Version, ByRef environmentVersion As Version)

		origVersion = Nothing
		environmentVersion = Nothing

		Version.TryParse(ServiceLocator.Current.GetInstance(Of IEnvironmentService).DisplayVersion, environmentVersion)
		Version.TryParse(origOcVersionFromXML, origVersion)
	End Sub

#End Region


End Class
