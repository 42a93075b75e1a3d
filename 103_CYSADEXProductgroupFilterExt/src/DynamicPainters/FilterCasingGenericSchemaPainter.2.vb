' Builds the filter-casing schema images for a product. GetMediaPainter reads three integer option
' values from ordercode part "02", picks casing constants (with a separate set for series "DCA"),
' turns width and height into half-step cell-frame counts and creates a FilterCasingSchemaPainter.
' SmallImage and LargeImage each build a fresh painter per call.
Imports CYSADEX.Business.Product.Objects

Namespace DynamicPainters
Public Class FilterCasingGenericSchemaPainter
    Implements IMediaPainter
    Private Function GetMediaPainter(ByVal product As IProduct) As FilterCasingSchemaPainter
        ' Integer.Parse throws if an option's presentation text is not a plain integer.
        Dim intWidth = Integer.Parse(product.Ordercode.GetPart("02").GetOption("01").CurrentPresentation)
        Dim intHeight = Integer.Parse(product.Ordercode.GetPart("02").GetOption("02").CurrentPresentation)
        Dim intBraces = Integer.Parse(product.Ordercode.GetPart("02").GetOption("03").CurrentPresentation)

        Dim intCasingDepth As Integer = 100
        Dim intCasingBorder As Integer = 305
        Dim intBrace As Integer = 5
        Dim hasTopLeftOrigin = False

        If product.Ordercode.SerieAlias.Equals("DCA") Then
            intCasingDepth = 180
            intCasingBorder = 312
            intBrace = 0
            hasTopLeftOrigin = True
        End If

        ' Round to the next 100/2 to avoid visible gap(s) in 3D view 
        Dim cellFrameHorizontal = Math.Truncate(intWidth / 637 / 0.5) * 0.5
        Dim cellFrameVertical = Math.Truncate(intHeight / 637 / 0.5) * 0.5

        ' Arguments are positional: the first four fill the constructor's casingDepth,
        ' casingBorder, edgeLength and brace, in that order.
        Return New FilterCasingSchemaPainter(intBraces, intCasingDepth, intCasingBorder, intBrace, cellFrameHorizontal, cellFrameVertical, hasTopLeftOrigin)

    End Function

    Public Function SmallImage(product As IProduct) As Bitmap Implements IMediaPainter.SmallImage
        Return GetMediaPainter(product).DrawSmallImage()
    End Function

    Public Function LargeImage(product As IProduct) As Bitmap Implements IMediaPainter.LargeImage
        Return GetMediaPainter(product).DrawLargeImage()
    End Function


End Class
End Namespace
