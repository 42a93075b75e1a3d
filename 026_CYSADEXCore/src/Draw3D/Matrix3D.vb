' Implements a 4x4 single-precision matrix for homogeneous 3D coordinates. It has factory
' functions for identity, rotations about each axis, two perspective projections, translation and
' scaling, plus element-wise addition and matrix multiplication. Each factory starts from an
' all-zero matrix and fills only the entries it needs, so every other entry stays 0. Composite
' transformations are built by multiplying factory results together, and the order of
' multiplication changes the result.
Namespace Draw3D
Public Class Matrix3D
    ''' <summary>
    ''' Bounds of 3,3 give indices 0 to 3 in each dimension; the first index is the row and the
    ''' second the column, as the multiplication uses them.
    ''' </summary>
    Private _matrix(3, 3) As Single

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Default property, so m(i, j) reads or writes an entry; indices outside 0..3 throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default Public Property Element(ByVal i As Integer, ByVal j As Integer) As Single
        Get
            Return _matrix(i, j)
        End Get
        Set(value As Single)
            _matrix(i, j) = value
        End Set
    End Property

    Public Shared Function Identity() As Matrix3D
        Identity = New Matrix3D()
        Identity._matrix(0, 0) = 1
        Identity._matrix(1, 1) = 1
        Identity._matrix(2, 2) = 1
        Identity._matrix(3, 3) = 1
    End Function

    ''' <summary>
    ''' The angle is in degrees and is converted to radians. Example: 90 gives cos ≈ 0 and sin = 1,
    ''' so (1,2)=1 and (2,1)=-1, mixing Y and Z while X and W stay unchanged.
    ''' </summary>
    Public Shared Function RotationX(ByVal angel As Single) As Matrix3D
        Dim a As Double = Math.PI * angel / 180.0
        RotationX = New Matrix3D()
        RotationX._matrix(0, 0) = 1
        RotationX._matrix(1, 1) = Math.Cos(a)
        RotationX._matrix(1, 2) = Math.Sin(a)
        RotationX._matrix(2, 1) = -Math.Sin(a)
        RotationX._matrix(2, 2) = Math.Cos(a)
        RotationX._matrix(3, 3) = 1
    End Function

    Public Shared Function RotationY(ByVal angel As Single) As Matrix3D
        Dim a As Double = Math.PI * angel / 180.0
        RotationY = New Matrix3D()
        RotationY._matrix(0, 0) = Math.Cos(a)
        RotationY._matrix(0, 2) = -Math.Sin(a)
        RotationY._matrix(1, 1) = 1
        RotationY._matrix(2, 0) = Math.Sin(a)
        RotationY._matrix(2, 2) = Math.Cos(a)
        RotationY._matrix(3, 3) = 1
    End Function

    Public Shared Function RotationZ(ByVal angel As Single) As Matrix3D
        Dim a As Double = Math.PI * angel / 180.0
        RotationZ = New Matrix3D()
        RotationZ._matrix(0, 0) = Math.Cos(a)
        RotationZ._matrix(0, 1) = Math.Sin(a)
        RotationZ._matrix(1, 0) = -Math.Sin(a)
        RotationZ._matrix(1, 1) = Math.Cos(a)
        RotationZ._matrix(2, 2) = 1
        RotationZ._matrix(3, 3) = 1
    End Function

    ''' <summary>
    ''' The two distances must differ, otherwise every denominator is zero. Example: a plane
    ''' distance of 0 and an eye distance of 10 give (2,2)=0, (2,3)=-0.1, (3,2)=0 and (3,3)=1.
    ''' </summary>
    Public Shared Function PerspectiveProjection(ByVal distanceOrigin3DToProjectionPlane As Single, ByVal distanceOrigin3DToEye As Single) As Matrix3D
        PerspectiveProjection = New Matrix3D()
        PerspectiveProjection._matrix(0, 0) = 1
        PerspectiveProjection._matrix(1, 1) = 1
        PerspectiveProjection._matrix(2, 2) = (distanceOrigin3DToProjectionPlane) / ((distanceOrigin3DToProjectionPlane) - (distanceOrigin3DToEye))
        PerspectiveProjection._matrix(2, 3) = 1 / ((distanceOrigin3DToProjectionPlane) - (distanceOrigin3DToEye))
        PerspectiveProjection._matrix(3, 2) = (distanceOrigin3DToProjectionPlane * distanceOrigin3DToEye) / (distanceOrigin3DToEye - distanceOrigin3DToProjectionPlane)
        PerspectiveProjection._matrix(3, 3) = (distanceOrigin3DToEye) / (distanceOrigin3DToEye - distanceOrigin3DToProjectionPlane)
    End Function

    ''' <summary>
    ''' Frustum projection built from right, left, top, bottom, far and near bounds. It needs r≠l,
    ''' t≠b and f≠n, and it puts -1 in (3,2) while leaving (3,3) at 0.
    ''' </summary>
    Public Shared Function PerspectiveProjection2(ByVal r As Single, ByVal l As Single, ByVal t As Single, ByVal b As Single, ByVal f As Single, ByVal n As Single) As Matrix3D
        PerspectiveProjection2 = New Matrix3D()
        PerspectiveProjection2._matrix(0, 0) = (2 * n) / (r - l)
        PerspectiveProjection2._matrix(0, 2) = (r + l) / (r - l)
        PerspectiveProjection2._matrix(1, 1) = 2 * n / (t - b)
        PerspectiveProjection2._matrix(1, 2) = (t + b) / (t - b)
        PerspectiveProjection2._matrix(2, 2) = -1 * (f + n) / (f - n)
        PerspectiveProjection2._matrix(2, 3) = -2 * f * n / (f - n)
        PerspectiveProjection2._matrix(3, 2) = -1
    End Function


    ''' <summary>
    ''' The offset goes into column 3 of the first three rows, so translation acts through the
    ''' homogeneous fourth coordinate.
    ''' </summary>
    Public Shared Function Translation(ByVal direction As Vector3D) As Matrix3D
        Translation = New Matrix3D()
        Translation._matrix(0, 0) = 1
        Translation._matrix(1, 1) = 1
        Translation._matrix(2, 2) = 1
        Translation._matrix(3, 3) = 1
        Translation._matrix(0, 3) = direction.X
        Translation._matrix(1, 3) = direction.Y
        Translation._matrix(2, 3) = direction.Z
    End Function

    Public Shared Function Scaling(ByVal xFactor As Single, ByVal yFactor As Single, ByVal zFactor As Single) As Matrix3D
        Scaling = New Matrix3D()
        Scaling._matrix(0, 0) = xFactor
        Scaling._matrix(1, 1) = yFactor
        Scaling._matrix(2, 2) = zFactor
        Scaling._matrix(3, 3) = 1
    End Function

    ''' <summary>
    ''' Element-wise sum of the two matrices, not a composition of transformations.
    ''' </summary>
    Public Shared Operator +(ByVal A As Matrix3D, ByVal B As Matrix3D) As Matrix3D
        Dim result As New Matrix3D()
        For x = 0 To 3
            For y = 0 To 3
                result._matrix(x, y) = A._matrix(x, y) + B._matrix(x, y)
            Next
        Next
        Return result
    End Operator

    ''' <summary>
    ''' Row-by-column product: result(x,y) sums A(x,z)*B(z,y). A*B generally differs from B*A, so m
    ''' *= X appends X on the right.
    ''' </summary>
    Public Shared Operator *(ByVal A As Matrix3D, ByVal B As Matrix3D) As Matrix3D
        Dim result As New Matrix3D()
        For x = 0 To 3
            For y = 0 To 3
                Dim sum As Single = 0
                For z = 0 To 3
                    sum += A._matrix(x, z) * B._matrix(z, y)
                Next
                result._matrix(x, y) = sum
            Next
        Next
        Return result
    End Operator
End Class
End Namespace
