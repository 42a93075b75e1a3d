' Builds a calculator for order codes of series "W". It loads the aerodynamic data rows whose
' Serie column equals "WaveStream" and parses the single row into an AirDiffuserCalculator set up
' as a point diffuser with one spigot. The spigot diameter is taken from the order code.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Math.Common
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Namespace Calculators
Partial Public Class WaveStreamCalculatorBuilder
    Inherits AirDiffuserExtCalculatorBuilder

    Public Overrides Function CanBuild(orderCode As Core.Model.IOC.IOrderCode) As Boolean
        Return VBLang.IIf(orderCode.Serie = "W", True, False)
    End Function

    Public Overrides Function BuildCalculator(orderCode As Core.Model.IOC.IOrderCode) As Calculator

        Dim dataSet = LoadData(orderCode)

        ' Returns Nothing unless exactly one row matches, so callers must handle a missing
        ' calculator.
        If dataSet Is Nothing Then Return Nothing
        If dataSet.Count = 0 Then Return Nothing
        If dataSet.Count > 1 Then Return Nothing 'Es darf nur ein Datensatz geladen werden.

        Dim calc = AirDiffuserCalculator.Parse(dataSet(0))
        calc.Serientyp = AirDiffuserCalculator.Serientypen.Punkt
        calc.AnzahlStutzen = 1
        calc.AnschlussDurchmesser = GetSpigotDiameter(orderCode)
        Return calc


    End Function

    Private Shared Function LoadData(orderCode As Core.Model.IOC.IOrderCode) As IEnumerable(Of Models.ADDExt_AeroDynamicDataLegacy)
        ' The filter does not use the order code, so every "W" order loads the same rows.
        Dim condition As New DataConditions.Implementations.AndCondition(New DataConditions.Interfaces.IWhereCondition() {
           New DataConditions.Implementations.EqualCondition(Models.ADDExt_AeroDynamicDataLegacy.Column.Serie, "WaveStream")}
           )

        Return Tools.Zalnero.GetLegacy_ADDExt_AeroDynamicData(condition)
    End Function

End Class

End Namespace
