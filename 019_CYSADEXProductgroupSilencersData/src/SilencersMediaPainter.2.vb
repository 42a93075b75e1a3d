' Renders a schematic bitmap of one silencer order code at a small or a large fixed size.
Imports System.Drawing
Imports CYSADEX.Productgroup.Silencers.Lib

Public Class SilencersMediaPainter
    Private _silOrderCode As SilencersOrderCode

    Public Sub New(silOrderCode As SilencersOrderCode)
        _silOrderCode = silOrderCode
    End Sub

    Public Function DrawSmallImage() As Bitmap
        ' Drawing data is rebuilt from the stored order code on every call.
        Dim schemaDrawingData As New SilencersSchemaDrawingData(_silOrderCode)
        Dim schemaDraw As New SilencersSchemaDrawing
        ' The font is disposed once GetSchemaPicture returns, so the returned bitmap must not rely
        ' on it.
        Using schemaFont As New Font("Arial", 9)
            Return schemaDraw.GetSchemaPicture(schemaDrawingData, 303, 230, schemaFont, False, False)
        End Using
    End Function

    Public Function DrawLargeImage() As Bitmap
        Dim schemaDrawingData As New SilencersSchemaDrawingData(_silOrderCode)
        Dim schemaDraw As New SilencersSchemaDrawing
        Using schemaFont As New Font("Arial", 9)
            ' Differs from the small image only in the 1024×1024 size and the fifth argument being
            ' True.
            Return schemaDraw.GetSchemaPicture(schemaDrawingData, 1024, 1024, schemaFont, True, False)
        End Using
    End Function
End Class
