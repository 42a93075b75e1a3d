Namespace Exceptions

''' <summary>
''' A fault that the validation of a project item found.
''' </summary>
<Serializable()>
Public Class ValidationException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class

End Namespace
