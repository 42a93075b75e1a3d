''' <summary>
''' Message sent when an item's title has been changed
''' </summary>
Public Class ItemTitleChangedMessage
  Implements IMessage

  ''' <summary>
  ''' ItemId identifies which item was renamed, so subscribers can ignore messages about other
  ''' items.
  ''' </summary>
  Public Property ItemId As Guid
  Public Property Title As String

  Public Sub New(itemId As Guid, title As String)
    MyBase.New()
    Me.ItemId = itemId
    Me.Title = title
  End Sub

End Class
