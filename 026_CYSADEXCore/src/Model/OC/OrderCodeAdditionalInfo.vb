' Holds one read-only title, value and unit as strings behind IOrderCodeAdditionalInfo. The
' private fields, not the properties, are the data-contract members, and the class is also marked
' for the Serializable mechanism.
Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.Serialization

Namespace Model.OC

    <Serializable>
    <DataContract>
    Public Class OrderCodeAdditionalInfo
        Implements IOrderCodeAdditionalInfo

        <DataMember>
        Private _Title As String
        <DataMember>
        Private _Value As String
        <DataMember>
        Private _Unit As String

        ''' <summary>
        ''' Friend, so only code in this assembly creates instances; the three strings are stored as
        ''' given, Nothing included.
        ''' </summary>
        Friend Sub New(title As String, value As String, unit As String)
            _Title = title
            _Value = value
            _Unit = unit
        End Sub

        Public ReadOnly Property Title As String Implements IOrderCodeAdditionalInfo.Title
            Get
                Return _Title
            End Get
        End Property

        Public ReadOnly Property Value As String Implements IOrderCodeAdditionalInfo.Value
            Get
                Return _Value
            End Get
        End Property

        Public ReadOnly Property Unit As String Implements IOrderCodeAdditionalInfo.Unit
            Get
                Return _Unit
            End Get
        End Property
    End Class
End Namespace
