' Builds a rotated 3D model of a filter casing and renders it to a GDI+ bitmap in one of two fixed
' sizes. The constructor stores the casing measurements and fill paints. Each draw call creates a
' fresh Model3D and fills it through CreateFilterCasing, with casing faces and filter cells in one
' group and dimension lines in another. It then renders the model with SkiaSharp and returns the
' result as a System.Drawing bitmap. The font field exists only while the model is built, because
' the dimension labels read it.
Imports System.Drawing.Imaging
Imports CYSADEX.Core.Draw3D

' ReSharper disable All

''' <summary>
''' Schema painter for Filter Casing products
''' </summary>
Public Class FilterCasingSchemaPainter

    ''' <summary>
    ''' Output pixel sizes: 303 by 230 for the small image, and a 1024 square for the large one.
    ''' </summary>
    Private Const CONST_SmallImageWidth As Integer = 303
    Private Const CONST_SmallImageHeight As Integer = 230

    Private Const CONST_LargeImageWidth As Integer = 1024
    Private Const CONST_LargeImageHeight As Integer = 1024

    Private _Font As Font

    ''' <summary>
    ''' Cell frames step by 0.5, and twice the value is the number of virtual cells per axis, so a
    ''' frame of 1.5 gives three.
    ''' </summary>
    Private _CasingDepth, _CasingBorder As Single
    Private _EdgeLength, _Brace As Single
    Private _CellFrameHorizontal, _CellFrameVertical As Double
    Private _HasTopLeftOrigin As Boolean

    Rem Skia Brushes
    Private _LightGrayPaint As SkiaSharp.SKPaint
    Private _WhiteSmokePaint As SkiaSharp.SKPaint
    Private _WheatPaint As SkiaSharp.SKPaint

    Public Sub New(casingDepth As Single,
        casingBorder As Single,
        edgeLength As Single,
        brace As Single,
        cellFrameHorizontal As Double,
        cellFrameVertical As Double,
        hasTopLeftOrigin As Boolean)
        _CasingDepth = casingDepth
        _CasingBorder = casingBorder
        _EdgeLength = edgeLength
        _Brace = brace
        _CellFrameHorizontal = cellFrameHorizontal
        _CellFrameVertical = cellFrameVertical
        _HasTopLeftOrigin = hasTopLeftOrigin

        ' Paints are created once per painter and reused for both image sizes: light gray and
        ' white smoke for casing faces, wheat for filter cells.
        _LightGrayPaint = New SkiaSharp.SKPaint() With {
            .Color = New SkiaSharp.SKColor(211, 211, 211),
            .Style = SkiaSharp.SKPaintStyle.Fill,
            .IsAntialias = True
        }
        _WhiteSmokePaint = New SkiaSharp.SKPaint() With {
            .Color = New SkiaSharp.SKColor(245, 245, 245),
            .Style = SkiaSharp.SKPaintStyle.Fill,
            .IsAntialias = True
        }
        _WheatPaint = New SkiaSharp.SKPaint() With {
            .Color = New SkiaSharp.SKColor(245, 222, 179),
            .Style = SkiaSharp.SKPaintStyle.Fill,
            .IsAntialias = True
        }
    End Sub

    Public Function DrawSmallImage() As System.Drawing.Bitmap
        Return GetSchemaPicture(CONST_SmallImageWidth, CONST_SmallImageHeight)
    End Function

    Public Function DrawLargeImage() As System.Drawing.Bitmap
        Return GetSchemaPicture(CONST_LargeImageWidth, CONST_LargeImageHeight)
    End Function

    Private Function GetSchemaPicture(picWidth As Integer, picHeight As Integer) As System.Drawing.Bitmap

        Dim model3D As Model3D = New Model3D()
        Dim image As Bitmap = Nothing

        ' The font must exist before CreateFilterCasing, since CreateDimensioning converts it to
        ' SKFonts during model building; disposing it afterwards works because those SKFonts are
        ' already made.
        _Font = New Font("Arial", 9.0F)
        model3D.AddRange(CreateFilterCasing(model3D))
        _Font.Dispose()

        Using bitmap As New SkiaSharp.SKBitmap(picWidth, picHeight, SkiaSharp.SKColorType.Rgba8888, SkiaSharp.SKAlphaType.Premul)
            Using canvas As New SkiaSharp.SKCanvas(bitmap)
                canvas.Clear(SkiaSharp.SKColors.White)
                Rem Init angles for orthographic view
                model3D.RotationX = "10"
                model3D.RotationY = "30"

                model3D.Autofit = True
                model3D.Draw(canvas)

                ' The Skia bitmap is round-tripped through lossless PNG bytes. Copying with New
                ' Bitmap(decoded) detaches the result from the memory stream, which GDI+ otherwise
                ' needs open for the bitmap's lifetime, so the stream can be disposed before
                ' returning.
                Using skImage As SkiaSharp.SKImage = SkiaSharp.SKImage.FromBitmap(bitmap)
                    Using data As SkiaSharp.SKData = skImage.Encode(SkiaSharp.SKEncodedImageFormat.Png, 100)
                        Using ms As New System.IO.MemoryStream(data.ToArray())
                            Using decoded As New Bitmap(ms)
                                image = New Bitmap(decoded)
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using

        Return image
    End Function

    ''' <summary>
    ''' Returns Filter Casing as 3D objects.
    ''' </summary>
    Private Function CreateFilterCasing(model As IModel3D) As IEnumerable(Of IGeometry3D)
        ' Casing faces and filter cells share one named group, and the dimensioning is a separate
        ' sibling in the returned list.
        Dim result As List(Of IGeometry3D) = New List(Of IGeometry3D)

        Dim _group As ModelGroup3D
        _group = New ModelGroup3D(model, "FilterCasing", 0.0F)

        _group.AddRange(CreateCasing(model))
        _group.AddRange(CreateFilterMediaGroup(model))
        result.Add(_group)
        result.Add(CreateDimensioning(model))

        Return result
    End Function

    ''' <summary>
    ''' Gets all filter cells.
    ''' </summary>
    Private Function CreateFilterMediaGroup(model As IModel3D) As IEnumerable(Of IGeometry3D)
        ' A frame of 1.5 yields 3 virtual cells, and a frame of 0 yields none, so the loops do not
        ' run. With the default measurements, lateralMargin is (305 + 100) / 2 = 202.5.
        Dim _CellCountHorizontal As Integer = CInt(_CellFrameHorizontal * 2)
        Dim _CellCountVertical As Integer = CInt(_CellFrameVertical * 2)
        Dim lateralMargin As Single = (_EdgeLength + _CasingBorder) / 2
        Dim result As New ModelGroup3D(model, Nothing, 0.0F)
        Dim physicalSize As New PointF(_EdgeLength * _CellCountHorizontal,
                                       _EdgeLength * _CellCountVertical)
        ' physicalSize is the span used to mirror cell centres when the origin is not top left:
        ' cell count times edge length, plus half the margin, on each axis.
        physicalSize = PointF.Add(physicalSize, New SizeF(lateralMargin / 2, lateralMargin / 2))

        ' Only odd indices and the last index get a cell. An odd index draws a double-size cell
        ' covering itself and the even index before it, and a trailing even index draws a
        ' single-size cell. With 3 virtual cells and edge 305, index 1 is 610 wide, centred at
        ' 202.5 - 152.5 + 305 = 355, and index 2 is 305 wide, centred at 202.5 + 610 = 812.5.
        For yPos As Integer = 0 To _CellCountVertical - 1
            For xPos As Integer = 0 To _CellCountHorizontal - 1

                ' add a cell for every other existing virtual cell
                If yPos Mod 2 = 1 OrElse yPos = _CellCountVertical - 1 Then
                    If xPos Mod 2 = 1 OrElse xPos = _CellCountHorizontal - 1 Then

                        Dim positioningOffsetX As Single = 0
                        Dim positioningOffsetY As Single = 0
                        Dim sizeX As Single = _EdgeLength
                        Dim sizeY As Single = _EdgeLength

                        ' adjust for position among virtual cells
                        If yPos Mod 2 = 1 Then
                            sizeY = 2 * _EdgeLength
                            positioningOffsetY = _EdgeLength / -2
                        End If
                        If xPos Mod 2 = 1 Then
                            sizeX = 2 * _EdgeLength
                            positioningOffsetX = _EdgeLength / -2
                        End If

                        Dim center As Point3D = New Point3D(lateralMargin + positioningOffsetX + xPos * _EdgeLength, lateralMargin + positioningOffsetY + (yPos * _EdgeLength), _CasingDepth / 2)

                        ' Without a top-left origin both centre coordinates are mirrored against
                        ' physicalSize, so a single-size remainder cell moves to the opposite end;
                        ' cuboid sizes stay the same.
                        If Not _HasTopLeftOrigin Then
                            center.X = physicalSize.X - center.X
                            center.Y = physicalSize.Y - center.Y
                        End If

                        result.AddRange(BodyBuilder.CreateCuboid(model,
                            center,
                            sizeX, sizeY,
                            _CasingDepth, _WheatPaint))
                    End If
                End If

            Next
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns the filter casing.
    ''' </summary>
    Private Function CreateCasing(model As IModel3D) As IEnumerable(Of IGeometry3D)

        ' The four side faces span the full width, height and depth. The four front faces at depth
        ' are trapezoids whose inner edges are inset by half the casing border.
        Dim result As New ModelGroup3D(model, Nothing, 0.0F)

        Dim casingWidth As Single = CalculateCasingWidth()
        Dim casingHeight As Single = CalculateCasingHeight()

        result.Add(New Rectangle3D(model, New Point3D(0, 0, 0), New Point3D(0, 0, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), New Point3D(0, casingHeight, 0), _LightGrayPaint, "Casing bottom", Single.NegativeInfinity))
        result.Add(New Rectangle3D(model, New Point3D(0, casingHeight, 0), New Point3D(casingWidth, casingHeight, 0), New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), _LightGrayPaint, "Casing left", Single.NegativeInfinity))
        result.Add(New Rectangle3D(model, New Point3D(0, 0, 0), New Point3D(casingWidth, 0, 0), New Point3D(casingWidth, 0, _CasingDepth), New Point3D(0, 0, _CasingDepth), _WhiteSmokePaint, "Casing top", Single.PositiveInfinity))
        result.Add(New Rectangle3D(model, New Point3D(casingWidth, 0, 0), New Point3D(casingWidth, 0, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(casingWidth, casingHeight, 0), _WhiteSmokePaint, "Casing right", Single.PositiveInfinity))
        result.Add(New Rectangle3D(model, New Point3D(0, 0, _CasingDepth), New Point3D(_CasingBorder / 2, _CasingBorder / 2, _CasingDepth), New Point3D(_CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), _LightGrayPaint, "Casing front left", Single.PositiveInfinity))
        result.Add(New Rectangle3D(model, New Point3D(casingWidth, 0, _CasingDepth), New Point3D(casingWidth - _CasingBorder / 2, _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth - _CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), _LightGrayPaint, "Casing front right", Single.PositiveInfinity))
        result.Add(New Rectangle3D(model, New Point3D(0, 0, _CasingDepth), New Point3D(_CasingBorder / 2, _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth - _CasingBorder / 2, _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth, 0, _CasingDepth), _LightGrayPaint, "Casing front top", Single.PositiveInfinity))
        result.Add(New Rectangle3D(model, New Point3D(0, casingHeight, _CasingDepth), New Point3D(_CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth - _CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), _LightGrayPaint, "Casing front bottom", Single.PositiveInfinity))

        Return result
    End Function

    ''' <summary>
    ''' Maps the bold and italic flags onto the matching Skia style and resolves the typeface by
    ''' family name; the size passes unchanged, with scale 1 and no skew. Each call returns a new
    ''' SKFont.
    ''' </summary>
    Private Function ConvertToSKFont(sysFont As Font) As SkiaSharp.SKFont
        Dim _fontStyle As SkiaSharp.SKFontStyle

        If sysFont.Bold AndAlso sysFont.Italic Then
            _fontStyle = SkiaSharp.SKFontStyle.BoldItalic
        ElseIf sysFont.Bold Then
            _fontStyle = SkiaSharp.SKFontStyle.Bold
        ElseIf sysFont.Italic Then
            _fontStyle = SkiaSharp.SKFontStyle.Italic
        Else
            _fontStyle = SkiaSharp.SKFontStyle.Normal
        End If

        Dim typeFace As SkiaSharp.SKTypeface = SkiaSharp.SKTypeface.FromFamilyName(sysFont.FontFamily.Name, _fontStyle)

        Return New SkiaSharp.SKFont(typeFace, sysFont.Size, 1.0F, 0.0F)
    End Function

    ''' <summary>
    ''' Height runs along the x = 0 front edge, offset 200 toward negative x. Width runs along the y
    ''' = casingHeight front edge, offset 200 in y. Depth runs along the far corner edge, offset 400
    ''' in x.
    ''' </summary>
    Private Function CreateDimensioning(model As IModel3D) As ModelGroup3D

        Dim casingWidth As Single = CalculateCasingWidth()
        Dim casingHeight As Single = CalculateCasingHeight()

        Dim _mg As ModelGroup3D = New ModelGroup3D(model, "Dimensioning", Single.PositiveInfinity)

        _mg.Add(New Dimensioning3D(model, New Point3D(0, 0, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), New Point3D(-200, 0, 0), ConvertToSKFont(_Font), "Dimensioning in Y (Height)", Dimensioning3D.TextSideStep.None, False))
        _mg.Add(New Dimensioning3D(model, New Point3D(0, casingHeight, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(0, 200, 0), ConvertToSKFont(_Font), "Dimensioning in X (Width)", Dimensioning3D.TextSideStep.None, False))
        _mg.Add(New Dimensioning3D(model, New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(casingWidth, casingHeight, 0), New Point3D(400, 0, 0), ConvertToSKFont(_Font), "Dimensioning in Z (Depth)", Dimensioning3D.TextSideStep.None, False))

        Return _mg
    End Function

    ''' <summary>
    ''' Outer size is the border, plus two edge lengths per frame, plus one brace per whole frame
    ''' beyond the first. With border 100, edge 305 and brace 5, a frame of 2.0 gives 100 + 1220 + 5
    ''' = 1325, and a frame of 1.5 gives 100 + 915 + 0 = 1015.
    ''' </summary>
    Private Function CalculateCasingWidth() As Single
        Return CSng(_CasingBorder + _CellFrameHorizontal * (_EdgeLength * 2) + Math.Max(0, Math.Floor(_CellFrameHorizontal - 1)) * _Brace)
    End Function

    ''' <summary>
    ''' Same rule as the width, applied to the vertical cell frames.
    ''' </summary>
    Private Function CalculateCasingHeight() As Single
        Return CSng(_CasingBorder + _CellFrameVertical * (_EdgeLength * 2) + Math.Max(0, Math.Floor(_CellFrameVertical - 1)) * _Brace)
    End Function

End Class
