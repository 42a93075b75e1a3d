' Null input gives Nothing in every direction. ConvertToSKBitmap only forwards to ToSKBitmap, and
' the SKBitmap overload of ConvertToBitmap wraps its bitmap in a temporary SKImage and reuses the
' SKImage overload, so there is a single encode path each way.
Imports System.Drawing.Imaging
Imports System.IO
Imports SkiaSharp

Namespace Global.CYSADEX.Core.SkiaSharp.Helper.Vb

    ''' <summary>
    ''' Converts pictures between System.Drawing and SkiaSharp. Both sides read and write PNG, so
    ''' each conversion goes through a PNG in memory and keeps the transparency.
    ''' </summary>
    Public Class SkiaSharpHelperVb

        Public Function ToSKBitmap(image As Image) As SKBitmap
            If image Is Nothing Then Return Nothing
            Using stream As New MemoryStream()
                image.Save(stream, ImageFormat.Png)
                ' Save leaves the stream position at its end, so without this rewind Decode would
                ' find no data to read.
                stream.Position = 0
                Return SKBitmap.Decode(stream)
            End Using
        End Function

        Public Function ConvertToSKBitmap(image As Image) As SKBitmap
            Return ToSKBitmap(image)
        End Function

        Public Function ConvertToBitmap(image As SKImage) As Bitmap
            If image Is Nothing Then Return Nothing
            Using data As SKData = image.Encode(SKEncodedImageFormat.Png, 100)
                Using stream As New MemoryStream(data.ToArray())
                    Using decoded As System.Drawing.Image = System.Drawing.Image.FromStream(stream)
                        ' Image.FromStream needs its stream to stay open for the image's lifetime,
                        ' so the picture is copied into a new Bitmap before the stream and decoded
                        ' image are disposed.
                        Return New Bitmap(decoded)
                    End Using
                End Using
            End Using
        End Function

        Public Function ConvertToBitmap(bitmap As SKBitmap) As Bitmap
            If bitmap Is Nothing Then Return Nothing
            Using skImage As SKImage = SKImage.FromBitmap(bitmap)
                Return ConvertToBitmap(skImage)
            End Using
        End Function

    End Class

End Namespace
