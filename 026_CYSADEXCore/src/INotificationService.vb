''' <summary>
''' Publish/subscribe contract. Handlers of Action(Of T) are registered per message type T, with or
''' without a MsgChannel. Publish sends a message with or without a channel. RemoveSubscriber
''' overloads detach by subscriber object, by message type, by channel or by the exact handler.
''' </summary>
Public Interface INotificationService
    Sub Publish(Of T As IMessage)(ByVal msg As T)
    Sub Publish(Of T As IMessage)(ByVal channel As MsgChannel, ByVal msg As T)
    Sub RemoveSubscriber(ByVal subscriber As Object)
    Sub RemoveSubscriber(Of T As IMessage)(ByVal subscriber As Object)
    Sub RemoveSubscriber(Of T As IMessage)(ByVal msgChannel As MsgChannel, ByVal methodToBeCalled As Action(Of T))
    Sub AddSubscriber(Of T As IMessage)(ByVal msgChannel As MsgChannel, ByVal methodToBeCalled As Action(Of T))
    Sub AddSubscriber(Of T As IMessage)(ByVal methodToBeCalled As Action(Of T))
    Sub RemoveSubscriber(ByVal subscriber As Object, ByVal msgChannel As MsgChannel)
End Interface
