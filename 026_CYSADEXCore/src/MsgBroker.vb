' Routes messages to subscribed methods, keyed first by the message's exact runtime type and then
' by channel. AddSubscriber stores a MethodIdentifier built from each delegate. Publish copies the
' matching lists under a lock, then invokes each entry with a live ObjectPointer by looking up its
' MethodName on the target through reflection. Messages on a specific channel also reach
' standard-channel subscribers, and every 50 dispatching publishes trigger
' RemoveDeadReferencedMethods.
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Text
Imports NLog

''' <summary>
''' represents a messagebroker ensuring the PublisherSubscriber-Pattern
''' </summary>
Public Class MsgBroker
	Implements IDisposable

	Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(MsgBroker).FullName)
	Private Shared ReadOnly LogType As String = "MsgBroker"
	''' <summary>
	''' Shared, so this one lock serializes list changes across every MsgBroker instance, not only
	''' this one.
	''' </summary>
	Private Shared _lockObject As Object = New Object()

	''' <summary>
	''' Maps message type to channel to subscriber entries; the inner maps use
	''' MsgChannelEqualityComparer, so channels match by key type and value rather than by
	''' reference.
	''' </summary>
	Private _subscribers As IDictionary(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier)))
	''' <summary>
	''' Default channel for the channel-less AddSubscriber and Publish overloads. Because channels
	''' compare by key, any MsgChannel built with the Integer key Integer.MaxValue counts as this
	''' same channel.
	''' </summary>
	Private _standardChannel As MsgChannel = New MsgChannel(Integer.MaxValue)
	Private _IsDisposed As Boolean = False
	Private _cleanUpCounter As Integer
	Private Const CLEANUPCOUNTERCOUNT As Integer = 50

	''' <summary>
	''' Only clears the subscription map; the flag makes repeated calls do nothing.
	''' </summary>
	Private Sub Dispose(disposing As Boolean)
		If Not _IsDisposed Then
			If disposing Then
				_subscribers.Clear()
			End If
			_IsDisposed = True
		End If
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Public Sub New()
		Me._subscribers = New ConcurrentDictionary(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier)))()
		_cleanUpCounter = MsgBroker.CLEANUPCOUNTERCOUNT
	End Sub




	''' <summary>
	''' Creates the type entry and channel list on first use, then adds the delegate's
	''' MethodIdentifier unless MethodIdentifierEqualityComparer finds an equal one, so repeating a
	''' subscription changes nothing. A null channel or delegate returns without subscribing.
	''' </summary>
	Public Sub AddSubscriber(Of T As IMessage)(msgChannel As MsgChannel, methodToBeCalled As Action(Of T))
		If (msgChannel Is Nothing) Or (methodToBeCalled Is Nothing) Then Return

		Try

			Dim msgType As Type = GetType(T)
			SyncLock _lockObject
			If (Not _subscribers.ContainsKey(msgType)) Then
				_subscribers.Add(msgType, New ConcurrentDictionary(Of MsgChannel, IList(Of MethodIdentifier))(New MsgChannelEqualityComparer()))
			End If

			If (Not _subscribers(msgType).ContainsKey(msgChannel)) Then
				_subscribers(msgType).Add(msgChannel, New List(Of MethodIdentifier)())
			End If

				Dim identifier As MethodIdentifier = New MethodIdentifier(methodToBeCalled)
				If (Not _subscribers(msgType)(msgChannel).Contains(identifier, New MethodIdentifierEqualityComparer())) Then
					_subscribers(msgType)(msgChannel).Add(identifier)
				End If
			End SyncLock

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Files the subscriber under the standard channel, so it hears channel-less publishes and,
	''' through the merge in Publish, every channel-specific publish of its type.
	''' </summary>
	Public Sub AddSubscriber(Of T As IMessage)(methodToBeCalled As Action(Of T))
		If (methodToBeCalled Is Nothing) Then Return

		Try
			Dim msgType As Type = GetType(T)
			SyncLock _lockObject
			If (Not _subscribers.ContainsKey(msgType)) Then
				_subscribers.Add(msgType, New ConcurrentDictionary(Of MsgChannel, IList(Of MethodIdentifier))(New MsgChannelEqualityComparer()))
			End If

			If (Not _subscribers(msgType).ContainsKey(_standardChannel)) Then
				_subscribers(msgType).Add(_standardChannel, New List(Of MethodIdentifier)())
			End If

				Dim identifier As MethodIdentifier = New MethodIdentifier(methodToBeCalled)
				If (Not _subscribers(msgType)(_standardChannel).Contains(identifier, New MethodIdentifierEqualityComparer())) Then
					_subscribers(msgType)(_standardChannel).Add(identifier)
				End If
			End SyncLock

		Catch ex As Exception
			Throw
		End Try
	End Sub


	''' <summary>
	''' Returns quietly when the type or channel has no entry; only the matching entry under this
	''' one type and channel is targeted.
	''' </summary>
	Public Sub RemoveSubscriber(Of T As IMessage)(msgChannel As MsgChannel, methodToBeCalled As Action(Of T))
		If (msgChannel Is Nothing) Or (methodToBeCalled Is Nothing) Then Return

		Try


			Dim msgType = GetType(T)
			If (Not _subscribers.ContainsKey(msgType)) Then Return
			If (Not _subscribers(msgType).ContainsKey(msgChannel)) Then Return

			SyncLock _lockObject
				Dim identifier = New MethodIdentifier(methodToBeCalled)
				If (_subscribers(msgType)(msgChannel).Contains(identifier, New MethodIdentifierEqualityComparer())) Then
					_subscribers(msgType)(msgChannel).Remove(identifier)
				End If
			End SyncLock

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Scans every type and channel and drops each entry whose target equals the subscriber,
	''' removing all of that object's subscriptions at once; entries whose target is Nothing go too.
	''' </summary>
	Public Sub RemoveSubscriber(subscriber As Object)
		If (subscriber Is Nothing) Then Return

		Try

			For Each typeEntry As KeyValuePair(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier))) In _subscribers
				For Each channelEntry As KeyValuePair(Of MsgChannel, IList(Of MethodIdentifier)) In typeEntry.Value
					SyncLock _lockObject
						Dim toRemove As List(Of MethodIdentifier) = New List(Of MethodIdentifier)()

						For Each current As MethodIdentifier In channelEntry.Value
							Dim target As Object = current.ObjectPointer.Target
							If (target Is Nothing) Then
								toRemove.Add(current)
							ElseIf (target.Equals(subscriber)) Then
								toRemove.Add(current)
							End If
						Next

						' Removal waits until the scan ends, because changing a list while For
						' Each enumerates it throws.
						For Each current2 As MethodIdentifier In toRemove
							channelEntry.Value.Remove(current2)
						Next
					End SyncLock
				Next
			Next

		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub RemoveSubscriber(Of T As IMessage)(subscriber As Object)
		If (subscriber Is Nothing) Then Return

		Try

			Dim msgType As Type = GetType(T)
			For Each typeEntry As KeyValuePair(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier))) In _subscribers

				If (typeEntry.Key.Equals(msgType)) Then
					For Each channelEntry As KeyValuePair(Of MsgChannel, IList(Of MethodIdentifier)) In typeEntry.Value
						SyncLock _lockObject
						Dim toRemove As List(Of MethodIdentifier) = New List(Of MethodIdentifier)()
						For Each current As MethodIdentifier In channelEntry.Value

							Dim target As Object = current.ObjectPointer.Target
							If (target Is Nothing) Then
								toRemove.Add(current)
							ElseIf (target.Equals(subscriber)) Then
								toRemove.Add(current)
							End If

						Next

							For Each current2 As MethodIdentifier In toRemove
								channelEntry.Value.Remove(current2)
							Next
						End SyncLock
					Next
				End If

			Next

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Same sweep across all types but only in this channel; types lacking it are skipped. Passing
	''' the standard channel removes the object's channel-less subscriptions.
	''' </summary>
	Public Sub RemoveSubscriber(subscriber As Object, msgChannel As MsgChannel)
		If (subscriber Is Nothing) Or (msgChannel Is Nothing) Then Return

		Try

			For Each typeEntry As KeyValuePair(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier))) In _subscribers

				If (Not typeEntry.Value.ContainsKey(msgChannel)) Then Continue For

				Dim methodIds As IList(Of MethodIdentifier) = typeEntry.Value(msgChannel)
				SyncLock _lockObject
				Dim toRemove As List(Of MethodIdentifier) = New List(Of MethodIdentifier)()

				For Each current As MethodIdentifier In methodIds
					Dim target As Object = current.ObjectPointer.Target
					If (target Is Nothing) Then
						toRemove.Add(current)
					ElseIf (target.Equals(subscriber)) Then
						toRemove.Add(current)
					End If
				Next

					For Each current2 As MethodIdentifier In toRemove
						methodIds.Remove(current2)
					Next

				End SyncLock

			Next

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Looks up msg.GetType(), not T, so only subscribers registered for the exact runtime type are
	''' reached. Lists are copied under the lock and handlers run outside it, so a handler that
	''' subscribes or unsubscribes doesn't alter the list being iterated.
	''' </summary>
	Public Sub Publish(Of T As IMessage)(channel As MsgChannel, msg As T)
		If (channel Is Nothing) Or (msg Is Nothing) Then Return

		Try

			If (Not _subscribers.ContainsKey(msg.GetType())) Then Return

			Dim methodList As List(Of MethodIdentifier) = New List(Of MethodIdentifier)()
			SyncLock _lockObject
			If (_subscribers(msg.GetType())).ContainsKey(channel) Then
				methodList.AddRange(_subscribers(msg.GetType())(channel))
			End If
			' Skips the merge when the target channel is the standard one, so publishing on New
			' MsgChannel(Integer.MaxValue) copies that list once. A method subscribed on both
			' channels still appears twice and runs twice.
			If (channel.CompareTo(_standardChannel) <> 0) Then
				If (_subscribers(msg.GetType()).ContainsKey(_standardChannel)) Then
					methodList.AddRange(_subscribers(msg.GetType())(_standardChannel))
				End If
			End If
			End SyncLock

			For Each current As MethodIdentifier In methodList
				Try
					If (current.ObjectPointer.IsAlive) Then
						Dim target As Object = current.ObjectPointer.Target
						Dim isStandardChannelContained As Boolean = False
						Dim isChannelContained As Boolean = False
						' Checks the live lists again, so an entry removed by an earlier handler
						' during this publish is not called.
						If (_subscribers(msg.GetType())).ContainsKey(channel) Then
							isChannelContained = _subscribers(msg.GetType())(channel).Contains(current)
						End If
						If (_subscribers(msg.GetType()).ContainsKey(_standardChannel)) Then
							isStandardChannelContained = _subscribers(msg.GetType())(_standardChannel).Contains(current)
						End If
						If (Not isChannelContained And Not isStandardChannelContained) Then
							Continue For
						End If
						Dim targetType = target.GetType()
						' Finds the handler by name with one parameter of the message's runtime
						' type, public or not, instance or static. If none matches, method is
						' Nothing and Invoke throws, which the catch logs.
						Dim method = targetType.GetMethod(current.MethodName, BindingFlags.FlattenHierarchy Or BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.[Public] Or BindingFlags.[Static], Nothing, New Type() {msg.GetType()}, Nothing)
						method.Invoke(target, New Object() {msg})
					End If

				Catch ex As Exception
					' A failing handler is logged and skipped, so the remaining handlers still run
					' and the publisher gets no exception.
					Log.Error(ex)
				End Try

			Next
			' The counter starts at 50 and drops once per publish that passed the early returns;
			' the 50th such publish brings it to 0, resets it to 50 and sweeps dead entries.
			_cleanUpCounter -= 1
			If _cleanUpCounter <= 0 Then
				_cleanUpCounter = CLEANUPCOUNTERCOUNT
				RemoveDeadReferencedMethods()
			End If

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Reaches only standard-channel subscribers; those on other channels are not called. Returns
	''' before counting toward the sweep if the type or the standard channel has no entry.
	''' </summary>
	Public Sub Publish(Of T As IMessage)(msg As T)
		If (msg Is Nothing) Then Return

		Try

			If (Not _subscribers.ContainsKey(msg.GetType())) Then Return
			If Not _subscribers(msg.GetType).ContainsKey(_standardChannel) Then Return

			Dim methodList As List(Of MethodIdentifier) = New List(Of MethodIdentifier)()
			SyncLock _lockObject
			methodList.AddRange(_subscribers(msg.GetType())(_standardChannel))
			End SyncLock

			For Each current As MethodIdentifier In methodList
				Try
					If (current.ObjectPointer.IsAlive) Then
						Dim target As Object = current.ObjectPointer.Target
						If Not _subscribers(msg.GetType)(_standardChannel).Contains(current) Then Continue For

						Dim targetType = target.GetType()
						Dim method = targetType.GetMethod(current.MethodName, BindingFlags.FlattenHierarchy Or BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.[Public] Or BindingFlags.[Static], Nothing, New Type() {msg.GetType()}, Nothing)
						method.Invoke(target, New Object() {msg})
					End If

				Catch ex As Exception
					Log.Error(ex)
				End Try

			Next
			_cleanUpCounter -= 1
			If _cleanUpCounter <= 0 Then
				_cleanUpCounter = CLEANUPCOUNTERCOUNT
				RemoveDeadReferencedMethods()
			End If

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Removes each entry whose ObjectPointer is no longer alive, across all types and channels;
	''' the emptied lists and type entries stay in place.
	''' </summary>
	Public Sub RemoveDeadReferencedMethods()
		Try

			For Each typeEntry As KeyValuePair(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier))) In _subscribers
				For Each channelEntry As KeyValuePair(Of MsgChannel, IList(Of MethodIdentifier)) In typeEntry.Value
					SyncLock _lockObject
					Dim toRemove As List(Of MethodIdentifier) = New List(Of MethodIdentifier)()
					For Each current As MethodIdentifier In channelEntry.Value
						If (Not current.ObjectPointer.IsAlive) Then
							toRemove.Add(current)
						End If
					Next
						For Each current2 As MethodIdentifier In toRemove
							channelEntry.Value.Remove(current2)
						Next
					End SyncLock
				Next
			Next

		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Lists each message type, then the target type and method name of its live entries, then the
	''' totals; a type counts even when all its entries are dead.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim builder As StringBuilder = New StringBuilder()

		Try

			Dim typeCount As Integer = 0
			Dim subscriberCount As Integer = 0

			For Each typeEntry As KeyValuePair(Of Type, IDictionary(Of MsgChannel, IList(Of MethodIdentifier))) In _subscribers
				builder.AppendLine(typeEntry.Key.ToString())
				typeCount += 1

				For Each channelEntry As KeyValuePair(Of MsgChannel, IList(Of MethodIdentifier)) In typeEntry.Value

					For Each current As MethodIdentifier In channelEntry.Value

						If (current.ObjectPointer.IsAlive) Then
							Dim target As Object = current.ObjectPointer.Target
							builder.AppendLine(String.Format("     {0} -> {1}", target.GetType().ToString(), current.MethodName))
							subscriberCount += 1
						End If
					Next
				Next

			Next

			builder.AppendLine(String.Format("Anzahl Typen: {0}", typeCount))
			builder.AppendLine(String.Format("Anzahl Subscriber: {0}", subscriberCount))

		Catch ex As Exception
			Throw
		End Try

		Return builder.ToString()
	End Function
End Class
