''' <summary>
''' Holds coil input values as plain settable properties (types, row, tube and circuit counts, fin
''' pitch, dimensions, manifold diameters) with no checks; numeric properties stay zero until set.
''' </summary>
Public Class DbmAltecIn

    ''' <summary>
    ''' Holds a separate CoilIn object alongside the flat values below; nothing in this class keeps
    ''' the two consistent.
    ''' </summary>
    Public Property PwwIn As CoilIn
    Public Property CoilUsage As CoilUsage
    Public Property DeviceType As DeviceType
    Public Property CoilType As CoilType
    Public Property NumberOfRows As Integer
    Public Property NumberOfTubes As Integer
    Public Property FinPitch As Double
    Public Property NumberOfCicuits As Integer

    Public Property CoilWidth As Double
    Public Property CoilHeight As Double
    Public Property Lamellawidth As Double
    Public Property ManifoldDiameterIn As Double
    Public Property ManifoldDiameterOut As Double

    Public Property XCubeType As XCubeType

End Class
