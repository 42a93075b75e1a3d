''' <summary>
''' Message with no members; only its type marks it as an IMessage.
''' </summary>
Public Class AddFreePositionMessage : Implements IMessage

End Class
