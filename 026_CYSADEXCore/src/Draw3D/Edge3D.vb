' Represents a straight segment between two 3D points as a drawable shape. It keeps its own copies
' of the end points and transforms both with the same matrix. It draws the line between their XY
' projections and reports one-element edge lists and two-point lists, so code written for general
' shapes can handle a single segment. A default name is built from a counter shared by every
' Edge3D. ZIndex is only stored for whichever code orders shapes for drawing.
Imports SkiaSharp

Namespace Draw3D
Public Class Edge3D : Implements IShape3D
    Private _parent As IModel3D
    Private _name As String
    Public PointO As Point3D
    Public PointZ As Point3D
    Public LineColor As SKPaint
    Private _zindex As Single
    ''' <summary>
    ''' Incremented by every constructor call, named or not, so an unnamed edge that is the third
    ''' edge created overall is called "Edge3D 3".
    ''' </summary>
    Private Shared _shapeCounter As Integer = 0

    Public Sub New(ByVal parent As IModel3D, ByVal oPoint As Point3D, ByVal zPoint As Point3D, Optional ByVal pen As SKPaint = Nothing, Optional ByVal name As String = Nothing)
        _parent = parent
        PointO = oPoint.Clone()
        PointZ = zPoint.Clone()
        ' Without a pen, the edge draws as a 1-unit, antialiased black stroke.
        If pen Is Nothing Then
            LineColor = New SKPaint() With
            {
                .Color = SKColors.Black,
                .StrokeWidth = 1,
                .Style = SKPaintStyle.Stroke,
                .IsAntialias = True,
                .FilterQuality = SKFilterQuality.High
            }
        Else
            LineColor = pen
        End If
        _shapeCounter += 1
        If name Is Nothing Then
            _name = $"Edge3D {_shapeCounter}"
        Else
            _name = name
        End If
    End Sub

    Public ReadOnly Property Parent As IModel3D Implements IGeometry3D.Parent
        Get
            Return _parent
        End Get
    End Property

    Public Sub Transform(ByVal transformation As Matrix3D) Implements IGeometry3D.Transform
        PointO.Transform(transformation)
        PointZ.Transform(transformation)
    End Sub

    ''' <summary>
    ''' Finds the parameter a of the XY point along the edge, using the X span, or the Y span when
    ''' the edge has almost no X extent. It then builds the 3D point from PointO, PointZ and a with
    ''' Vector3D.MoveRel. Example: PointO.X=0, PointZ.X=10 and pointInXY.X=4 give a=0.4. The end
    ''' points' own X and Y are used directly, not their PointFInXY projections.
    ''' </summary>
    Public Function GetPoint(ByVal pointInXY As SKPoint) As Point3D
        'Parametergleichung: Punkt = 0 + a*z
        'Suche a
        Dim a As Single
        If Math.Abs(PointZ.X - PointO.X) > 0.001F Then 'Clear da nichtparallel
            a = (pointInXY.X - PointO.X) / (PointZ.X - PointO.X)
        ElseIf Math.Abs(PointZ.Y - PointO.Y) > 0.001F Then
            a = (pointInXY.Y - PointO.Y) / (PointZ.Y - PointO.Y)
        Else
        End If

        Return (New Vector3D(PointO)).MoveRel(PointZ, a)
    End Function

    ''' <summary>
    ''' The z argument is ignored and only x and y select the point, which is why callers may pass
    ''' NaN for it.
    ''' </summary>
    Public Function GetPoint(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Point3D Implements IShape3D.GetPoint
        Return GetPoint(New SKPoint(x, y))

    End Function
    Public Sub Draw(ByVal g As SKCanvas) Implements IGeometry3D.Draw
        Dim p1 As SKPoint = PointO.PointFInXY
        Dim p2 As SKPoint = PointZ.PointFInXY
        g.DrawLine(p1, p2, LineColor)
    End Sub

    Public ReadOnly Property MidPoint As Point3D Implements IGeometry3D.MidPoint
        Get
            Return Point3D.MidPoint(PointO, PointZ)
        End Get

    End Property
    ''' <summary>
    ''' Bounding box of the projected end points; a vertical or horizontal edge yields a rectangle
    ''' of zero width or zero height.
    ''' </summary>
    Function Outline2D() As SKRect Implements IGeometry3D.Outline2D
        Dim p1 As SKPoint = PointO.PointFInXY
        Dim p2 As SKPoint = PointZ.PointFInXY

        Dim xmin = Math.Min(p1.X, p2.X)
        Dim xmax = Math.Max(p1.X, p2.X)
        Dim ymin = Math.Min(p1.Y, p2.Y)
        Dim ymax = Math.Max(p1.Y, p2.Y)

        Return New SKRect(xmin, ymin, xmax, ymax)
    End Function

    ''' <summary>
    ''' Builds a new list on every read, so adding to or removing from it does not change which
    ''' points the edge holds.
    ''' </summary>
    Public ReadOnly Property Points As List(Of Point3D) Implements IShape3D.Points
        Get
            Dim pointList As New List(Of Point3D)
            pointList.Add(PointO)
            pointList.Add(PointZ)
            Return pointList
        End Get
    End Property

    Public ReadOnly Property OrientationVector As Point3D Implements IShape3D.OrientationVector
        Get
            Return PointZ - PointO
        End Get
    End Property

    Public ReadOnly Property ShapeType As ShapeType Implements IShape3D.ShapeType
        Get
            Return Core.Draw3D.ShapeType.Line
        End Get
    End Property

    ''' <summary>
    ''' An edge is its own only edge, which lets pairwise edge comparisons treat it like any other
    ''' shape.
    ''' </summary>
    Public ReadOnly Property Edges As List(Of Edge3D) Implements IShape3D.Edges
        Get
            Dim el As New List(Of Edge3D)
            el.Add(Me)
            Return el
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


    Public Overrides Function ToString() As String
        Return $"{_name}: X={PointO} +--+ Y={PointZ}"
    End Function

    Public ReadOnly Property Name As String Implements IGeometry3D.Name
        Get
            Return _name
        End Get
    End Property
End Class
End Namespace
