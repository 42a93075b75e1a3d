''' <summary>
''' Broker message carrying one enable flag tied to single selection.
''' </summary>
Public Class SingleSelectionMessage
  Implements IMessage
  Public EnableStatus As Boolean

  Public Sub New(enableStatus As Boolean)
    Me.EnableStatus = enableStatus
  End Sub
End Class
