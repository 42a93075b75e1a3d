Imports CYSADEX.Core.Draw3D
Imports SkiaSharp

Namespace Draw3D
''' <summary>
''' Shape Interface. The Shape is a underlying geometry to support Polygon and Line
''' </summary>
''' <remarks></remarks>
Public Interface IShape3D
    Inherits IGeometry3D

#Region "Properties"

    ''' <summary>
    ''' Type of the Shape
    ''' </summary>
    ReadOnly Property ShapeType As ShapeType

    ''' <summary>
    ''' Vector used to rotate a shape (circle and so on) in the space
    ''' Example Shape: Circle
    ''' Coordinates: 0,0 
    ''' Vector: 1,0 =&gt; YZ plane
    ''' Vector: 0,0 =&gt; Draw Orientation Vector  =&gt; Vector will depend on the Draw method called
    ''' </summary>
    ReadOnly Property OrientationVector As Point3D

    ''' <summary>
    ''' Contains the geometry
    ''' </summary>
    ReadOnly Property Points As List(Of Point3D)

    ''' <summary>
    ''' Contains edge infos 
    ''' </summary>
    ReadOnly Property Edges As List(Of Edge3D)

#End Region

    ''' <summary>
    ''' Takes Single coordinates, while Points and Edges hold the geometry as lists.
    ''' </summary>
    Function GetPoint(x As Single, y As Single, z As Single) As Point3D

End Interface
End Namespace
