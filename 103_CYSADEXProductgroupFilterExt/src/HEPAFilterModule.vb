' Builds the product page for a HEPA filter position and handles order-code changes on a fixed
' message channel. When a page is created, the module checks that the product data is a
' HEPAFilterData and subscribes Ordercode_Changed on that channel. It then picks the page type
' from the order code series: TFP gets FilterHEPATFPPage, and every other series gets
' HEPAFilterPage.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Caching
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.FilterExt.Data

Public Class HEPAFilterModule
    Inherits AbstractModule

    ''' <summary>
    ''' HEPAFilterPage sends its own order-code changed messages on this same key, so subscriber and
    ''' sender meet on one channel.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As Guid = New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return HEPAFilterModule.MessageChannelKey
    End Function

    Protected Overrides Function CreateProductPage(ByVal productData As IProductData) As ProductPage

        If productData Is Nothing Then
            Throw New ArgumentNullException("productData")
        End If

        Dim pageModel As HEPAFilterData = TryCast(productData, HEPAFilterData)
        If pageModel Is Nothing Then
            ' A non-HEPA product data object is rejected here, before any subscriber is added.
            Throw New InvalidCastException()
        End If

        ' Register event for processing order code changed messages
        ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(HEPAFilterModule.MessageChannelKey), AddressOf Ordercode_Changed)

        Dim serie As String = pageModel.OrderCode.Serie

        If serie = "TFP" Then
            Return New FilterHEPATFPPage() With {.ProductData = pageModel}
        End If

        Return New HEPAFilterPage() With {.ProductData = pageModel}

    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        ProductDataObject.OrderCodePresentation.StartsWith("TFC")
        Return True
    End Function

End Class
