' Shared read-only values: two integer offsets of 6 and PNG as the chart image format.
Imports SkiaSharp

Public Module CompatibilityConstants
    Public ReadOnly cLeft As Integer = 6
    Public ReadOnly cTop As Integer = 6
    Public ReadOnly ChartImageFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
End Module
