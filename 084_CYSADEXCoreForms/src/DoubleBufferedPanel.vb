''' <summary>
''' A panel that draws through an off-screen buffer to reduce flicker.
''' </summary>
Public Class DoubleBufferedPanel
	Inherits System.Windows.Forms.Panel

	Public Sub New()
		Me.DoubleBuffered = True
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		Me.UpdateStyles()
	End Sub

End Class
