' Factory functions that build lists of IShape3D primitives for a 3D model. The primitives are
' cuboid faces, an octahedral marker, coordinate axes and a reference grid. Each function only
' constructs shapes around the given parent and returns them in a new list. Adding the shapes to
' the model and drawing them is left to the caller. The cube and single-paint cuboid overloads
' funnel into the six-paint cuboid overload, which does the geometry.
Namespace Draw3D
    Public Module BodyBuilder

        Public Function CreateCube(ByVal parent As IModel3D, ByVal midPoint As CoordinateSystem.Point3D, ByVal edgeLength As Single, Optional ByVal fBrush As SkiaSharp.SKPaint = Nothing) As List(Of IShape3D)
            Return CreateCuboid(parent, midPoint, edgeLength, edgeLength, edgeLength, fBrush)
        End Function

        ''' <summary>
        ''' All six face slots get the same paint instance. When fBrush is Nothing, one new
        ''' light-gray SKPaint is created and shared by every face.
        ''' </summary>
        Public Function CreateCuboid(ByVal parent As IModel3D, ByVal midPoint As CoordinateSystem.Point3D, ByVal widthInX As Single, ByVal heightInY As Single, ByVal lengthInZ As Single, Optional ByVal fBrush As SkiaSharp.SKPaint = Nothing) As List(Of IShape3D)
            Dim fBrushes(5) As SkiaSharp.SKPaint
            Dim brush = If(fBrush, New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.LightGray})
            For i As Integer = 0 To 5
                fBrushes(i) = brush
            Next

            Return CreateCuboid(parent, midPoint, widthInX, heightInY, lengthInZ, fBrushes)
        End Function

        ''' <summary>
        ''' fBrushes needs at least six entries; entry k paints the k-th face added below, and extra
        ''' entries are ignored.
        ''' </summary>
        Public Function CreateCuboid(ByVal parent As IModel3D, ByVal midPoint As CoordinateSystem.Point3D, ByVal widthInX As Single, ByVal heightInY As Single, ByVal lengthInZ As Single, ByVal fBrushes() As SkiaSharp.SKPaint) As List(Of IShape3D)

            Dim ret As New List(Of IShape3D)

            ' p1–p4 lie on the +Z face and p5–p8 repeat the same X/Y pattern on the −Z face, each
            ' running (−X,+Y), (+X,+Y), (+X,−Y), (−X,−Y). Example: midPoint (0,0,0) with sizes 2,
            ' 4, 6 gives p1 = (−1, 2, 3) and p7 = (1, −2, −3).
            Dim p1 As Point3D = New Point3D(midPoint.X - widthInX / 2, midPoint.Y + heightInY / 2, midPoint.Z + lengthInZ / 2)
            Dim p2 As Point3D = New Point3D(midPoint.X + widthInX / 2, midPoint.Y + heightInY / 2, midPoint.Z + lengthInZ / 2)
            Dim p3 As Point3D = New Point3D(midPoint.X + widthInX / 2, midPoint.Y - heightInY / 2, midPoint.Z + lengthInZ / 2)
            Dim p4 As Point3D = New Point3D(midPoint.X - widthInX / 2, midPoint.Y - heightInY / 2, midPoint.Z + lengthInZ / 2)
            Dim p5 As Point3D = New Point3D(midPoint.X - widthInX / 2, midPoint.Y + heightInY / 2, midPoint.Z - lengthInZ / 2)
            Dim p6 As Point3D = New Point3D(midPoint.X + widthInX / 2, midPoint.Y + heightInY / 2, midPoint.Z - lengthInZ / 2)
            Dim p7 As Point3D = New Point3D(midPoint.X + widthInX / 2, midPoint.Y - heightInY / 2, midPoint.Z - lengthInZ / 2)
            Dim p8 As Point3D = New Point3D(midPoint.X - widthInX / 2, midPoint.Y - heightInY / 2, midPoint.Z - lengthInZ / 2)

            ' Faces are added in the order +Z, −X, −Y, −Z, +X, +Y. Each face lists its four
            ' corners in cyclic order around its border.
            ret.Add(New Rectangle3D(parent, p1, p2, p3, p4, fBrushes(0), Nothing, 0))
            ret.Add(New Rectangle3D(parent, p1, p5, p8, p4, fBrushes(1), Nothing, 0))
            ret.Add(New Rectangle3D(parent, p4, p3, p7, p8, fBrushes(2), Nothing, 0))
            ret.Add(New Rectangle3D(parent, p5, p6, p7, p8, fBrushes(3), Nothing, 0))
            ret.Add(New Rectangle3D(parent, p2, p6, p7, p3, fBrushes(4), Nothing, 0))
            ret.Add(New Rectangle3D(parent, p1, p2, p6, p5, fBrushes(5), Nothing, 0))

            Return ret

        End Function

        ''' <summary>
        ''' Builds an octahedron from six tips at ±size/2 on each axis through midPoint. Each of the
        ''' eight triangles joins one X tip, one Y tip and one Z tip, so there is one triangle per
        ''' octant. Unlike the cuboid, fBrush is passed through unchanged, even when it is Nothing.
        ''' </summary>
        Public Function CreateMarker(ByVal parent As IModel3D, ByVal midPoint As CoordinateSystem.Point3D, ByVal size As Single, Optional ByVal fBrush As SkiaSharp.SKPaint = Nothing) As List(Of IShape3D)

            Dim ret As New List(Of IShape3D)

            Dim p1 As Point3D = New Point3D(midPoint.X - size / 2, midPoint.Y, midPoint.Z)
            Dim p2 As Point3D = New Point3D(midPoint.X + size / 2, midPoint.Y, midPoint.Z)
            Dim p3 As Point3D = New Point3D(midPoint.X, midPoint.Y - size / 2, midPoint.Z)
            Dim p4 As Point3D = New Point3D(midPoint.X, midPoint.Y + size / 2, midPoint.Z)
            Dim p5 As Point3D = New Point3D(midPoint.X, midPoint.Y, midPoint.Z - size / 2)
            Dim p6 As Point3D = New Point3D(midPoint.X, midPoint.Y, midPoint.Z + size / 2)

            ret.Add(New Triangle3D(parent, p1, p3, p6, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p1, p3, p5, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p2, p3, p6, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p2, p3, p5, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p1, p4, p6, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p1, p4, p5, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p2, p4, p6, fBrush, Nothing))
            ret.Add(New Triangle3D(parent, p2, p4, p5, fBrush, Nothing))

            Return ret
        End Function

        ''' <summary>
        ''' Positive half-axes are green and reach 10% past the given maximum, so xMax 50 ends at
        ''' 55. Negative half-axes are blue and always end at −100, whatever the maxima.
        ''' </summary>
        Public Function CreateAxis(ByVal parent As IModel3D, ByVal xMax As Single, ByVal yMax As Single, ByVal zMax As Single) As List(Of IShape3D)

            Dim ret As New List(Of IShape3D)
            Dim origin = New Point3D(0, 0, 0)

            ret.Add(New Edge3D(parent, origin, New Point3D(xMax * 1.1F, 0, 0), New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Green}, Nothing))
            ret.Add(New Edge3D(parent, origin, New Point3D(-100, 0, 0), New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Blue}, Nothing))
            ret.Add(New Edge3D(parent, origin, New Point3D(0, yMax * 1.1F, 0), New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Green}, Nothing))
            ret.Add(New Edge3D(parent, origin, New Point3D(0, -100, 0), New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Blue}, Nothing))
            ret.Add(New Edge3D(parent, origin, New Point3D(0, 0, zMax * 1.1F), New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Green}, Nothing))
            ret.Add(New Edge3D(parent, origin, New Point3D(0, 0, -100), New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Blue}, Nothing))

            Return ret

        End Function

        Public Function CreateRaster(ByVal parent As IModel3D, ByVal noOfLines As Integer, ByVal stepWidth As Single) As List(Of IShape3D)

            Dim ret As New List(Of IShape3D)
            Dim brush As SkiaSharp.SKPaint
            Dim length As Single = noOfLines * stepWidth

            For i As Single = 0 To noOfLines
                Dim rasterLinePosition = i * stepWidth
                ' Every tenth position (i = 0, 10, 20, …) is black and the rest light gray; each
                ' line gets a fresh SKPaint.
                If (i Mod 10 = 0) Then brush = New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Black} Else brush = New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.LightGray}
                ret.Add(New Edge3D(parent, New Point3D(0, 0, rasterLinePosition), New Point3D(length, 0, rasterLinePosition), brush, Nothing))
                ret.Add(New Edge3D(parent, New Point3D(0, 0, rasterLinePosition), New Point3D(0, length, rasterLinePosition), brush, Nothing))
                ret.Add(New Edge3D(parent, New Point3D(0, rasterLinePosition, 0), New Point3D(0, rasterLinePosition, length), brush, Nothing))
                ret.Add(New Edge3D(parent, New Point3D(0, rasterLinePosition, 0), New Point3D(length, rasterLinePosition, 0), brush, Nothing))
                ret.Add(New Edge3D(parent, New Point3D(rasterLinePosition, 0, 0), New Point3D(rasterLinePosition, length, 0), brush, Nothing))
                ret.Add(New Edge3D(parent, New Point3D(rasterLinePosition, 0, 0), New Point3D(rasterLinePosition, 0, length), brush, Nothing))
            Next

            Return ret

        End Function

    End Module
End Namespace
