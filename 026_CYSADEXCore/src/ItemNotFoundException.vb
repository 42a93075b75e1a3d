''' <summary>
''' An exception carrying the Guid of the item that was not found. Its message defaults to empty,
''' and the second constructor also wraps an inner exception.
''' </summary>
Public Class ItemNotFoundException
    Inherits System.Exception

    Property ItemId As Guid

    Public Sub New(itemId As Guid, Optional message As String = "")
        MyBase.New(message)
        Me.ItemId = itemId
    End Sub

    Public Sub New(itemId As Guid, innerException As Exception, Optional message As String = "")
        MyBase.New(message, innerException)
        Me.ItemId = itemId
    End Sub
End Class
