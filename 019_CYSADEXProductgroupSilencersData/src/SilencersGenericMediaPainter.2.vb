' Renders a product's silencer schema into a bitmap at either preview or full size. SmallImage and
' LargeImage both route through DrawImage, which builds drawing data from the product and hands
' it, with a 9-point Arial font, to the schema drawer.
Imports System.Drawing
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Productgroup.Silencers.Lib

Public Class SilencersGenericMediaPainter
    Implements IMediaPainter

    Public Function DrawImage(smallImage As Boolean, product As IProduct) As Bitmap Implements IMediaPainter.DrawImage

        ' A missing product gives Nothing, the same as a drawing failure.
        If product Is Nothing Then Return Nothing

        Dim schemaDrawingData As SilencersSchemaDrawingData
        Dim schemaDraw As New SilencersSchemaDrawing
        Try
            ' Building the data inside Try means an exception from this constructor also yields
            ' Nothing instead of reaching the caller.
            schemaDrawingData = New SilencersSchemaDrawingData(product)

            ' The small preview is 303 by 230 pixels; the large view is 1024 by 1024.
            Using schemaFont As New Font("Arial", 9)
                If smallImage Then
                    Return schemaDraw.GetSchemaPicture(schemaDrawingData, 303, 230, schemaFont,
                                                         False, False)
                End If
                ' Only the large view passes True as the fifth argument; the sixth is False in
                ' both calls.
                Return schemaDraw.GetSchemaPicture(schemaDrawingData, 1024, 1024, schemaFont, True, False)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function SmallImage(product As IProduct) As Bitmap Implements IMediaPainter.SmallImage
        Return DrawImage(True, product)
    End Function

    Public Function LargeImage(product As IProduct) As Bitmap Implements IMediaPainter.LargeImage
        Return DrawImage(False, product)
    End Function
End Class
