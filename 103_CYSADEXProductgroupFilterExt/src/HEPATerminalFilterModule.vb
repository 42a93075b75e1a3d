' Connects the HEPA terminal filter product to the module framework by supplying its message
' channel key and building its product page. CreateProductPage rejects missing or wrongly typed
' data. It then subscribes the module's Ordercode_Changed handler to order-code messages on the
' module's own channel and hands the data to a new HEPATerminalFilterPage.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel

Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.Services


Public Class HEPATerminalFilterModule
    Inherits AbstractModule


    ''' <summary>
    ''' Friend and Shared so the page can send order-code messages on the same channel this module
    ''' subscribes to.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return MessageChannelKey
    End Function

    ''' <summary>
    ''' Creates a product page
    ''' </summary>
    ''' <param name="productData"></param>
    ''' <returns>The page</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateProductPage(ByVal productData As IProductData) As ProductPage

        If productData Is Nothing Then _
            Throw New ArgumentNullException("productData")

        Dim data As Data.HEPATerminalFilterData = TryCast(productData, Data.HEPATerminalFilterData)
        If data Is Nothing Then _
            Throw New InvalidCastException()

        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' The subscription is added again each time a page is created.
        notificationService.AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(MessageChannelKey), AddressOf Ordercode_Changed)
        Dim page As New HEPATerminalFilterPage
        page.ProductData = data

        Return page

    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

End Class
