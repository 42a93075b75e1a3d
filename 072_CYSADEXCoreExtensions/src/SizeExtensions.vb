Imports System.Runtime.CompilerServices
Imports SkiaSharp

''' <summary>
''' Provides extension methods for SKSize.
''' </summary>
<HideModuleName>
Partial Public Module SizeExtensions

    ''' <summary>
    ''' Calculates the center position of the current size within the target frame size.
    ''' </summary>
    ''' <param name="self">The current size.</param>
    ''' <param name="targetFrame">The current visible frame size.</param>
    ''' <returns>The center position of the current size within the target frame size.</returns>
    <Extension()>
    Public Function CenterInto(self As SKSize, targetFrame As SKSize) As SKRect
        'Calculates the center position of the current size within the target frame size
        Dim center = New SKPoint((targetFrame.Width - self.Width) / 2,
                                 (targetFrame.Height - self.Height) / 2)

        'Returns an SKRect with the calculated width and height sizes.
        Return New SKRect(center.X,
                          center.Y,
                          center.X + self.Width,
                          center.Y + self.Height)
    End Function

    ''' <summary>
    ''' Calculates the best fit size for the current size within the target frame size.
    ''' </summary>
    ''' <param name="self">The current size.</param>
    ''' <param name="targetFrame">The current visible frame size.</param>
    ''' <returns>The size that best fits the current size within the target frame size.</returns>
    <Extension()>
    Public Function ZoomInto(self As SKSize, targetFrame As SKSize) As SKSize
        ' The smaller ratio makes both sides fit, and it can enlarge as well as shrink.
        ' Example: 400x200 into 980x980 gives min(2.45, 4.9) = 2.45, so 980x490.
        Dim scale As Single = CType(Math.Min(targetFrame.Width / self.Width, targetFrame.Height / self.Height), Single)
        Dim scaledWidth As Single = self.Width * scale
        Dim scaledHeigth As Single = self.Height * scale
        Return New SKSize(scaledWidth, scaledHeigth)
    End Function

    ''' <summary>
    ''' Calculates the center position of the current size within the target frame size, and optionally adds a margin to the size.
    ''' </summary>
    ''' <param name="self">The current size.</param>
    ''' <param name="targetFrame">The current visible frame size.</param>
    ''' <param name="margin">The margin to add to the size.</param>
    ''' <returns>The center position of the current size within the target frame size, with the margin added.</returns>
    <Extension()>
    Public Function ZoomAndCenterInto(self As SKSize, targetFrame As SKSize, Optional margin As Integer = 0) As SKRect
        ' The fit uses the frame minus the margin on both sides, but centring uses the full
        ' frame, so the margin ends up around the image. Example: a 1000x1000 frame with
        ' margin 10 fits 400x200 to 980x490 and gives the rect (10, 255, 990, 745).
        Dim offset = New SKSize(targetFrame.Width - (margin * 2), targetFrame.Height - (margin * 2))
        Return self.ZoomInto(offset).CenterInto(targetFrame)
    End Function

End Module
