' Three FilterMediaData subclasses turn stored media values into label/value rows of a DataTable,
' and PFCFilterMediaData also into technical properties. Values such as MaxTemperature,
' AirVolumeflow and AirPressureDrop are filled in beforehand, for example by
' ACFFilterRefresherTask. Each FillDataTable call fetches the settings service through
' ServiceLocator, so rows always follow the unit system saved at that moment. Arrestance and
' efficiency rows are left out when the value is NaN, which is how a refresher marks values that
' don't apply. An empty row separates limits of the medium from flow values.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.AirDiffuser.Lib
Imports Tools.Interchange
Imports CommonServiceLocator

''' <summary>
''' DataContract lets this type be serialized with the data-contract serializer.
''' </summary>
<DataContract>
Public Class ACFFilterMediaData
	Inherits FilterMediaData

	Public Sub New(orderCode As ICode, plugInName As String)
		MyBase.New(orderCode, plugInName)
	End Sub
	Public Overrides Sub FillDataTable(result As System.Data.DataTable)
		Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim unitsSettings As SettingsUnitsData = _SettingsService.GetSettings(Of SettingsUnitsData)()

		Dim m = New clsUnits(unitsSettings.SystemOfUnitsShortCut)
		' Uses valueWithUnitsToString with a space separator, unlike the other classes, which
		' build the text from DisplayValue and Unit with a tab.
		AddDataTableRow(result, "Temperature max.", m.valueWithUnitsToString(MaxTemperature, clsUnits.eUnit.utTemp, " "), "", ":")
		AddEmptyDataTableRow(result)
		AddDataTableRow(result, "Volume flow", m.valueWithUnitsToString(AirVolumeflow, clsUnits.eUnit.utAirflow, " "), "", ":")
		AddDataTableRow(result, "Pressure drop", m.valueWithUnitsToString(AirPressureDrop, clsUnits.eUnit.utPressurediff, " "), "", ":")
	End Sub

End Class

<DataContract>
Public Class PFCFilterMediaData
	Inherits FilterMediaData

	Public Sub New(orderCode As ICode, plugInName As String)
		MyBase.New(orderCode, plugInName)
	End Sub
	Public Overrides Sub FillDataTable(result As System.Data.DataTable)
		Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim unitsSettings As SettingsUnitsData = _SettingsService.GetSettings(Of SettingsUnitsData)()
		Dim displayUnits = New clsUnits(unitsSettings.SystemOfUnitsShortCut)
		' Same instance as displayUnits, not a separate metric converter.
		Dim metricUnits = displayUnits

		' The refresher sets NaN when the medium has no arrestance value, and then the row is
		' omitted.
		If Not Double.IsNaN(Me.Arrestance) Then
			' The number and its unit label both come from the saved unit settings.
			AddDataTableRow(result, "Arrestance", $"{displayUnits.DisplayValue(Me.Arrestance, clsUnits.eUnit.utPercent, 0)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utPercent)}", "", ":")
		End If

		If Not Double.IsNaN(Me.Efficiency) Then
			AddDataTableRow(result, "Efficiency", $"{displayUnits.DisplayValue(Me.Efficiency, clsUnits.eUnit.utPercent, 0)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utPercent)}", "", ":")
		End If

		' Caps the shown maximum temperature at 100 before converting it; for example, a stored
		' 120 is shown as 100 in the chosen unit. The stored value itself stays unchanged.
		AddDataTableRow(result, "Temperature max.", $"{displayUnits.DisplayValue(If(Me.MaxTemperature > 100.0, 100, Me.MaxTemperature), clsUnits.eUnit.utTemp)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utTemp)}", "", ":")
		AddEmptyDataTableRow(result)
		AddDataTableRow(result, "Volume flow", $"{displayUnits.DisplayValue(Me.AirVolumeflow, clsUnits.eUnit.utAirflow)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utAirflow)}", "", ":")
		AddDataTableRow(result, "Pressure drop", $"{displayUnits.DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.utPressurediff)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utPressurediff)}", "", ":")
	End Sub

	''' <summary>
	''' Adds a property only for values that are not NaN, so the list can be empty.
	''' </summary>
	Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
		Dim result As New List(Of ITechnicalProperty)
		If Not Double.IsNaN(Me.AirVolumeflow) Then
			result.Add(CreateTechnicalProperty(TechnicalPropertyType.MaximumVolumeFlow, 0, "Volumeflow", Me.AirVolumeflow, clsUnits.eUnit.utAirflow))
		End If
		If Not Double.IsNaN(Me.AirPressureDrop) Then
			result.Add(CreateTechnicalProperty(TechnicalPropertyType.PressureDrop, 0, "Pressure drop", Me.AirPressureDrop, clsUnits.eUnit.utPressurediff))
		End If
		Return result
	End Function

End Class

<DataContract>
Public Class MFPCRFilterMediaData
	Inherits FilterMediaData

	Public Sub New(orderCode As ICode, plugInName As String)
		MyBase.New(orderCode, plugInName)
	End Sub
	Public Overrides Sub FillDataTable(result As System.Data.DataTable)
		Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim unitsSettings As SettingsUnitsData = _SettingsService.GetSettings(Of SettingsUnitsData)()
		Dim displayUnits = New clsUnits(unitsSettings.SystemOfUnitsShortCut)
		Dim metricUnits = displayUnits

		AddDataTableRow(result, "Filter class", GetFilterClassText(), "", ":")
		If Not Double.IsNaN(Me.Arrestance) Then
			' Decimal places for arrestance depend on the filter class, unlike the efficiency row,
			' which always uses 0.
			AddDataTableRow(result, "Arrestance", $"{displayUnits.DisplayValue(Me.Arrestance, clsUnits.eUnit.utPercent, GetPrecisionByFilterClass(Me.FilterClass))}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utPercent)}", "", ":")
		End If

		If Not Double.IsNaN(Me.Efficiency) Then
			AddDataTableRow(result, "Efficiency", $"{displayUnits.DisplayValue(Me.Efficiency, clsUnits.eUnit.utPercent, 0)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utPercent)}", "", ":")
		End If

		AddDataTableRow(result, "Temperature max.", $"{displayUnits.DisplayValue(Me.MaxTemperature, clsUnits.eUnit.utTemp)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utTemp)}", "", ":")
		AddEmptyDataTableRow(result)
		' Shows upstream velocity instead of volume flow, and this row has no NaN check.
		AddDataTableRow(result, "Upstream velocity filter", $"{displayUnits.DisplayValue(Me.UpstreamVelocity, clsUnits.eUnit.utAirVelocity)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utAirVelocity)}", "", ":")
		AddDataTableRow(result, "Pressure drop", $"{displayUnits.DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.utPressurediff)}{vbTab} {metricUnits.Unit(clsUnits.eUnit.utPressurediff)}", "", ":")
	End Sub

	''' <summary>
	''' The title is translated on each call, so it follows the current language.
	''' </summary>
	Public Overrides Function GetPressureDropImageTitle() As String
		Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Differential pressure depending on upstream velocity")
	End Function

End Class
