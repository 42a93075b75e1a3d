Imports CYSADEX.Core.Model.IOC
''' <summary>
''' Pairs an order code object with the quantity to split off.
''' </summary>
Public Interface IOCSplitInfoOrdercode

    ''' <summary>
    ''' Gets or sets the Ordercode
    ''' </summary>
    Property Ordercode() As IOrderCode

    ''' <summary>
    ''' Gets or sets the quantity
    ''' </summary>
    Property Quantity() As Integer
End Interface
