''' <summary>
''' represents a msg channel
''' </summary>
Public Class MsgChannel
  Implements IComparable

  ''' <summary>
  ''' Two channels are equal when their keys share a runtime type and CompareTo gives 0.
  ''' </summary>
  Public ReadOnly Property Key As IComparable

  Public Sub New(key As IComparable)
    Me._key = key
  End Sub

  Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
    Dim channel = TryCast(obj, MsgChannel)

    If channel IsNot Nothing Then
      If (channel.Key.GetType().Equals(Me.Key.GetType()) AndAlso channel.Key.CompareTo(Me.Key) = 0) Then Return 0
    End If

    ' Never returns 1: it only tells equal from unequal.
    Return -1

  End Function
End Class
