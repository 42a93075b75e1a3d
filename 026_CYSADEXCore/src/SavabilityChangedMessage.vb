''' <summary>
''' Broker message carrying a savable flag and the untyped object it refers to.
''' </summary>
Public Class SavabilityChangedMessage
  Implements IMessage
  Public DataObject As Object
  Public IsSavable As Boolean

  Public Sub New(issavable As Boolean, dataobject As Object)
    Me.IsSavable = issavable
    Me.DataObject = dataobject
  End Sub
End Class
