' Resolves a calculator from the requested interface type: only IVFCCalculator is known, answered
' with VFCCalculator.getInstance(); any other T throws.
Imports CYSADEX.Core.Math

Public Class CalculatorService
    Implements ICalculatorService
    Public Function GetCalculator(Of T)() As T Implements ICalculatorService.GetCalculator
        Dim interfaceType As Type = GetType(T)

        If interfaceType Is GetType(CYSADEX.Core.Math.IVFCCalculator) Then
            ' Going through CObj is needed because DirectCast cannot convert a concrete type
            ' straight to an unconstrained generic T.
            Return DirectCast(CObj(CYSADEX.Core.Math.VFCCalculator.getInstance()), T)
        Else
            Throw New Exception("Unknown calculator type: " & GetType(T).Name)
        End If

    End Function
End Class
