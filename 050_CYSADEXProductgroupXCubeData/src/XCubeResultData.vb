' Stores a calculation's outcome as a data contract: a list of XCubeResult entries, a list of
' warnings, and two selected results, one current and one at project level. The two lists are
' serialized through their private fields, while both selections are serialized through their
' properties. No list is created here, so each stays Nothing until it is assigned.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.XCube.Data.Calculator

''' <summary>
'''   Enthält die Ergebnisdaten der Lüftungsanlagenberechnung.
''' </summary>
<DataContract()>
Public Class XCubeResultData

    <DataMember()>
    Private _xcubeResults As List(Of XCubeResult)
    ''' <summary>
    ''' Not marked itself; the DataMember on CurrentResultSelection serializes this value through
    ''' that property's getter and setter.
    ''' </summary>
    Private _CurrentResultSelection As XCubeResult
    <DataMember()>
    Private _Warnings As List(Of IProductDataWarnings)
    <DataMember()>
    Public Property CurrentResultSelection As XCubeResult
        Get
            Return _CurrentResultSelection
        End Get
        Set(value As XCubeResult)
            _CurrentResultSelection = value
        End Set
    End Property

    Public Property XCubeResults() As List(Of XCubeResult)
        Get
            Return _xcubeResults
        End Get
        Set(ByVal Value As List(Of XCubeResult))
            _xcubeResults = Value
        End Set
    End Property

    Public Property Warnings() As List(Of IProductDataWarnings)
        Get
            Return _Warnings
        End Get
        Set(ByVal Value As List(Of IProductDataWarnings))
            _Warnings = Value
        End Set
    End Property

    ''' <summary>
    ''' Auto-implemented property; serialization goes through it like CurrentResultSelection.
    ''' </summary>
    <DataMember()>
    Public Property ProjectResultSelection As XCubeResult


End Class
