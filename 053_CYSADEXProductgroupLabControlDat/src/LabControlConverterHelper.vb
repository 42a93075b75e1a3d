Imports CYSADEX.Core.Services

Public Class LabControlConverterHelper
    Implements IConverterHelper

    Public Function TryGetOrigSerieBySerie(sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements IConverterHelper.TryGetOrigSerieBySerie
        Dim rv As Boolean = True

        Select Case True

        'LabControl
            Case sourceOrdercode.StartsWith("TVA")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVA-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVLK")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVLK-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("VMLK")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TM0") Then
                    origSerie = "<2.4.0VMLK-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("VMR")
                If sourceOrdercode.Contains("ELAB") AndAlso Not sourceOrdercode.StartsWith("VMRK") Then
                    origSerie = "<2.9.0VMRLabGen"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVRK")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVRK-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVR")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVR-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVJ")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVJ-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVT")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVT-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case sourceOrdercode.StartsWith("TVZ")
                If sourceOrdercode.Contains("ELAB") OrElse sourceOrdercode.Contains("TMA") OrElse sourceOrdercode.Contains("TMB") Then
                    origSerie = "<2.4.0TVZ-Lab"
                Else
                    origSerie = "TAKE_ORIGINAL"
                End If
            Case Else
                origSerie = "TAKE_ORIGINAL"
        End Select

        Return rv
    End Function
    ''' <summary>
    ''' Converts the <paramref name="orderCode"/> of a existing <see cref="ProjectItem" />
    ''' to a new Ordercode string. If the conversion isn't possible, the method returns false and the
    ''' project item gets marked as "Legacy", e.g. the serie doesn't exist in the
    ''' current data version and has no successor variant.
    ''' </summary>
    ''' <param name="orderCode">The ordercode of the original project item.</param>
    ''' <param name="targetSerie">The ordercode of the converted project item or <c>Nothing</c> if the
    ''' converted is not possible.</param>
    ''' <returns><c>True</c> if the converted project item is available and <c>False</c> if the serie of the
    ''' original project item doesn't exist in the current data version and has no successor.
    ''' </returns>
    Public Function TryGetSerieNameBySerie(orderCode As String, ByRef targetSerie As String) As Boolean Implements IConverterHelper.TryGetSerieNameBySerie
        Dim rv As Boolean = True

        Select Case True

        'LabControl
            Case orderCode.StartsWith("TVA")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVA-Lab"
                End If
            Case orderCode.StartsWith("TVLK")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVLK-Lab"
                End If
            Case orderCode.StartsWith("VMLK")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "VMLK-Lab"
                End If
            Case orderCode.StartsWith("VMR")
                If orderCode.Contains("ELAB") AndAlso Not orderCode.StartsWith("VMRK") Then
                    targetSerie = "VMR-Lab-2014"
                End If
            Case orderCode.StartsWith("TVRK")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVRK-Lab"
                End If
            Case orderCode.StartsWith("TVR")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVR-Lab"
                End If
            Case orderCode.StartsWith("TVJ")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVJ-Lab"
                End If
            Case orderCode.StartsWith("TVT")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVT-Lab"
                End If
            Case orderCode.StartsWith("TVZ")
                If orderCode.Contains("ELAB") Then
                    targetSerie = "TVZ-Lab"
                End If
            Case Else
                ' default
                rv = False
                targetSerie = String.Empty
        End Select

        Return rv
    End Function

    ''' <summary>
    ''' Gets a name of the given serie.
    ''' </summary>
    ''' <param name="sourceOrdercode">The serie.</param>
    ''' <returns>The name of the serie.</returns>
    Public Function GetSerieName(sourceOrdercode As Core.Model.IOC.IOrderCode) As String Implements IConverterHelper.GetSerieName
        Return sourceOrdercode.SerieAlias
    End Function

    Public Function GetSerieDueToMarketArea(origSerie As String) As String Implements IConverterHelper.GetSerieDueToMarketArea
        Throw New NotImplementedException()
    End Function

End Class
