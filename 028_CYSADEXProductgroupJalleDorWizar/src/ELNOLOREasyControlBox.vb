' Holds one entry's kind, name, order code, quantity and a manual-insertion flag as a data
' contract, so the fields marked DataMember are what serialization writes and restores. The
' four-argument constructor fills everything except the manual flag, and DisplayName derives a
' label from Name.
#Region " Imports "
Imports System.Runtime.Serialization
#End Region 'Imports

<DataContract(), Serializable()> _
Public Class ELNOLOREasyControlBox

#Region " Properties "

    ''' <summary>
    ''' Neither constructor sets this, so it stays False until InsertedManually is assigned.
    ''' </summary>
    <DataMember()> Private _IsInsertedManually As Boolean
    <DataMember()> Private _Type As eType
    <DataMember()> Private _Name As String
    <DataMember()> Private _OrderCode As String
    <DataMember()> Private _Quantity As Integer

#End Region 'Properties

#Region " Constructor "
    Public Sub New(ByVal type As eType, ByVal name As String, ByVal ordercode As String, ByVal quantity As Integer)
        _Type = type
        _Name = name
        _OrderCode = ordercode
        _Quantity = quantity
    End Sub

    Public Property InsertedManually() As Boolean
        Get
            Return _IsInsertedManually
        End Get
        Set(ByVal value As Boolean)
            _IsInsertedManually = value
        End Set
    End Property

    Public Property Type() As eType
        Get
            Return _Type
        End Get
        Set(ByVal value As eType)
            _Type = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Public Property OrderCode() As String
        Get
            Return _OrderCode
        End Get
        Set(ByVal value As String)
            _OrderCode = value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Integer)
            _Quantity = value
        End Set
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Dim resultString As String = "Standard"
            ' Empty and Nothing names both fall back to Standard, so Name "" gives Standard while
            ' Name "A1" gives A1.
            If Not (Name = "" Or Name Is Nothing) Then
                resultString = Name
            End If

            Return resultString
        End Get

    End Property

    Public Enum eType
        box
        loose
        display
    End Enum


#End Region 'Constructor

#Region " Constructor "

    ''' <summary>
    ''' Parameterless constructor; InitData has no body, so every field keeps its type default.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' Runs before deserialized members are filled and does nothing, so restored fields come only
    ''' from the serialized data.
    ''' </summary>
    <OnDeserializing()> _
    Private Sub OnDeserializing(ByVal context As StreamingContext)
    End Sub

    Private Sub InitData()

    End Sub
#End Region 'Constructor
End Class
