''' <summary>
''' Holds plain result values for a cell frame used in wall installation: overall and filter
''' dimensions, clamping depth, weight, cartridge count and further values under single-letter
''' names. It has no logic of its own, so callers set and read each property directly.
''' </summary>
Public Class CellFrameForWallInstallationResultData
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property Depth As Integer
    Public Property WidthFilter As Integer
    Public Property HeightFilter As Integer
    Public Property DepthFilter As Integer
    Public Property DepthFilter1 As Integer
    Public Property DepthFilter2 As Integer
    Public Property ClampingDepth As Integer
    Public Property Weight As Double

    Public Property CartridgeCount As Integer

    Public Property A As Integer
    Public Property B As Integer
    Public Property L As Integer
    Public Property M As Integer
    Public Property Diameter As Integer

End Class
