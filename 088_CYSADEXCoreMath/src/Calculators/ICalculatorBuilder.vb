' Contract for a factory that first reports whether it handles an order code, then builds the
' matching Calculator for it.
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Model.IOC


Namespace Calculators
    Public Interface ICalculatorBuilder

        Function CanBuild(ByVal orderCode As IOrderCode) As Boolean

        Function BuildCalculator(ByVal orderCode As IOrderCode) As Calculator
    End Interface
End Namespace
