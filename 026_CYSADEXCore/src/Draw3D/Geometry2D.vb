' Provides 2D line-segment tests on SKPoint pairs, each segment given by its two end points.
' IntersectionPoint solves for the crossing of the unbounded lines. AreCutting and HaveContact
' build on it and on IsOnEdge to decide whether that crossing lies inside both segments;
' AreCutting excludes the end points and HaveContact includes them. The helpers use fixed
' tolerances: 0.001 on coordinates, and 0.01 on parallelism and point equality.
Imports SkiaSharp

Namespace Draw3D
Public Class Geometry2D

    ''' <summary>
    ''' Solves o1 + a*z1 = o2 + b*z2 and returns the point on the first line at a. It takes b from
    ''' the Y equation of whichever direction has a usable Y component and substitutes it into the X
    ''' equation. The lines are treated as unbounded, so the result may lie outside both segments.
    ''' Example: (0,0)-(2,2) and (0,2)-(2,0) give z1=(2,2), z2=(2,-2), a=2/4=0.5 and the point
    ''' (1,1). Returns Nothing for zero-length or parallel segments.
    ''' </summary>
    Public Shared Function IntersectionPoint(ByVal p1O As SKPoint, ByVal p1z As SKPoint, ByVal p2O As SKPoint, ByVal p2z As SKPoint) As SKPoint?
        'Parametergleichung: Punkt = 0 + a*z
        'Suche a
        'O+aZ = o+bz
        Dim o1 As SKPoint = p1O
        Dim z1 As New SKPoint(p1z.X - p1O.X, p1z.Y - p1O.Y)
        Dim o2 As SKPoint = p2O
        Dim z2 As New SKPoint(p2z.X - p2O.X, p2z.Y - p2O.Y)

        If IsNullVector(z1) OrElse IsNullVector(z2) Then
            Return Nothing
        End If

        If AreParallel(z1, z2) Then
            Return Nothing 'Parallel - do not cut
        End If

        Dim a, b As Single
        If Math.Abs(z2.Y) > 0.001F Then
            If (Math.Abs(z1.X - z1.Y * z2.X / z2.Y) > 0.001F) Then
                a = (o2.X - o1.X + (o1.Y - o2.Y) * z2.X / z2.Y) / (z1.X - z1.Y * z2.X / z2.Y)
            Else 'Special case "One of lines starts at Oö
                a = 0
            End If
            b = (o1.Y + a * z1.Y - o2.Y) / z2.Y
        ElseIf Math.Abs(z1.Y) > 0.001F Then
            If (Math.Abs(z2.X - z2.Y * z1.X / z1.Y) > 0.001F) Then
                b = (o1.X - o2.X + (o2.Y - o1.Y) * z1.X / z1.Y) / (z2.X - z2.Y * z1.X / z1.Y)
            Else 'Special case "One of lines starts at Oö
                b = 0
            End If
            a = (o2.Y + b * z2.Y - o1.Y) / z1.Y
        Else
            'Cut is undefined!
        End If
        Dim x1 = o1.X + a * z1.X
        Dim y1 = o1.Y + a * z1.Y
        Dim x2 = o2.X + b * z2.X
        Dim y2 = o2.Y + b * z2.Y

        Return New SKPoint(x1, y1)
    End Function


    Public Shared Function AreCutting(ByVal p1O As SKPoint, ByVal p1z As SKPoint, ByVal p2O As SKPoint, ByVal p2z As SKPoint) As Boolean
        Dim v1 = New SKPoint(p1z.X - p1O.X, p1z.Y - p1O.Y)
        Dim v2 = New SKPoint(p2z.X - p2O.X, p2z.Y - p2O.Y)
        ' A zero-length vector makes both the inner product and the length product 0, so it counts
        ' as parallel here. The function then returns False before IntersectionPoint is asked for
        ' a value.
        If AreParallel(v1, v2) Then
            Return False 'Parallel - do not cut
        End If

        Dim p = IntersectionPoint(p1O, p1z, p2O, p2z)
        Dim ip = p.Value  'Tested on AreParallel before

        'Is the cuttingpoint on both edges?
        Dim pointInEdge1 = True
        Dim pointInEdge2 = True
        'Variant with Vector not parallel to coordinate axes
        If (Math.Abs(p1O.X - p1z.X) > 0.001F) Then
            If (ip.X - 0.001F <= Math.Min(p1O.X, p1z.X)) OrElse (Math.Max(p1O.X, p1z.X) <= (ip.X + 0.001F)) Then pointInEdge1 = False
        ElseIf Math.Abs(p1O.Y - p1z.Y) > 0.001F Then
            If (ip.Y - 0.001F <= Math.Min(p1O.Y, p1z.Y)) OrElse (Math.Max(p1O.Y, p1z.Y) <= (ip.Y + 0.001F)) Then pointInEdge1 = False
        Else
            'Vector must be null - should be ruled out by calling function
        End If

        If (Math.Abs(p2O.X - p2z.X) > 0.001F) Then
            If (ip.X - 0.001F <= Math.Min(p2O.X, p2z.X)) OrElse (Math.Max(p2O.X, p2z.X) <= (ip.X + 0.001F)) Then pointInEdge2 = False
        ElseIf Math.Abs(p2O.Y - p2z.Y) > 0.001F Then
            If (ip.Y - 0.001F <= Math.Min(p2O.Y, p2z.Y)) OrElse (Math.Max(p2O.Y, p2z.Y) <= (ip.Y + 0.001F)) Then pointInEdge2 = False
        Else
            'Vector must be null - should be ruled out by calling function
        End If
        If (pointInEdge1 And pointInEdge2) Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Unlike AreCutting, end points count here: touching segments, and collinear segments that
    ''' share any stretch, have contact. A zero-length segment is handled as a single point tested
    ''' against the other segment.
    ''' </summary>
    Public Shared Function HaveContact(ByVal p1O As SKPoint, ByVal p1z As SKPoint, ByVal p2O As SKPoint, ByVal p2z As SKPoint) As Boolean
        Dim v1 = VectorF(p1O, p1z)
        Dim v2 = VectorF(p2O, p2z)
        If IsNullVector(v1) Then
            Return IsOnEdge(p1O, p2O, p2z)
        ElseIf IsNullVector(v2) Then
            Return IsOnEdge(p2O, p1O, p1z)
        End If
        If AreParallel(v1, v2) Then
            ' For parallel segments, contact means overlap, which happens exactly when some end
            ' point of one segment lies on the other.
            Return (IsOnEdge(p1O, p2O, p2z) OrElse IsOnEdge(p1z, p2O, p2z) OrElse IsOnEdge(p2O, p1O, p1z)) OrElse (IsOnEdge(p2z, p1O, p1z))
        Else
            Dim p = IntersectionPoint(p1O, p1z, p2O, p2z)
            Dim ip = p.Value 'Tested for non parallel before
            Return (IsOnEdge(ip, p1O, p1z)) And (IsOnEdge(ip, p2O, p2z))
        End If
    End Function


    ''' <summary>
    ''' First rejects points outside the segment's bounding box widened by 0.001. It then computes
    ''' the parameter a from the X offset (or the Y offset), rebuilds the point at a and compares it
    ''' with p using tolerance 0.01. Example: segment (0,0)-(4,2) and p=(2,1) give a=0.5 and the
    ''' point (2,1), so True. p=(2,1.5) passes the box but rebuilds to (2,1), so False. A
    ''' zero-length segment returns False.
    ''' </summary>
    Public Shared Function IsOnEdge(ByVal p As SKPoint, ByVal e1 As SKPoint, ByVal e2 As SKPoint) As Boolean
        'Parametergleichung: Punkt = 0 + a*z
        'Suche a
        If (Math.Min(e1.X, e2.X) - 0.001F <= p.X AndAlso p.X <= Math.Max(e1.X, e2.X) + 0.001F AndAlso Math.Min(e1.Y, e2.Y) - 0.001F <= p.Y AndAlso p.Y <= Math.Max(e1.Y, e2.Y) + 0.001F) Then
            Dim a, PY, Px As Single
            Dim v As SKPoint = VectorF(e1, e2)
            If Math.Abs(v.X) > 0.001F Then
                a = (p.X - e1.X) / v.X
            ElseIf Math.Abs(v.Y) > 0.001F Then
                a = (p.Y - e1.Y) / v.Y
            Else
                Return False
            End If
            PY = a * v.Y + e1.Y
            Px = a * v.X + e1.X
            Dim p1 = New SKPoint(Px, PY)
            If Utils.EqualByTolerance(p, p1, 0.01F) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False 'Der Punkt liegt außerhalb des Bounding-Rechtecks
        End If
    End Function

    Public Shared Function VectorF(ByVal p1 As SKPoint, ByVal p2 As SKPoint) As SKPoint
        Return New SKPoint(p2.X - p1.X, p2.Y - p1.Y)
    End Function

    Public Shared Function IsNullVector(ByVal vector2d As SKPoint) As Boolean
        If (Math.Abs(vector2d.X) < 0.001F And Math.Abs(vector2d.Y) < 0.001F) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function AreParallel(ByVal p1start As SKPoint, ByVal p1end As SKPoint, ByVal p2start As SKPoint, ByVal p2end As SKPoint) As Boolean
        Dim v1 As New SKPoint(p1end.X - p1start.X, p1end.Y - p1start.Y)
        Dim v2 As New SKPoint(p2end.X - p2start.X, p2end.Y - p2start.Y)

        Return AreParallel(v1, v2)
    End Function

    ''' <summary>
    ''' Relies on |v1·v2| = |v1|*|v2|, which holds only when the vectors are parallel or
    ''' antiparallel. Example: (2,0) and (-3,0) give 6 and 6, so parallel; (1,0) and (0,1) give 0
    ''' and 1, so not parallel.
    ''' </summary>
    Public Shared Function AreParallel(ByVal v1 As SKPoint, ByVal v2 As SKPoint) As Boolean
        Dim IPV As Single = v1.X * v2.X + v1.Y * v2.Y 'InnerProduct of the two Vectors
        Dim lev1, lev2 As Single 'Length of Vectors
        Dim lev As Single 'Product of Length of both Vectors

        lev1 = Math.Sqrt((v1.X ^ 2 + v1.Y ^ 2))
        lev2 = Math.Sqrt((v2.X ^ 2 + v2.Y ^ 2))

        lev = lev1 * lev2

        If (Utils.EqualByTolerance(lev, Math.Abs(IPV), 0.01F)) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
