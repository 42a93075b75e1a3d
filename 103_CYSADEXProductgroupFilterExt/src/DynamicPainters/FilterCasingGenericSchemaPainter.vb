' Builds a filter casing schema image for the media painter interface from a product's order code.
' The order code supplies width, height and depth, which become the measurements of a
' FilterCasingSchemaPainter. That painter's GDI+ bitmap is then converted to an SKBitmap by a
' helper fetched from the service locator, and each image call builds its own painter.
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core.Draw3D
Imports CYSADEX.Core.Extensions
Imports System.Drawing
Imports System.Drawing.Imaging
Imports CommonServiceLocator
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports SkiaSharp

Namespace DynamicPainters
    Public Class FilterCasingGenericSchemaPainter
        Implements IMediaPainter

#Region "private methods"
        ''' <summary>
        ''' Width, height and depth come from options 01 to 03 of order code part 02 and must parse
        ''' as integers, or Integer.Parse throws.
        ''' </summary>
        Private Function GetMediaPainter(product As IProduct) As FilterCasingSchemaPainter
            Dim width As Integer = Integer.Parse(product.Ordercode.GetPart("02").GetOption("01").CurrentPresentation)
            Dim height As Integer = Integer.Parse(product.Ordercode.GetPart("02").GetOption("02").CurrentPresentation)
            Dim depth As Integer = Integer.Parse(product.Ordercode.GetPart("02").GetOption("03").CurrentPresentation)

            Dim casingBorder As Integer = 100
            Dim edgeLength As Integer = 305
            Dim brace As Integer = 5
            Dim hasTopLeftOrigin As Boolean = False
            ' Series DCA uses a wider border, a longer cell edge, no brace and a top-left cell
            ' origin; every other series keeps the defaults above.
            If product.Ordercode.SerieAlias.Equals("DCA") Then
                casingBorder = 180
                edgeLength = 312
                brace = 0
                hasTopLeftOrigin = True
            End If

            ' Each axis is divided by 637 and truncated down to a multiple of 0.5: width 1300
            ' gives 2.04, kept as 2.0, and width 1000 gives 1.57, kept as 1.5.
            Dim CellFrameHorizontal As Double = Math.Truncate(width / 637 / 0.5) * 0.5
            Dim CellFrameVertical As Double = Math.Truncate(height / 637 / 0.5) * 0.5

            Return New FilterCasingSchemaPainter(depth, casingBorder, edgeLength, brace, CellFrameHorizontal, CellFrameVertical, hasTopLeftOrigin)
        End Function
#End Region

        Public Function SmallImage(product As IProduct) As SKBitmap Implements IMediaPainter.SmallImage
            Dim Painter = GetMediaPainter(product)
            Using MyImage As System.Drawing.Bitmap = Painter.DrawSmallImage
                Dim Converter = ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)
                Return Converter.ConvertToSKBitmap(MyImage)
            End Using
        End Function

        Public Function LargeImage(product As IProduct) As SKBitmap Implements IMediaPainter.LargeImage
            Dim Converter = ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)
            Dim Painter = GetMediaPainter(product)
            Using MyImage As System.Drawing.Bitmap = Painter.DrawLargeImage
                Return Converter.ConvertToSKBitmap(MyImage)
            End Using
        End Function

    End Class

End Namespace
