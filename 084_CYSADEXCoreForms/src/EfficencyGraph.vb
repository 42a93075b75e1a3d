' Wraps ChartControl1 in a user control that can be shown on a form or rendered to an image.
' Assigning DataSource triggers Redraw, and assigning LegendStyle restyles the chart's legend
' through DrawLegend using the skin manager's colours. Every GetImage overload ends in the Size
' version, which resizes the control, exports the chart as PNG into memory and returns it as an
' Image. The legend overloads set LegendStyle first, so the chosen style stays in place after the
' export.
Imports System.IO
Imports DevExpress.XtraCharts
Imports System.ComponentModel


Public Class EfficencyGraph
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Starts as a new EfficencyData, so the getter returns an object before anything is assigned.
    ''' This initial value bypasses the setter, so Redraw is not called for it.
    ''' </summary>
    Private _DataSource As New EfficencyData
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataSource As EfficencyData
        Get
            Return _DataSource
        End Get
        Set(ByVal value As EfficencyData)
            _DataSource = value
            Call Redraw()
        End Set
    End Property

    Private _LegendStyle As GanttLegendStyle
    Public Property LegendStyle As GanttLegendStyle
        Get
            Return _LegendStyle
        End Get
        Set(value As GanttLegendStyle)
            _LegendStyle = value
            Call Me.DrawLegend()
        End Set
    End Property

    ''' <summary>
    ''' Small and Normal share the values of Bottom and Standard, so DrawLegend's Select Case treats
    ''' each alias exactly like its counterpart.
    ''' </summary>
    Enum GanttLegendStyle
        Standard
        Bottom
        None
        Small = Bottom
        Normal = Standard
    End Enum

    Public Function GetImage(ByVal width As Integer, ByVal height As Integer, ByVal legend As GanttLegendStyle) As Drawing.Image
        LegendStyle = legend
        Return GetImage(width, height)
    End Function

    Public Function GetImage(ByVal width As Integer, ByVal height As Integer) As Drawing.Image
        Return GetImage(New Size(width, height))
    End Function

    Public Function GetImage(ByVal size As Size, ByVal legend As GanttLegendStyle) As Drawing.Image
        LegendStyle = legend
        Return GetImage(size)
    End Function

    ''' <summary>
    ''' The stream is rewound before reading, because otherwise FromStream would start at its end.
    ''' It stays open because a GDI+ image created from a stream needs that stream for its lifetime.
    ''' </summary>
    Public Function GetImage(ByVal size As Size) As Drawing.Image
        Me.Size = size
        Dim s As New MemoryStream
        Me.ChartControl1.ExportToImage(s, Drawing.Imaging.ImageFormat.Png)
        s.Position = 0

        Return Drawing.Image.FromStream(s)
    End Function

    Private Sub FormatAxis(ByVal axis As Axis)
        axis.Label.TextColor = CysadexSkinManager.ControlTextColor
        axis.Title.TextColor = CysadexSkinManager.ControlTextColor
        axis.GridLines.Color = CysadexSkinManager.ControlColor
        axis.Tickmarks.Visible = False

    End Sub

    Private Sub DrawLegend()
        Dim l As Legend = Me.ChartControl1.Legend
        l.TextColor = CysadexSkinManager.ControlTextColor
        ' None only hides the legend. With no matching case, its alignment, border and colours
        ' keep their previous values.
        l.Visible = Not _LegendStyle = GanttLegendStyle.None
        Select Case _LegendStyle
            Case GanttLegendStyle.Standard
                l.AlignmentHorizontal = LegendAlignmentHorizontal.Right
                l.AlignmentVertical = LegendAlignmentVertical.Bottom
                l.Direction = LegendDirection.TopToBottom
                l.Shadow.Visible = False
                l.Border.Visibility = DevExpress.Utils.DefaultBoolean.True
                l.BackColor = CysadexSkinManager.ControlColor
            Case GanttLegendStyle.Bottom
                l.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                l.AlignmentVertical = LegendAlignmentVertical.BottomOutside
                l.Direction = LegendDirection.LeftToRight
                l.Shadow.Visible = False
                l.Border.Visibility = DevExpress.Utils.DefaultBoolean.False
                l.BackColor = CysadexSkinManager.ControlColor
        End Select

        l = Nothing

    End Sub

End Class
