''' <summary>
''' Holds the four IVolumeFlowRange values in auto-implemented properties without any checks, so any
''' combination of values is accepted.
''' </summary>
Public Class VolumeFlowRange
    Implements IVolumeFlowRange

    Public Property MaximalMax() As Integer Implements IVolumeFlowRange.MaximalMax
    Public Property MaximalMin() As Integer Implements IVolumeFlowRange.MaximalMin
    Public Property MinmalMax() As Integer Implements IVolumeFlowRange.MinmalMax
    Public Property MinmalMin() As Integer Implements IVolumeFlowRange.MinmalMin
End Class
