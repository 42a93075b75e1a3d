Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC

Namespace Calculators
    ''' <summary>
    ''' Builders are tried in the order they were added, and the first whose CanBuild accepts the
    ''' order code wins.
    ''' </summary>
    Public Class CalculatorResolver
        Implements ICalculatorResolver

        Private _builders As List(Of ICalculatorBuilder)

        Public Sub New()
            _builders = New List(Of ICalculatorBuilder)()
        End Sub

        ''' <summary>
        ''' Adds a new calculator builder.
        ''' </summary>
        ''' <param name="builder">The calculator builder.</param>
        Public Sub AddCalculatorBuilder(builder As ICalculatorBuilder) Implements ICalculatorResolver.AddCalculatorBuilder
            If builder Is Nothing Then
                Throw New ArgumentNullException("builder", "The builder must not be 'nothing'.")
            End If

            _builders.Add(builder)
        End Sub

        ''' <summary>
        ''' Returns a calculator for a given order code.
        ''' </summary>
        ''' <param name="orderCode">The order code.</param>
        ''' <returns>Calculator for a given order code.</returns>
        ''' <exception cref="System.InvalidOperationException"></exception>
        Public Function ResolveCalculatorByOrderCode(orderCode As IOrderCode) As Calculator Implements ICalculatorResolver.ResolveCalculatorByOrderCode
            For Each tempBuilder In _builders
                If tempBuilder.CanBuild(orderCode) Then
                    ' The builder's result is returned even when it is Nothing. No later builder
                    ' is tried once one has accepted.
                    Return tempBuilder.BuildCalculator(orderCode)
                End If
            Next

            ' Reached only when no registered builder accepts the order code.
            Throw New InvalidOperationException("Can not find calculator.")
        End Function

        ''' <summary>
        ''' Returns a calculator for a given order code.
        ''' </summary>
        ''' <typeparam name="TCalculator">Calculator type.</typeparam>
        ''' <param name="orderCode">The order code.</param>
        ''' <returns>Calculator for a given order code.</returns>
        ''' <exception cref="System.InvalidOperationException"></exception>
        Public Function ResolveCalculatorByOrderCode(Of TCalculator As Calculator)(orderCode As IOrderCode) As TCalculator Implements ICalculatorResolver.ResolveCalculatorByOrderCode
            Dim tempCalculator = ResolveCalculatorByOrderCode(orderCode)

            ' A Nothing from the builder fails this test, so a missing data row surfaces here as
            ' InvalidOperationException.
            If TypeOf tempCalculator Is TCalculator Then
                Return DirectCast(tempCalculator, TCalculator)
            Else
                Throw New InvalidOperationException($"Invaild calculator type. Excepted type '{GetType(TCalculator).FullName}'")
            End If
        End Function

    End Class
End Namespace
