' Contract for a disposable product module that is initialized either from an order code or from
' an existing product data object. After initialization it supplies the product page, the order
' code control, accessory data and text, and a facade order code. Its CanShow and Has members tell
' the host which optional views and controls to offer.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.UI

Public Interface ICysadexModule
    Inherits IDisposable
    Property ProductDataObject As IProductData
    ''' <summary>
    ''' There are two entry points, by order code or by data object, and the interface itself sets
    ''' no order between them.
    ''' </summary>
    Sub Initialize(orderCode As ICode)
    Sub Initialize(dataObject As IProductData)
    Function GetProductPage() As Control

    Function OrderCodeControl() As Control
    Function HasActionButtons() As Boolean
    Function CanShowAccessories() As Boolean
    Function CanShowVDIGraphic() As Boolean
    Function CanShowSpecificationText() As Boolean
    Function HasAccessoryControl() As Boolean
    Function GetAccessoryControl() As Control
    Function GetAccessoryTitle() As String
    Function GetAccessoryCaption() As String
    Function GetAccessoryData() As IAccessoryData


    Function GetManfacturerInfoText(orderCode As ICode) As String

    Sub ResetDataObject()

    Function GetFacadeOrderCode() As IOrderCode
End Interface
