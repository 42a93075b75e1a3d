' Plugs the filter media product page into the host framework. CreateProductPage accepts only
' FilterMediaData, subscribes to OrderCodeChangedMessage on this module's own channel and hands
' the data to a new FilterMediaPage.
Imports System
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Windows.Forms
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Extensions

Public Class FilterMediaModule
    Inherits AbstractModule

    ''' <summary>
    ''' Message channel for <see cref="OrderCodeChangedMessage"/>
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As Guid = New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")

    ''' <inheritdoc />
    Protected Overloads Overrides Function GetMessageChannelKey() As IComparable
        ' The page sends its own order-code messages on this same key.
        Return MessageChannelKey
    End Function

    ''' <inheritdoc />
    Protected Overrides Function CreateProductPage(productData As IProductData) As ProductPage

        ' Null data is rejected with ArgumentNullException, and data of another product type with
        ' InvalidCastException, before anything is subscribed.
        If productData Is Nothing Then
            Throw New ArgumentNullException("productData")
        End If

        Dim data As FilterMediaData = TryCast(productData, FilterMediaData)
        If data Is Nothing Then
            Throw New InvalidCastException()
        End If

        Dim repo As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' The subscription is registered every time a page is created.
        repo.AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(MessageChannelKey), AddressOf Ordercode_Changed)

        Return New FilterMediaPage() With {.ProductData = data}
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

End Class
