' Supplies the product page for cell-frame wall installation data. CreateProductPage checks that
' the data is a CellFrameForWallInstallationData, subscribes the module's Ordercode_Changed
' handler to order code change messages on the module's channel, and wraps the data in a
' CellFrameForWallInstallationPage.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator

''' <summary>
''' Jede Anlage braucht ein IPlugIn und ein IPlugInProvider Modul
''' </summary>
''' <remarks>Für die Produktgruppe Filter</remarks>
Public Class CellFrameForWallInstallationModule : Inherits AbstractModule

    ''' <summary>
    ''' Channel key returned by GetMessageChannelKey and used for the order code subscription. It
    ''' holds the same value as DuctInstallationModule.MessageChannelKey.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As Guid = New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")

    Public Sub New()

    End Sub

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return MessageChannelKey
    End Function

    ''' <summary>
    ''' Creates the product page.
    ''' </summary>
    ''' <returns>ProductPage.</returns>
    Protected Overrides Function CreateProductPage(productData As Core.Model.Positions.IProductData) As ProductPage
        If productData Is Nothing Then
            Throw New ArgumentNullException(NameOf(productData))
        End If

        ' Data of any other product type is rejected with InvalidCastException instead of yielding
        ' a page.
        Dim CellFrameForWallInstallationData = TryCast(productData, CellFrameForWallInstallationData)
        If CellFrameForWallInstallationData Is Nothing Then
            Throw New InvalidCastException()
        End If

        Dim notificationService = ServiceLocator.Current.GetInstance(Of Core.INotificationService)()
        notificationService.AddSubscriber(Of Core.OrderCodeChangedMessage)(New Core.MsgChannel(MessageChannelKey), AddressOf Ordercode_Changed)

        Return New CellFrameForWallInstallationPage() With {.ProductData = DirectCast(CellFrameForWallInstallationData, IProductData)}

    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

End Class
