''' <summary>
''' Broker message carrying one validity flag in a public field.
''' </summary>
Public Class ValidityChangedMessage
  Implements IMessage
  Public IsValid As Boolean

  Public Sub New(isvalid As Boolean)
    Me.IsValid = isvalid
  End Sub
End Class
