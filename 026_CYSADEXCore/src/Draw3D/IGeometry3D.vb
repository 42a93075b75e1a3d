Imports CYSADEX.Core.Draw3D
Imports SkiaSharp

Namespace Draw3D
''' <summary>
''' uses the interface Igeometry
''' </summary>
''' <remarks></remarks>
Public Interface IGeometry3D

    ''' <summary>
    ''' Gets the Parent 3D Model (Viewport3D)
    ''' </summary>
    ReadOnly Property Parent As IModel3D

    ''' <summary>
    ''' Draw the geometry using the Graphics availble
    ''' </summary>
    ''' <param name="g">Graphics to draw to</param>
    ''' <remarks></remarks>
    Sub Draw(ByVal g As SKCanvas)

    ''' <summary>
    ''' Transform the geometry 
    ''' </summary>
    ''' <param name="transformation">transformation as matrix3D</param>
    ''' <remarks></remarks>
    Sub Transform(transformation As Matrix3D)

    ''' <summary>
    ''' Return the Physical Outline on the 2D Plane with origin = 0,0
    ''' </summary>
    ''' <returns>SKRect</returns>
    ''' <remarks></remarks>
    Function Outline2D() As SKRect

    ''' <summary>
    ''' Gets the Name
    ''' </summary>
    ReadOnly Property Name As String

    ''' <summary>
    ''' Gets the geometry point in the "mid" of the shape. Usually this point is the mean of all points, but could be something else
    ''' </summary>
    ReadOnly Property MidPoint As Point3D

    ''' <summary>
    ''' ZIndex is the only writable member of IGeometry3D. As a Single it can take fractional
    ''' values.
    ''' </summary>
    Property ZIndex As Single

End Interface
End Namespace
