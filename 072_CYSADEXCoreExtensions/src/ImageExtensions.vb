Imports System.Runtime.CompilerServices
Imports SkiaSharp

''' <summary>
''' Provides extension methods for working with images using SkiaSharp.
''' </summary>
<HideModuleName>
Partial Public Module ImageExtensions

#Region "Methods - Drawing Extensions"

    ''' <summary>
    ''' Draws an image on a canvas with the specified background and an optional margin.
    ''' </summary>
    ''' <param name="image">The image to draw.</param>
    ''' <param name="background">The background image.</param>
    ''' <param name="offset">The margin around the image on the background.</param>
    ''' <returns>A new SKBitmap containing the drawn image.</returns>
    <Extension()>
    Public Function DrawOnCanvas(image As SKBitmap, background As SKBitmap, Optional offset As Integer = 0) As SKBitmap
        ' Fits the image inside the background less the margin on each side, keeping its
        ' aspect ratio. Example: a 400x200 image on a 1000x1000 background with offset 10 fits
        ' into 980x980 at scale 2.45, giving 980x490.
        Dim rect = New SKSize(image.Width, image.Height).ZoomAndCenterInto(New SKSize(background.Width, background.Height), offset)
        Dim newImageInfo = New SKImageInfo(CInt(rect.Width), CInt(rect.Height))
        Dim newImage = image.Resize(newImageInfo, SKFilterQuality.High)
        ' The output takes the scaled image's size, 980x490 in that example, not the
        ' background's size. The background is drawn unscaled from its top-left corner and
        ' clipped to this size.
        Dim outputImage = New SKBitmap(CInt(rect.Width), CInt(rect.Height))
        Using canvas = New SKCanvas(outputImage)
            ' The background goes first so the image is painted over it.
            canvas.DrawBitmap(background, New SKPoint(0, 0))
            canvas.DrawBitmap(newImage, offset, offset)
        End Using
        newImage.Dispose()
        Return outputImage
    End Function

    ''' <summary>
    ''' Draws an image on a canvas with the specified background and an optional margin.
    ''' </summary>
    ''' <param name="image">The image to draw.</param>
    ''' <param name="background">The background image.</param>
    ''' <param name="offset">The margin around the image on the background.</param>
    ''' <returns>A new SKImage containing the drawn image.</returns>
    <Extension()>
    Public Function DrawOnCanvas(image As SKImage, background As SKImage, Optional offset As Integer = 0) As SKImage

        ' With no image, the background is drawn onto itself.
        If image Is Nothing Then image = background
        ' Both images are converted to bitmaps for the drawing and the result is wrapped back
        ' as an SKImage.
        Using imageBitmap = SKBitmap.FromImage(image), backgroundBitmap = SKBitmap.FromImage(background)
            Using result = imageBitmap.DrawOnCanvas(backgroundBitmap, offset)
                Return SKImage.FromBitmap(result)
            End Using
        End Using

    End Function

#End Region

#Region "Methods - Overlaying Extensions"

    ''' <summary>
    ''' Overlays one image on top of another at the specified position.
    ''' </summary>
    ''' <param name="background">The background image.</param>
    ''' <param name="overlay">The image to overlay.</param>
    ''' <param name="position">The position at which to overlay the image.</param>
    ''' <returns>A new SKBitmap with the overlaid images.</returns>
    <Extension()>
    Public Function OverlayImages(background As SKBitmap, overlay As SKBitmap, position As SKPoint) As SKBitmap
        ' The result always has the background's size, and any part of the overlay outside it
        ' is clipped.
        Dim bmpResult = New SKBitmap(background.Width, background.Height)
        Using canvas = New SKCanvas(bmpResult)
            ' The background is blended over this clear, so its transparent areas stay
            ' transparent in the result.
            canvas.Clear(SKColors.Transparent)
            canvas.DrawBitmap(background, SKPoint.Empty)
            ' The position is relative to the background's top-left corner and may be
            ' negative.
            canvas.DrawBitmap(overlay, position)
        End Using
        Return bmpResult
    End Function

    ''' <summary>
    ''' Overlays one image on top of another at the specified position.
    ''' </summary>
    ''' <param name="background">The background image.</param>
    ''' <param name="overlay">The image to overlay.</param>
    ''' <param name="position">The position at which to overlay the image.</param>
    ''' <returns>A new SKImage with the overlaid images.</returns>
    <Extension()>
    Public Function OverlayImages(background As SKImage, overlay As SKImage, position As SKPoint) As SKImage
        Using backgroundBitmap = SKBitmap.FromImage(background), overlayBitmap = SKBitmap.FromImage(overlay)
            Using result = backgroundBitmap.OverlayImages(overlayBitmap, position)
                Return SKImage.FromBitmap(result)
            End Using
        End Using
    End Function

#End Region

#Region "Methods - Combining Extensions"

    ''' <summary>
    ''' Combines two images horizontally with no margin between them.
    ''' </summary>
    ''' <param name="leftImage">The first image.</param>
    ''' <param name="rightImage">The second image.</param>
    ''' <returns>A new SKBitmap with the combined images.</returns>
    <Extension()>
    Public Function CombineImages(leftImage As SKBitmap, rightImage As SKBitmap) As SKBitmap
        ' The height comes from the left image only. Example: 300x200 and 100x250 give
        ' 400x200, so the taller right image loses its bottom 50 rows.
        Dim width = leftImage.Width + rightImage.Width
        Dim height = leftImage.Height
        Dim bitmap = New SKBitmap(width, height)
        Using canvas = New SKCanvas(bitmap)
            canvas.DrawBitmap(leftImage, 0, 0)
            ' The right image starts exactly where the left one ends, with no gap.
            canvas.DrawBitmap(rightImage, leftImage.Width, 0)
        End Using
        Return bitmap
    End Function

    ''' <summary>
    ''' Combines two images horizontally with no margin between them.
    ''' </summary>
    ''' <param name="leftImage">The first image.</param>
    ''' <param name="rightImage">The second image.</param>
    ''' <returns>A new SKImage with the combined images.</returns>
    <Extension()>
    Public Function CombineImages(leftImage As SKImage, rightImage As SKImage) As SKImage
        Using leftBitmap = SKBitmap.FromImage(leftImage), rightBitmap = SKBitmap.FromImage(rightImage)
            Using combinedBitmap = leftBitmap.CombineImages(rightBitmap)
                Return SKImage.FromBitmap(combinedBitmap)
            End Using
        End Using
    End Function

#End Region

#Region "Methods - Text Extensions"

    ''' <summary>
    ''' Values run row by row: top, middle, bottom, each as left, centre, right. WriteText picks
    ''' the row and the column in two separate Select blocks.
    ''' </summary>
    Public Enum TextAlignments
        TopLeft = 0
        TopCenter = 1
        TopRight = 2
        MiddleLeft = 3
        MiddleCenter = 4
        MiddleRight = 5
        BottomLeft = 6
        BottomCenter = 7
        BottomRight = 8
    End Enum

    ''' <summary>
    ''' Places a single line of text inside the margins. The text is measured once with the
    ''' given typeface and size, and that measurement drives both placements.
    ''' </summary>
    <Extension()>
    Public Sub WriteText(self As SKBitmap,
                              text As String,
                              font As SKTypeface,
                              fontSize As Single,
                              align As ImageExtensions.TextAlignments,
                              margins As Margins,
                              color As SKColor)

        ' create a surface to draw on
        Using surface = SKSurface.Create(self.Info)

            Dim canvas = surface.Canvas
            canvas.DrawBitmap(self, 0, 0)

            Using paint = New SKPaint()

                paint.Typeface = font
                paint.TextSize = fontSize
                paint.Color = color
                paint.IsAntialias = True

                ' measure the text size
                Dim textBounds As New SKRect()
                ' The bounds are the tight box around the glyphs. DrawText treats Y as the
                ' baseline, so these bounds, not the font metrics, set the vertical offsets
                ' below.
                paint.MeasureText(text, textBounds)

                ' setup initial positions
                Dim pos As New SKPoint()

                ' component based on aligmnment text
                Select Case align
                    Case TextAlignments.TopLeft, TextAlignments.TopCenter, TextAlignments.TopRight
                        ' Example: top margin 4 and text height 20 put the baseline at 24.
                        ' Descenders fall below that line.
                        pos.Y = margins.Top + textBounds.Height  ' Y position base on top anc capital letters
                    Case TextAlignments.MiddleLeft, TextAlignments.MiddleCenter, TextAlignments.MiddleRight
                        ' Example: bitmap height 100, margins 4 and 4, text height 20 gives
                        ' 4 + (100 - 8 + 20) / 2 = 60.
                        pos.Y = margins.Top + (self.Height - margins.Top - margins.Bottom + textBounds.Height) / 2  ' Y position center on canvas
                    Case TextAlignments.BottomLeft, TextAlignments.BottomCenter, TextAlignments.BottomRight
                        ' The baseline sits on the bottom margin, so descenders reach into the
                        ' margin.
                        pos.Y = self.Height - margins.Bottom               ' Y position base on bottom
                End Select

                Select Case align
                    Case TextAlignments.TopLeft, TextAlignments.MiddleLeft, TextAlignments.BottomLeft
                        pos.X = margins.Left         ' X left alignment position
                    Case TextAlignments.TopCenter, TextAlignments.MiddleCenter, TextAlignments.BottomCenter
                        ' Example: width 200, margins 4 and 4, text width 50 gives 4 + (200 - 8 -
                        ' 50) / 2 = 75.
                        pos.X = margins.Left + (self.Width - margins.Left - margins.Right - textBounds.Width) / 2 ' X center alignment position
                    Case TextAlignments.TopRight, TextAlignments.MiddleRight, TextAlignments.BottomRight
                        pos.X = self.Width - margins.Right - textBounds.Width  ' X right alignment position
                End Select

                ' draw text

                canvas.DrawText(text, pos.X, pos.Y, paint)

            End Using

            ' flush changes
            surface.Canvas.Flush()
            surface.ReadPixels(self.Info, self.GetPixels(), self.RowBytes, 0, 0)

        End Using
    End Sub

    <Extension()>
    Public Sub WriteText(self As SKBitmap,
                              text As String,
                              font As SKTypeface,
                              fontSize As Single,
                              align As ImageExtensions.TextAlignments,
                              color As SKColor)

        ' Uses a 4 pixel margin on every side.
        self.WriteText(text, font, fontSize, align, New Margins(4, 4, 4, 4), color)

    End Sub

#End Region

#Region "Methods - Coalesce Extensions"

    ''' <summary>
    ''' Returns the first non-null SKImage argument.
    ''' </summary>
    ''' <param name="first">The first SKImage to check for null.</param>
    ''' <param name="others">Additional SKImage arguments to check for null.</param>
    ''' <returns>The first non-null SKImage from the arguments.</returns>
    <Extension()>
    Public Function CoalesceImage(first As SKImage, ParamArray others As SKImage()) As SKImage
        ' The others are only scanned when first is Nothing. The result is Nothing when every
        ' argument is Nothing or no others are given.
        Return If(first, others.FirstOrDefault(Function(x) x IsNot Nothing))
    End Function

#End Region

#Region "Methods - Resize Extensions"

    ''' <summary>
    ''' Resizes the image to the specified width and height.
    ''' </summary>
    ''' <param name="image">The image to resize.</param>
    ''' <param name="width">The desired width of the resized image.</param>
    ''' <param name="height">The desired height of the resized image.</param>
    ''' <param name="preserveAspectRatio">Whether to preserve the aspect ratio of the image.</param>
    ''' <param name="quality">The filter quality to use when resizing the image.</param>
    ''' <returns>A new SKBitmap with the resized image.</returns>
    <Extension()>
    Public Function ResizeImage(image As SKBitmap, width As Integer, height As Integer, Optional preserveAspectRatio As Boolean = True, Optional quality As SKFilterQuality = SKFilterQuality.High) As SKBitmap

        ' Without preserveAspectRatio the image is stretched to exactly width by height.
        Dim newWidth = width
        Dim newHeight = height

        If preserveAspectRatio Then
            ' The smaller ratio is used so both sides fit. Example: 800x600 into 400x400 gives
            ' ratios 0.5 and 0.667, so the scale is 0.5 and the result is 400x300.
            Dim scaleWidth = CDbl(width) / CDbl(image.Width)
            Dim scaleHeight = CDbl(height) / CDbl(image.Height)
            Dim scale = Math.Min(scaleWidth, scaleHeight)
            ' CInt rounds to the nearest whole number, and exact halves go to even.
            newWidth = CInt(image.Width * scale)
            newHeight = CInt(image.Height * scale)
        End If

        Dim resizeInfo = New SKImageInfo(newWidth, newHeight)

        ' Resize produces a new bitmap and leaves the source as it was.
        Return image.Resize(resizeInfo, quality)

    End Function

    ''' <summary>
    ''' Resizes the image to the specified width and height.
    ''' </summary>
    ''' <param name="image">The image to resize.</param>
    ''' <param name="width">The desired width of the resized image.</param>
    ''' <param name="height">The desired height of the resized image.</param>
    ''' <param name="preserveAspectRatio">Whether to preserve the aspect ratio of the image.</param>
    ''' <param name="quality">The filter quality to use when resizing the image.</param>
    ''' <returns>A new SKImage with the resized image.</returns>
    <Extension()>
    Public Function ResizeImage(image As SKImage, width As Integer, height As Integer, Optional preserveAspectRatio As Boolean = True, Optional quality As SKFilterQuality = SKFilterQuality.High) As SKImage

        ' Converts to a bitmap, uses the bitmap overload, then wraps the result back as an
        ' SKImage.
        Using potatoes = SKBitmap.FromImage(image)
            Using coco = potatoes.ResizeImage(width, height, preserveAspectRatio, quality)
                Return SKImage.FromBitmap(coco)
            End Using
        End Using

    End Function

#End Region

End Module
