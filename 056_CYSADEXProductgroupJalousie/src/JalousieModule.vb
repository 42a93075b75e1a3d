' Plugs the jalousie product group into the module framework: it supplies the message channel key,
' builds the product page for jalousie data and makes order code part "06" show all options. Only
' the plug-in "JZ-luftdicht" gets a JalousiePage and an order-code subscription; other jalousie
' data gets a plain ProductPage.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.Jalousie.Data

Public Class JalousieModule
	Inherits AbstractModule

    ''' <summary>
    ''' Shared by GetMessageChannelKey and the subscription below, so both use the same channel.
    ''' </summary>
    Friend Shared ReadOnly JalousieMessageChannelKey As Guid = New Guid("EA9DC041-6BB4-457E-B6CF-659307E6982E")

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return JalousieMessageChannelKey
    End Function

    Protected Overrides Function CreateProductPage(productData As IProductData) As ProductPage
        If productData Is Nothing Then Throw New ArgumentNullException("productData")

        ' Any product data that is not JalousieData is rejected below with InvalidCastException.
        Dim jalousieProductData = TryCast(productData, JalousieData)

        If jalousieProductData Is Nothing Then
            Throw New InvalidCastException()
        End If

        If jalousieProductData.PlugInName = "JZ-luftdicht" Then
            ' A new subscriber is added each time such a page is created.
            ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(JalousieMessageChannelKey), AddressOf Ordercode_Changed)           

            Dim page = New JalousiePage()
            page.ProductData = jalousieProductData

            Return page
        Else
            Return New ProductPage()
        End If
    End Function
    
	 Protected Overrides Function ShowAllOptions(part as IOrderCodePart) As Boolean
        return part.Key = "06"
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function
End Class
