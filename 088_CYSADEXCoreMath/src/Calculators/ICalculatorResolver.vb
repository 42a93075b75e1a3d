' Contract for resolving a Calculator from an order code, with a generic overload that types the
' result. It also registers the ICalculatorBuilder instances it can draw on.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Math.Calculators


Namespace Calculators
    Public Interface ICalculatorResolver

        Function ResolveCalculatorByOrderCode(ByVal orderCode As IOrderCode) As Calculator

        Function ResolveCalculatorByOrderCode(Of TCalculator As Calculator)(ByVal orderCode As IOrderCode) As TCalculator

        Sub AddCalculatorBuilder(ByVal builder As ICalculatorBuilder)

    End Interface


End Namespace
