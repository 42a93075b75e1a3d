' Holds shape-level geometry for 3D drawing: orientation tests between shapes, a depth ordering of
' two shapes where they overlap on screen, and bounding-rectangle and plane helpers. DoOverlapInXY
' first compares every edge pair through ZindexCompare. ZindexCompare finds where two edges cross
' in XY using Geometry2D and compares their Z there. Only if no pair decides does DoOverlapInXY
' fall back to testing each shape's midpoint against the other's outline.
Imports SkiaSharp
Namespace Draw3D
Public Class Geometry3D

    ''' <summary>
    ''' For shapes of the same type the orientation vectors must be parallel; for differing types
    ''' the test flips to orthogonal vectors. Dimensioning shapes are rejected with an exception.
    ''' </summary>
    Public Shared Function AreParallel(ByVal shape1 As IShape3D, ByVal shape2 As IShape3D) As Boolean
        If shape1.ShapeType <> ShapeType.Dimensioning AndAlso shape2.ShapeType <> ShapeType.Dimensioning Then
            If shape1.ShapeType = shape2.ShapeType Then
                Return shape1.OrientationVector.IsParallel(shape2.OrientationVector)
            Else
                Return shape1.OrientationVector.IsOrthogonal(shape2.OrientationVector)
            End If
        Else
            Throw New Exception("AreParallel should not be called for Dimensionings")
        End If
    End Function

    ''' <summary>
    ''' Mirror of AreParallel: same types need orthogonal orientation vectors, and differing types
    ''' need parallel ones.
    ''' </summary>
    Public Shared Function AreOrthogonal(ByVal shape1 As IShape3D, ByVal shape2 As IShape3D) As Boolean
        If (shape1.ShapeType <> ShapeType.Dimensioning AndAlso shape2.ShapeType <> ShapeType.Dimensioning) Then
            If shape1.ShapeType = shape2.ShapeType Then
                Return shape1.OrientationVector.IsOrthogonal(shape2.OrientationVector)
            Else
                Return shape1.OrientationVector.IsParallel(shape2.OrientationVector)
            End If
        Else
            Throw New Exception("AreParallel should not be called for Dimensionings")
        End If
    End Function

    ''' <summary>
    ''' Returns -1 when shape A lies at smaller Z than B where they overlap in XY, +1 when it lies
    ''' at larger or equal Z in the midpoint test, and 0 when no overlap is found. The first edge
    ''' pair with a nonzero result decides, so the order of the Edges lists matters when pairs
    ''' disagree.
    ''' </summary>
    Public Shared Function DoOverlapInXY(ByVal shapeA As IShape3D, ByVal shapeB As IShape3D) As Integer

        For Each edgeA In shapeA.Edges
            For Each edgeB In shapeB.Edges
                Dim result = ZindexCompare(edgeA, edgeB)
                If (result <> 0) Then Return result
            Next
        Next

        ' The midpoint fallback covers cases where no edges cross, such as one shape lying
        ' entirely inside the other's outline; equal Z here yields +1, not 0.
        If InsideInXY(shapeB, shapeA.MidPoint) Then
            'NARROW-TARGETTING PATCH
            Dim pB = shapeB.GetPoint(shapeA.MidPoint.X, shapeA.MidPoint.Y, Single.NaN)
            If shapeA.MidPoint.Z < pB.Z Then
                Return -1
            Else
                Return +1
            End If
        ElseIf InsideInXY(shapeA, shapeB.MidPoint) Then
            'SEE ABOVE
            Dim pA = shapeA.GetPoint(shapeB.MidPoint.X, shapeB.MidPoint.Y, Single.NaN)
            If pA.Z < shapeB.MidPoint.Z Then
                Return -1
            Else
                Return +1
            End If

        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' An inclusive test against the shape's bounding rectangle rather than its actual outline, so
    ''' points in the empty corners of a slanted shape's box also count as inside.
    ''' </summary>
    Private Shared Function InsideInXY(shape As IShape3D, p As Point3D) As Boolean
        Dim outline = shape.Outline2D
        If (outline.Left <= p.X AndAlso p.X <= outline.Left + outline.Width AndAlso outline.Top <= p.Y AndAlso p.Y <= outline.Top + outline.Height) Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns nonzero only when the edges' unbounded lines cross and the segments actually touch,
    ''' as checked by HaveContact. In that case each edge's 3D point at the crossing is compared by
    ''' Z: smaller Z for A gives -1, and exactly equal Z gives 0.
    ''' </summary>
    Public Shared Function ZindexCompare(ByVal edgeA As Edge3D, ByVal edgeB As Edge3D) As Integer
        Dim p As SKPoint? = IntersectionPointInXY(edgeA, edgeB)
        If Not p Is Nothing Then  'If the two edges do cut in XY
            Dim ip As SKPoint = p.Value
            'May A and B cut as seen from endpoint (3D!) of screen?
            If Geometry2D.HaveContact(edgeA.PointO.PointFInXY, edgeA.PointZ.PointFInXY, edgeB.PointO.PointFInXY, edgeB.PointZ.PointFInXY) Then
                'So we can se if the points cutting in XY overlap in Z
                Dim pA = edgeA.GetPoint(ip)
                Dim pB = edgeB.GetPoint(ip)
                If pA.Z = pB.Z Then
                    Return 0
                ElseIf pA.Z < pB.Z Then
                    Return -1
                Else
                    Return +1
                End If
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Works on the projected end points (PointFInXY). Like Geometry2D.IntersectionPoint, it gives
    ''' the crossing of the unbounded lines, or Nothing when they are parallel or degenerate.
    ''' </summary>
    Public Shared Function IntersectionPointInXY(ByVal edgeA As Edge3D, ByVal edgeB As Edge3D) As Nullable(Of SKPoint)
        Dim Aa = edgeA.PointO.PointFInXY
        Dim Az = edgeA.PointZ.PointFInXY
        Dim Ba = edgeB.PointO.PointFInXY
        Dim Bz = edgeB.PointZ.PointFInXY
        Return Geometry2D.IntersectionPoint(Aa, Az, Ba, Bz)
    End Function

    ''' <summary>
    ''' Solves Px = offset.X + a*span1.X + b*span2.X and the matching Y equation for a and b by
    ''' substitution. It returns offset + a*span1 + b*span2, the point of the plane that lies over
    ''' (Px, Py). The main branch needs span2.Y to be nonzero and span1 and span2 not to be parallel
    ''' in XY.
    ''' </summary>
    Public Shared Function GetPointInPlaneFromXY(ByVal offset As Point3D, ByVal span1 As Point3D, ByVal span2 As Point3D, ByVal Px As Single, ByVal Py As Single) As Point3D
        'Px = offset.X + a*span1.X + b*span2.X 
        'Py = offset.Y + a*span1.Y + b*span2.Y
        Dim a, b As Single
        If (Math.Abs(span2.Y) > 0.001F And Math.Abs(span1.X - span1.Y * span2.X / span2.Y) > 0.001F) Then
            'Normal case
            a = (Px - offset.X - ((Py - offset.Y) / span2.Y * span1.X)) / (span1.X - span1.Y * span2.X / span2.Y)
            If Math.Abs(span2.X) > 0.001F Then
                b = (Px - offset.X - a * span1.X) / span2.X
            ElseIf Math.Abs(span2.Y) > 0.001F Then
                b = (Py - offset.Y - a * span1.Y) / span2.Y
            Else
                'both are zero - plane closed to a line
            End If
        Else
        End If
        Return offset + span1 * a + span2 * b
    End Function

    Public Shared Function Move(ByVal pointToMove As SKPoint, ByVal movement As SKPoint) As SKPoint
        Return New SKPoint(pointToMove.X + movement.X, pointToMove.Y + movement.Y)
    End Function

    ''' <summary>
    ''' Unions the Outline2D rectangles of all shapes. With an empty list the loop never assigns the
    ''' result, so the default SKRect with all fields 0 comes back.
    ''' </summary>
    Public Shared Function OutlineingRectangleF(ByVal shapes As List(Of IGeometry3D)) As SKRect
        For i = 0 To shapes.Count - 1
            Dim shapeX As IGeometry3D = shapes(i)
            If i = 0 Then
                OutlineingRectangleF = shapeX.Outline2D
            Else
                OutlineingRectangleF = OutlineingRectangleF(OutlineingRectangleF, shapeX.Outline2D)
            End If
        Next

    End Function

    ''' <summary>
    ''' Uses Left+Width and Top+Height as the right and bottom edges, giving the smallest rectangle
    ''' that contains both inputs.
    ''' </summary>
    Private Shared Function OutlineingRectangleF(ByVal recA As SKRect, ByVal recB As SKRect) As SKRect
        Dim xmin = Math.Min(recA.Left, recB.Left)
        Dim xmax = Math.Max(recA.Left + recA.Width, recB.Left + recB.Width)
        Dim ymin = Math.Min(recA.Top, recB.Top)
        Dim ymax = Math.Max(recA.Top + recA.Height, recB.Top + recB.Height)
        Return New SKRect(xmin, ymin, xmax, ymax)
    End Function

End Class
End Namespace
