' Message that carries the changed IData object; unlike DataChangedEventArgs, it has no cause and
' its field stays writable.
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.Model

''' <summary>
''' Data changed event
''' </summary>
''' <remarks></remarks>
Public Class DataChangedMessage : Implements IMessage

    Public Data As CYSADEX.Core.Model.Positions.IData

    Public Sub New(ByVal data As CYSADEX.Core.Model.Positions.IData)
        Me.Data = data
    End Sub

End Class
