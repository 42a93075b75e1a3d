''' <summary>
''' Implements the notification service as a thin pass-through to a MsgBroker that each instance
''' creates for itself. Each publish, subscribe and unsubscribe overload forwards its arguments
''' unchanged to the broker method of the same name. Because brokers are not shared between
''' instances, publishers and subscribers must reach the same NotificationService instance, as the
''' formatter does through the service locator.
''' </summary>
Public Class NotificationService
    Implements INotificationService
#Region "Properties"

    ''' <summary>
    ''' This is assigned once in the constructor and is never replaced, so every call goes to the
    ''' same broker.
    ''' </summary>
    Private MsgBroker As MsgBroker

#End Region

#Region "Ctor"
    Public Sub New()
        MsgBroker = New MsgBroker()
    End Sub
#End Region

    Public Sub Publish(Of T As IMessage)(msg As T) Implements INotificationService.Publish
        MsgBroker.Publish(Of T)(msg)
    End Sub

    ''' <summary>
    ''' The channel variants let a message type be published or subscribed on a specific MsgChannel;
    ''' the overloads without a channel pass none.
    ''' </summary>
    Public Sub Publish(Of T As IMessage)(channel As CYSADEX.Core.MsgChannel, msg As T) Implements INotificationService.Publish
        MsgBroker.Publish(Of T)(channel, msg)
    End Sub

    ''' <summary>
    ''' OCFormatter.Dispose uses this object overload to remove its subscription, which it made with
    ''' the delegate-only AddSubscriber.
    ''' </summary>
    Public Sub RemoveSubscriber(subscriber As Object) Implements INotificationService.RemoveSubscriber
        MsgBroker.RemoveSubscriber(subscriber)
    End Sub

    Public Sub RemoveSubscriber(Of T As IMessage)(subscriber As Object) Implements INotificationService.RemoveSubscriber
        MsgBroker.RemoveSubscriber(Of T)(subscriber)
    End Sub

    Public Sub RemoveSubscriber(Of T As IMessage)(msgChannel As CYSADEX.Core.MsgChannel, methodToBeCalled As Action(Of T)) Implements INotificationService.RemoveSubscriber
        MsgBroker.RemoveSubscriber(Of T)(msgChannel, methodToBeCalled)
    End Sub

    Public Sub RemoveSubscriber(subscriber As Object, msgChannel As CYSADEX.Core.MsgChannel) Implements INotificationService.RemoveSubscriber
        MsgBroker.RemoveSubscriber(subscriber, msgChannel)
    End Sub

    Public Sub AddSubscriber(Of T As IMessage)(msgChannel As CYSADEX.Core.MsgChannel, methodToBeCalled As Action(Of T)) Implements INotificationService.AddSubscriber
        MsgBroker.AddSubscriber(Of T)(msgChannel, methodToBeCalled)
    End Sub

    ''' <summary>
    ''' The delegate's target instance is the subscriber that the object-based RemoveSubscriber
    ''' overloads later refer to.
    ''' </summary>
    Public Sub AddSubscriber(Of T As IMessage)(ByVal methodToBeCalled As Action(Of T)) Implements INotificationService.AddSubscriber
        MsgBroker.AddSubscriber(Of T)(methodToBeCalled)
    End Sub
End Class
