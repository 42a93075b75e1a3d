' A product position whose order code and price group are plain strings, on top of a base product
' data type named by its plugin. The constructor first runs the base constructor, then attaches a
' Price in EUR stamped with the current time, and only then creates an empty SimpleOrderCode.
' UnitPrice reads the sales unit price back from that Price, and TotalPrice scales it by Quantity.
Imports CYSADEX.Core.Attributes

<Serializable()> _
Partial Public Class FreeProductData
  Inherits Services.EmptyProductData

  <System.Runtime.Serialization.DataMember()>
  Dim _code As SimpleOrderCode
  <System.Runtime.Serialization.DataMember()>
  Dim _priceGroup As String
  <System.Runtime.Serialization.DataMember()>
  Dim _orderCode As String

  Dim _Price As IPrice


  ''' <summary>
  ''' Create a new FreeProductData
  ''' </summary>
  ''' <param name="pluginName">Name of FreeProductData plugin</param>
  Sub New(ByVal pluginName As String)

    MyBase.New(pluginName)

    ' OrderCode is still Nothing here, and UnitPrice yields NaN while Price is unset, so the Price
    ' starts with those values, not with ones set later.
    Me.Price = New Price("", "", "EUR", "", "EUR", System.DateTime.Now, Me.OrderCode, Me.UnitPrice, 0, 0, 0, 0, 0, False, "", "", "", "", "")

    _code = New SimpleOrderCode

  End Sub


  <GridBrowsable("Price group", simple:=True, DisplayName:="Price group", Type:=GetType(String), ColumnRank:=32)> _
  Public Property PriceGroup As String
    Get
      Return _priceGroup
    End Get
    Set(value As String)
      _priceGroup = value
    End Set
  End Property

  Public Property OrderCode As String
    Get
      Return _orderCode
    End Get
    Set(value As String)
      _orderCode = value

    End Set

  End Property

  Protected Overrides Function GetDeletedSubItems() As System.Collections.Generic.IEnumerable(Of System.Guid)
    ' An empty array, so this position reports no deleted sub-items.
    Return New Guid() {}
  End Function

#Region "Overridden"

  Public Overrides ReadOnly Property OrderCodePresentation As String
    Get
      Return OrderCode
    End Get
  End Property

  Public Overrides Property Price As IPrice
    Get
      Return _Price
    End Get
    Set(value As IPrice)
      _Price = value
    End Set
  End Property


  <GridBrowsable("Total Unit Price", simple:=True, DisplayName:="Total Unit Price", Type:=GetType(Double), Precision:=2, ColumnRank:=30)> _
  Public ReadOnly Property UnitPrice As Double
    Get
      ' With no Price attached, both price columns show NaN instead of failing.
      If IsNothing(Me.Price) Then
        Return Double.NaN
      Else
        Return Me.Price.GetPriceValue(PriceType.SalesPrice, PriceModification.UnitPrice, 1)
      End If
    End Get
  End Property

  <GridBrowsable("Total price", simple:=True, DisplayName:="Total price", Type:=GetType(Double), Precision:=2, ColumnRank:=31)> _
  Public ReadOnly Property TotalPrice As Double
    Get
      If IsNothing(Me.Price) Then
        Return Double.NaN
      Else
        ' For example, a unit price of 12.5 and a Quantity of 4 give 50.
        Return Me.UnitPrice * Me.Quantity
      End If
    End Get
  End Property

  Public Overrides ReadOnly Property Code As Model.Positions.ICode
    Get
      Return _code
    End Get
  End Property

  Public Overrides Function GetProductSpecification(columnFormat As String, leadingSpace As String) As String
    Return Me.Description
  End Function

#End Region

End Class
