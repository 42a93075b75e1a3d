' Shows a formula-like label in which braces mark a base term followed by a script marker and a
' braced script, such as x{2}^{3}, drawn as nested WinForms labels inside an auto-sized panel.
' Setting Text splits the string into terms in UpdateLabels and gives each term to one
' LabelSubTerm. Sub-controls from earlier texts are reused by position, and any that are not
' filled stay hidden. Each LabelSubTerm splits its term again into prefix, base, superscript,
' subscript and suffix labels. FitLabel runs on every client size change, picks one of the
' registered alternative texts by measured width and assigns it through Text, so AllowedTexts must
' be filled before sizing has any effect.
Imports CYSADEX.Core.Settings

Namespace Controls
  <System.ComponentModel.ToolboxItem(False)>
  Public Class LabelFormula
    Inherits System.Windows.Forms.UserControl


#Region "Properties"

    ''' <summary>
    ''' Keys for the alternative texts held in AllowedTexts; Undefined is only the initial TextMode,
    ''' before FitLabel has chosen a mode.
    ''' </summary>
    Public Enum eTextMode
      Undefined = -1
      Formula = 0
      Full
      Cut
    End Enum

    ''' <summary>
    ''' Reads or stores one alternative text by mode. Reading a mode that was never stored throws
    ''' from the dictionary, and storing replaces any earlier text for that mode. Stored texts only
    ''' appear once FitLabel picks them.
    ''' </summary>
    Default Public Property AllowedTexts(ByVal key As eTextMode) As String
      Get
        Return Me._AllowedTexts(key)
      End Get
      Set(ByVal value As String)
        Me._AllowedTexts(key) = value
      End Set
    End Property
    Public Overrides Property Text() As String
      Get
        Return Me._Text
      End Get
      Set(ByVal value As String)
        ' Every sub-control is hidden first. UpdateLabels then makes visible only the ones it
        ' fills, so terms left over from a longer previous text disappear.
        Dim ctl As Object
        For Each ctl In Me._Control.Controls
          CType(ctl, System.Windows.Forms.Control).Visible = False
        Next
        Me.UpdateLabels(value)
        Me._Text = value
        ' For centered alignments the panel is docked left to read its auto-sized width, then
        ' undocked and offset by half the free space. For example, a 200-pixel control with an
        ' 80-pixel panel gives Left = 60.
        Select Case Me._Alignment
          Case System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.BottomCenter
            Me._Control.Dock = System.Windows.Forms.DockStyle.Left
            Dim left As Integer = Me._Control.Width
            Me._Control.Dock = System.Windows.Forms.DockStyle.None
            Me._Control.Left = (Me.Width - left) \ 2
        End Select
      End Set
    End Property
    Public Property TextAlign() As System.Drawing.ContentAlignment
      Get
        Return Me._Alignment
      End Get
      Set(ByVal value As System.Drawing.ContentAlignment)
        Me._Alignment = value
        ' Left and right alignments dock the panel to that side. Centered ones leave it undocked
        ' so the Text setter can position it by hand.
        Select Case value
          Case System.Drawing.ContentAlignment.TopLeft, System.Drawing.ContentAlignment.MiddleLeft, System.Drawing.ContentAlignment.BottomLeft
            Me._Control.Dock = System.Windows.Forms.DockStyle.Left
          Case System.Drawing.ContentAlignment.TopRight, System.Drawing.ContentAlignment.MiddleRight, System.Drawing.ContentAlignment.BottomRight
            Me._Control.Dock = System.Windows.Forms.DockStyle.Right
          Case Else
            Me._Control.Dock = System.Windows.Forms.DockStyle.None
        End Select
      End Set
    End Property
    Public ReadOnly Property TextMode() As eTextMode
      Get
        Return Me._TextMode
      End Get
    End Property

#End Region


#Region "Public Methods"

    Public Sub New()
      MyBase.New()


      ' The panel hosts the LabelSubTerm controls. AutoSize makes its width follow their combined
      ' width, and the centering in Text relies on that.
      With Me._Control
        .Parent = Me
        .Margin = New Padding(0, 0, 0, 0)
        .Padding = New Padding(0, 0, 0, 0)
        .Dock = System.Windows.Forms.DockStyle.Left
        .AutoSize = True
        .BringToFront()
      End With
      Me.TabStop = False

      Me.Height = 23

    End Sub

    ''' <summary>
    ''' Chooses which alternative text to show for the current width, measuring each text with its
    ''' braces removed.
    ''' </summary>
    Public Sub FitLabel()
      Dim nMinWidth As Integer = System.Int32.MaxValue
      If Me._AllowedTexts Is Nothing = False And Me._AllowedTexts.Count > 0 Then
        Dim w As Integer
        ' The first pass finds the narrowest text; on equal widths the later entry in enumeration
        ' order wins because of the <= test.
        For Each de As KeyValuePair(Of eTextMode, String) In Me._AllowedTexts
          w = System.Windows.Forms.TextRenderer.MeasureText(de.Value.Replace("{", "").Replace("}", ""), Me.Font).Width
          If w <= nMinWidth Then
            Me._TextMode = de.Key
            nMinWidth = w
          End If
        Next
        ' The second pass accepts any text that fits the inner width less two pixels. No width is
        ' below the minimum, so the last fitting entry in enumeration order is kept, and if none
        ' fits the narrowest stays chosen. For example, widths Formula 40, Full 120, Cut 70,
        ' enumerated in that order, in a 100-pixel control pick Cut.
        For Each de As KeyValuePair(Of eTextMode, String) In Me._AllowedTexts
          w = System.Windows.Forms.TextRenderer.MeasureText(de.Value.Replace("{", "").Replace("}", ""), Me.Font).Width
          If w <= Me.Width - Me.Padding.Left - Me.Padding.Right - 2 Then
            If w >= nMinWidth Then
              Me._TextMode = de.Key
            End If
          End If
        Next
        If Me._AllowedTexts.ContainsKey(Me._TextMode) = True Then
          ' Text is only reassigned when it differs ordinally, so a resize that keeps the same
          ' mode does not rebuild the sub-labels.
          If System.String.CompareOrdinal(Me.Text, Me.AllowedTexts(Me.TextMode)) <> 0 Then
            Me.Text = Me.AllowedTexts(Me.TextMode)
          End If
        End If
      End If
    End Sub

#End Region


#Region "Private Methods"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' LabelSubTerm attaches these to its inner labels, so clicks and mouse-ups on them raise the
    ''' events of this control.
    ''' </summary>
    Private Sub Me_Click(ByVal Sender As Object, ByVal e As EventArgs)
      Me.OnClick(e)
    End Sub

    Private Sub Me_MouseUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      Me.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Recursively consumes sText one term per call. A term is the text up to and including the
    ''' second closing brace (base group plus script group), or, when no open brace precedes the
    ''' first closing brace, the text up to that closing brace or to the end. Each term goes to the
    ''' sub-label at nLabelIndex. For example, "x{2}^{3} + y" yields "x{2}^{3}" and then " + y", and
    ''' recursion stops once the rest is empty.
    ''' </summary>
    Private Sub UpdateLabels(ByVal sText As String, Optional ByVal nLabelIndex As Integer = 0)
      Dim i, j As Integer
      Dim s As String
      Dim mylabel As LabelSubTerm = Nothing


      If System.String.IsNullOrEmpty(sText) = False Then

        ' Existing sub-controls are reused by position; a new LabelSubTerm is created only when
        ' that index is missing.
        If Me._Control.Controls.Count > nLabelIndex Then
          mylabel = TryCast(Me._Control.Controls.Item(nLabelIndex), LabelSubTerm)
        End If

        If mylabel Is Nothing Then
          mylabel = New LabelSubTerm(Me)
          With mylabel
            .AutoSize = True
            .Dock = System.Windows.Forms.DockStyle.Left
            .TabStop = False
            .Padding = New Padding(0, 0, 0, 0)
            .Margin = New Padding(0, 0, 0, 0)
            .BringToFront()
          End With

          Me._Control.Controls.Add(mylabel)
        End If
        ' Bringing each filled term to the front means later terms are docked to the right of
        ' earlier ones.
        mylabel.Visible = True
        mylabel.BringToFront()

        i = sText.IndexOf("{"c)
        j = sText.IndexOf("}"c)

        If j > i Then
          s = sText.Substring(0, j + 1)
          sText = sText.Substring(j + 1)
          i = sText.IndexOf("{"c)
          j = sText.IndexOf("}"c)
          s = s & sText.Substring(0, j + 1)
          mylabel.Text = s
        Else
          If j = -1 Then
            j = sText.Length - 1
          End If
          mylabel.Text = sText.Substring(0, j + 1)

        End If
        sText = sText.Substring(j + 1)

        UpdateLabels(sText, nLabelIndex + 1)
      End If
    End Sub

    ''' <summary>
    ''' Refits the chosen text whenever the client area changes size.
    ''' </summary>
    Private Sub Me_ClientSizeChanged() Handles MyBase.ClientSizeChanged
      Me.FitLabel()
    End Sub

#End Region


#Region "Private Classes"

    ''' <summary>
    ''' Renders one term as five labels: index 0 prefix, 1 base, 2 superscript, 3 subscript, 4
    ''' suffix. Only label 0 is docked; the others are placed by coordinates taken from neighbouring
    ''' labels.
    ''' </summary>
    Private Class LabelSubTerm
      Inherits System.Windows.Forms.UserControl

