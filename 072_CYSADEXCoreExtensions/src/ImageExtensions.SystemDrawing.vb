' Draws one image scaled and centered onto another, and writes text onto an image inside margins
' at one of nine alignments. DrawOnCanvas gets its target rectangle from ZoomAndCenterInto, so the
' picture keeps its aspect ratio and sits inside the margin. The full WriteText overload measures
' the text, places a box of that size from the alignment, and draws it. Every shorter overload
' fills in defaults and forwards to that one. CoalesceImage picks the first image that is not
' Nothing.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices

Partial Public Module ImageExtensions

    <Extension>
    Public Function DrawOnCanvas(ByVal self As Image, ByVal canvas As Image, ByVal margin As Integer) As Image
        ' With no image to draw, the canvas comes back untouched; otherwise the canvas itself is
        ' drawn on and returned, not a copy.
        If self Is Nothing Then Return canvas

        Using g = Graphics.FromImage(canvas)
            g.CompositingQuality = CompositingQuality.HighQuality
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' A 200x100 image on a 300x300 canvas with margin 10 scales by min(280/200, 280/100) =
            ' 1.4 to 280x140, and is centered at ((300-280)/2, (300-140)/2) = (10, 80).
            g.DrawImage(self, self.Size.ZoomAndCenterInto(canvas.Size, margin))
            g.Save()
        End Using

        Return canvas
    End Function

    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font, align As ContentAlignment, margins As Margins, color As Color)
        Using g = Graphics.FromImage(self)

            ' The wrap width is the image width minus the side margins, so long text breaks into
            ' lines and sizeF.Height grows with them; every origin below is computed from this
            ' measured size.
            Dim sizeF = g.MeasureString(text, font, self.Width - margins.Left - margins.Right)
            Dim origin As New PointF
            Dim format = StringFormat.GenericDefault

            ' The vertical part of the alignment sets Y. A value outside the nine named alignments
            ' leaves the origin at 0,0.
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    origin.Y = margins.Top
                    format.LineAlignment = StringAlignment.Near

                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    ' Height 100, margins 4 and text 20 high gives Y = 4 + (100 - 4 - 4 - 20) / 2
                    ' = 40.
                    origin.Y = margins.Top + (self.Height - margins.Top - margins.Bottom - sizeF.Height) / 2
                    format.LineAlignment = StringAlignment.Center

                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    ' Height 100, text 20 high and bottom margin 4 give Y = 100 - 20 - 4 = 76.
                    origin.Y = self.Height - sizeF.Height - margins.Bottom
                    format.LineAlignment = StringAlignment.Far
            End Select

            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    origin.X = margins.Left
                    format.Alignment = StringAlignment.Near

                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    ' Width 200, side margins 4 and text 60 wide give X = 4 + (200 - 4 - 4 - 60) /
                    ' 2 = 70.
                    origin.X = margins.Left + (self.Width - margins.Left - margins.Right - sizeF.Width) / 2
                    format.Alignment = StringAlignment.Center

                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    ' Right alignment puts the text's right edge on the right margin: width 200,
                    ' text 60, margin 4 gives X = 136.
                    origin.X = self.Width - sizeF.Width - margins.Right
                    format.Alignment = StringAlignment.Far
            End Select

            g.CompositingQuality = CompositingQuality.HighQuality
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using brush As New SolidBrush(color)
                ' The layout box has exactly the measured size, so its position comes from the
                ' origin. The StringFormat alignment only arranges wrapped lines inside that box.
                g.DrawString(text, font, brush, New RectangleF(origin, sizeF), format)
            End Using
            g.Save()

        End Using
    End Sub

    ''' <summary>
    ''' The overloads below fill in missing arguments with 4-pixel margins on each side,
    ''' MiddleCenter, SystemFonts.DefaultFont or SystemColors.ControlText, and call the full
    ''' overload.
    ''' </summary>
    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font, align As ContentAlignment, color As Color)
        self.WriteText(text, font, align, New Margins(4, 4, 4, 4), color)
    End Sub
    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font, margins As Margins, color As Color)
        self.WriteText(text, font, ContentAlignment.MiddleCenter, margins, color)
    End Sub
    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font, color As Color)
        self.WriteText(text, font, ContentAlignment.MiddleCenter, New Margins(4, 4, 4, 4), color)
    End Sub
    <Extension>
    Public Sub WriteText(self As Image, text As String, color As Color)
        self.WriteText(text, SystemFonts.DefaultFont, ContentAlignment.MiddleCenter, New Margins(4, 4, 4, 4), color)
    End Sub
    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font, align As ContentAlignment)
        self.WriteText(text, font, align, New Margins(4, 4, 4, 4), SystemColors.ControlText)
    End Sub
    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font, margins As Margins)
        self.WriteText(text, font, ContentAlignment.MiddleCenter, margins, SystemColors.ControlText)
    End Sub

    <Extension>
    Public Sub WriteText(self As Image, text As String, font As Font)
        self.WriteText(text, font, ContentAlignment.MiddleCenter, New Margins(4, 4, 4, 4), SystemColors.ControlText)
    End Sub

    <Extension>
    Public Sub WriteText(self As Image, text As String)
        self.WriteText(text, SystemFonts.DefaultFont, ContentAlignment.MiddleCenter, New Margins(4, 4, 4, 4), SystemColors.ControlText)
    End Sub

    <Extension>
    Public Function CoalesceImage(first As Image, ParamArray others As Image()) As Image
        If first IsNot Nothing Then
            Return (first)
        End If

        ' Scans the others in order. The result is Nothing when every image is Nothing or none are
        ' given.
        Return (From x In others Where x IsNot Nothing).FirstOrDefault
    End Function

End Module
