' Plugs the special-dimension filter into the product-group framework. The module answers a fixed
' message channel key and builds a SpecialDimensionFilterPage bound to SpecialDimensionFilterData.
' It also turns off VDI graphics and specification text. The page later re-sends order-code
' changes on the same key.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.FilterExt.Data

Public Class SpecialDimensionFilterModule
    Inherits AbstractModule

    ''' <summary>
    ''' Shared by module and page, so messages the page sends on this key reach the subscriber
    ''' registered here.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return MessageChannelKey
    End Function

    Protected Overrides Function CreateProductPage(ByVal productData As Model.Positions.IProductData) As ProductPage
        If productData Is Nothing Then
            Throw New ArgumentNullException("productData")
        End If
        Dim data = TryCast(productData, SpecialDimensionFilterData)
        If data Is Nothing Then
            Throw New InvalidCastException
        End If
        ' Each call adds one more subscriber for Ordercode_Changed on this channel.
        ServiceLocator.Current.GetInstance(Of INotificationService).AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(MessageChannelKey), New Action(Of OrderCodeChangedMessage)(AddressOf Ordercode_Changed))
        Return New SpecialDimensionFilterPage() With {.ProductData = data}
    End Function

    ''' <summary>
    ''' Liefert true wenn VDI-Grafiken angezeigt werden können.
    ''' </summary>
    ''' <returns>auser in Filtermodul true</returns>
    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Liefert true wenn Spzifikationstext angezeigt werden können.
    ''' </summary>
    ''' <returns>auser in Filtermodul true</returns>
    Public Overrides Function CanShowSpecificationText() As Boolean
        Return False
    End Function

End Class
