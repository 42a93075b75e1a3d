''' <summary>
''' An accessory given by a string key, together with its quantity.
''' </summary>
Public Interface IOCSplitInfoAccessory
    ''' <summary>
    ''' Gets or sets the accessory
    ''' </summary>
    Property Accessory() As String

    ''' <summary>
    ''' Gets or sets the quantity
    ''' </summary>
    Property Quantity() As Integer
End Interface
