Namespace Exceptions

''' <summary>
''' Thrown when an order code cannot be built or read; Type tells which step failed and Key
''' names the series, part or option concerned.
''' </summary>
<Serializable()>
Public Class OrderCodeException
    Inherits Exception

    Public ReadOnly Property ExceptionType As OCExceptionType
    Public ReadOnly Property Key As String

    Public Sub New(type As OCExceptionType, key As String)
        Me.New(type, Nothing, key)
    End Sub

    Public Sub New(type As OCExceptionType, innerException As Exception, key As String)
        MyBase.New(String.Format("{0}: {1}", type, key), innerException)
        _ExceptionType = type
        _Key = key
    End Sub

End Class

End Namespace
