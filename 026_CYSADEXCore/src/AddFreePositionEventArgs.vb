''' <summary>
''' Event arguments carrying no data, so the event alone is the signal.
''' </summary>
Public Class AddFreePositionEventArgs
    Inherits EventArgs

    Public Sub New()

    End Sub
End Class
