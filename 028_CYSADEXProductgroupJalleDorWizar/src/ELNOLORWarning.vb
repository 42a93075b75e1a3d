' Warning record carrying an order, a type, an id and a message, exposed through ITNCWarning and
' serializable as a DataContract. Its values cannot be changed after creation.
Imports System
Imports System.Runtime.Serialization

<DataContract>
Public Class ELNOLORWarning
    Implements ITNCWarning

#Region "Data"

    <DataMember>
    Private _Order As Integer

    <DataMember>
    Private _Type As String

    <DataMember>
    Private _Id As String

    <DataMember>
    Private _Message As String

    ''' <summary>
    ''' The private constructors make Create the only way to build an instance from outside. Since
    ''' no property has a setter, the values are fixed once created.
    ''' </summary>
    Private Sub New()

    End Sub


    Private Sub New(ByVal order As Integer, ByVal type As String, id As String, ByVal message As String)

        _Order = order
        _Type = type
        _Id = id
        _Message = message

    End Sub


    ''' <summary>
    ''' Stores the four arguments unchanged. No argument is checked, so Nothing is stored as given.
    ''' </summary>
    Public Shared Function Create(order As Integer, type As String, id As String, message As String) As ELNOLORWarning

        Return New ELNOLORWarning(order, type, id, message)

    End Function


#End Region

#Region "Properties"

    Public ReadOnly Property Order As Integer Implements ITNCWarning.Order
        Get
            Return _Order
        End Get
    End Property


    Public ReadOnly Property Type As String Implements ITNCWarning.Type
        Get
            Return _Type
        End Get
    End Property


    Public ReadOnly Property Id As String Implements ITNCWarning.Id
        Get
            Return _Id
        End Get
    End Property


    Public ReadOnly Property Message As String Implements ITNCWarning.Message
        Get
            Return _Message
        End Get
    End Property

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Returns only the message, so showing the warning as text leaves out the order, type and id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Message
    End Function

#End Region

End Class
