' Holds one technical value as an immutable record. The parameterized constructor sets all five
' private fields once, and the read-only properties return them unchanged. DataMember sits on the
' backing fields rather than on the properties, so data-contract serialization round-trips the
' values even though there are no setters.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.CrossPlatform
Imports System

#Disable Warning BC60000 ' Type is not CLS-compliant.
<DataContract>
<Serializable>
Public Class TechnicalProperty
    Implements ITechnicalProperty

    <DataMember>
    Private _Type As TechnicalPropertyType

    <DataMember>
    Private _DisplayName As String

    <DataMember>
    Private _Val As Double

    <DataMember>
    Private _Unit As String

    <DataMember>
    Private _TypeDiscriminator As TechnicalPropertyTypeDiscriminator

    ''' <summary>
    ''' Kept empty so serializers and callers can create an instance; every field then keeps its
    ''' default, such as Nothing for the strings and zero for Val.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The argument order differs from the field order: typeDiscriminator comes second here.
    ''' </summary>
    Public Sub New(type As TechnicalPropertyType, typeDiscriminator As TechnicalPropertyTypeDiscriminator, name As String, val As Double, unit As String)
        _Type = type
        _DisplayName = name
        _Val = val
        _Unit = unit
        _TypeDiscriminator = typeDiscriminator
    End Sub


    Public ReadOnly Property Type As TechnicalPropertyType Implements ITechnicalProperty.Type

        Get
            Return _Type
        End Get
    End Property

    Public ReadOnly Property TypeDiscriminator As TechnicalPropertyTypeDiscriminator Implements ITechnicalProperty.TypeDiscriminator

        Get
            Return _TypeDiscriminator
        End Get
    End Property


    ''' <summary>
    ''' The display name given to the constructor.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements ITechnicalProperty.Name
        Get
            Return _DisplayName
        End Get
    End Property

    Public ReadOnly Property Val() As Double Implements ITechnicalProperty.Val
        Get
            Return _Val
        End Get
    End Property

    Public ReadOnly Property Unit() As String Implements ITechnicalProperty.Unit
        Get
            Return _Unit
        End Get
    End Property


End Class
#Enable Warning BC60000 ' Type is not CLS-compliant.
