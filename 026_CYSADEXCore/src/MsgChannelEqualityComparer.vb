''' <summary>
''' used for comparing msgchannels
''' </summary>
Public Class MsgChannelEqualityComparer
  Implements IEqualityComparer(Of MsgChannel)

  ''' <summary>
  ''' Applies the same rule as MsgChannel.CompareTo: same key type and a CompareTo result of 0. If
  ''' x is Nothing, the result is False.
  ''' </summary>
  Public Overloads Function Equals(x As MsgChannel, y As MsgChannel) As Boolean Implements IEqualityComparer(Of MsgChannel).Equals
    If (x IsNot Nothing) AndAlso (x.Key.GetType().Equals(y.Key.GetType()) AndAlso x.Key.CompareTo(y.Key) = 0) Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Because every hash is equal, a dictionary using this comparer compares each lookup against
  ''' every channel of that message type in turn.
  ''' </summary>
  Public Overloads Function GetHashCode(obj As MsgChannel) As Integer Implements IEqualityComparer(Of MsgChannel).GetHashCode
    'returning a fixed number will force the method Equals to be invoked..
    Return 1
  End Function
End Class
