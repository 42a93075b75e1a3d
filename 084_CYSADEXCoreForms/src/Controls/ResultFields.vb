' Shows a grid of result rows, each made of a title, a sign (initially "="), a value and a unit
' label, laid out in the four columns of a table panel that fills its parent. The constructor
' fixes the row count and an optional fixed row height. InitControls then builds the label arrays,
' the threshold arrays and the row styles, and every indexed property addresses all of these by
' row index. Callers set titles, signs, units and value text per row. Each change of a value
' label's text recolours it against that row's threshold, and RowVisible hides a row by collapsing
' its height.
#Region " Imports "


#End Region

Namespace Controls
  ''' <summary>
  ''' Hidden from the designer toolbox; both constructors require a row count.
  ''' </summary>
  <System.ComponentModel.ToolboxItem(False)> _
  Public Class ResultFields
    Inherits TableLayoutPanel

#Region " Constructors "

    ''' <summary>
    ''' A row height of 0 selects percentage rows that share the available height equally.
    ''' </summary>
    Public Sub New(ByVal nRowCount As Integer)
      Me.New(nRowCount, 0)
    End Sub
    ''' <summary>
    ''' m_RowHeight and RowCount must be set before InitControls, which reads both. RowCount is one
    ''' more than the requested rows because the last table row is an empty 0% filler. The first
    ''' column takes all width left over after the fixed 15, 50 and 45 pixel sign, value and unit
    ''' columns.
    ''' </summary>
    Public Sub New(ByVal nRowCount As Integer, ByVal nRowHeight As Integer)
      Me.m_RowHeight = nRowHeight
      SuspendLayout()

      Dock = DockStyle.Fill
      BringToFront()
      Me.ColumnCount = 4
      RowCount = nRowCount + 1

      Me.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
      Me.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 15))
      Me.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 50))
      Me.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 45))

      Me.InitControls()

      ResumeLayout()
    End Sub

#End Region