#Region "declarations"

      Private _Parent As LabelFormula
      Private _Text As String
      Private _lblText(4) As System.Windows.Forms.Label

#End Region

#Region "properties"

      Public Overrides Property Text() As String
        Get
          Return Me._Text
        End Get
        Set(ByVal value As String)
          Me._Text = value
          Me.UpdateLabels()
        End Set
      End Property

#End Region

#Region "Public Methods"

      Public Sub New(ByVal parent As LabelFormula)
        MyBase.New()


        Me._Parent = parent

        Me.TabStop = False
        Me.Dock = System.Windows.Forms.DockStyle.Top

        Dim iLabel As Integer
        For iLabel = 0 To Me._lblText.GetUpperBound(0)
          Me._lblText(iLabel) = New System.Windows.Forms.Label
          With Me._lblText(iLabel)
            .Parent = Me
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            If iLabel = 0 Then
              .Dock = System.Windows.Forms.DockStyle.Left
              .BringToFront()
            End If
            .Margin = New Padding(0, 0, 0, 0)
            .Padding = New Padding(0, 0, 0, 0)
            .AutoSize = True
          End With
          ' Inner labels forward their events to the owning LabelFormula, and Dispose removes
          ' these handlers again.
          AddHandler Me._lblText(iLabel).MouseUp, AddressOf Me._Parent.Me_MouseUp
          AddHandler Me._lblText(iLabel).Click, AddressOf Me._Parent.Me_Click
        Next

      End Sub

