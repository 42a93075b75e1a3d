' Draws the silencer schema from an order code given to the constructor and returns the GDI+
' bitmap itself, at the same two sizes the generic painter uses. There is no exception handling
' here, so failures in building the drawing data or in drawing reach the caller.
Imports System.Drawing

Public Class SilencersMediaPainter
    Private _silOrderCode As SilencersOrderCode

    Public Sub New(silOrderCode As SilencersOrderCode)
        _silOrderCode = silOrderCode
    End Sub

    Public Function DrawSmallImage() As Bitmap
        ' Create Schema Drawing Data 
        Dim drawingData As New SilencersSchemaDrawingData(_silOrderCode)
        ' Draw the schema
        Dim schemaDrawing As New SilencersSchemaDrawing()
        Using lucidaFont As New Font("Arial", 9)
            ' The picture is 303 by 230 pixels with the fifth argument False, while DrawLargeImage
            ' uses 1024 by 1024 pixels and True.
            Return schemaDrawing.GetSchemaPicture(drawingData, 303, 230, lucidaFont, False, False)
        End Using
    End Function

    Public Function DrawLargeImage() As Bitmap
        ' Create Schema Drawing Data 
        Dim drawingData As New SilencersSchemaDrawingData(_silOrderCode)
        ' Draw the schema
        Dim schemaDrawing As New SilencersSchemaDrawing()
        Using lucidaFont As New Font("Arial", 9)
            Return schemaDrawing.GetSchemaPicture(drawingData, 1024, 1024, lucidaFont, True, False)
        End Using
    End Function

End Class
