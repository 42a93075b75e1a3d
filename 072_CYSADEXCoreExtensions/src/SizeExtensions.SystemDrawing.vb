' Fits a size inside a frame while keeping its aspect ratio, and centers a size inside a frame.
' ZoomAndCenterInto combines the two and is used to place images on a canvas.
Imports System.Drawing
Imports System.Runtime.CompilerServices

Partial Public Module SizeExtensions

    <Extension>
    Public Function CenterInto(self As SizeF, targetFrame As Size) As RectangleF
        Dim origin As New PointF((targetFrame.Width - self.Width) / 2, (targetFrame.Height - self.Height) / 2)
        Return New RectangleF(origin, self)
    End Function

    <Extension>
    Public Function ZoomInto(self As Size, targetFrame As Size) As SizeF
        ' VB's / gives a Double, so 300/200 is 1.5, not 1; the smaller ratio keeps both sides
        ' within the frame.
        Dim scale As Single = Math.Min(targetFrame.Width / self.Width, targetFrame.Height / self.Height)
        Return New SizeF(self.Width * scale, self.Height * scale)
    End Function

    <Extension>
    Public Function ZoomAndCenterInto(self As Size, targetFrame As Size, Optional margin As Integer = 0) As RectangleF
        ' The margin shrinks only the frame used for scaling. Centering uses the full frame, so
        ' the margin appears on both sides.
        Return self.ZoomInto(Size.Add(targetFrame, New Size(-margin * 2, -margin * 2))).CenterInto(targetFrame)
    End Function

End Module
