''' <summary>
''' Message carrying a new Guid identifier in a public, writable field.
''' </summary>
Public Class DataIdChangedMessage : Implements IMessage

    Public DataId As Guid

    Public Sub New(ByVal newDataId As Guid)
        DataId = newDataId
    End Sub

End Class
