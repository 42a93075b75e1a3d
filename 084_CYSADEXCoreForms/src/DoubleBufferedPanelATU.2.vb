''' <summary>
''' A panel that turns on double buffering and paints everything in WM_PAINT to reduce flicker.
''' </summary>
Public Class DoubleBufferedPanelATU
    Inherits System.Windows.Forms.Panel

    Public Sub New()
        MyBase.New()

        Me.DoubleBuffered = True
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        UpdateStyles()
    End Sub

End Class
