Imports CYSADEX.Core.Model.OC

''' <summary>
''' The changes of an order code, handed on by IOrderCode.OrdercodeChanged.
''' </summary>
Public Class OrderCodeChangedEventArgs
    Inherits EventArgs

    Public ReadOnly Property Changes As List(Of OrdercodeChangeInfo)

    Public Sub New(changes As List(Of OrdercodeChangeInfo))
        _Changes = changes
    End Sub

End Class
