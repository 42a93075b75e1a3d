''' <summary>
''' Marks a class as a message that the <see cref="INotificationService"/> hands to its subscribers.
''' </summary>
Public Interface IMessage
End Interface
