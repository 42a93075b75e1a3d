''' <summary>
''' A Panel with double buffering turned on and all painting done in WM_PAINT, to cut flicker.
''' </summary>
Public Class DoubleBufferedPanelATU
    Inherits Panel

    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        UpdateStyles()
    End Sub
End Class
