Imports CYSADEX.Core.Extensions
Imports SkiaSharp
Imports Xunit

Namespace Core

    ''' <summary>
    ''' The text the media viewer writes into the photo it shows (its caption, or the hint that the
    ''' photo does not match the order code).
    ''' </summary>
    Public Class ImageExtensionsTests

        <Fact>
        Public Sub WriteText_WritesTheCaptionIntoTheBitmap()
            Using bitmap As New SKBitmap(320, 240)
                bitmap.Erase(SKColors.White)
                bitmap.WriteText("Caption", SKTypeface.Default, 9.0F, ImageExtensions.TextAlignments.BottomRight, New Margins(8, 8, 8, 8), SKColors.Black)

                ' The bottom right corner, where the caption stands, holds dark pixels.
                Dim dark = (From x In Enumerable.Range(160, 160) From y In Enumerable.Range(180, 60) Where bitmap.GetPixel(x, y).Red < 128).Count()
                Assert.True(dark > 0)
            End Using
        End Sub

    End Class

End Namespace
