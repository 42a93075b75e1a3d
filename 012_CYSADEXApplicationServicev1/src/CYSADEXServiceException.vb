' A service-specific exception whose constructors each pass their arguments straight to the
' matching System.Exception constructor.
Imports System.Runtime.Serialization

Public Class CYSADEXServiceException
    Inherits System.Exception

    Public Sub New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub

    ''' <summary>
    ''' The runtime serializer calls this to rebuild the exception from its SerializationInfo.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
