' Holds one shared calculator resolver, created on the first call to GetInstance and returned on
' every later call.
Namespace Calculators
    Public Class CalculatorService

        Protected Shared _instance As ICalculatorResolver

        Public Shared Function GetInstance() As ICalculatorResolver
            If (_instance Is Nothing) Then
                _instance = CreateCalculatorResolver()
            End If

            Return _instance
        End Function

        ''' <summary>
        ''' Registration order decides selection, because the resolver returns the first builder
        ''' whose CanBuild accepts the order code. AirDiffuserExtCalculatorBuilder is therefore
        ''' tried last.
        ''' </summary>
        Private Shared Function CreateCalculatorResolver() As ICalculatorResolver
            Dim resolver = New CalculatorResolver()

            resolver.AddCalculatorBuilder(New ProconDifCalculatorBuilder())
            resolver.AddCalculatorBuilder(New HKSCalculatorBuilder())
            resolver.AddCalculatorBuilder(New SBCalculatorBuilder())
            resolver.AddCalculatorBuilder(New WaveStreamCalculatorBuilder())
            resolver.AddCalculatorBuilder(New AirDiffuserExtCalculatorBuilder())

            Return resolver
        End Function
    End Class
End Namespace