#End Region

#Region "Public Methods"

      Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim i As Integer
        For i = 0 To Me._lblText.GetUpperBound(0)
          ' Each label is released inside its own Try, so one failing disposal does not stop the
          ' loop.
          Try
            RemoveHandler Me._lblText(i).MouseUp, AddressOf Me._Parent.Me_MouseUp
            RemoveHandler Me._lblText(i).Click, AddressOf Me._Parent.Me_Click
            Me._lblText(i).Dispose()
          Catch ex As Exception
            'Do nothing
          End Try
          Me._lblText(i) = Nothing
        Next
        Me._Parent = Nothing
        MyBase.Dispose(disposing)
      End Sub

#End Region

#Region "Private Methods"

      ''' <summary>
      ''' Parses prefix{base}marker{script}suffix. The marker ^ shows the script as a superscript, _
      ''' as a subscript, and - expects sub|sup separated by a bar. For example, "x{2}-{i|3}" shows
      ''' x, base 2, subscript i and superscript 3. Text with no open brace before a closing brace
      ''' goes wholly into label 0.
      ''' </summary>
      Private Sub UpdateLabels()
        Dim i, j As Integer
        Dim s As String = Me._Text
        i = s.IndexOf(bracketOpen)
        j = s.IndexOf(bracketClose)
        Dim iLabel As Integer
        ' Labels 1 to 4 start hidden so only the parts present in this term show.
        For iLabel = 1 To Me._lblText.GetUpperBound(0)
          Me._lblText(iLabel).Visible = False
        Next
        If j > i Then
          Dim rStr As String
          Dim lStr, cSet As String

          If i > 0 Then
            Me._lblText(0).Text = s.Substring(0, i)
          Else
            Me._lblText(0).Text = ""
          End If
          rStr = s.Substring(i + 1, j - i - 1)
          s = s.Substring(j + 1)
          i = s.IndexOf(bracketOpen)
          j = s.IndexOf(bracketClose)

          lStr = s.Substring(0, i)
          cSet = s.Substring(i + 1, j - i - 1)


          With Me._lblText(1)
            .Top = Me._lblText(0).Top
            .Left = Me._lblText(0).Right
            .Text = rStr
            .Visible = True
            .BringToFront()
          End With

          If lStr = superscript Or lStr = superSubscript Then
            With Me._lblText(2)
              ' The superscript sits one pixel above the base top and overlaps the base's right
              ' edge by two pixels.
              .Top = Me._lblText(1).Top - 1
              .Left = Me._lblText(1).Right - 2
              If lStr = superSubscript Then
                .Text = cSet.Split("|"c)(1)
              Else
                .Text = cSet
              End If
              .TextAlign = System.Drawing.ContentAlignment.TopLeft
              Dim oldSupFont As System.Drawing.Font = .Font
              ' Script fonts are 70 percent of the prefix font, so 10 pt gives 7 pt. The replaced
              ' font is disposed unless it is the prefix label's own font object.
              .Font = New System.Drawing.Font(Me._lblText(0).Font.FontFamily, Me._lblText(0).Font.Size - Me._lblText(0).Font.Size * 0.3F)
              If oldSupFont IsNot Me._lblText(0).Font Then oldSupFont.Dispose()
              .Margin = New Padding(0, 0, 0, 6)
              .Padding = New Padding(0, 0, 0, 6)
              .Visible = True
              .BringToFront()
            End With
          End If
          If lStr = subscript Or lStr = superSubscript Then
            With Me._lblText(3)
              .Text = cSet.Split("|"c)(0)
              .TextAlign = System.Drawing.ContentAlignment.TopLeft
              Dim oldSubFont As System.Drawing.Font = .Font
              .Font = New System.Drawing.Font(Me._lblText(0).Font.FontFamily, Me._lblText(0).Font.Size - Me._lblText(0).Font.Size * 0.3F)
              If oldSubFont IsNot Me._lblText(0).Font Then oldSubFont.Dispose()
              ' Bottom-aligns the subscript with the base label, one pixel lower, by subtracting
              ' its measured text height.
              .Top = Me._lblText(1).Bottom - System.Windows.Forms.TextRenderer.MeasureText(.Text, .Font).Height + 1
              .Left = Me._lblText(1).Right - 2
              .Visible = True
              .BringToFront()
            End With
          End If
          ' The suffix keeps the prefix's top and starts at label 2's right edge.
          With Me._lblText(4)
            .Top = Me._lblText(0).Top
            .Left = Me._lblText(2).Right
            .Text = s.Substring(j + 1)
            .Visible = True
            .BringToFront()
          End With
        Else
          Me._lblText(0).Text = Me._Text
        End If
      End Sub

#End Region


    End Class

#End Region


#Region "declarations"

    Private _Alignment As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.TopLeft

    ''' <summary>
    ''' Markers parsed by LabelSubTerm. With superSubscript, the script group holds the subscript
    ''' before the bar and the superscript after it.
    ''' </summary>
    Const bracketOpen As Char = "{"c
    Const bracketClose As Char = "}"c
    Const superscript As Char = "^"c
    Const superSubscript As Char = "-"c
    Const subscript As Char = "_"c

    Private _Text As String
    Private _AllowedTexts As New Dictionary(Of eTextMode, String)
    Private _Control As New System.Windows.Forms.Panel
    Private _TextMode As eTextMode = eTextMode.Undefined

#End Region

  End Class

End Namespace
