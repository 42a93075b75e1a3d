' Immutable warning carrying a message and an identifier, built only through the shared Create
' factory and read through IAirWaterSystemsExtWarning; the two private fields are the
' data-contract members, so they hold all serialized state.
Imports System.Runtime.Serialization

<DataContract()>
Public Class AirWaterSystemsExtWarning
    Implements IAirWaterSystemsExtWarning

    <DataMember> Private _Id As String
    <DataMember> Private _Message As String

    Private Sub New()
    End Sub

    Private Sub New(message As String, id As String)
        _Message = message
        _Id = id
    End Sub

    Public Shared Function Create(message As String, id As String) As IAirWaterSystemsExtWarning
        Return New AirWaterSystemsExtWarning(message, id)
    End Function

    Public ReadOnly Property Id As String Implements IAirWaterSystemsExtWarning.Id
        Get
            Return _Id
        End Get
    End Property

    Public ReadOnly Property Message As String Implements IAirWaterSystemsExtWarning.Message
        Get
            Return _Message
        End Get
    End Property

    ''' <summary>
    ''' Only the message is returned, so the id does not appear when the warning is shown as text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Message
    End Function

End Class
