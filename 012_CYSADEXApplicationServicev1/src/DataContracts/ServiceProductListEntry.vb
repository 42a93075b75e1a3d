' Data contract for one product series under a display name and an internal name; only the private
' backing fields carry DataMember, so those fields, not the public properties, define what is
' serialized.
Imports System.Runtime.Serialization

Namespace DataContracts
    <Serializable()>
    <DataContract()>
    Public Class ServiceProductListEntry

        Public Property DisplaySeries As String
            Get
                Return _DisplaySeries
            End Get
            Set(value As String)
                _DisplaySeries = value
            End Set
        End Property

        Public Property InternalSeries As String
            Get
                Return _InternalSeries
            End Get
            Set(value As String)
                _InternalSeries = value
            End Set
        End Property

        <DataMember()>
        Private _DisplaySeries As String

        <DataMember()>
        Private _InternalSeries As String

    End Class
End Namespace
