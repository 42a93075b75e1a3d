' Holds HEPA filter data whose size option is shown as a diameter and a slot count. Its display
' table reports volume flow and pressure drop, and its technical property list adds sound power
' level. FillDataTable reads the unit system from settings before formatting, then hands over to
' FillResults. GetTechnicalProperties skips any value that is NaN.
Imports CYSADEX.Core.Model.IOC

<Runtime.Serialization.DataContract()>
Public Class TFCHEPAFilterData
Inherits HEPAFilterData

  Public Sub New(orderCode As Core.Model.Positions.ICode, plugInName As String)
    MyBase.New(orderCode, plugInName)
  End Sub

  Protected Overrides Sub SplitSizeOption(service As Core.ITranslatingService, optionsTable As DataTable, part As IOrderCodePart, title As String, value As String)
    ' Example: "400x16" adds a diameter row with 400 and a slot row with 16, while a value without
    ' "x" adds only the diameter row.
    Dim values As String() = value.Split("x")
    optionsTable.Rows.Add(title, values(0), service.Translate("Diameter"), 0)
    If values.Count > 1 Then
      optionsTable.Rows.Add(service.Translate("No. of slots"), values(1), String.Empty, 0)
    End If
  End Sub

  Public Overrides Sub FillDataTable(result As DataTable)
    Dim settingsService As Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
    ' The unit system is read from the settings service on each call, so the output follows the
    ' current unit setting.
    Dim units As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(settingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

    AddDataTableRow(result, "Volume flow", units.valueWithUnitsToString(AirVolumeflow.Value, Tools.Interchange.clsUnits.eUnit.Volumeflow_m3h, " "), "", ":")
    If FilterMedium Is Nothing Then
      AddDataTableRow(result, "Pressure drop", units.valueWithUnitsToString(AirPressureDrop, Tools.Interchange.clsUnits.eUnit.PressureDrop_Pa, " "), "", ":")
    Else
      ' When a filter medium is set, the pressure drop text is marked as including the filter;
      ' this suffix is not passed through translation.
      AddDataTableRow(result, "Pressure drop", units.valueWithUnitsToString(AirPressureDrop, Tools.Interchange.clsUnits.eUnit.PressureDrop_Pa, " ") + " (inkl. Filter)", "", ":")
    End If

    FillResults(result, units)
  End Sub

  Public Overrides Function GetTechnicalProperties() As IList(Of Core.ITechnicalProperty)
    Dim result As New List(Of Core.ITechnicalProperty)
    ' Volume flow is added only when the object exists and holds a number; pressure drop and sound
    ' power level only when they are not NaN.
    If AirVolumeflow IsNot Nothing AndAlso Not Double.IsNaN(AirVolumeflow.Value) Then
      result.Add(MyBase.CreateTechnicalProperty(Core.TechnicalPropertyType.Volumeflow, Core.TechnicalPropertyTypeDiscriminator.AirSide, "Volumeflow", AirVolumeflow.Value, Tools.Interchange.clsUnits.eUnit.Volumeflow_m3h))
    End If
    If (Not Double.IsNaN(AirPressureDrop)) Then
      result.Add(MyBase.CreateTechnicalProperty(Core.TechnicalPropertyType.PressureLoss, Core.TechnicalPropertyTypeDiscriminator.AirSide, "Pressure drop", AirPressureDrop, Tools.Interchange.clsUnits.eUnit.PressureDrop_Pa))
    End If

    If (Not Double.IsNaN(LWA)) Then
      result.Add(MyBase.CreateTechnicalProperty(Core.TechnicalPropertyType.SoundPowerLevel, Core.TechnicalPropertyTypeDiscriminator.AirSide, "Sound power level", LWA, Tools.Interchange.clsUnits.eUnit.SoundPowerLevel_dB))
    End If
    Return result
  End Function
End Class
