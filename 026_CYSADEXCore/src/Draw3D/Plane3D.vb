' Models flat faces of a 3D drawing, groups of such shapes, a depth comparer and small drawing
' helpers, all drawn with SkiaSharp. A face holds copies of its corner points. Transform makes
' each point work out its screen position again from its model coordinates, and Draw fills the
' polygon through the screen X and Y and then strokes its edges. A group passes Transform and Draw
' on to its members in list order. The usual sequence is Transform, then Sort, then Draw: Sort
' sets each member's ZIndex from its midpoint depth and orders the list, so later, nearer members
' are painted over earlier ones.
Imports SkiaSharp

Namespace Draw3D

    ''' <summary>
    ''' A flat polygon of a model: filled with its brush and outlined by its edges.
    ''' </summary>
    Public MustInherit Class Plane3D
        Implements IShape3D

        Private ReadOnly _parent As IModel3D
        Private ReadOnly _name As String
        Private ReadOnly _points As List(Of Point3D)
        Private ReadOnly _fillBrush As SKPaint
        ''' <summary>
        ''' Not read-only because a group's Sort overwrites it with the face's midpoint depth before
        ''' ordering.
        ''' </summary>
        Private _zindex As Single

        Protected Sub New(ByVal parent As IModel3D, ByVal points As IEnumerable(Of Point3D), ByVal fillBrush As SKPaint, ByVal name As String, ByVal zIndex As Single)
            _parent = parent
            ' Copies, so that shapes built from the same points are transformed independently.
            _points = points.Select(Function(p) p.Clone()).ToList()
            ' A missing brush becomes light grey. The next line sets the fill style on whichever
            ' paint is used, so a paint passed in by the caller is itself switched to fill style.
            _fillBrush = If(fillBrush, New SKPaint() With {.Color = SKColors.LightGray})
            _fillBrush.Style = SKPaintStyle.Fill
            ' Without a name, the face is called by its type name and hash code; a Triangle3D, for
            ' example, gets "Triangle3D " followed by its GetHashCode value.
            _name = If(name, $"{Me.GetType().Name} {Me.GetHashCode()}")
            _zindex = zIndex
        End Sub

        Public ReadOnly Property Parent As IModel3D Implements IGeometry3D.Parent
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property Name As String Implements IGeometry3D.Name
            Get
                Return _name
            End Get
        End Property

        Public Property ZIndex As Single Implements IGeometry3D.ZIndex
            Get
                Return _zindex
            End Get
            Set(value As Single)
                _zindex = value
            End Set
        End Property

        Public ReadOnly Property ShapeType As ShapeType Implements IShape3D.ShapeType
            Get
                Return ShapeType.Plane
            End Get
        End Property

        Public ReadOnly Property Points As List(Of Point3D) Implements IShape3D.Points
            Get
                Return _points
            End Get
        End Property

        ''' <summary>The normal of the plane.</summary>
        Public ReadOnly Property OrientationVector As Point3D Implements IShape3D.OrientationVector
            Get
                ' Takes the cross product of the edge to the second corner and the edge from the
                ' first to the last corner, using the current X, Y and Z. For corners (0,0,0),
                ' (1,0,0), (1,1,0), (0,1,0), a = (1,0,0) and b = (0,1,0), which gives (0,0,1).
                ' Listing the corners the other way round flips the sign. The result is not scaled
                ' to length 1.
                Dim a = _points(1) - _points(0)
                Dim b = _points(_points.Count - 1) - _points(0)
                Return New Point3D(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X)
            End Get
        End Property

        Public ReadOnly Property Edges As List(Of Edge3D) Implements IShape3D.Edges
            Get
                Dim result As New List(Of Edge3D)
                ' Builds a fresh closed ring on each call. Mod wraps the last corner back to the
                ' first, so four corners give edges 0-1, 1-2, 2-3 and 3-0; the edges get no brush
                ' of their own and carry the face's name.
                For i = 0 To _points.Count - 1
                    result.Add(New Edge3D(_parent, _points(i), _points((i + 1) Mod _points.Count), Nothing, _name))
                Next
                Return result
            End Get
        End Property

        Public ReadOnly Property MidPoint As Point3D Implements IGeometry3D.MidPoint
            Get
                ' Averages the corners. Because the + operator returns a new point, starting from
                ' the first corner leaves that corner unchanged; corners (0,0,0), (3,0,0), (0,3,0)
                ' give (1,1,0).
                Dim sum = _points(0)
                For i = 1 To _points.Count - 1
                    sum += _points(i)
                Next
                Return sum * (1.0F / _points.Count)
            End Get
        End Property

        Public Function GetPoint(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Point3D Implements IShape3D.GetPoint
            ' Uses the first corner as the origin and the edges to the second and to the last
            ' corner as the two in-plane directions. The z argument is not used.
            Return Geometry3D.GetPointInPlaneFromXY(_points(0), _points(1) - _points(0), _points(_points.Count - 1) - _points(0), x, y)
        End Function

        Public Sub Transform(ByVal transformation As Matrix3D) Implements IGeometry3D.Transform
            ' Each point starts again from its model coordinates, so a new view matrix replaces
            ' the old one instead of adding to it.
            For Each p In _points
                p.Transform(transformation)
            Next
        End Sub

        Public Sub Draw(ByVal g As SKCanvas) Implements IGeometry3D.Draw
            Using path As New SKPath()
                ' The path is built from screen X and Y only; depth order comes from the sorting
                ' done before drawing.
                path.MoveTo(_points(0).PointFInXY)
                For i = 1 To _points.Count - 1
                    path.LineTo(_points(i).PointFInXY)
                Next
                path.Close()
                g.DrawPath(path, _fillBrush)
            End Using
            ' The edges are drawn after the fill, so the outline stays visible on top of it.
            For Each edge In Edges
                edge.Draw(g)
            Next
        End Sub

        Public Function Outline2D() As SKRect Implements IGeometry3D.Outline2D
            ' Returns the bounding box of the corners' current screen X and Y; depth is ignored.
            Dim xs = _points.Select(Function(p) p.X).ToList()
            Dim ys = _points.Select(Function(p) p.Y).ToList()
            Return New SKRect(xs.Min(), ys.Min(), xs.Max(), ys.Max())
        End Function

        Public Overrides Function ToString() As String
            Return $"{_name}: {String.Join(" ", _points)}"
        End Function

    End Class

    ''' <summary>A four-cornered face; the corners are given in their order round the face.</summary>
    Public Class Rectangle3D
        Inherits Plane3D

        Public Sub New(ByVal parent As IModel3D, ByVal p1 As Point3D, ByVal p2 As Point3D, ByVal p3 As Point3D, ByVal p4 As Point3D, Optional ByVal fillBrush As SKPaint = Nothing, Optional ByVal name As String = Nothing, Optional ByVal zIndex As Single = 0)
            ' The four corners are joined in the order given, so passing them crosswise draws a
            ' bow-tie instead of a rectangle.
            MyBase.New(parent, {p1, p2, p3, p4}, fillBrush, name, zIndex)
        End Sub

    End Class

    ''' <summary>A three-cornered face.</summary>
    Public Class Triangle3D
        Inherits Plane3D

        Public Sub New(ByVal parent As IModel3D, ByVal p1 As Point3D, ByVal p2 As Point3D, ByVal p3 As Point3D, Optional ByVal fillBrush As SKPaint = Nothing, Optional ByVal name As String = Nothing, Optional ByVal zIndex As Single = 0)
            MyBase.New(parent, {p1, p2, p3}, fillBrush, name, zIndex)
        End Sub

    End Class

    ''' <summary>
    ''' A named group of shapes that is sorted, moved and drawn as one.
    ''' </summary>
    Public Class ModelGroup3D
        Inherits List(Of IGeometry3D)
        Implements IGeometry3D

        Private ReadOnly _parent As IModel3D
        Private ReadOnly _name As String
        Private _zindex As Single

        Public Sub New(ByVal parent As IModel3D, ByVal name As String, ByVal zIndex As Single)
            _parent = parent
            _name = name
            _zindex = zIndex
        End Sub

        Public ReadOnly Property Parent As IModel3D Implements IGeometry3D.Parent
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property Name As String Implements IGeometry3D.Name
            Get
                Return _name
            End Get
        End Property

        Public Property ZIndex As Single Implements IGeometry3D.ZIndex
            Get
                Return _zindex
            End Get
            Set(value As Single)
                _zindex = value
            End Set
        End Property

        Public ReadOnly Property MidPoint As Point3D Implements IGeometry3D.MidPoint
            Get
                ' Averages the members' midpoints rather than their corners, so a member with many
                ' points counts the same as one with few. An empty group returns the origin
                ' instead of dividing by zero.
                Dim sum As New Point3D(0, 0, 0)
                For Each shape In Me
                    sum += shape.MidPoint
                Next
                Return If(Count = 0, sum, sum * (1.0F / Count))
            End Get
        End Property

        ''' <summary>Orders the members back to front, as the model does with its shapes.</summary>
        Public Sub Sort()
            ' A member with an infinite ZIndex keeps it, which pins it behind (negative infinity)
            ' or in front of (positive infinity) everything else. Every other member takes its
            ' midpoint's screen depth. A nested group gets its own ZIndex here before it sorts its
            ' members.
            For Each shape In Me
                If Not Single.IsInfinity(shape.ZIndex) Then shape.ZIndex = shape.MidPoint.Z
                TryCast(shape, ModelGroup3D)?.Sort()
            Next
            ' List.Sort is not stable, so members with equal ZIndex may come out in any order.
            MyBase.Sort(New ShapeSorterByZIndex)
        End Sub

        Public Sub Transform(ByVal transformation As Matrix3D) Implements IGeometry3D.Transform
            For Each shape In Me
                shape.Transform(transformation)
            Next
        End Sub

        Public Sub Draw(ByVal g As SKCanvas) Implements IGeometry3D.Draw
            For Each shape In Me
                shape.Draw(g)
            Next
        End Sub

        Public Function Outline2D() As SKRect Implements IGeometry3D.Outline2D
            Return Geometry3D.OutlineingRectangleF(Me)
        End Function

    End Class

    ''' <summary>Sorts shapes by ZIndex, lowest first, so that nearer shapes are drawn over farther ones.</summary>
    Public Class ShapeSorterByZIndex
        Implements IComparer(Of IGeometry3D)

        Public Function Compare(x As IGeometry3D, y As IGeometry3D) As Integer Implements IComparer(Of IGeometry3D).Compare
            ' Single.CompareTo puts NaN before every number and the infinities at the ends, so a
            ' ZIndex of negative infinity is drawn first.
            Return x.ZIndex.CompareTo(y.ZIndex)
        End Function

    End Class

    ''' <summary>Angle conversion, tolerant comparison and rotated text for the 3D drawings.</summary>
    Public NotInheritable Class Utils

        ''' <summary>
        ''' Private so the class holds only shared helpers and is never created.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Shared Function Angle(ByVal radian As Single) As Single
            ' Converts radians to degrees; π gives 180.
            Return CSng(radian * 180.0 / System.Math.PI)
        End Function

        Public Shared Function Radian(ByVal angle As Single) As Single
            ' Converts degrees to radians; 90 gives about 1.5708.
            Return CSng(angle * System.Math.PI / 180.0)
        End Function

        Public Shared Function EqualByTolerance(ByVal a As Single, ByVal b As Single, ByVal tolerance As Single) As Boolean
            ' The bound is inclusive. With tolerance 0.1, the values 1.0 and 1.05 count as equal,
            ' while 1.0 and 1.2 do not.
            Return System.Math.Abs(a - b) <= tolerance
        End Function

        Public Shared Function EqualByTolerance(ByVal a As SKPoint, ByVal b As SKPoint, ByVal tolerance As Single) As Boolean
            ' Each coordinate is checked on its own, so the accepted area is a square around the
            ' point, not a circle.
            Return EqualByTolerance(a.X, b.X, tolerance) AndAlso EqualByTolerance(a.Y, b.Y, tolerance)
        End Function

        ''' <summary>Draws the text centred on the point, turned by the angle in degrees, on a filled background.</summary>
        Public Shared Sub DrawText(ByVal g As SKCanvas, ByVal text As String, ByVal font As SKFont, ByVal color As SKColor, ByVal center As SKPoint, ByVal angle As Single, ByVal background As SKColor)
            Using paint As New SKPaint(font) With {.Color = color, .IsAntialias = True}, backPaint As New SKPaint() With {.Color = background, .Style = SKPaintStyle.Fill}
                Dim bounds As New SKRect()
                Dim width = paint.MeasureText(text, bounds)
                ' Save and Restore bracket the translate and the rotate, so the canvas transform
                ' is back as before for whatever is drawn next.
                g.Save()
                g.Translate(center.X, center.Y)
                g.RotateDegrees(angle)
                g.DrawRect(New SKRect(-width / 2, bounds.Top, width / 2, bounds.Bottom), backPaint)
                ' Shifting the baseline by half the sum of the bounds' top and bottom centres the
                ' glyphs vertically on the point. With top -10 and bottom 2, the baseline lies at
                ' 4 and the glyphs span -6 to 6.
                g.DrawText(text, -width / 2, -(bounds.Top + bounds.Bottom) / 2, paint)
                g.Restore()
            End Using
        End Sub

    End Class

End Namespace
