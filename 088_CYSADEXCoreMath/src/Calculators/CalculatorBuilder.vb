' Provides a base builder whose defaults refuse every order code: CanBuild returns False and
' BuildCalculator returns Nothing. A subclass must therefore override both methods to be selected
' and produce a calculator.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC

Namespace Calculators
    Public MustInherit Class CalculatorBuilder
        Implements ICalculatorBuilder

        Protected Sub New()

        End Sub

        Public Overridable Function BuildCalculator(orderCode As IOrderCode) As Calculator Implements ICalculatorBuilder.BuildCalculator
            Return Nothing
        End Function

        Public Overridable Function CanBuild(ByVal orderCode As IOrderCode) As Boolean Implements ICalculatorBuilder.CanBuild
            Return False
        End Function
    End Class
End Namespace
