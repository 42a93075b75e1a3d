''' <summary>
''' Four read-write integer properties: MinmalMin, MaximalMin, MinmalMax and MaximalMax.
''' </summary>
Public Interface IVolumeFlowRange
    Property MinmalMin() As Integer
    Property MaximalMin() As Integer
    Property MinmalMax() As Integer
    Property MaximalMax() As Integer
End Interface
