' Holds a winter and a summer set of air properties plus a winter supply temperature, serialized
' as a data contract through its private fields. The constructor creates both property sets, so an
' instance made with New starts with neither set being Nothing. The setters store whatever they
' are given, Nothing included.
Imports System.Runtime.Serialization

<DataContract()>
Public Class XCubeAirData

#Region " Constructors "

    Public Sub New()
        Call Me.InitData()
    End Sub

#End Region

#Region " Member "

    <DataMember()>
    Private _winterAirProperties As XCubeAirPropertiesData

    <DataMember()>
    Private _summerAirProperties As XCubeAirPropertiesData

    ''' <summary>
    ''' Defaults to 0 until assigned.
    ''' </summary>
    <DataMember()>
    Private _editWinterSupplyTemp As Double

#End Region

#Region " Properties "

    Public Property WinterAirProperties As XCubeAirPropertiesData
        Get
            Return Me._winterAirProperties
        End Get
        Set(value As XCubeAirPropertiesData)
            Me._winterAirProperties = value
        End Set
    End Property

    Public Property SummerAirProperties As XCubeAirPropertiesData
        Get
            Return Me._summerAirProperties
        End Get
        Set(value As XCubeAirPropertiesData)
            Me._summerAirProperties = value
        End Set
    End Property

    Public Property EditWinterSupplyTemp As Double
        Get
            Return Me._editWinterSupplyTemp
        End Get
        Set(value As Double)
            Me._editWinterSupplyTemp = value
        End Set
    End Property

#End Region

#Region " Private "

    ''' <summary>
    ''' Creates each set only while its field is Nothing. Called from the constructor, where both
    ''' fields start empty, so both sets are always created there.
    ''' </summary>
    Private Sub InitData()

        If (Me._winterAirProperties Is Nothing) Then
            Me._winterAirProperties = New XCubeAirPropertiesData()
        End If

        If (Me._summerAirProperties Is Nothing) Then
            Me._summerAirProperties = New XCubeAirPropertiesData()
        End If

    End Sub

#End Region


End Class
