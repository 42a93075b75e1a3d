' Builds a ProcondifCalculator for order codes of series "PCD" from the first data row that
' ADD_ProcondifLoadData returns for the order code.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class ProconDifCalculatorBuilder
    Inherits CYSADEX.Core.Math.Calculators.AirDiffuserExtCalculatorBuilder
    Public Overrides Function CanBuild(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As Boolean
        Return VBLang.IIf(orderCode.Serie = "PCD", True, False)
    End Function

    Public Overrides Function BuildCalculator(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As CYSADEX.Core.Math.Calculators.Calculator
        Dim ds As Models.ADD_ProcondifLegacy = ADD_ProcondifLoadData(orderCode).FirstOrDefault
        ' No matching row yields Nothing instead of a calculator, and any rows after the first are
        ' ignored.
        If ds Is Nothing Then Return Nothing
        Return CYSADEX.Core.Math.Calculators.ProcondifCalculator.Parse(ds)
    End Function

End Class
