' Returns a result whose CalculatedValue is the square root of the air volume flow, so 400 gives
' 20.
Imports CYSADEX.Core

Public Class HEPATerminalFilterCalculator

    Public Function Calculate(data As HEPATerminalFilterData) As HEPATerminalFilterResultData
        Return New HEPATerminalFilterResultData() With {.CalculatedValue = Math.Sqrt(data.AirVolumeflow)}
    End Function

End Class
