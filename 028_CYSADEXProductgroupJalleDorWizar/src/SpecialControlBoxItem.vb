' Describes one line item of a box: its fixed kind and type text, plus editable order code,
' description, space text, quantity and price. All private fields are data contract members, so
' they are what gets serialized. The constructor sets the fixed parts and the starting quantity,
' and LineAmount derives the total from quantity and price.
#Region " Imports "
Imports System.ComponentModel
Imports System.Runtime.Serialization
#End Region 'Imports

<DataContract(), Serializable()>
Public Class SpecialControlBoxItem

#Region " Properties "

    <DataMember()> Private _itemtype As eItemType
    <DataMember()> Private _type As String
    <DataMember()> Private _orderCode As String   ' ItemID
    <DataMember()> Private _description As String
    <DataMember()> Private _space As String
    <DataMember()> Private _quantity As Integer
    <DataMember()> Private _price As Double
    <DataMember()> Private _lineamount As Double

#End Region 'Properties

#Region " Constructor "

    ''' <summary>
    ''' Quantity arrives as Short and widens to Integer, while space and price stay Nothing and 0
    ''' until their setters run.
    ''' </summary>
    Public Sub New(ByVal _mitemtype As eItemType, ByVal _mtype As String, ByVal _morderCode As String, ByVal _mdescription As String, ByVal _mquantity As Short)
        _itemtype = _mitemtype
        _type = _mtype
        _orderCode = _morderCode
        _description = _mdescription
        _quantity = _mquantity
    End Sub
#End Region 'Constructor

#Region " Public"
    ''' <summary>
    ''' Returns the instance itself so a bound column or editor can reach the whole item.
    ''' Browsable(False) keeps it, ItemType and Type out of property-based displays.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Data() As SpecialControlBoxItem
        Get
            Return Me
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ItemType() As eItemType
        Get
            Return _itemtype
        End Get

    End Property

    <Browsable(False)>
    Public ReadOnly Property Type() As String
        Get
            Return _type
        End Get
    End Property

    Public Property OrderCode() As String
        Get
            Return _orderCode
        End Get
        Set(ByVal value As String)
            _orderCode = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property Space() As String
        Get
            Return _space
        End Get
        Set(ByVal value As String)
            _space = value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return _quantity
        End Get
        Set(ByVal value As Integer)
            _quantity = value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Return _price
        End Get
        Set(ByVal value As Double)
            _price = value
        End Set
    End Property

    Public ReadOnly Property LineAmount() As Double
        Get
            ' Computed on every read rather than stored, so quantity 3 at price 12.5 gives 37.5,
            ' and changing either property changes the result at once.
            Return _quantity * _price
        End Get
    End Property

#End Region 'Public

#Region " ENUMS "
    ''' <summary>
    ''' The values of this enum are what _itemtype holds and serializes to mark the kind of each
    ''' line item.
    ''' </summary>
    Public Enum eItemType
        emptyspecialcontrolbox
        specialcontrolbox
        display
        sgcontroller
        dbcontroller
        powersupply
        switch
        relay
        repeater
        cable
    End Enum

#End Region


End Class
