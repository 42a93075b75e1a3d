' Renders a 3D schematic of a filter casing onto a bitmap. The constructor fixes the casing and
' cell dimensions. Each Draw call builds a new Model3D holding a casing group (side walls, front
' frame and filter-media cuboids) and a separate dimensioning group, then draws it rotated onto a
' white canvas of the requested size. Walls, frame and dimension lines all take their outer size
' from CalculateCasingWidth and CalculateCasingHeight, so they stay in step. _Font is created per
' picture and must live from model building through drawing.
Imports CYSADEX.Core.Draw3D
Imports System.Drawing
Imports DEV2DI
Imports System.Drawing.Imaging
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Windows
Imports CYSADEX.Core.Draw3D.Dimensioning3D
Imports System.Windows.Forms

Public Class FilterCasingSchemaPainter
    Private Const CONST_SmallImageWidth As Integer = 303
    Private Const CONST_SmallImageHeight As Integer = 230
    Private Const CONST_LargeImageWidth As Integer = 1024
    Private Const CONST_LargeImageHeight As Integer = 1024

    ''' <summary>
    ''' Model units: _CasingDepth is the Z extent, _CasingBorder is the total frame width (half of
    ''' it on each side), _EdgeLength is one half-cell step and _Brace is extra width added per
    ''' brace.
    ''' </summary>
    Private _CasingDepth As Single
    Private _CasingBorder As Single
    Private _EdgeLength As Single
    Private _Brace As Single

    Private _Font As Font


    ' Cell frame
    Private _CellFrameHorizontal As Double
    Private _CellFrameVertical As Double

    ''' <summary>
    ''' When False, the filter-media centre points are mirrored about xyReference in
    ''' CreateFilterMediaGroup. When True, they grow from the origin.
    ''' </summary>
    Private _HasTopLeftOrigin As Boolean

    Public Sub New(ByVal casingDepth As Single, ByVal casingBorder As Single, ByVal edgeLength As Single, ByVal brace As Single, ByVal cellFrameHorizontal As Double, ByVal cellFrameVertical As Double, ByVal hasTopLeftOrigin As Boolean)
        'Note: The casing surface border does not match the filter size
        _CasingDepth = casingDepth
        _CasingBorder = casingBorder
        _EdgeLength = edgeLength
        _Brace = brace

        _CellFrameHorizontal = cellFrameHorizontal
        _CellFrameVertical = cellFrameVertical

        _HasTopLeftOrigin = hasTopLeftOrigin
    End Sub

    Public Function DrawSmallImage() As Bitmap
        Return GetSchemaPicture(CONST_SmallImageWidth, CONST_SmallImageHeight)
    End Function

    Public Function DrawLargeImage() As Bitmap
        Return GetSchemaPicture(CONST_LargeImageWidth, CONST_LargeImageHeight)
    End Function

    ''' <summary>
    ''' Each call allocates a new model and bitmap, so repeated calls are independent. The caller
    ''' owns the returned Bitmap.
    ''' </summary>
    Private Function GetSchemaPicture(ByVal picWidth As Integer, ByVal picHeight As Integer) As Bitmap

        'Now starts the 3D drawing :-)
        Dim model As New Model3D
        Dim bmpRGB As New Bitmap(picWidth, picHeight, PixelFormat.Format24bppRgb)

        ' This must be assigned before CreateFilterCasing, because CreateDimensioning hands _Font
        ' to every Dimensioning3D it builds.
        _Font = New Font("Arial", 9)
        model.AddRange(CreateFilterCasing(model))

        Dim g As Graphics = Graphics.FromImage(bmpRGB)

        'Paint the background white
        g.FillRectangle(Brushes.White, New Rectangle(0, 0, picWidth, picHeight))

        ' The rotation values are passed as strings. Autofit is set before Draw, so it applies to
        ' this drawing.
        model.RotationX = "10"
        model.RotationY = "30"
        model.Autofit = True
        model.Draw(g)
        g.Dispose()
        ' The font is disposed only after model.Draw has used it; the next GetSchemaPicture call
        ' creates a new one.
        _Font.Dispose()

        Return bmpRGB
    End Function

#Region "Filter casing"

    ''' <summary>
    ''' The dimensioning group is added beside the casing group, not inside it, so it keeps its own
    ''' ModelGroup3D settings.
    ''' </summary>
    Private Function CreateFilterCasing(ByVal model As IModel3D) As IEnumerable(Of IGeometry3D)
        Dim myGeometries As New List(Of IGeometry3D)
        ' Create the ModelGroup
        Dim modelGroupCasing As New ModelGroup3D(model, "FilterCasing", 0.0F)
        modelGroupCasing.AddRange(CreateCasing(model))
        modelGroupCasing.AddRange(CreateFilterMediaGroup(model))
        myGeometries.Add(modelGroupCasing)

        myGeometries.Add(CreateDimensioning(model))

        Return myGeometries
    End Function

    Private Function CreateFilterMediaGroup(ByVal model As IModel3D) As IEnumerable(Of IGeometry3D)

        ' Cell-frame counts come in half steps, so doubling yields whole cells: 1.5 becomes 3
        ' columns. A count of 0 adds no media at all.
        Dim cellColsCount = CInt(_CellFrameHorizontal * 2)
        Dim cellRowsCount = CInt(_CellFrameVertical * 2)

        ' Inset from the casing edge to the first media block, used as the base offset on both
        ' axes.
        Dim gap = (_EdgeLength + _CasingBorder) / 2

        Dim groupFilterMedia As New ModelGroup3D(model, Nothing, 0.0F)
        Dim xyReference = New PointF(_EdgeLength * cellColsCount, _EdgeLength * cellRowsCount)
        'offset of edge points to first filter
        xyReference = PointF.Add(xyReference, New SizeF(gap / 2, gap / 2))
        For row = 0 To cellRowsCount - 1
            For col = 0 To cellColsCount - 1
                ' Only odd rows and the last row emit blocks; the same holds for columns. Each odd
                ' index draws a double-size block covering itself and the skipped even cell before
                ' it. With 3 columns, col 0 is skipped, col 1 is double width and col 2 is single.
                If row Mod 2 = 1 OrElse row = cellRowsCount - 1 Then
                    If col Mod 2 = 1 OrElse col = cellColsCount - 1 Then
                        Dim offsetX = 0.0F
                        Dim offsetY = 0.0F
                        Dim edgeX = _EdgeLength
                        Dim edgeY = _EdgeLength

                        If row Mod 2 = 1 Then
                            edgeY = 2 * _EdgeLength
                            ' Shifting the centre back by half an edge makes the double block span
                            ' the previous even cell plus this one, so blocks butt without gaps.
                            offsetY = _EdgeLength / -2
                        End If
                        If col Mod 2 = 1 Then
                            edgeX = 2 * _EdgeLength
                            offsetX = _EdgeLength / -2
                        End If

                        ' Z is half the depth, so each cuboid fills the casing from front to back.
                        Dim centerPoint = New Point3D(gap + offsetX + col * _EdgeLength, gap + offsetY + row * _EdgeLength, _CasingDepth / 2)
                        ' Mirroring both X and Y about xyReference flips the layout, so any
                        ' single-size last cell ends up at the origin side instead.
                        If Not _HasTopLeftOrigin Then
                            centerPoint.X = xyReference.X - centerPoint.X
                            centerPoint.Y = xyReference.Y - centerPoint.Y
                        End If
                        groupFilterMedia.AddRange(BodyBuilder.CreateCuboid(model, centerPoint, edgeX, edgeY, _CasingDepth, Brushes.Wheat))
                    End If
                End If
            Next
        Next

        Return groupFilterMedia
    End Function

    ''' <summary>
    ''' Four LightGray or WhiteSmoke wall faces lie on the planes X=0, Y=casingHeight, Y=0 and
    ''' X=casingWidth, each spanning Z from 0 to _CasingDepth. Four trapezoids at Z=_CasingDepth
    ''' form the front frame, inset by _CasingBorder/2. The faces at X=0 and Y=casingHeight take
    ''' NegativeInfinity as their last argument; the others take PositiveInfinity.
    ''' </summary>
    Private Function CreateCasing(ByVal model As IModel3D) As IEnumerable(Of IGeometry3D)
        Dim groupCasing As New ModelGroup3D(model, Nothing, 0.0F)

        Dim casingWidth = CalculateCasingWidth()
        Dim casingHeight = CalculateCasingHeight()

        'Bottom
        groupCasing.Add(New Rectangle3D(model, New Point3D(0, 0, 0), New Point3D(0, 0, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), New Point3D(0, casingHeight, 0), Brushes.LightGray, "Casing bottom", Single.NegativeInfinity))

        'left
        groupCasing.Add(New Rectangle3D(model, New Point3D(0, casingHeight, 0), New Point3D(casingWidth, casingHeight, 0), New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), Brushes.LightGray, "Casing left", Single.NegativeInfinity))

        'TOP 
        groupCasing.Add(New Rectangle3D(model, New Point3D(0, 0, 0), New Point3D(casingWidth, 0, 0), New Point3D(casingWidth, 0, _CasingDepth), New Point3D(0, 0, _CasingDepth), Brushes.WhiteSmoke, "Casing top", Single.PositiveInfinity))

        'right
        groupCasing.Add(New Rectangle3D(model, New Point3D(casingWidth, 0, 0), New Point3D(casingWidth, 0, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(casingWidth, casingHeight, 0), Brushes.WhiteSmoke, "Casing right", Single.PositiveInfinity))

        'Front brance left
        groupCasing.Add(New Rectangle3D(model,
                                        New Point3D(0, 0, _CasingDepth), New Point3D(_CasingBorder / 2, _CasingBorder / 2, _CasingDepth),
                                        New Point3D(_CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), Brushes.LightGray,
                                        "Casing front left", Single.PositiveInfinity))
        'Front brance right
        groupCasing.Add(New Rectangle3D(model,
                                        New Point3D(casingWidth, 0, _CasingDepth), New Point3D(casingWidth - _CasingBorder / 2, _CasingBorder / 2, _CasingDepth),
                                        New Point3D(casingWidth - _CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), Brushes.LightGray,
                                        "Casing front right", Single.PositiveInfinity))
        'Front top
        groupCasing.Add(New Rectangle3D(model,
                                        New Point3D(0, 0, _CasingDepth), New Point3D(_CasingBorder / 2, _CasingBorder / 2, _CasingDepth),
                                        New Point3D(casingWidth - _CasingBorder / 2, _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth, 0, _CasingDepth), Brushes.LightGray,
                                        "Casing front top", Single.PositiveInfinity))
        'Front bottom
        groupCasing.Add(New Rectangle3D(model,
                                        New Point3D(0, casingHeight, _CasingDepth), New Point3D(_CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth),
                                        New Point3D(casingWidth - _CasingBorder / 2, casingHeight - _CasingBorder / 2, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), Brushes.LightGray,
                                        "Casing front bottom", Single.PositiveInfinity))
        Return groupCasing
    End Function

    ''' <summary>
    ''' Three dimension lines run along the front left edge (height), the front bottom edge (width)
    ''' and the bottom right edge (depth). They are offset by -200 in X, 200 in Y and 400 in X so
    ''' that they sit outside the casing.
    ''' </summary>
    Private Function CreateDimensioning(ByVal model As IModel3D) As ModelGroup3D
        Dim casingWidth = CalculateCasingWidth()
        Dim casingHeight = CalculateCasingHeight()

        Dim groupDimensioning As New ModelGroup3D(model, "Dimensioning", Single.PositiveInfinity)
        'Dimensioning leftHeight            
        groupDimensioning.Add(New Dimensioning3D(model, New Point3D(0, 0, _CasingDepth), New Point3D(0, casingHeight, _CasingDepth), New Point3D(-200, 0, 0), _Font, "Dimensioning in Y (Height)", Dimensioning3D.TextSideStep.None, False))
        'Dimensioning inWidth
        groupDimensioning.Add(New Dimensioning3D(model, New Point3D(0, casingHeight, _CasingDepth), New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(0, 200, 0), _Font, "Dimensioning in X (Width)", Dimensioning3D.TextSideStep.None, False))
        'Dimensioning inDepth 
        groupDimensioning.Add(New Dimensioning3D(model, New Point3D(casingWidth, casingHeight, _CasingDepth), New Point3D(casingWidth, casingHeight, 0), New Point3D(400, 0, 0), _Font, "Dimensioning in Z (Depth)", Dimensioning3D.TextSideStep.None, False))

        Return groupDimensioning
    End Function

    Private Function CalculateCasingWidth() As Single
        ' For example, border 100, edge 305, brace 5 and 2.5 frames give 100 + 2.5*610 +
        ' Floor(1.5)*5 = 1630. With fewer than 2 frames, no brace width is added; with 0 frames
        ' the width is the border alone.
        Return _CasingBorder + _CellFrameHorizontal * (_EdgeLength * 2) + Math.Max(0, Math.Floor(_CellFrameHorizontal - 1)) * _Brace
    End Function

    Private Function CalculateCasingHeight() As Single
        Return _CasingBorder + _CellFrameVertical * (_EdgeLength * 2) + Math.Max(0, Math.Floor(_CellFrameVertical - 1)) * _Brace
    End Function

#End Region

End Class
