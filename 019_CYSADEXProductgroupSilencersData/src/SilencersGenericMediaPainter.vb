' Turns a product into a silencer schema picture drawn with System.Drawing, then hands it back as
' a SkiaSharp bitmap through the IMediaPainter members. SmallImage and LargeImage both call
' DrawImage with a size flag, then convert its result with a SkiaSharpHelperVb resolved from the
' service locator. Any exception while building the drawing data or drawing yields Nothing.
Imports System.Drawing
Imports CommonServiceLocator
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports SkiaSharp

Public Class SilencersGenericMediaPainter
    Implements IMediaPainter

    Public Function DrawImage(smallImage As Boolean, product As IProduct) As Bitmap
        ' A missing product yields Nothing before any drawing data is built.
        If product Is Nothing Then Return Nothing

        Dim drawing As New SilencersSchemaDrawing()

        Try
            Dim drawingData As New SilencersSchemaDrawingData(product)

            ' Returning inside the Using block still disposes the font once the picture is drawn.
            Using schemaFont As New Font("Arial", 9)
                If smallImage Then
                    ' The small picture is 303 by 230 pixels with the fifth argument False. The
                    ' large branch uses 1024 by 1024 pixels and True.
                    Return drawing.GetSchemaPicture(drawingData, 303, 230, schemaFont, False, False)
                Else
                    Return drawing.GetSchemaPicture(drawingData, 1024, 1024, schemaFont, True, False)
                End If
            End Using
        Catch ex As Exception
            ' Possible exception because of busdatabase -> ApplicationData / Default missing
            Return Nothing
        End Try
    End Function

    Public Function SmallImage(product As IProduct) As SKBitmap Implements IMediaPainter.SmallImage
        ' The Using block disposes the drawn GDI+ bitmap as soon as the conversion returns.
        Using image As Bitmap = DrawImage(True, product)
            Return ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb).ConvertToSKBitmap(image)
        End Using
    End Function

    Public Function LargeImage(product As IProduct) As SKBitmap Implements IMediaPainter.LargeImage
        Using image As Bitmap = DrawImage(False, product)
            Return ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb).ConvertToSKBitmap(image)
        End Using
    End Function
End Class
