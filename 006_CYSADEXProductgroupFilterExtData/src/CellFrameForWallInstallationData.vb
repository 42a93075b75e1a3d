' Holds the sizes and other values of a cell frame for wall installation as a data contract
' derived from FilterExtData. CellFrameForWallInstallationCalculator reads these values through
' the public properties. Each stored value is a private DataMember field, so serialization works
' on the fields and not on the properties. Several dimensions are exposed as Double but stored as
' Integer. Photo keys are matched against the order code series, and the technical property list
' is always empty.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions

<DataContract()>
Public Class CellFrameForWallInstallationData
    Inherits FilterExtData

#Region "Fields"

    <DataMember()> Private _airVolumeflow As Double
    ''' <summary>
    ''' These dimension fields are Integer while their properties are Double, so a set value is
    ''' rounded on store with ties to even. For example, 600.5 stores 600 and 601.5 stores 602.
    ''' </summary>
    <DataMember()> Private _width As Integer
    <DataMember()> Private _height As Integer
    <DataMember()> Private _depth As Integer
    <DataMember()> Private _clampingDepth As Integer
    <DataMember()> Private _weight As Double
    ''' <summary>
    ''' The serialized member name comes from the field name, spelling included. Renaming this field
    ''' would change the contract and stop existing data from filling it.
    ''' </summary>
    <DataMember()> Private _cartdridgeCount As Integer
    <DataMember()> Private _widthFilter As Integer
    <DataMember()> Private _heightFilter As Integer
    <DataMember()> Private _depthFilter As Integer
    <DataMember()> Private _depthFilter1 As Integer
    <DataMember()> Private _depthFilter2 As Integer
    <DataMember()> Private _a As Integer
    <DataMember()> Private _b As Integer
    <DataMember()> Private _l As Integer
    <DataMember()> Private _m As Integer
    <DataMember()> Private _diameter As Integer

#End Region

#Region "Properties"

    Public Property AirVolumeflow() As Double
        Get
            Return _airVolumeflow
        End Get
        Set(ByVal value As Double)
            _airVolumeflow = value
        End Set
    End Property

    ''' <summary>
    ''' Takes and returns Double, but only whole numbers survive a set followed by a get, because
    ''' the value is stored in an Integer field.
    ''' </summary>
    Public Property Width() As Double
        Get
            Return _width
        End Get
        Set(ByVal value As Double)
            _width = value
        End Set
    End Property

    Public Property Height() As Double
        Get
            Return _height
        End Get
        Set(ByVal value As Double)
            _height = value
        End Set
    End Property

    Public Property Depth() As Double
        Get
            Return _depth
        End Get
        Set(ByVal value As Double)
            _depth = value
        End Set
    End Property

    Public Property WidthFilter() As Double
        Get
            Return _widthFilter
        End Get
        Set(ByVal value As Double)
            _widthFilter = value
        End Set
    End Property

    Public Property HeightFilter() As Double
        Get
            Return _heightFilter
        End Get
        Set(ByVal value As Double)
            _heightFilter = value
        End Set
    End Property

    Public Property DepthFilter() As Double
        Get
            Return _depthFilter
        End Get
        Set(ByVal value As Double)
            _depthFilter = value
        End Set
    End Property

    Public Property DepthFilter1() As Double
        Get
            Return _depthFilter1
        End Get
        Set(ByVal value As Double)
            _depthFilter1 = value
        End Set
    End Property

    Public Property DepthFilter2() As Double
        Get
            Return _depthFilter2
        End Get
        Set(ByVal value As Double)
            _depthFilter2 = value
        End Set
    End Property

    Public Property ClampingDepth() As Integer
        Get
            Return _clampingDepth
        End Get
        Set(ByVal value As Integer)
            _clampingDepth = value
        End Set
    End Property

    Public Property Weight() As Double
        Get
            Return _weight
        End Get
        Set(ByVal value As Double)
            _weight = value
        End Set
    End Property

    Public Property CartridgeCount() As Integer
        Get
            Return _cartdridgeCount
        End Get
        Set(ByVal value As Integer)
            _cartdridgeCount = value
        End Set
    End Property

    Public Property A() As Integer
        Get
            Return _a
        End Get
        Set(ByVal value As Integer)
            _a = value
        End Set
    End Property

    Public Property B() As Integer
        Get
            Return _b
        End Get
        Set(ByVal value As Integer)
            _b = value
        End Set
    End Property

    Public Property L() As Integer
        Get
            Return _l
        End Get
        Set(ByVal value As Integer)
            _l = value
        End Set
    End Property

    Public Property M() As Integer
        Get
            Return _m
        End Get
        Set(ByVal value As Integer)
            _m = value
        End Set
    End Property

    Public Property Diameter() As Integer
        Get
            Return _diameter
        End Get
        Set(ByVal value As Integer)
            _diameter = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the stored air volume flow unchanged, with no unit conversion and no input override,
    ''' unlike the DuctInstallationData property of the same name.
    ''' </summary>
    Public ReadOnly Property Volumeflow() As Double
        Get
            Return _airVolumeflow
        End Get
    End Property

#End Region

#Region "Ctor"

    ''' <summary>
    ''' Passes Nothing as the order code. IsPhotoKeyValid reads Me.OrderCode, so it needs an order
    ''' code to be present by the time it is called.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, "FilterEx")
    End Sub

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    ''' <summary>
    ''' Accepts the bare series, or the series plus "-" plus the current presentation of part 0,
    ''' option 0. With series "ABC" and presentation "P0", both "ABC" and "ABC-P0" match. The media
    ''' type is ignored.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As MediaType) As Boolean
        Dim result As Boolean
        If (photoKey = Me.OrderCode.Serie) Then
            result = True
        Else
            ' This line runs only when the series alone did not match, and it needs part 0 to have
            ' an option 0.
            If (photoKey = Me.OrderCode.Serie + "-" + Me.OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                result = True
            Else
                result = False
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns a new empty list on each call, so a caller that adds to it does not change this
    ''' object.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As System.Collections.Generic.IList(Of ITechnicalProperty)
        Return New Generic.List(Of ITechnicalProperty)
    End Function

#End Region

End Class
