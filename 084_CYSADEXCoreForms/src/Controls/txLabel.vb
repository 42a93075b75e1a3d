' Owner-drawn WinForms label that paints its own text and can show smaller, lowered segments
' marked by backslashes, as in H\2\O. The constructor sets the height from the screen DPI and
' turns on user painting with double buffering. The Paint handler fills the background and draws
' the text, then sets the control's width to the measured text width unless the control is docked
' top, bottom or fill. TextAlign here only feeds the painting code.
Imports System.Drawing.Drawing2D

Namespace Controls

  <System.ComponentModel.ToolboxItem(False)>
  Public Class txLabel
    Inherits System.Windows.Forms.Label

    Private _Alignment As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft

    ''' <summary>
    ''' Hides the base property; the stored value is read only by the Paint handler.
    ''' </summary>
    Public Property TextAlign() As System.Drawing.ContentAlignment
      Set(ByVal value As System.Drawing.ContentAlignment)
        Me._Alignment = value
      End Set
      Get
        Return Me._Alignment
      End Get
    End Property


    Public Sub New()
      MyBase.New()

      Me.ResizeRedraw = False '** Prevents control to Repaint on resize. 
      Me._ClipboundsF.Width = 0
      Me._Clipbounds.Width = 0
      ' Graphics.FromHwnd needs the window handle, so the handle is created here. At 96 DPI the
      ' height is 23; at any other DPI it is 20.
      Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(Me.Handle)
        Select Case g.DpiX
          Case 96.0F
            Me.Height = 23
          Case 120.0F
            Me.Height = 20
          Case Else
            Me.Height = 20
        End Select
      End Using
      Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
      Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
      Me.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, True)
    End Sub
    Private _ClipboundsF As System.Drawing.RectangleF
    Private _Clipbounds As System.Drawing.Rectangle

    Private Sub myLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
      Dim g As System.Drawing.Graphics = e.Graphics
      Dim myText As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
      Dim mystrSizeF As System.Drawing.SizeF
      Dim sf As New System.Drawing.StringFormat()
      sf.Alignment = StringAlignment.Near
      Dim BackColorBrush As New SolidBrush(myText.BackColor)
      Dim textColor As System.Drawing.Color
      If Me.Enabled Then
        textColor = myText.ForeColor
      Else
        textColor = System.Drawing.Color.Gray
      End If
      Dim textBrush As New SolidBrush(textColor)

      ' The clip size is kept as the largest seen so far, so the background fill and the text
      ' rectangle never shrink between paints.
      Me._ClipboundsF.Width = Math.Max(Me._ClipboundsF.Width, g.ClipBounds.Width)
      Me._ClipboundsF.Height = Math.Max(Me._ClipboundsF.Height, g.ClipBounds.Height)
      Me._Clipbounds.Width = CType(Math.Max(Me._ClipboundsF.Width, g.ClipBounds.Width), Integer)
      Me._Clipbounds.Height = CType(Math.Max(Me._ClipboundsF.Height, g.ClipBounds.Height), Integer)
      Dim fnt(1) As System.Drawing.Font
      ' The full-size font is for even segments and a font two points smaller is for odd ones;
      ' both are disposed at the end of the handler.
      fnt(0) = New System.Drawing.Font(myText.Font.Name, myText.Font.Size)
      fnt(1) = New System.Drawing.Font(myText.Font.Name, myText.Font.Size - 2)

      Select Case Me._Alignment
        Case System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.BottomLeft
          sf.Alignment = StringAlignment.Near
          sf.LineAlignment = StringAlignment.Near
        Case System.Drawing.ContentAlignment.MiddleLeft
          sf.Alignment = StringAlignment.Near
          sf.LineAlignment = StringAlignment.Center
        Case System.Drawing.ContentAlignment.MiddleCenter
          sf.Alignment = StringAlignment.Center
          sf.LineAlignment = StringAlignment.Center
        Case Else
          sf.Alignment = StringAlignment.Near
          sf.LineAlignment = StringAlignment.Near
      End Select

      g.FillRectangle(BackColorBrush, Me._ClipboundsF)


      ' Any backslash switches to segment drawing. Each line is split on backslashes,
      ' even-position segments use the normal font and odd ones the small font drawn lower, so
      ' H\2\O draws H, a small 2, then O.
      If myText.Text.IndexOf("\"c) > -1 Then
        Dim ary As Array
        Dim texts() As String = myText.Text.Split(System.Environment.NewLine)
        Dim l, j As Integer
        Dim strWidth() As Single
        Dim top As Single, center As Integer
        Dim x, x2 As Single
        Dim y As Single
        For l = 0 To texts.Length - 1
          ' The appended backslash guarantees at least two segments, so bwText(1) exists for the
          ' height measurement below.
          ary = (CStr(texts(l) & "\")).Split("\")
          Dim bwText(ary.Length - 1) As String
          ReDim strWidth(ary.Length - 1)
          mystrSizeF.Width = 0
          Dim strHeight(1) As Single
          For j = 0 To ary.Length - 1
            bwText(j) = CStr(ary.GetValue(j))
            If j Mod 2 = 0 Then
              strWidth(j) = g.MeasureString(bwText(j), fnt(0)).Width
            Else
              strWidth(j) = g.MeasureString(bwText(j), fnt(1)).Width
            End If
            mystrSizeF.Width = mystrSizeF.Width + strWidth(j)
          Next j
          If strHeight(0) = 0 And strHeight(1) = 0 Then
            strHeight(0) = g.MeasureString(bwText(0), fnt(0)).Height
            strHeight(1) = g.MeasureString(bwText(1), fnt(1)).Height
          End If
          top = strHeight(0) * l
          center = 4 * l
          y = (center + top) / 2 + 1

          ' Only centered and left alignments set x. For any other alignment x keeps its previous
          ' value, which starts at 0.
          Select Case Me._Alignment
            Case System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.BottomCenter
              x = (myText.Width - mystrSizeF.Width) / 2
            Case System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.MiddleLeft, System.Drawing.ContentAlignment.BottomLeft
              x = 0
          End Select
          g.DrawString(bwText(0), fnt(0), textBrush, x, 0 + center)
          x2 = x + strWidth(0)
          ' x2 advances by each measured width minus 3 after a small segment and minus 10 after a
          ' normal one. Small segments are drawn 3 pixels and normal ones 6 pixels left of x2.
          For j = 1 To ary.Length - 1
            If j Mod 2 = 0 Then
              g.DrawString(bwText(j), fnt(0), textBrush, x2 - 6, y)
              x2 = x2 - 10 + strWidth(j)
            Else
              g.DrawString(bwText(j), fnt(1), textBrush, x2 - 3, y + 6)
              x2 = x2 - 3 + strWidth(j)
            End If
          Next j
          Me.AutoSize = True
        Next l
      Else
        ' Without backslashes the whole text is drawn once inside the clip rectangle with the
        ' chosen alignment.
        g.DrawString(myText.Text, myText.Font, textBrush, Me._ClipboundsF, sf)
      End If
      mystrSizeF = Me._ClipboundsF.Size

      ' The width is measured on the text with backslashes removed, in the normal font, within the
      ' stored clip size.
      mystrSizeF = g.MeasureString(myText.Text.Replace("\", ""), myText.Font, mystrSizeF, sf, myText.Text.Length + 1, 1)
      ' Only controls that docking does not stretch take the measured width.
      Select Case Me.Dock
        Case System.Windows.Forms.DockStyle.None, System.Windows.Forms.DockStyle.Left, System.Windows.Forms.DockStyle.Right
          Me.Width = CType(mystrSizeF.Width, Integer)
        Case System.Windows.Forms.DockStyle.Top, System.Windows.Forms.DockStyle.Bottom, System.Windows.Forms.DockStyle.Fill
          Exit Select
        Case Else
          Exit Select
      End Select

      textBrush.Dispose()
      BackColorBrush.Dispose()
      fnt(0).Dispose()
      fnt(1).Dispose()
      sf.Dispose()
    End Sub


  End Class

End Namespace
