Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization

Namespace DataContracts
    <Serializable()>
    <DataContract()>
    Public Class ServiceProductList

        ''' <summary>
        ''' DataContractSerializer skips constructors, so after deserialization _List holds whatever
        ''' the payload carried.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            _List = New List(Of ServiceProductListEntry)
        End Sub

        ''' <summary>
        ''' Kept as text in _CYSADEXVersion for the data contract. The getter returns Nothing when the
        ''' text is missing or does not parse. The setter rejects Nothing.
        ''' </summary>
        Public Property CYSADEXVersion As version
            Get
                Dim tmp As version = Nothing
                If version.TryParse(_CYSADEXVersion, tmp) = False Then
                    tmp = Nothing
                End If
                Return tmp
            End Get
            Set(value As version)
                If value Is Nothing Then Throw New ArgumentNullException()
                _CYSADEXVersion = value.ToString()
            End Set
        End Property

        <DataMember()>
        Private _CYSADEXVersion As String

        Public ReadOnly Property Entries() As List(Of ServiceProductListEntry)
            Get
                Return _List
            End Get
        End Property

        <DataMember()>
        Private _List As List(Of ServiceProductListEntry)

    End Class

End Namespace