#Region " Member Fields "

    ''' <summary>
    ''' Each label array has one entry per visible row, indexed from 0, and that index is also the
    ''' table row it sits in.
    ''' </summary>
    Private _lblTitle As txLabel()
    Private _lblSign As DevExpress.XtraEditors.LabelControl()
    Private _lblValue As DevExpress.XtraEditors.LabelControl()
    Private _lblUnit As LabelUnit()
    Private m_TextAlignment As ContentAlignment
    Private m_RowHeight As Integer

    ''' <summary>
    ''' NegativeInfinity in m_ThresholdValue means the row has no threshold, so its value is drawn
    ''' black.
    ''' </summary>
    Private m_ThresholdValue() As Double
    Private m_ThresholdColor() As Color

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Default indexed property, so resultFields(i) = "..." sets the title of row i; an index
    ''' outside the rows throws.
    ''' </summary>
    Default Public WriteOnly Property Title(ByVal i As Integer) As String
      Set(ByVal Value As String)
        _lblTitle(i).Text = Value
      End Set
    End Property
    Public WriteOnly Property Sign(ByVal i As Integer) As String
      Set(ByVal Value As String)
        _lblSign(i).Text = Value
      End Set
    End Property
    ''' <summary>
    ''' Exposes the value label itself; setting its Text raises TextChanged and so runs
    ''' LabelValueChanged.
    ''' </summary>
    Public ReadOnly Property ValueLabel(ByVal i As Integer) As DevExpress.XtraEditors.LabelControl
      Get
        Return _lblValue(i)
      End Get
    End Property
    ''' <summary>
    ''' The height written must match the size type chosen in InitControls. With no fixed height it
    ''' is a percent: for example, 4 rows give RowCount 5 and 100 \ 4 = 25%. Otherwise it is the
    ''' pixel height, and 0 collapses the row either way.
    ''' </summary>
    Public WriteOnly Property RowVisible(ByVal i As Integer) As Boolean
      Set(ByVal Value As Boolean)
        With Me
          ._lblTitle(i).Visible = Value
          ._lblSign(i).Visible = Value
          ._lblValue(i).Visible = Value
          ._lblUnit(i).Visible = Value
          If m_RowHeight = 0 Then
            .RowStyles(i).Height = If(Value, 100 \ (.RowCount - 1), 0)
          Else
            .RowStyles(i).Height = If(Value, .m_RowHeight, 0)
          End If
        End With
      End Set
    End Property
    Public WriteOnly Property Unit(ByVal i As Integer) As Tools.Interchange.clsUnits.eUnit
      Set(ByVal Value As Tools.Interchange.clsUnits.eUnit)
        With Me
          ._lblUnit(i).Unit = Value
        End With
      End Set
    End Property
    Public Property TextAlignment() As ContentAlignment
      Get
        Return Me.m_TextAlignment
      End Get
      Set(ByVal Value As ContentAlignment)
        Me.m_TextAlignment = Value
        Dim i As Integer
        For i = 0 To Me._lblTitle.Length - 1
        Next
      End Set
    End Property

    ''' <summary>
    ''' Reading past the last row returns NegativeInfinity (no threshold) instead of throwing;
    ''' writing past it throws.
    ''' </summary>
    Public Property ThresholdValue(ByVal i As Integer) As Double
      Get
        If i > Me.m_ThresholdValue.GetUpperBound(0) Then
          Return Double.NegativeInfinity
        Else
          Return Me.m_ThresholdValue(i)
        End If
      End Get
      Set(ByVal value As Double)
        m_ThresholdValue(i) = value
      End Set
    End Property
    Public Property ThresholdColor(ByVal i As Integer) As Color
      Get
        Return Me.m_ThresholdColor(i)
      End Get
      Set(ByVal value As Color)
        m_ThresholdColor(i) = value
      End Set
    End Property

#End Region

#Region " Privare Methodes "

    ''' <summary>
    ''' Sizes all six arrays from RowCount - 1. With zero rows they are empty and neither row loop
    ''' runs, so the percent division below never divides by zero.
    ''' </summary>
    Private Sub InitControls()
      Dim i As Integer
      Dim _RowCount As Integer
      _RowCount = Me.RowCount - 1
      ReDim Me._lblTitle(_RowCount - 1)
      ReDim Me._lblSign(_RowCount - 1)
      ReDim Me._lblValue(_RowCount - 1)
      ReDim Me._lblUnit(_RowCount - 1)

      ReDim m_ThresholdValue(_RowCount - 1)
      ReDim m_ThresholdColor(_RowCount - 1)

      For i = 0 To _RowCount - 1
        Me._lblTitle(i) = New txLabel
        With Me._lblTitle(i)
          .Dock = DockStyle.Fill
          .BringToFront()
          .Margin = New Padding(1, 1, 1, 1)
          .TextAlign = ContentAlignment.MiddleLeft
          .TabStop = False
          ' Names and texts start as the control name until callers set them.
          .Name = "_lblTitle_" & i
          .Text = .Name
        End With

        Me._lblSign(i) = New DevExpress.XtraEditors.LabelControl
        With Me._lblSign(i)
          .Dock = DockStyle.Fill
          .BringToFront()
          .Margin = New Padding(1)
          .Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
          .Text = "="
          .Name = "_lblSign_" & i
        End With

        Me._lblValue(i) = New DevExpress.XtraEditors.LabelControl
        With Me._lblValue(i)
          .Dock = DockStyle.Fill
          .BringToFront()
          .Margin = New Padding(1)
          .Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
          .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
          .Name = "_lblValue_" & i
          .Text = .Name
          .Tag = i

          ' Defaults: no threshold, and a threshold colour equal to the label's own foreground
          ' colour.
          Me.ThresholdValue(i) = Double.NegativeInfinity
          Me.ThresholdColor(i) = Me._lblValue(i).ForeColor
          ' Attached after the initial Text is set, so that placeholder text does not pass through
          ' the recolouring.
          AddHandler Me._lblValue(i).TextChanged, AddressOf Me.LabelValueChanged
        End With

        Me._lblUnit(i) = New LabelUnit
        With Me._lblUnit(i)
          .Dock = DockStyle.Fill
          .BringToFront()
          .Margin = New Padding(1)
          .Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
          .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
          .Name = "_lblUnit_" & i
          .Unit = Tools.Interchange.clsUnits.eUnit.None
        End With
      Next

      For i = 0 To _RowCount - 1
        Me.Controls.Add(Me._lblTitle(i), 0, i)
        Me.Controls.Add(Me._lblSign(i), 1, i)
        Me.Controls.Add(Me._lblValue(i), 2, i)
        Me.Controls.Add(Me._lblUnit(i), 3, i)

        ' Integer division: 3 rows get 33% each and the remaining 1% is left unassigned;
        ' RowVisible uses the same division when showing a row again.
        If Me.m_RowHeight = 0 Then
          Me.RowStyles.Add(New RowStyle(SizeType.Percent, 100 \ _RowCount))
        Else
          Me.RowStyles.Add(New RowStyle(SizeType.Absolute, Me.m_RowHeight))
        End If
      Next
      ' The 0% filler row that matches the extra row counted in the constructor.
      Me.RowStyles.Add(New RowStyle(SizeType.Percent, 0))
    End Sub

#End Region

#Region " Privare Eventhandling "

    ''' <summary>
    ''' Finds the row from the sender's position in _lblValue, then colours the text black unless
    ''' that row has a threshold and the value exceeds it.
    ''' </summary>
    Private Sub LabelValueChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim control As DevExpress.XtraEditors.LabelControl
      Dim i As Integer
      control = DirectCast(sender, DevExpress.XtraEditors.LabelControl)
      i = Array.IndexOf(Me._lblValue, control)
      If Double.IsNegativeInfinity(Me.ThresholdValue(i)) Then
        control.ForeColor = Color.Black
      Else
        ' Text that does not convert to Double with the current culture is drawn black. The
        ' comparison is strictly greater, so with threshold 5 the text "5" stays black and "5.1"
        ' takes the threshold colour.
        Dim dValue As Double
        If Double.TryParse(Me._lblValue(i).Text, dValue) AndAlso dValue > Me.ThresholdValue(i) Then
          Me._lblValue(i).ForeColor = ThresholdColor(i)
        Else
          Me._lblValue(i).ForeColor = Color.Black
        End If
      End If
    End Sub

#End Region

  End Class
End Namespace
