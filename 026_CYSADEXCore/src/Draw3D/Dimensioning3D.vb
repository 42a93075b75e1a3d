' Draws a dimension annotation for the distance between two 3D points, offset by a spacing vector.
' The drawing has two extension lines, a dimension line ended by arrowheads or chain circles, and
' the rounded length as rotated text. Draw runs four private steps in a fixed order. The first
' step recomputes the private fields at the end of the class from the current points, font and the
' parent's Scaling2D, and the later steps read those fields. Sizes given in pixels are divided by
' Scaling2D. Three IShape3D members (Edges, GetPoint, OrientationVector) throw instead of
' returning data.
Imports System.Math
Imports SkiaSharp

Namespace Draw3D
	Public Class Dimensioning3D
		Implements IShape3D

		Private _parent As IModel3D
		Private _name As String
		Public PointO As Point3D
		Public PointZ As Point3D
		Public Spacing As Point3D
		Private _zindex As Single

		Private _labelSideStep As TextSideStep
		Private _isPartOfChain As Boolean
		Private _typeface As SkiaSharp.SKTypeface
		Private _font As SKFont

		''' <summary>
		''' None has the same underlying value as Right, so the two cannot be told apart. Middle is
		''' never tested, so it follows the non-Left branches below.
		''' </summary>
		Public Enum TextSideStep
			Right
			Left
			Middle
			None = Right
		End Enum

		''' <summary>
		''' The stored points come from Clone on the arguments, and Transform later acts on these
		''' stored points. The font is kept only as a template: its family and size feed the
		''' per-draw font.
		''' </summary>
		Public Sub New(ByVal parent As IModel3D, ByVal oPoint As Point3D, ByVal zPoint As Point3D, ByVal spaceVector As Point3D, textFont As SKFont, Optional ByVal name As String = Nothing, Optional sidestep As TextSideStep = TextSideStep.Right, Optional ByVal isPartOfChain As Boolean = False)

			_parent = parent
			_labelSideStep = sidestep
			_isPartOfChain = isPartOfChain
			_font = textFont
			PointO = oPoint.Clone
			PointZ = zPoint.Clone
			Spacing = spaceVector.Clone

			' Only unnamed instances consume a counter value, so the first one is named
			' "Dimensioning3D 1".
			If (name Is Nothing) Then
				_dimensionCounter += 1
				_name = $"Dimensioning3D {_dimensionCounter}"
			Else
				_name = name
			End If

			_zindex = 0

		End Sub

		''' <summary>
		''' Shared by every instance for the whole process. Named instances never advance it.
		''' </summary>
		Private Shared _dimensionCounter As Integer = 0

		' Funktionsbeschreibung: Liefert das Model das die Dimensionslinie anzeigt.
		Public ReadOnly Property Parent As IModel3D Implements IShape3D.Parent
			Get
				Return _parent
			End Get
		End Property


		''' <summary>
		''' The order matters. The calculation step must run first because the others read its
		''' fields. The arcs run before the text because, when the text goes outside, they move
		''' _midPointOfText.
		''' </summary>
		Public Sub Draw(ByVal g As SkiaSharp.SKCanvas) Implements IShape3D.Draw

			CalculateDimensionDrawingValues(g)

			DrawDimensionLines(g)
			' Draw arcs and markers and numeric value at the end of each dimension line.
			DrawDimensionArcs(g)

			DrawDimensionText(g)

		End Sub



		''' <summary>
		''' The typeface and font are rebuilt on every draw, and the previous ones are disposed, so
		''' the text keeps its screen size as Scaling2D changes. Example: template size 12 at
		''' Scaling2D 2 gives 6.
		''' </summary>
		Private Sub CalculateDimensionDrawingValues(ByVal g As SkiaSharp.SKCanvas)

			Dim _fontsize As Single = _font.Size / Parent.Scaling2D
			_textFont?.Dispose()
			_typeface?.Dispose()
			_typeface = SKTypeface.FromFamilyName(_font.Typeface.FamilyName, SKFontStyle.Normal)
			_textFont = New SKFont(_typeface, _fontsize, 1, 0)
			' At Scaling2D 2 these become 2.5, 5 and 2.5 model units.
			_geometryToDimensionGap = 5 / Parent.Scaling2D
			_dimensionLineOverlap = 10 / Parent.Scaling2D
			_chainCircleDiameter = 5 / Parent.Scaling2D

			' Orients the vector so its X component is never negative: the point with larger X is
			' the head, and when X is equal the result is PointO − PointZ.
			If (PointO.X < PointZ.X) Then
				_vector = PointZ - PointO
			Else
				_vector = PointO - PointZ
			End If

			_normalicedSpacing = Point3D.Normalize(Spacing)

			Dim length = _vector.Length
			' "{0:0}" rounds to a whole number, so a length of 123.6 is shown as 124.
			Dim stringToPrint As String = String.Format("{0:0}", length)
			Using paint As SkiaSharp.SKPaint = New SkiaSharp.SKPaint() With {.TextSize = _textFont.Size, .Typeface = _typeface}
				Me._textWidth = paint.MeasureText(stringToPrint)
			End Using

			_drawTextOutside = False
			_drawArrowOutside = False

			'posotion of Text and arrows decided:
			'If the text is longer than the drawn length of the dimensioning Line -> arrows outside and if this is longer than diameter of the circle at each side of dim line-> text outside
			If Me._textWidth > System.Math.Sqrt((_vector.X) ^ 2 + (_vector.Y) ^ 2) - 400 * System.Math.Sqrt(_normalicedSpacing.X ^ 2 + _normalicedSpacing.Y ^ 2) Then
				_drawArrowOutside = True
				If Me._textWidth > System.Math.Sqrt((_vector.X) ^ 2 + (_vector.Y) ^ 2) * System.Math.Sqrt(_normalicedSpacing.X ^ 2 + _normalicedSpacing.Y ^ 2) Then _drawTextOutside = True
			End If

			' Default text position is the middle of the offset dimension line, projected to XY.
			Dim lpoint As SKPoint = (Point3D.MidPoint(PointO, PointZ) + Me.Spacing).PointFInXY
			_midPointOfText = New SKPoint(lpoint.X, lpoint.Y)

		End Sub

		''' <summary>
		''' Each extension line starts one gap away from its measured point along the spacing
		''' direction. It ends one overlap past the dimension line. Example: at Scaling2D 1 with
		''' spacing (0,40,0) it runs from y+5 to y+50.
		''' </summary>
		Private Sub DrawDimensionLines(ByVal g As SKCanvas)
			Dim baseP As SKPoint = (PointO + Spacing + (_normalicedSpacing * _dimensionLineOverlap)).PointFInXY
			Dim endP As SKPoint = (PointZ + Spacing + (_normalicedSpacing * _dimensionLineOverlap)).PointFInXY
			Dim startP As SKPoint = (PointO + (_normalicedSpacing * _geometryToDimensionGap)).PointFInXY
			Dim stopP As SKPoint = (PointZ + (_normalicedSpacing * _geometryToDimensionGap)).PointFInXY

			Dim linePen As New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Gray, .StrokeWidth = 1, .IsAntialias = True}
			g.DrawLine(startP, baseP, linePen)
			g.DrawLine(stopP, endP, linePen)
			linePen.Dispose()
		End Sub

		Private Sub DrawDimensionText(ByVal g As SKCanvas)

			Dim length = _vector.Length
			Dim stringToPrint As String = String.Format("{0:0}", length)


			' When the points differ only in Z the XY length is 0, and the angle falls back to 0
			' instead of dividing by zero.
			Dim divider As Double = Sqrt((_vector.X) ^ 2 + (_vector.Y) ^ 2)
			Dim angle As Integer
			If divider = 0 Then
				angle = 0
			Else
				' Asin yields −π/2..π/2, and since _vector.X ≥ 0 the sign of Y alone sets the
				' tilt. Example: vector (3,4) gives Asin(0.8) ≈ 0.927 before Utils.Angle is
				' applied.
				angle = CInt(Utils.Angle(CSng(Math.Asin(_vector.Y / divider))))
			End If

			' A NaN midpoint skips the label entirely instead of drawing at an invalid position.
			If Not Single.IsNaN(_midPointOfText.X) AndAlso Not Single.IsNaN(_midPointOfText.Y) Then
				Utils.DrawText(g, stringToPrint, _textFont, SkiaSharp.SKColors.Black, _midPointOfText, angle, SkiaSharp.SKColors.White)
			End If

		End Sub

		' Funktionsbeschreibung: Zeichnet die Endmarkierung des einens Bemassungsliniensegments.
		Private Sub DrawDimensionArcs(ByVal g As SKCanvas)
			' Calculation of the dimension line endings an drawing
			Dim startPoint As SKPoint = Me.PointO.PointFInXY
			Dim endPoint As SKPoint = Me.PointZ.PointFInXY
			Dim midPointLine As SKPoint = (Point3D.MidPoint(PointO, PointZ) + Me.Spacing).PointFInXY

			Dim startPointLine As SKPoint = (PointO + Me.Spacing).PointFInXY
			Dim endPointLine As SKPoint = (PointZ + Me.Spacing).PointFInXY


			' Each head spans from its start angle to start + 2·arrowAngle, so it is centred on
			' the line direction with arrowAngle on each side.
			Dim arrowAngle As Single = Utils.Radian(8)
			' Equal X means a vertical line, so π/2 is used instead of dividing by zero. Atan
			' otherwise loses the direction, which the branch below restores.
			Dim endAngleStart As Single = (Math.PI / 2)
			If (endPoint.X <> startPoint.X) Then
				endAngleStart = Math.Atan((endPoint.Y - startPoint.Y) / (endPoint.X - startPoint.X))
			End If

			Dim startAngleStart, startAngleEnd As Single
			' The two ends point half a turn apart; which end takes the extra half turn depends on
			' the direction from start to end.
			If (endPoint.X > startPoint.X) OrElse (endPoint.X = startPoint.X AndAlso endPoint.Y >= startPoint.Y) Then
				startAngleStart = endAngleStart - arrowAngle
				startAngleEnd = startAngleStart + CSng(Math.PI)
			Else
				startAngleEnd = endAngleStart - arrowAngle
				startAngleStart = startAngleEnd + CSng(Math.PI)
			End If

			' Turning both heads half a turn puts their wings on the far side of each end.
			' Example: start (0,0) and end (10,0) give a start head centred on 0, with wings
			' inside. After the flip it is centred on π, pointing away from the segment.
			If _drawArrowOutside Then
				startAngleStart = startAngleStart + CSng(Math.PI)
				startAngleEnd = startAngleEnd + CSng(Math.PI)
			End If

			' arrowSize is how far the outside line extends past each end, and arrowRadius is the
			' wing length; both are given in pixels.
			Dim arrowSize As Single = 25 / Parent.Scaling2D
			Dim arrowRadius As Single = 20 / Parent.Scaling2D

			' Calculation of the position of the arrow ends.
			Dim normalized = Point3D.Normalize(Me.PointZ - Me.PointO)
			Dim baseP As SKPoint = (PointO + Spacing - (normalized * arrowSize)).PointFInXY
			Dim endP As SKPoint = (PointZ + Spacing + (normalized * arrowSize)).PointFInXY

			Dim startA1 As SKPoint = New SKPoint(CSng(Math.Cos(startAngleStart) * arrowRadius) + startPointLine.X, CSng(Math.Sin(startAngleStart) * arrowRadius) + startPointLine.Y)
			Dim startA2 As SKPoint = New SKPoint(CSng(Math.Cos(startAngleStart + 2 * arrowAngle) * arrowRadius) + startPointLine.X, CSng(Math.Sin(startAngleStart + 2 * arrowAngle) * arrowRadius) + startPointLine.Y)
			Dim endA3 As SKPoint = New SKPoint(CSng(Math.Cos(startAngleEnd) * arrowRadius) + endPointLine.X, CSng(Math.Sin(startAngleEnd) * arrowRadius) + endPointLine.Y)
			Dim endA4 As SKPoint = New SKPoint(CSng(Math.Cos(startAngleEnd + 2 * arrowAngle) * arrowRadius) + endPointLine.X, CSng(Math.Sin(startAngleEnd + 2 * arrowAngle) * arrowRadius) + endPointLine.Y)

			Dim penSolid As New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Gray, .StrokeWidth = 1, .IsAntialias = True}
			Dim brushArrowOutline As New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Gray, .Style = SKPaintStyle.Stroke, .StrokeWidth = 1, .IsAntialias = True}
			Dim brushArrowFilling As New SkiaSharp.SKPaint() With {.Color = SkiaSharp.SKColors.Gray, .Style = SkiaSharp.SKPaintStyle.Fill, .IsAntialias = True}

			If _drawArrowOutside Then
				' The text centre moves half the text width further outward, so the label begins
				' where the outer line ends. Left puts it past the PointO end, and any other value
				' puts it past the PointZ end.
				If _drawTextOutside Then
					If _labelSideStep = TextSideStep.Left Then
						_midPointOfText.X = baseP.X + CSng(System.Math.Cos(startAngleStart) * _textWidth / 2)
						_midPointOfText.Y = baseP.Y + CSng(System.Math.Sin(startAngleStart) * _textWidth / 2)
					Else
						_midPointOfText.X = endP.X - CSng(System.Math.Cos(startAngleStart) * _textWidth / 2)
						_midPointOfText.Y = endP.Y - CSng(System.Math.Sin(startAngleStart) * _textWidth / 2)
					End If

				End If

				' In a chain, only the side named by the label setting gets its outer line, and
				' Middle gets neither. Outside a chain, both are drawn.
				If Not _isPartOfChain OrElse _labelSideStep = TextSideStep.Left Then g.DrawLine(startPointLine, baseP, penSolid)
				If Not _isPartOfChain OrElse _labelSideStep = TextSideStep.Right Then g.DrawLine(endPointLine, endP, penSolid)
			Else
				' With arrows inside, the dimension line is drawn as two halves meeting at the
				' default text midpoint.
				g.DrawLine(startPointLine, midPointLine, penSolid)
				g.DrawLine(midPointLine, endPointLine, penSolid)
			End If

			' In a chain with outside arrows, the end opposite the label side gets a small filled
			' circle instead of an arrowhead: Right puts it at the start and Left at the end.
			If _drawArrowOutside AndAlso _isPartOfChain AndAlso _labelSideStep = TextSideStep.Right Then
				g.DrawOval(startPointLine.X, startPointLine.Y, _chainCircleDiameter / 2, _chainCircleDiameter / 2, brushArrowOutline)
				g.DrawOval(startPointLine.X, startPointLine.Y, _chainCircleDiameter / 2, _chainCircleDiameter / 2, brushArrowFilling)
			Else
				g.DrawLine(startPointLine, startA1, penSolid)
				g.DrawLine(startPointLine, startA2, penSolid)

				DrawFilledPolygon(brushArrowFilling, g, startPointLine, startA1, startA2)
			End If

			If _drawArrowOutside AndAlso _isPartOfChain AndAlso _labelSideStep = TextSideStep.Left Then
				g.DrawOval(endPointLine.X, endPointLine.Y, _chainCircleDiameter / 2, _chainCircleDiameter / 2, brushArrowOutline)
				FillEllipse(brushArrowFilling, g, endPointLine.X - _chainCircleDiameter / 2, endPointLine.Y - _chainCircleDiameter / 2, _chainCircleDiameter, _chainCircleDiameter)
			Else
				g.DrawLine(endPointLine, endA3, penSolid)
				g.DrawLine(endPointLine, endA4, penSolid)

				DrawFilledPolygon(brushArrowFilling, g, endPointLine, endA3, endA4)
			End If

			penSolid.Dispose()
			brushArrowOutline.Dispose()
			brushArrowFilling.Dispose()

		End Sub

		''' <summary>
		''' The path is closed and drawn with the given paint, so callers pass a Fill-style paint to
		''' get a solid head.
		''' </summary>
		Private Sub DrawFilledPolygon(ByVal color As SKPaint, g As SKCanvas, point1 As SKPoint, point2 As SKPoint, point3 As SKPoint)
			Using path As New SKPath
				path.MoveTo(point1)
				path.LineTo(point2)
				path.LineTo(point3)
				path.Close()

				g.DrawPath(path, color)
			End Using

		End Sub


		''' <summary>
		''' Converts a top-left corner and size into the rectangle that DrawOval expects.
		''' </summary>
		Private Sub FillEllipse(ByVal color As SKPaint, g As SKCanvas, x As Single, y As Single, width As Single, height As Single)
			g.DrawOval(New SKRect(x, y, x + width, y + height), color)
		End Sub


		Public ReadOnly Property MidPoint As Point3D Implements IShape3D.MidPoint
			Get
				Return CoordinateSystem.Point3D.MidPoint(PointO, PointZ)
			End Get
		End Property


		Public ReadOnly Property Name As String Implements IShape3D.Name
			Get
				Return _name
			End Get
		End Property

		Public Function Outline2D() As SkiaSharp.SKRect Implements IShape3D.Outline2D
			Dim ret As SKRect

			'Little simplified outline only used for clipping. Arrow end is unknown. So we just take the values   *1.3
			Dim startPointLine As SKPoint = PointO.PointFInXY
			Dim endPointLine As SKPoint = PointZ.PointFInXY

			' Example: endpoints (0,0) and (100,0) with spacing (0,30,0) give left 0, right 100,
			' top −39 and bottom 39.
			Dim left As Single = Math.Min(startPointLine.X, endPointLine.X) - Math.Abs(Spacing.X) * 1.3F
			Dim right As Single = Math.Max(startPointLine.X, endPointLine.X) + Math.Abs(Spacing.X) * 1.3F
			Dim top As Single = Math.Min(startPointLine.Y, endPointLine.Y) - Math.Abs(Spacing.Y) * 1.3F
			Dim bottom As Single = Math.Max(startPointLine.Y, endPointLine.Y) + Math.Abs(Spacing.Y) * 1.3F

			ret = New SkiaSharp.SKRect(left, top, right, bottom)

			Return ret
		End Function

		''' <summary>
		''' Spacing goes through the same transformation as the two points, and the next Draw
		''' rebuilds every derived field from the results.
		''' </summary>
		Public Sub Transform(ByVal transformation As Matrix3D) Implements IShape3D.Transform
			Me.PointO.Transform(transformation)
			Me.PointZ.Transform(transformation)
			Me.Spacing.Transform(transformation)
		End Sub

		''' <summary>
		''' Starts at 0; this class only stores it and never uses it while drawing.
		''' </summary>
		Public Property ZIndex As Single Implements IShape3D.ZIndex
			Get
				Return _zindex
			End Get
			Set(ByVal Value As Single)
				_zindex = Value
			End Set
		End Property

		''' <summary>
		''' Callers holding an IShape3D must check ShapeType before reading this, GetPoint or
		''' OrientationVector.
		''' </summary>
		Public ReadOnly Property Edges As List(Of Edge3D) Implements IShape3D.Edges
			Get
				Throw New Exception("Should not be called")
			End Get
		End Property

		Public Function GetPoint(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Point3D Implements IShape3D.GetPoint
			Throw New Exception("Should not be called")
		End Function

		Public ReadOnly Property OrientationVector As Point3D Implements IShape3D.OrientationVector
			Get
				Throw New Exception("Should not be called")
			End Get
		End Property

		''' <summary>
		''' A new list is built on each call, and it includes Spacing even though Spacing is an
		''' offset rather than a position.
		''' </summary>
		Public ReadOnly Property Points As List(Of Point3D) Implements IShape3D.Points
			Get
				Dim ret As New List(Of Point3D)
				ret.Add(Me.PointO)
				ret.Add(Me.PointZ)
				ret.Add(Me.Spacing)
				Return ret
			End Get
		End Property

		Public ReadOnly Property ShapeType As ShapeType Implements IShape3D.ShapeType
			Get
				Return Draw3D.ShapeType.Dimensioning
			End Get
		End Property

		''' <summary>
		''' These are recomputed at the start of every Draw and hold values from the last draw
		''' between calls. DrawDimensionArcs may also overwrite _midPointOfText.
		''' </summary>
		Private _normalicedSpacing As Point3D
		Private _drawArrowOutside As Boolean = False
		Private _drawTextOutside As Boolean = False
		Private _geometryToDimensionGap As Single = 0
		Private _dimensionLineOverlap As Single = 0
		Private _chainCircleDiameter As Single
		Private _vector As Point3D
		Private _textFont As SKFont
		Private _textWidth As Single
		Private _midPointOfText As SKPoint
	End Class
End Namespace
