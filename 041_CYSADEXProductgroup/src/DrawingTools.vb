' Renders an outlet arrangement into a bitmap. The public entry either stretches one of four
' stored raster pictures over the whole image or, when a raster is present, scales the room to fit
' and flips the y axis so drawing starts at the lower left. It then draws the room fill, raster
' lines, room outline, outlets and finally the dimension and text annotations, in that order.
' Every helper works in the same flipped, pixel-scaled space, using the room's lower-left pixel
' position and the pixel-per-unit ratio computed once in DrawArrangement. Text helpers undo the
' flip around each string and restore the transform afterwards, so later calls see it unchanged.
Imports System.Linq
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Tools.Interchange
Imports Tools.Zalnero
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Public Module DrawingTools

    ''' <summary>
    ''' Height threshold in pixels: taller pictures, or forced detail, get the wider margin, longer
    ''' extension lines and the remaining-distance dimensions X1, X2, Y1 and Y2.
    ''' </summary>
    Private Const PicHeightMin As Double = 600
    ''' <summary>
    ''' Extension line length in pixels for the room dimensions in detailed pictures, and for the
    ''' outlet spacing dimensions in pictures over the height threshold; 30 is used otherwise.
    ''' </summary>
    Private Const ZoomButtonHeight As Integer = 50
    ''' <summary>
    ''' Total pixels withheld from both picture width and height before scaling; the centering
    ''' splits them evenly on both sides, leaving space for dimension lines outside the room
    ''' outline.
    ''' </summary>
    Private Const MarginForBasicDimensioning As Integer = 100
    ''' <summary>
    ''' The detailed margin is 50 px wider than the basic one to fit the additional
    ''' remaining-distance dimensions.
    ''' </summary>
    Private Const MarginForDetailDimensioning As Integer = 150

    ''' <summary>
    ''' Wraps the arrangement data in drawing data and forwards all options unchanged.
    ''' </summary>
    Public Function GetDiffusersArrangementPicture(arragement As OutletArrangementData, picWidth As Integer, picHeight As Integer, picFont As Font, bForceDetail As Boolean, bWithoutNumbers As Boolean, Optional showRasterInfo As Boolean = False) As Bitmap
        Return GetDiffusersArrangementPicture(New OutletArrangementDrawingData(arragement), picWidth, picHeight, picFont, bForceDetail, bWithoutNumbers, showRasterInfo)
    End Function

    ''' <summary>
    ''' The caller owns the returned bitmap; the Graphics used to draw it is disposed here. When
    ''' Raster is Nothing, nothing is drawn and the bitmap is returned as created.
    ''' </summary>
    Public Function GetDiffusersArrangementPicture(drawingData As OutletArrangementDrawingData, picWidth As Integer, picHeight As Integer, picFont1 As Font, bForceDetail As Boolean, bWithoutNumbers As Boolean, Optional showRasterInfo As Boolean = False) As Bitmap

        Dim bmp As Bitmap = New System.Drawing.Bitmap(picWidth, picHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim graphic As Graphics = Graphics.FromImage(bmp)


        ' ShowRasterOnly replaces the whole drawing by a stored picture, and the two flags
        ' IsArrangementRaster and IsNarrowSlot select one of four resources.
        If drawingData.Raster IsNot Nothing AndAlso drawingData.ShowRasterOnly Then

            Dim image As Image

            If drawingData.Raster.IsArrangementRaster AndAlso drawingData.IsNarrowSlot Then
                image = My.Resources.ArrangementRasterForSlot
            ElseIf drawingData.Raster.IsArrangementRaster Then
                image = My.Resources.ArrangementRasterForDevice
            ElseIf Not drawingData.Raster.IsArrangementRaster AndAlso drawingData.IsNarrowSlot Then
                image = My.Resources.CeilingRasterForSlot
            Else
                image = My.Resources.CeilingRasterForDevice
            End If

            ' The picture is stretched to the full bitmap size regardless of its own aspect ratio.
            DrawImage(graphic, image, New Rectangle(0, 0, picWidth, picHeight))
        Else
            ' DrawArrangement and DrawRaster read Raster members without checking for Nothing, so
            ' this test is their precondition.
            If drawingData.Raster IsNot Nothing Then
                DrawArrangement(graphic, drawingData, picWidth, picHeight, picFont1, bForceDetail, bWithoutNumbers, showRasterInfo)
            End If
        End If

        graphic.Dispose()

        Return bmp

    End Function

    ''' <summary>
    ''' Computes one uniform scale so the room fits inside the picture minus the margin, centers it,
    ''' and draws layers back to front. Example: 800×500 px without forced detail and a room of
    ''' 5000×4000 gives margin 100, scales 700/5000=0.14 and 400/4000=0.1, so ratio 0.1, a 500×400
    ''' px room and a corner at (150,50).
    ''' </summary>
    Private Sub DrawArrangement(g As Graphics, drawingData As OutletArrangementDrawingData, picWidth As Integer, picHeight As Integer, picFont1 As Font, bForceDetail As Boolean, bWithoutNumbers As Boolean, showRasterInfo As Boolean)

        Dim fScale As Double
        Dim fScaleX, fScaleY As Double
        Dim fButtonHeight As Integer

        Dim fObjX As Double
        Dim fObjY As Double

        Dim pObjPos As Point

        Dim picFont As Font = picFont1

        If bForceDetail OrElse picHeight > PicHeightMin Then
            fButtonHeight = MarginForDetailDimensioning
        Else
            fButtonHeight = MarginForBasicDimensioning
        End If

        ' Width maps to x and Length to y; taking the smaller factor keeps the aspect ratio and
        ' leaves spare space along only one axis.
        fScaleX = (picWidth - fButtonHeight) / drawingData.Width
        fScaleY = (picHeight - fButtonHeight) / drawingData.Length

        fScale = Math.Min(fScaleX, fScaleY)

        fObjX = CDbl(drawingData.Width) * fScale
        fObjY = CDbl(drawingData.Length) * fScale

        g.PixelOffsetMode = PixelOffsetMode.HighQuality
        g.FillRectangle(Brushes.White, New Rectangle(0, 0, picWidth, picHeight))

        ' Flips y so room coordinates grow upward from the bottom edge; all helpers draw in this
        ' flipped space, and text must be unflipped locally.
        g.TranslateTransform(0, picHeight)
        g.ScaleTransform(1, -1)

        ' Integer division centers the scaled room with half the leftover pixels on each side;
        ' this point is the room's lower-left corner and the origin for every offset drawn below.
        pObjPos = New Point((picWidth - CInt(fObjX)) \ 2, (picHeight - CInt(fObjY)) \ 2)

        g.FillRectangle(Brushes.WhiteSmoke, CSng(pObjPos.X), CSng(pObjPos.Y), CSng(fObjX), CSng(fObjY))

        ' The raster is drawn before the outline and outlets so those paint over the grid lines.
        DrawRaster(g, Pens.LightGray, pObjPos, fScale, drawingData)

        ' Antialiasing applies only to the outline and outlets; dimensions use default smoothing,
        ' which DrawArrow also restores after each arrow.
        g.SmoothingMode = SmoothingMode.AntiAlias

        DrawRoom(g, New Pen(Color.Gray, 4), pObjPos, fObjX, fObjY)

        DrawOutlets(g, New Pen(Color.DarkBlue, 2), pObjPos, fScale, drawingData)

        g.SmoothingMode = SmoothingMode.Default

        Dim dimensionPen As New Pen(Color.Black, 1)
        dimensionPen.DashStyle = DashStyle.Solid

        ' Each dimension routine reads the same ratio and origin and fetches its own services, so
        ' this order only affects which marks overlap.
        DrawRasterDimensions(g, dimensionPen, picFont, picWidth, picHeight, pObjPos, fScale, drawingData, bForceDetail, bWithoutNumbers, showRasterInfo)
        DrawRoomDimensions(g, dimensionPen, picFont, picWidth, picHeight, pObjPos, fScale, drawingData, bForceDetail, bWithoutNumbers)
        DrawOutletDimensions(g, dimensionPen, picFont, picWidth, picHeight, pObjPos, fScale, drawingData, bForceDetail, bWithoutNumbers)

    End Sub

    Private Sub DrawRoom(g As Graphics, pen As Pen, np As Point, fWidth As Double, fLength As Double)

        g.DrawRectangle(pen, New Rectangle(np.X, np.Y, CInt(fWidth), CInt(fLength)))

    End Sub

    ''' <summary>
    ''' Picks the renderer: continuous slots, non-continuous slots in showcase mode (drawn as
    ''' minimum and maximum size ranges), and everything else as discrete symbols chosen by Form.
    ''' </summary>
    Private Sub DrawOutlets(g As Graphics, pen As Pen, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData)


        If drawingData.OutletType = eOutletType.Slot And drawingData.SlotType = eSlotType.Continuous Then

            DrawContinuosSlots(g, pen, np, ratio, drawingData)

        ElseIf drawingData.OutletType = eOutletType.Slot And drawingData.IsShowCaseOnly Then

            DrawRangesForSlots(g, pen, np, ratio, drawingData)

        Else

            DrawDiscreteElements(g, pen, np, ratio, drawingData.Form, drawingData)

        End If

    End Sub

    ''' <summary>
    ''' Draws a grid of DiffusersInWidth × DiffusersInLength slot rectangles, each centered on its
    ''' computed position; a count of zero in either direction draws nothing.
    ''' </summary>
    Private Sub DrawContinuosSlots(g As Graphics, pen As Pen, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData)
        Dim fObjX, fObjY As Double
        Dim fOutletX, fOutletY As Double
        Dim fPosX, fPosY As Double
        Dim fOutletSizeX, fOutletSizeY As Double
        Dim fDistX, fDistY As Double
        Dim rcOutlet As Rectangle

        fObjX = CDbl(drawingData.Width)
        fObjY = CDbl(drawingData.Length)

        fOutletX = CDbl(drawingData.X1) * ratio
        fOutletY = CDbl(drawingData.Y1) * ratio

        ' Along the slot's run, X1 (widthwise) or Y1 (lengthwise) is the slot's starting edge, so
        ' half the slot size is added to reach the center the rectangles are built around.
        ' Example: X1=600, size 100 and ratio 0.1 give center 65 px and a rectangle from 60 to 70
        ' px.
        If drawingData.SlotType = eSlotType.Continuous Then
            If drawingData.Orientation = eOrientation.Widthwise Then
                If drawingData.IsShowCaseOnly Then
                    fOutletX += drawingData.MinOutletSizeInX / 2 * ratio
                Else
                    fOutletX += drawingData.CalcOutletSizeInX / 2 * ratio
                End If
            Else
                If drawingData.IsShowCaseOnly Then
                    fOutletY += (drawingData.MinOutletSizeInY / 2 * ratio)
                Else
                    fOutletY += (drawingData.CalcOutletSizeInY / 2 * ratio)
                End If
            End If
        End If

        ' In showcase mode the slot itself is drawn at minimum size, and the range is drawn
        ' separately below.
        If drawingData.IsShowCaseOnly Then
            fOutletSizeX = drawingData.MinOutletSizeInX * ratio
            fOutletSizeY = drawingData.MinOutletSizeInY * ratio
        Else
            fOutletSizeX = drawingData.CalcOutletSizeInX * ratio
            fOutletSizeY = drawingData.CalcOutletSizeInY * ratio
        End If

        ' A is the spacing between rows along y and B the spacing between columns along x; a NaN
        ' spacing puts all rows or columns on the first position.
        fDistY = CSng(IIf(Double.IsNaN(drawingData.A), 0, CSng(drawingData.A))) * ratio
        fDistX = CSng(IIf(Double.IsNaN(drawingData.B), 0, CSng(drawingData.B))) * ratio

        For diffuserX As Integer = 0 To drawingData.DiffusersInWidth - 1
            For diffuserY As Integer = 0 To drawingData.DiffusersInLength - 1

                Dim fOutletSizeNewX = fOutletSizeX
                Dim fOutletSizeNewY = fOutletSizeY

                ' Room corner, plus first offset, plus index times spacing.
                fPosX = np.X + fOutletX + diffuserX * fDistX
                fPosY = np.Y + fOutletY + diffuserY * fDistY

                If drawingData.IsShowCaseOnly Then

                    Dim RangeOutletSizeX, RangeOutletSizeY As Double

                    ' The range box takes the maximum size across the slot's run and keeps the
                    ' minimum size along it.
                    If drawingData.Orientation = eOrientation.Lengthwise Then
                        RangeOutletSizeX = drawingData.MaxOutletSizeInX * ratio
                        RangeOutletSizeY = fOutletSizeNewY
                    Else
                        RangeOutletSizeX = fOutletSizeNewX
                        RangeOutletSizeY = drawingData.MaxOutletSizeInY * ratio
                    End If

                    ' The range is filled white so grid lines do not show through, then outlined
                    ' with a thin dash-dot-dot pen that is disposed right after use.
                    Dim rangeOutlet As New Rectangle(CInt(fPosX - RangeOutletSizeX / 2), CInt(fPosY - RangeOutletSizeY / 2), CInt(RangeOutletSizeX), CInt(RangeOutletSizeY))

                    Dim rangeOutletBrush As Brush = Brushes.White

                    Dim rangeOutletPen As Pen = New Pen(pen.Color, 1)
                    rangeOutletPen.DashStyle = DashStyle.Custom
                    rangeOutletPen.DashPattern = New Single() {20, 2, 5, 2, 5, 2}

                    g.FillRectangle(rangeOutletBrush, rangeOutlet)
                    g.DrawRectangle(rangeOutletPen, rangeOutlet)
                    rangeOutletPen.Dispose()

                End If

                ' Width and height are at least one pixel so narrow slots stay visible: a 20-unit
                ' slot at ratio 0.02 is 0.4 px, which CInt rounds to 0 and Max raises to 1. The
                ' white fill hides grid lines and the range outline beneath the slot.
                rcOutlet = New Rectangle(CInt(fPosX - fOutletSizeNewX / 2), CInt(fPosY - fOutletSizeNewY / 2), Math.Max(1, CInt(fOutletSizeNewX)), Math.Max(1, CInt(fOutletSizeNewY)))

                g.FillRectangle(Brushes.White, rcOutlet)
                g.DrawRectangle(pen, rcOutlet)

            Next
        Next

    End Sub

    ''' <summary>
    ''' At each grid position, draws the maximum-size box dashed and the minimum-size box solid on
    ''' top, both centered on X1/Y1 plus index times spacing, with no half-size shift. Unlike in
    ''' DrawContinuosSlots, sizes are not raised to one pixel.
    ''' </summary>
    Private Sub DrawRangesForSlots(g As Graphics, pen As Pen, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData)
        Dim fObjX, fObjY As Double
        Dim fOutletX, fOutletY As Double

        Dim fOutletSizeX, fOutletSizeY As Double
        Dim fMaxOutletSizeX, fMaxOutletSizeY As Double
        Dim fDistX, fDistY As Double

        Dim fPosX, fPosY As Double
        Dim rcOutlet As Rectangle
        Dim rcMaxOutlet As Rectangle


        fObjX = CDbl(drawingData.Width)
        fObjY = CDbl(drawingData.Length)

        fOutletX = CDbl(drawingData.X1) * ratio
        fOutletY = CDbl(drawingData.Y1) * ratio

        fOutletSizeX = drawingData.MinOutletSizeInX * ratio
        fOutletSizeY = drawingData.MinOutletSizeInY * ratio

        fMaxOutletSizeX = drawingData.MaxOutletSizeInX * ratio
        fMaxOutletSizeY = drawingData.MaxOutletSizeInY * ratio

        fDistY = CSng(IIf(Double.IsNaN(drawingData.A), 0, CSng(drawingData.A))) * ratio
        fDistX = CSng(IIf(Double.IsNaN(drawingData.B), 0, CSng(drawingData.B))) * ratio

        fOutletX = CDbl(drawingData.X1) * ratio
        fOutletY = CDbl(drawingData.Y1) * ratio

        For diffuserX As Integer = 0 To drawingData.DiffusersInWidth - 1
            For diffuserY As Integer = 0 To drawingData.DiffusersInLength - 1

                Dim fOutletSizeNewX = fOutletSizeX
                Dim fOutletSizeNewY = fOutletSizeY
                fPosX = np.X + fOutletX + diffuserX * fDistX
                fPosY = np.Y + fOutletY + diffuserY * fDistY

                ' The maximum box is drawn first so that the minimum box, filled white afterwards,
                ' covers its interior.
                rcMaxOutlet = New Rectangle(CInt(fPosX - fMaxOutletSizeX / 2), CInt(fPosY - fMaxOutletSizeY / 2), CInt(fMaxOutletSizeX), CInt(fMaxOutletSizeY))

                g.FillRectangle(Brushes.White, rcMaxOutlet)

                Dim rangePen As Pen = New Pen(pen.Color, 1)
                rangePen.DashStyle = DashStyle.Custom
                rangePen.DashPattern = New Single() {20, 2, 5, 2, 5, 2}

                g.DrawRectangle(rangePen, rcMaxOutlet)
                rangePen.Dispose()

                rcOutlet = New Rectangle(CInt(fPosX - fOutletSizeNewX / 2), CInt(fPosY - fOutletSizeNewY / 2), CInt(fOutletSizeNewX), CInt(fOutletSizeNewY))

                g.FillRectangle(Brushes.White, rcOutlet)

                g.DrawRectangle(pen, rcOutlet)

            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws one symbol per position, using the calculated outlet size as the bounding box centered
    ''' on X1/Y1 plus index times spacing.
    ''' </summary>
    Private Sub DrawDiscreteElements(g As Graphics, pen As Pen, np As Point, ratio As Double, form As String, drawingData As OutletArrangementDrawingData)

        Dim fObjX, fObjY As Double
        Dim fOutletX, fOutletY As Double
        Dim fOutletSizeX, fOutletSizeY As Double
        Dim fDistX, fDistY As Double
        Dim fPosX, fPosY As Double
        Dim eArc As RectangleF

        fObjX = CDbl(drawingData.Width)
        fObjY = CDbl(drawingData.Length)

        fOutletX = CDbl(drawingData.X1) * ratio
        fOutletY = CDbl(drawingData.Y1) * ratio

        fOutletSizeX = drawingData.CalcOutletSizeInX * ratio
        fOutletSizeY = drawingData.CalcOutletSizeInY * ratio

        fDistY = CSng(IIf(Double.IsNaN(drawingData.A), 0, CSng(drawingData.A))) * ratio
        fDistX = CSng(IIf(Double.IsNaN(drawingData.B), 0, CSng(drawingData.B))) * ratio

        fOutletX = CDbl(drawingData.X1) * ratio
        fOutletY = CDbl(drawingData.Y1) * ratio

        ' At least one column is drawn even when DiffusersInWidth is 0, but a DiffusersInLength of
        ' 0 still draws nothing.
        For diffuserX As Integer = 0 To Math.Max(drawingData.DiffusersInWidth, 1) - 1
            For diffuserY As Integer = 0 To drawingData.DiffusersInLength - 1

                Dim fOutletSizeNewX = fOutletSizeX
                Dim fOutletSizeNewY = fOutletSizeY

                fPosX = np.X + fOutletX + diffuserX * fDistX
                fPosY = np.Y + fOutletY + diffuserY * fDistY

                ' Any exception while drawing one symbol is discarded, and the loop continues with
                ' the next position.
                Try

                    ' "Q" draws a rectangle and "R" a full 360° ellipse in the same box, a circle
                    ' when both sizes are equal; any other value, Nothing included, gives two
                    ' diagonals corner to corner.
                    Select Case form

                        Case "Q"
                            g.DrawRectangle(pen, CSng(fPosX - fOutletSizeNewX / 2), CSng(fPosY - fOutletSizeNewY / 2), CSng(fOutletSizeNewX), CSng(fOutletSizeNewY))

                        Case "R"
                            eArc = New RectangleF(CSng(fPosX - fOutletSizeNewX / 2), CSng(fPosY - fOutletSizeNewY / 2), CSng(fOutletSizeNewX), CSng(fOutletSizeNewY))
                            g.DrawArc(pen, eArc, 0, 360)

                        Case Else 'Kreuz

                            g.DrawLine(pen, CSng(fPosX - fOutletSizeNewX / 2), CSng(fPosY - fOutletSizeNewY / 2), CSng(fPosX + fOutletSizeNewX / 2), CSng(fPosY + fOutletSizeNewY / 2))
                            g.DrawLine(pen, CSng(fPosX - fOutletSizeNewX / 2), CSng(fPosY + fOutletSizeNewY / 2), CSng(fPosX + fOutletSizeNewX / 2), CSng(fPosY - fOutletSizeNewY / 2))

                    End Select

                Catch
                End Try

            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws the ceiling grid in pixels. For arrangement rasters, the lines along the arrangement
    ''' axis are unevenly spaced, with outlet-sized gaps where outlets sit, while lines across that
    ''' axis stay regular. Plain rasters get a regular grid both ways. Raster must not be Nothing.
    ''' </summary>
    Private Sub DrawRaster(g As Graphics, pen As Pen, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData)
        ' No-raster and free-raster types draw no lines at all.
        If drawingData.Raster.Type <> eRaster.NoRaster AndAlso drawingData.Raster.Type <> eRaster.FreeRaster Then

            Dim fObjX, fObjY As Double 'Feldgröße
            Dim fRasterX, fRasterY As Double
            Dim fOffsetX, fOffsetY As Double

            Dim fX, fY, Y2 As Double 'temp
            Dim y1d As Double
            Dim rv As Double 'Rastervariable

            fObjX = CDbl(drawingData.Width) * ratio
            fObjY = CDbl(drawingData.Length) * ratio

            fRasterX = CDbl(drawingData.Raster.SizeX.Value) * ratio
            fRasterY = CDbl(drawingData.Raster.SizeY.Value) * ratio

            fOffsetX = If(Double.IsNaN(drawingData.Raster.OffsetX.Value), 0, drawingData.Raster.OffsetX.Value) * ratio
            fOffsetY = If(Double.IsNaN(drawingData.Raster.OffsetY.Value), 0, drawingData.Raster.OffsetY.Value) * ratio

            Dim fObjectSizeX As Double = If(Double.IsNaN(drawingData.CalcOutletSizeInX), 0, drawingData.CalcOutletSizeInX) * ratio
            Dim fObjectSizeY As Double = If(Double.IsNaN(drawingData.CalcOutletSizeInY), 0, drawingData.CalcOutletSizeInY) * ratio

            ' Default far ends for the cross lines: the right end of the grid in x and its top end
            ' in y. The arrangement blocks below overwrite these with the last line they actually
            ' drew.
            Dim fLastX As Double = np.X + fOffsetX + CDbl(drawingData.Raster.CellsInX) * fRasterX
            Dim fLastY As Double = np.Y + fOffsetY + CSng(CDbl(drawingData.Raster.CellsInY) * fRasterY)

            ' Lengthwise arrangement: vertical lines spanning CellsInY rows, stepping by raster
            ' width except at outlets, where the step is the outlet width.
            If drawingData.Raster.IsArrangementRaster And (drawingData.Orientation = eOrientation.Lengthwise) Then

                Dim fMinDistWall As Double = If(Double.IsNaN(drawingData.Raster.MinimumDistanceToWallInX.Value), 0, drawingData.Raster.MinimumDistanceToWallInX.Value) * ratio
                ' Number of raster cells between the raster offset and the first outlet's left
                ' edge, rounded by CInt.
                Dim StartAbstX As Integer = CInt((drawingData.X1 - If(Double.IsNaN(drawingData.Raster.OffsetX.Value), 0, drawingData.Raster.OffsetX.Value) - drawingData.CalcOutletSizeInX / 2) / drawingData.Raster.SizeX.Value)
                ' Number of whole raster cells in the gap between neighbouring outlets (B minus
                ' outlet width); when B is NaN it is 0, and only the first outlet gap is inserted.
                Dim chkZweit As Integer = If(Double.IsNaN(drawingData.B), 0, CInt((drawingData.B - drawingData.CalcOutletSizeInX) / drawingData.Raster.SizeX.Value))
                ' Index of the step that inserts the last outlet's gap; every later step is a
                ' plain raster step.
                Dim iLinesBack As Integer = StartAbstX + (drawingData.DiffusersInWidth - 1) * (chkZweit + 1)
                Dim i As Integer = -1

                fX = np.X + fOffsetX
                Y2 = fX
                y1d = np.Y + fOffsetY
                fY = y1d + CSng(CDbl(drawingData.Raster.CellsInY) * fRasterY)

                ' Example in room units: offset 0, SizeX 600, outlet 100, X1 650, B 1300 and three
                ' columns give StartAbstX=1, chkZweit=2 and iLinesBack=7. Lines fall at 0, 600,
                ' 700, 1300, 1900, 2000, 2600, 3200 and 3300, with gaps matching outlets at
                ' 600–700, 1900–2000 and 3200–3300.
                Do
                    g.DrawLine(pen, CSng(fX), CSng(y1d), CSng(Y2), CSng(fY))

                    i += 1
                    If i < StartAbstX Then
                        fX = fX + fRasterX
                    ElseIf i = StartAbstX Then
                        fX = fX + fObjectSizeX
                    ElseIf chkZweit = 0 Then
                        fX = fX + fRasterX
                    ElseIf i > iLinesBack Then
                        fX = fX + fRasterX
                    Else
                        If (i - StartAbstX) Mod (chkZweit + 1) = 0 Then
                            fX = fX + fObjectSizeX
                        Else
                            fX = fX + fRasterX
                        End If
                    End If

                    ' fLastX ends as the x of the last line drawn and later bounds the horizontal
                    ' lines; Y2 carries the line position into the next iteration.
                    fLastX = Y2
                    Y2 = fX

                    ' The loop stops once the next x passes the right wall minus the minimum wall
                    ' distance by more than 0.001, so a line exactly at that limit is still drawn;
                    ' the first line is always drawn.
                    rv = fX - (np.X + fObjX - fMinDistWall)
                Loop Until rv > 0.001
            End If

            ' The widthwise arrangement mirrors the block above on y: horizontal lines spanning
            ' CellsInX columns, with gaps derived from Y1, the outlet height and spacing A across
            ' DiffusersInLength rows.
            If drawingData.Raster.IsArrangementRaster And (drawingData.Orientation = eOrientation.Widthwise) Then

                Dim fMinDistWall As Double = If(Double.IsNaN(drawingData.Raster.MinimumDistanceToWallInY.Value), 0, drawingData.Raster.MinimumDistanceToWallInY.Value) * ratio
                Dim StartAbstY As Integer = CInt((drawingData.Y1 - If(Double.IsNaN(drawingData.Raster.OffsetY.Value), 0, drawingData.Raster.OffsetY.Value) - drawingData.CalcOutletSizeInY / 2) / drawingData.Raster.SizeY.Value)
                Dim chkZweit As Integer = If(Double.IsNaN(drawingData.A), 0, CInt((drawingData.A - drawingData.CalcOutletSizeInY) / drawingData.Raster.SizeY.Value))
                Dim iLinesBack As Integer = StartAbstY + (drawingData.DiffusersInLength - 1) * (chkZweit + 1)
                Dim j As Integer = -1

                fX = np.X + fOffsetX
                Y2 = fX + CDbl(drawingData.Raster.CellsInX) * fRasterX
                y1d = np.Y + fOffsetY
                fY = y1d

                Do
                    g.DrawLine(pen, CSng(fX), CSng(y1d), CSng(Y2), CSng(fY))

                    j += 1
                    If j < StartAbstY Then
                        y1d = y1d + fRasterY
                    ElseIf j = StartAbstY Then
                        y1d = y1d + fObjectSizeY
                    ElseIf chkZweit = 0 Then
                        y1d = y1d + fRasterY
                    ElseIf j > iLinesBack Then
                        y1d = y1d + fRasterY
                    Else
                        If (j - StartAbstY) Mod (chkZweit + 1) = 0 Then
                            y1d = y1d + fObjectSizeY
                        Else
                            y1d = y1d + fRasterY
                        End If
                    End If

                    ' fLastY ends as the y of the last horizontal line drawn and bounds the
                    ' vertical lines below. This loop stops as soon as y passes its limit, with no
                    ' tolerance.
                    fLastY = fY
                    fY = y1d

                Loop Until y1d > np.Y + fObjY - fMinDistWall
            End If

            If Not drawingData.Raster Is Nothing Then
                ' Regular horizontal lines are drawn for plain rasters and for lengthwise or
                ' undefined arrangement rasters; for widthwise arrangements, the gapped lines
                ' above take their place.
                If (drawingData.Raster.Type <> eRaster.NoRaster) AndAlso ((Not drawingData.Raster.IsArrangementRaster) Or (drawingData.Raster.IsArrangementRaster And ((drawingData.Orientation = eOrientation.Lengthwise) Or (drawingData.Orientation = eOrientation.Undefined)))) Then

                    ' Horizontal lines stop short of the top wall by the minimum wall distance (0
                    ' if NaN) plus the width of all channels in y.
                    Dim RasWandAbst As Double = ((If(Double.IsNaN(drawingData.Raster.MinimumDistanceToWallInY.Value), 0, drawingData.Raster.MinimumDistanceToWallInY.Value) + drawingData.Raster.ChannelsInY * drawingData.Raster.ChannelWidthInY) * ratio)

                    fX = np.X + fOffsetX
                    Y2 = fLastX
                    y1d = np.Y + fOffsetY
                    fY = y1d

                    ' Do…Loop Until always draws the first line at the offset, even if it already
                    ' lies past the limit.
                    Do

                        g.DrawLine(pen, CSng(fX), CSng(y1d), CSng(Y2), CSng(fY))

                        y1d = y1d + fRasterY
                        fY = y1d

                    Loop Until y1d > np.Y + fObjY - RasWandAbst

                End If
            End If


            If Not drawingData.Raster Is Nothing Then
                ' Regular vertical lines are drawn for plain rasters and for widthwise or
                ' undefined arrangement rasters; each runs from the offset up to fLastY.
                If (drawingData.Raster.Type <> eRaster.NoRaster) AndAlso ((Not drawingData.Raster.IsArrangementRaster) Or (drawingData.Raster.IsArrangementRaster And ((drawingData.Orientation = eOrientation.Widthwise) Or (drawingData.Orientation = eOrientation.Undefined)))) Then

                    ' Vertical lines stop short of the right wall by the minimum wall distance in
                    ' x plus the width of all channels in x.
                    Dim RasWandAbst As Double = ((If(Double.IsNaN(drawingData.Raster.MinimumDistanceToWallInX.Value), 0, drawingData.Raster.MinimumDistanceToWallInX.Value) + drawingData.Raster.ChannelsInX * drawingData.Raster.ChannelWidthInX) * ratio)

                    fX = np.X + fOffsetX
                    Y2 = fX
                    y1d = np.Y + fOffsetY
                    fY = fLastY

                    Do

                        g.DrawLine(pen, CSng(fX), CSng(y1d), CSng(Y2), CSng(fY))

                        fX = fX + fRasterX
                        Y2 = fX

                    Loop Until fX > np.X + fObjX - RasWandAbst

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' The values are compass angles in degrees, but DrawArrow uses them only as Select Case keys.
    ''' </summary>
    Public Enum ArrowDirection As Integer
        North = 0
        East = 90
        South = 180
        West = 270
    End Enum

    ''' <summary>
    ''' Side of the measured segment on which the extension lines and the dimension line are placed.
    ''' </summary>
    Public Enum eDimensioning As Integer
        Upper
        Under
        Right
        Left
    End Enum

    ''' <summary>
    ''' Fills a narrow triangle with its tip at (x,y) and its base ArrowSize away, half the base
    ''' being ArrowSize·sin 15°, about 3.9 px for size 15. In the flipped space, North puts the base
    ''' at larger y, so the tip points down in the picture; South points up, East toward +x and West
    ''' toward −x.
    ''' </summary>
    Private Sub DrawArrow(g As Graphics, x As Double, y As Double, ArrowSize As Double, Angle As ArrowDirection)
        Dim pPoints(3) As PointF
        Dim fAngle As Double = 15

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        pPoints(0) = New PointF(CSng(x), CSng(y))

        Select Case Angle
            Case ArrowDirection.North
                pPoints(1) = New PointF(CSng(x + ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))), CSng(y + ArrowSize))
                pPoints(2) = New PointF(CSng(x - ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))), CSng(y + ArrowSize))
            Case ArrowDirection.East
                pPoints(1) = New PointF(CSng(x - ArrowSize), CSng(y + ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))))
                pPoints(2) = New PointF(CSng(x - ArrowSize), CSng(y - ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))))
            Case ArrowDirection.South
                pPoints(1) = New PointF(CSng(x + ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))), CSng(y - ArrowSize))
                pPoints(2) = New PointF(CSng(x - ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))), CSng(y - ArrowSize))
            Case ArrowDirection.West
                pPoints(1) = New PointF(CSng(x + ArrowSize), CSng(y + ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))))
                pPoints(2) = New PointF(CSng(x + ArrowSize), CSng(y - ArrowSize * CSng(Math.Sin(Math.PI / 180 * fAngle))))
        End Select

        ' The fourth point repeats the tip to close the polygon.
        pPoints(3) = New PointF(CSng(x), CSng(y))

        g.FillPolygon(Brushes.Black, pPoints)

        ' Smoothing is reset to Default, not to whatever mode the caller had before.
        g.SmoothingMode = Drawing2D.SmoothingMode.Default

    End Sub

    Private Sub DrawDimensioning(g As Graphics, x1 As Double, y1 As Double, x2 As Double, y2 As Double, location As eDimensioning, fDist As Double, sText As String, picFont As Font, rl As String)

        Dim stringFormat As StringFormat = New System.Drawing.StringFormat()

        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center
        Dim thinPen As Pen = New Pen(Color.Black, 1)
        thinPen.DashStyle = DashStyle.Solid
        Dim greyPen As Pen = New Pen(Color.Black, 1)
        greyPen.DashStyle = DashStyle.Solid
        Dim fMul As Double

        Dim fTextCenterWidht, fTextCenterHeight As Double
        Dim FontBounds As RectangleF

        ' fMul sends the extension lines toward +y (Upper) or +x (Right), or the opposite way for
        ' Under and Left.
        Select Case location
            Case eDimensioning.Upper, eDimensioning.Right
                fMul = 1
            Case eDimensioning.Under, eDimensioning.Left
                fMul = -1

        End Select

        Select Case location
            Case eDimensioning.Upper, eDimensioning.Under

                ' For a horizontal measure, the dimension line uses y1 at both ends, so both
                ' points are expected at the same height.
                g.DrawLine(greyPen, CSng(x1), CSng(y1), CSng(x1), CSng(y1 + fMul * fDist))
                g.DrawLine(greyPen, CSng(x2), CSng(y2), CSng(x2), CSng(y2 + fMul * fDist))

                Dim textsize As SizeF = g.MeasureString(sText, picFont)

                If textsize.Width < (Math.Abs(x2 - x1) - 30) Then  'Ausstellmaß

                    ' Example: Upper with fDist 50 from y1=450 gives extension lines up to 500 and
                    ' the dimension line at 490, with arrows pointing outward to x1 and x2.
                    g.DrawLine(thinPen, CSng(x1), CSng(y1 + fMul * (fDist - 10)), CSng(x2), CSng(y1 + fMul * (fDist - 10)))
                    DrawArrow(g, x1, y1 + fMul * (fDist - 10), 15, ArrowDirection.West)
                    DrawArrow(g, x2, y1 + fMul * (fDist - 10), 15, ArrowDirection.East)

                    ' Centers the measured text box between x1 and x2, with its origin one text
                    ' height above the line; after the local flip the box extends down to the
                    ' line, so upright text sits just above it.
                    fTextCenterWidht = x1 + (x2 - x1 - textsize.Width) / 2
                    fTextCenterHeight = y1 + fMul * (fDist - 10) + textsize.Height

                    g.TranslateTransform(CSng(fTextCenterWidht), CSng(fTextCenterHeight))
                    g.ScaleTransform(1, -1)

                    FontBounds = New RectangleF(0, 0, textsize.Width, textsize.Height)

                    g.DrawString(sText, picFont, Brushes.Black, FontBounds, stringFormat)

                    ' Undoing in reverse order returns the shared Graphics to the flipped room
                    ' transform.
                    g.ScaleTransform(1, -1)
                    g.TranslateTransform(CSng((-1) * fTextCenterWidht), CSng((-1) * fTextCenterHeight))

                Else
                    'Hinweismaß

                    g.DrawLine(thinPen, CSng(x1), CSng(y1 + fMul * (fDist - 10)), CSng(x1 - 30), CSng(y1 + fMul * (fDist - 10)))
                    ' Outside case: 30 px stubs beyond both ends, arrows outside pointing inward,
                    ' and the text beside the stub on the rl side, 3 px higher than in the inside
                    ' case.
                    g.DrawLine(thinPen, CSng(x2), CSng(y1 + fMul * (fDist - 10)), CSng(x2 + 30), CSng(y1 + fMul * (fDist - 10)))
                    DrawArrow(g, x1, y1 + fMul * (fDist - 10), 15, ArrowDirection.East)
                    DrawArrow(g, x2, y1 + fMul * (fDist - 10), 15, ArrowDirection.West)

                    If rl = "R" Then
                        fTextCenterWidht = x2 + 15
                    End If

                    If rl = "L" Then
                        fTextCenterWidht = x1 - textsize.Width
                    End If

                    fTextCenterHeight = y1 + fMul * (fDist - 10) + textsize.Height + 3

                    g.TranslateTransform(CSng(fTextCenterWidht), CSng(fTextCenterHeight))
                    g.ScaleTransform(1, -1)

                    FontBounds = New RectangleF(0, 0, textsize.Width, textsize.Height)

                    g.DrawString(sText, picFont, Brushes.Black, FontBounds, stringFormat)

                    g.ScaleTransform(1, -1)
                    g.TranslateTransform(CSng((-1) * fTextCenterWidht), CSng((-1) * fTextCenterHeight))

                End If


            ' A vertical measure uses the same scheme rotated; the dimension line x is taken from
            ' x1 and x2 separately.
            Case eDimensioning.Left, eDimensioning.Right

                g.DrawLine(greyPen, CSng(x1), CSng(y1), CSng(x1 + fMul * fDist), CSng(y1))
                g.DrawLine(greyPen, CSng(x2), CSng(y2), CSng(x2 + fMul * fDist), CSng(y2))

                Dim textsize As SizeF = g.MeasureString(sText, picFont)

                If textsize.Width < (Math.Abs(y2 - y1) - 30) Then  'Ausstellmaß

                    g.DrawLine(thinPen, CSng(x1 + fMul * (fDist - 10)), CSng(y1), CSng(x2 + fMul * (fDist - 10)), CSng(y2))
                    DrawArrow(g, x1 + fMul * (fDist - 10), y1, 15, ArrowDirection.North)
                    DrawArrow(g, x2 + fMul * (fDist - 10), y2, 15, ArrowDirection.South)

                    ' Rotating by 90° before unflipping runs the text along the dimension line;
                    ' its length is centered between y1 and y2, and the box is shifted one text
                    ' height left of the line.
                    fTextCenterHeight = y1 + (y2 - y1 - textsize.Width) / 2
                    fTextCenterWidht = x1 + fMul * (fDist - 10) - textsize.Height

                    g.TranslateTransform(CSng(fTextCenterWidht), CSng(fTextCenterHeight))
                    g.RotateTransform(90)
                    g.ScaleTransform(1, -1)

                    FontBounds = New RectangleF(0, 0, textsize.Width, textsize.Height)

                    g.DrawString(sText, picFont, Brushes.Black, FontBounds, stringFormat)

                    g.ScaleTransform(1, -1)
                    g.RotateTransform(-90)
                    g.TranslateTransform(CSng((-1) * fTextCenterWidht), CSng((-1) * fTextCenterHeight))

                Else  'Hinweismaß

                    ' Outside case: 30 px stubs below y1 and above y2, arrows pointing inward
                    ' (South at y1, North at y2), and text above y2 for "R" or below y1 for "L",
                    ' where the rotated text's width extends along y.
                    g.DrawLine(thinPen, CSng(x1 + fMul * (fDist - 10)), CSng(y1), CSng(x2 + fMul * (fDist - 10)), CSng(y1 - 30))
                    g.DrawLine(thinPen, CSng(x1 + fMul * (fDist - 10)), CSng(y2), CSng(x2 + fMul * (fDist - 10)), CSng(y2 + 30))
                    DrawArrow(g, x1 + fMul * (fDist - 10), y1, 15, ArrowDirection.South)
                    DrawArrow(g, x1 + fMul * (fDist - 10), y2, 15, ArrowDirection.North)

                    If rl = "R" Then
                        fTextCenterHeight = y2 + 15
                    End If

                    If rl = "L" Then
                        fTextCenterHeight = y1 - 15 - textsize.Width
                    End If

                    fTextCenterWidht = x1 + fMul * (fDist - 10) - textsize.Height

                    g.TranslateTransform(CSng(fTextCenterWidht), CSng(fTextCenterHeight))
                    g.RotateTransform(90)
                    g.ScaleTransform(1, -1)

                    FontBounds = New RectangleF(0, 0, textsize.Width, textsize.Height)

                    g.DrawString(sText, picFont, Brushes.Black, FontBounds, stringFormat)

                    g.ScaleTransform(1, -1)
                    g.RotateTransform(-90)
                    g.TranslateTransform(CSng((-1) * fTextCenterWidht), CSng((-1) * fTextCenterHeight))

                End If


        End Select

    End Sub

    ''' <summary>
    ''' Draws one upright line of text whose box has its lower-left corner at (x,y) in the flipped
    ''' space: the origin is moved one text height up, the flip is undone locally, and both steps
    ''' are reversed afterwards.
    ''' </summary>
    Private Sub DrawText(g As Graphics, x As Double, y As Double, sText As String, picFont As Font)

        Dim stringFormat As StringFormat = New StringFormat()
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center
        Dim thinPen As Pen = New Pen(Color.Black, 1)
        thinPen.DashStyle = DashStyle.Solid
        Dim fTextCenterWidht, fTextCenterHeight As Double
        Dim FontBounds As RectangleF

        Dim textsize As SizeF = g.MeasureString(sText, picFont)

        fTextCenterWidht = x
        fTextCenterHeight = y + textsize.Height

        g.TranslateTransform(CSng(fTextCenterWidht), CSng(fTextCenterHeight))
        g.ScaleTransform(1, -1)

        FontBounds = New RectangleF(0, 0, textsize.Width, textsize.Height)

        g.DrawString(sText, picFont, Brushes.Black, FontBounds, stringFormat)

        g.ScaleTransform(1, -1)
        g.TranslateTransform(CSng((-1) * fTextCenterWidht), CSng((-1) * fTextCenterHeight))

    End Sub

    ''' <summary>
    ''' Measures the full room width along the top edge and the full length along the right edge.
    ''' Values are multiplied by the mm unit factor and formatted with the mm format of the current
    ''' unit settings; with bWithoutNumbers, str stays empty and the label is only the translated
    ''' symbol.
    ''' </summary>
    Private Sub DrawRoomDimensions(g As Graphics, pen As Pen, picFont As Font, picWidth As Integer, picHeight As Integer, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData, bForceDetail As Boolean, bWithoutNumbers As Boolean)

        Dim str As String = String.Empty
        Dim fObjX, fObjY As Double
        Dim x1, x2, y1, y2 As Double
        Dim fUnits As clsUnits

        Dim ts = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()

        fUnits = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        fObjX = CDbl(drawingData.Width) * ratio
        fObjY = CDbl(drawingData.Length) * ratio

        'oberes Maß
        x1 = np.X
        ' In the flipped space, np.Y + fObjY is the room's top edge.
        y1 = np.Y + fObjY
        x2 = np.X + fObjX
        y2 = np.Y + fObjY

        If Not bWithoutNumbers Then
            str = "=" & ((drawingData.Width * fUnits.Factor(clsUnits.eUnit.mm))).ToString(fUnits.Format(clsUnits.eUnit.mm))
        End If

        DrawDimensioning(g, x1, y1, x2, y2, eDimensioning.Upper, CSng(IIf(bForceDetail OrElse picHeight > PicHeightMin, ZoomButtonHeight, 30)), String.Format(ts.Translate("w{0}"), str), picFont, "R")

        'rechtes Maß
        x1 = np.X + fObjX
        y1 = np.Y
        x2 = np.X + fObjX
        y2 = np.Y + fObjY

        If Not bWithoutNumbers Then
            str = "=" & (drawingData.Length * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
        End If

        DrawDimensioning(g, x1, y1, x2, y2, eDimensioning.Right, CSng(IIf(bForceDetail OrElse picHeight > PicHeightMin, ZoomButtonHeight, 30)), String.Format(ts.Translate("l{0}"), str), picFont, "R")

    End Sub

    ''' <summary>
    ''' Only writes the raster cell sizes as text in the lower-left corner, and only when
    ''' showRasterInfo is set and both sizes are positive; no dimension lines are drawn here.
    ''' </summary>
    Private Sub DrawRasterDimensions(g As Graphics, pen As Pen, picFont As Font, picWidth As Integer, picHeight As Integer, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData, bForceDetail As Boolean, bWithoutNumbers As Boolean, showRasterInfo As Boolean)

        Dim fUnits As clsUnits

        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim ts = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        fUnits = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        If drawingData.Raster IsNot Nothing AndAlso drawingData.Raster.SizeX.Value > 0 AndAlso drawingData.Raster.SizeY.Value > 0 Then

            If showRasterInfo Then

                Dim strHead = ts.Translate("Raster size")
                Dim strX = ts.Translate("Raster in X") & " = " & fUnits.valueWithUnitsToString(drawingData.Raster.SizeX.Value, clsUnits.eUnit.mm, " ")
                Dim strY = ts.Translate("Raster in Y") & " = " & fUnits.valueWithUnitsToString(drawingData.Raster.SizeY.Value, clsUnits.eUnit.mm, " ")
                Dim size As SizeF = g.MeasureString(strX, picFont)

                ' Because y grows upward, the lines stack bottom to top: the Y size at 5 px, the X
                ' size one text height above it, then the underlined heading, so the block reads
                ' heading, X, Y from the top.
                DrawText(g, 10, 5, strY, picFont)
                DrawText(g, 10, 5 + size.Height, strX, picFont)
                DrawText(g, 10, 5 + (2 * size.Height), strHead, New Font(picFont, FontStyle.Underline))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws the spacing between outlets, the showcase markers and, in detailed pictures, the
    ''' distances X1, X2, Y1 and Y2 from the walls. Nothing is drawn when either outlet count is 0.
    ''' </summary>
    Private Sub DrawOutletDimensions(g As Graphics, pen As Pen, picFont As Font, picWidth As Integer, picHeight As Integer, np As Point, ratio As Double, drawingData As OutletArrangementDrawingData, bForceDetail As Boolean, bWithoutNumbers As Boolean)

        Dim ts = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim fUnits As clsUnits

        fUnits = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        If drawingData.DiffusersInLength = 0 Or drawingData.DiffusersInWidth = 0 Then
            Exit Sub
        End If

        Dim str As String = String.Empty

        Dim fObjX, fObjY As Double
        Dim fDistY, fDistX As Double
        Dim fOutletSizeX, fOutletSizeY As Double
        Dim fX1, fY1, fX2, fY2, fX As Double


        fObjX = CDbl(drawingData.Width) * ratio
        fObjY = CDbl(drawingData.Length) * ratio

        fDistY = CSng(IIf(Double.IsNaN(drawingData.A), 0, CSng(drawingData.A))) * ratio
        fDistX = CSng(IIf(Double.IsNaN(drawingData.B), 0, CSng(drawingData.B))) * ratio

        ' A continuous slot has no separate extent along its run for these dimensions, so the
        ' outlet size along that axis is taken as 0.
        If drawingData.OutletType = eOutletType.Slot And drawingData.SlotType = eSlotType.Continuous And drawingData.Orientation = eOrientation.Widthwise Then
            fOutletSizeX = 0
        Else
            fOutletSizeX = drawingData.CalcOutletSizeInX * ratio
        End If

        If drawingData.OutletType = eOutletType.Slot And drawingData.SlotType = eSlotType.Continuous And drawingData.Orientation = eOrientation.Lengthwise Then
            fOutletSizeY = 0
        Else
            fOutletSizeY = drawingData.CalcOutletSizeInY * ratio
        End If

        fX1 = CDbl(drawingData.X1) * ratio
        fY1 = CDbl(drawingData.Y1) * ratio
        fX = CDbl(drawingData.X1) * ratio
        fX2 = CDbl(drawingData.X2) * ratio
        fY1 = CDbl(drawingData.Y1) * ratio
        fY2 = CDbl(drawingData.Y2) * ratio

        'X-Kordinate

        If drawingData.OutletType <> eOutletType.Slot Or drawingData.SlotType <> eSlotType.Continuous Or (drawingData.Orientation = eOrientation.Lengthwise And (Double.IsNaN(drawingData.B) = False) And (drawingData.B > 0)) Then

            ' Spacing B is measured between the last two columns, only for non-continuous outlets
            ' or for lengthwise continuous slots with a positive B. Example: three columns with
            ' B=40 px measure from X1+40 to X1+80; with one column, the pair is the first outlet
            ' and one spacing to its left.
            Dim x1d, x2d, y1d, y2d, fDist As Double
            x1d = np.X + fX + CInt((drawingData.DiffusersInWidth - 2) * fDistX)
            y1d = np.Y + fY1 + fOutletSizeY
            x2d = np.X + fX + fDistX + CInt((drawingData.DiffusersInWidth - 2) * fDistX)
            y2d = np.Y + fY1 + fOutletSizeY
            fDist = fY1 + fOutletSizeY + CSng(IIf((picHeight > PicHeightMin), ZoomButtonHeight, 30))

            If Not bWithoutNumbers Then

                ' In showcase mode with an arrangement raster, the label is the gap between
                ' outlets plus the symbol X, because the outlet size is marked separately as X.
                If drawingData.IsShowCaseOnly And drawingData.Raster.IsArrangementRaster Then
                    str = "=" & ((drawingData.B - drawingData.CalcOutletSizeInX) * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm)) & " + X"
                Else
                    str = "=" & (drawingData.B * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
                End If

            End If

            Dim strSymbol As String

            ' Continuous lengthwise slots label this x spacing A; all other outlets label it B.
            If drawingData.SlotType = eSlotType.Continuous AndAlso drawingData.Orientation = eOrientation.Lengthwise Then
                strSymbol = String.Format(ts.Translate("A{0}"), str)
            Else
                strSymbol = String.Format(ts.Translate("B{0}"), str)
            End If

            DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Under, fDist, strSymbol, picFont, "R")

        End If
        'Y-Kordinate

        If drawingData.OutletType <> eOutletType.Slot Or drawingData.SlotType <> eSlotType.Continuous Or (drawingData.Orientation = eOrientation.Widthwise And (Double.IsNaN(drawingData.A) = False) And (drawingData.A > 0)) Then

            ' Spacing A is measured between the last two rows, left of the room, at X1 plus the
            ' outlet width, only for non-continuous outlets or for widthwise continuous slots with
            ' a positive A.
            Dim x1d, x2d, y1d, y2d, fDist As Double
            x1d = np.X + fX + fOutletSizeX
            y1d = np.Y + fY1 + CInt((drawingData.DiffusersInLength - 2) * fDistY)
            x2d = np.X + fX + fOutletSizeX
            y2d = np.Y + fY1 + CInt((drawingData.DiffusersInLength - 1) * fDistY)
            fDist = fX + fOutletSizeX + CSng(IIf((picHeight > PicHeightMin), ZoomButtonHeight, 30))

            If Not bWithoutNumbers Then

                If drawingData.IsShowCaseOnly And drawingData.Raster.IsArrangementRaster Then
                    str = "=" & ((drawingData.A - drawingData.CalcOutletSizeInY) * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm)) & " + X"
                Else
                    str = "=" & (drawingData.A * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
                End If

            End If

            DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Left, fDist, String.Format(ts.Translate("A{0}"), str), picFont, "R")

        End If

        ' The showcase marker X spans the outlet of the last row (widthwise) or the last column
        ' (lengthwise). With fDist 0 there are no extension lines, and the dimension line lands 10
        ' px from the points: right of them for Left, above them for Under.
        If drawingData.IsShowCaseOnly And drawingData.Raster.IsArrangementRaster And drawingData.Orientation = eOrientation.Widthwise Then

            Dim x1d, x2d, y1d, y2d, fDist As Double

            x1d = np.X + fX
            y1d = np.Y + fY1 - fOutletSizeY / 2 + CInt((drawingData.DiffusersInLength - 1) * fDistY)
            x2d = np.X + fX
            y2d = np.Y + fY1 + fOutletSizeY / 2 + CInt((drawingData.DiffusersInLength - 1) * fDistY)

            fDist = 0
            DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Left, fDist, ts.Translate("X"), picFont, "R")

        ElseIf drawingData.IsShowCaseOnly And drawingData.Raster.IsArrangementRaster And drawingData.Orientation = eOrientation.Lengthwise Then

            Dim x1d, x2d, y1d, y2d, fDist As Double

            x1d = np.X + fX - fOutletSizeX / 2 + CInt((drawingData.DiffusersInWidth - 1) * fDistX)
            y1d = np.Y + fY1
            x2d = np.X + fX + fOutletSizeX / 2 + CInt((drawingData.DiffusersInWidth - 1) * fDistX)
            y2d = np.Y + fY1

            fDist = 0
            DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Under, fDist, ts.Translate("X"), picFont, "R")


        End If

        'Restmaße
        If bForceDetail OrElse (picHeight > PicHeightMin) Then

            'x1-Kordinate aufbringen-------

            If drawingData.X1 > 0 Then

                ' X1 runs from the left wall to X1, drawn above the room: the extension lines
                ' start Y2 plus one outlet height below the top wall and end 30 px above it.
                Dim x1d, x2d, y1d, y2d, fDist As Double

                x1d = np.X
                y1d = np.Y + fObjY - (fY2 + fOutletSizeY)
                x2d = np.X + fX1
                y2d = np.Y + fObjY - (fY2 + fOutletSizeY)
                fDist = fY2 + 30 + fOutletSizeY

                If Not bWithoutNumbers Then
                    str = "=" & (drawingData.X1 * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
                End If

                ' Drawn only when the whole measure lies in the left half of the picture.
                If Math.Max(x1d, x2d) < picWidth / 2 Then
                    DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Upper, fDist, String.Format(ts.Translate("X1{0}"), str), picFont, "R")
                End If
            End If

            'x2-Kordinate aufbringen-------

            If drawingData.X2 > 0 Then


                Dim x1d, x2d, y1d, y2d, fDist As Double
                ' X2 runs from X2 before the right wall to the wall itself, at the same height as
                ' X1, with its label placed to the left.
                x1d = np.X + fObjX - fX2
                y1d = np.Y + fObjY - (fY2 + fOutletSizeY)
                x2d = np.X + fObjX
                y2d = np.Y + fObjY - (fY2 + fOutletSizeY)
                fDist = fY2 + fOutletSizeY + 30

                If Not bWithoutNumbers Then
                    str = "=" & (drawingData.X2 * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
                End If

                DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Upper, fDist, String.Format(ts.Translate("X2{0}"), str), picFont, "L")
            End If

            'y1-Kordinate aufbringen------- 

            If drawingData.Y1 > 0 Then

                Dim x1d, x2d, y1d, y2d, fDist As Double

                x1d = np.X + fObjX - (fX2 + fOutletSizeX)
                y1d = np.Y
                x2d = np.X + fObjX - (fX2 + fOutletSizeX)
                y2d = np.Y + fY1
                fDist = fX2 + fOutletSizeX + 30

                If Not bWithoutNumbers Then
                    str = "=" & (drawingData.Y1 * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
                End If
                DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Right, fDist, String.Format(ts.Translate("Y1{0}"), str), picFont, "R")

            End If

            'y2-Kordinate aufbringen-------

            If drawingData.Y2 > 0 Then

                ' Y2 runs down from the top wall, with its label placed below through "L".
                Dim x1d, x2d, y1d, y2d, fDist As Double
                x1d = np.X + fObjX - (fX2 + fOutletSizeX)
                y1d = np.Y + fObjY - fY2
                x2d = np.X + fObjX - (fX2 + fOutletSizeX)
                y2d = np.Y + fObjY
                fDist = fX2 + fOutletSizeX + 30

                If Not bWithoutNumbers Then
                    str = "=" & (drawingData.Y2 * fUnits.Factor(clsUnits.eUnit.mm)).ToString(fUnits.Format(clsUnits.eUnit.mm))
                End If
                DrawDimensioning(g, x1d, y1d, x2d, y2d, eDimensioning.Right, fDist, String.Format(ts.Translate("Y2{0}"), str), picFont, "L")

            End If


        End If

    End Sub

    ''' <summary>
    ''' Stretches the image to fill the given rectangle.
    ''' </summary>
    Private Sub DrawImage(g As Graphics, image As Image, range As Rectangle)
        g.DrawImage(image, range)
    End Sub

End Module
