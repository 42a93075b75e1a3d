Imports SkiaSharp

Namespace Draw3D.CoordinateSystem

    ''' <summary>
    ''' A point of a 3D model. It keeps the coordinates it was built with (model space) and the
    ''' coordinates after the last <see cref="Transform"/> (screen space, X and Y in pixels, Z as
    ''' depth). Until it is transformed both are the same. Length is measured in model space, so a
    ''' dimensioning shows the real size whatever the view.
    ''' </summary>
    Public Class Point3D

        Private _modelX As Single
        Private _modelY As Single
        Private _modelZ As Single

        Public X As Single
        Public Y As Single
        Public Z As Single

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            Me.New(x, y, z, x, y, z)
        End Sub

        Private Sub New(modelX As Single, modelY As Single, modelZ As Single, x As Single, y As Single, z As Single)
            _modelX = modelX
            _modelY = modelY
            _modelZ = modelZ
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        ''' <summary>The screen position in the XY plane.</summary>
        Public ReadOnly Property PointFInXY As SKPoint
            Get
                Return New SKPoint(X, Y)
            End Get
        End Property

        ''' <summary>The length of this point taken as a vector from the origin, in model space.</summary>
        Public ReadOnly Property Length As Single
            Get
                Return CSng(System.Math.Sqrt(_modelX * _modelX + _modelY * _modelY + _modelZ * _modelZ))
            End Get
        End Property

        ''' <summary>
        ''' Sets the screen coordinates to the model coordinates multiplied by the matrix
        ''' (column vector, translation in the fourth column). It always starts from the model
        ''' coordinates, so transforming again does not add up.
        ''' </summary>
        Public Sub Transform(ByVal transformation As Matrix3D)
            Dim m = transformation
            X = m(0, 0) * _modelX + m(0, 1) * _modelY + m(0, 2) * _modelZ + m(0, 3)
            Y = m(1, 0) * _modelX + m(1, 1) * _modelY + m(1, 2) * _modelZ + m(1, 3)
            Z = m(2, 0) * _modelX + m(2, 1) * _modelY + m(2, 2) * _modelZ + m(2, 3)
        End Sub

        Public Function Clone() As Point3D
            Return New Point3D(_modelX, _modelY, _modelZ, X, Y, Z)
        End Function

        ''' <summary>True when the two vectors point the same or the opposite way (screen space).</summary>
        Public Function IsParallel(ByVal other As Point3D) As Boolean
            Dim cx = Y * other.Z - Z * other.Y
            Dim cy = Z * other.X - X * other.Z
            Dim cz = X * other.Y - Y * other.X
            Return Utils.EqualByTolerance(CSng(System.Math.Sqrt(cx * cx + cy * cy + cz * cz)), 0, 0.001F * ScreenLength() * other.ScreenLength())
        End Function

        ''' <summary>True when the two vectors stand at a right angle (screen space).</summary>
        Public Function IsOrthogonal(ByVal other As Point3D) As Boolean
            Return Utils.EqualByTolerance(X * other.X + Y * other.Y + Z * other.Z, 0, 0.001F * ScreenLength() * other.ScreenLength())
        End Function

        Private Function ScreenLength() As Single
            Return CSng(System.Math.Sqrt(X * X + Y * Y + Z * Z))
        End Function

        Public Shared Function MidPoint(ByVal a As Point3D, ByVal b As Point3D) As Point3D
            Return (a + b) * 0.5F
        End Function

        ''' <summary>The vector scaled to length 1, in model and in screen space; a zero vector stays zero.</summary>
        Public Shared Function Normalize(ByVal p As Point3D) As Point3D
            Dim lm = p.Length
            Dim ls = p.ScreenLength()
            If lm = 0 Then lm = 1
            If ls = 0 Then ls = 1
            Return New Point3D(p._modelX / lm, p._modelY / lm, p._modelZ / lm, p.X / ls, p.Y / ls, p.Z / ls)
        End Function

        Public Shared Operator +(ByVal a As Point3D, ByVal b As Point3D) As Point3D
            Return New Point3D(a._modelX + b._modelX, a._modelY + b._modelY, a._modelZ + b._modelZ, a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator

        Public Shared Operator -(ByVal a As Point3D, ByVal b As Point3D) As Point3D
            Return New Point3D(a._modelX - b._modelX, a._modelY - b._modelY, a._modelZ - b._modelZ, a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Shared Operator *(ByVal a As Point3D, ByVal f As Single) As Point3D
            Return New Point3D(a._modelX * f, a._modelY * f, a._modelZ * f, a.X * f, a.Y * f, a.Z * f)
        End Operator

        Public Overrides Function ToString() As String
            Return String.Format("({0}; {1}; {2})", X, Y, Z)
        End Function

    End Class

    ''' <summary>
    ''' A direction or a start point from which a point is moved along a line.
    ''' </summary>
    Public Class Vector3D
        Inherits Point3D

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            MyBase.New(x, y, z)
        End Sub

        Public Sub New(ByVal p As Point3D)
            MyBase.New(p.X, p.Y, p.Z)
            _start = p.Clone()
        End Sub

        Private _start As Point3D

        ''' <summary>The point start + factor * (target - start), where start is the point this vector was made from.</summary>
        Public Function MoveRel(ByVal target As Point3D, ByVal factor As Single) As Point3D
            Dim start = If(_start, Clone())
            Return start + (target - start) * factor
        End Function

    End Class

End Namespace
