' Converts values between SI and the unit system chosen in the unit settings, using a linear
' factor and offset per unit. Each call reads the current setting, so a change applies at once;
' infinite and NaN values pass through unchanged.
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Settings
Imports Tools.Interchange

Public Class SystemOfUnitsConversionService
  Implements ISystemOfUnitsConversionService

  Public Function ConvertFromUItoSI(uiValue As Double, unit As clsUnits.eUnit) As Double Implements ISystemOfUnitsConversionService.ConvertFromUItoSI
    Dim siValue As Double = uiValue

    If Not Double.IsInfinity(uiValue) AndAlso Not Double.IsNaN(uiValue) Then
      Dim clsEnv = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
      Dim us As New clsUnits(clsEnv.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

      Dim factor As Double = us.Factor(unit)
      Dim offset As Double = us.Offset(unit)

      ' Inverse of ConvertFromSItoUI: with factor 2 and offset 10, UI 30 gives SI (30 - 10) / 2 =
      ' 10. A zero factor yields an infinite or NaN result.
      siValue = (uiValue - offset) / factor
    End If

    Return siValue
  End Function

  Public Function ConvertFromSItoUI(siValue As Double, unit As clsUnits.eUnit) As Double Implements ISystemOfUnitsConversionService.ConvertFromSItoUI
    Dim uiValue As Double = siValue

    If Not Double.IsInfinity(siValue) AndAlso Not Double.IsNaN(siValue) Then
      Dim clsEnv = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
      Dim us As New clsUnits(clsEnv.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

      Dim factor As Double = us.Factor(unit)
      Dim offset As Double = us.Offset(unit)

      ' With factor 2 and offset 10, SI 10 gives UI 10 * 2 + 10 = 30.
      uiValue = siValue * factor + offset
    End If

    Return uiValue
  End Function
End Class
