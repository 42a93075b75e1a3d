' Connects the weather-grid product to the Jalousie module framework. It fixes the message channel
' key that the module and its page share, and it limits full option display to one order-code
' part. It also builds the product page: the data is checked first, and for plug-in name "WG" the
' module subscribes to order-code changes on that channel before a WeatherGridPage is bound to the
' data.
Imports CYSADEX.Core
Imports CYSADEX.Core.Messaging
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.UI.ProductPages
Imports CYSADEX.Productgroup.Jalousie.Data

Public Class WeatherGridModule
    Inherits JalousieModule

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    ''' <summary>
    ''' WeatherGridPage sends its order-code messages on this Guid, and the subscription below
    ''' listens on it, so both sides must keep using this same key.
    ''' </summary>
    Friend Shared ReadOnly WeatherGridMessageChannelKey As New Guid("9AAB3A12-575E-484F-ABD1-6B074457649D")

#Region "Default implementation of EmptyModule"

    ''' <summary>
    ''' This methode returns the MessageChannelKey of the JalousieModul
    ''' </summary>
    ''' <returns>A Guid which represents the MessageChannelKey</returns>
    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return WeatherGridMessageChannelKey
    End Function

    Protected Overrides Function ShowAllOptions(ByVal part As Core.Model.IOC.IOrderCodePart) As Boolean
        ' Only the order-code part whose key is "04" shows all its options; every other part
        ' returns False.
        Return part.Key = "04"
    End Function

#End Region

#Region "IProductModule implementation"

    Protected Overrides Function CreateProductPage(ByVal productData As Core.Model.Positions.IProductData) As ProductPage
        Dim page As ProductPage

        If productData Is Nothing Then
            Throw New ArgumentNullException("productData")
        End If

        Dim data = TryCast(productData, WeatherGridData)
        If data Is Nothing Then
            Throw New InvalidCastException()
        End If

        ' Any other plug-in name gets a plain ProductPage with no subscription and no weather-grid
        ' data bound to it.
        If data.PlugInName = "WG" Then
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService).AddSubscriber(
                Of Core.OrderCodeChangedMessage)(New Core.MsgChannel(WeatherGridMessageChannelKey),
                             AddressOf Me.Ordercode_Changed)

            Dim jalousiePage = New WeatherGridPage
            jalousiePage.ProductData = data
            page = jalousiePage
        Else
            page = New ProductPage
        End If

        Return page
    End Function

#End Region

End Class
