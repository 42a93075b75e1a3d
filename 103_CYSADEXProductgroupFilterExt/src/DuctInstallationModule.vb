' Builds the duct installation page that matches the series of the data's order code. Only when
' such a page exists does it subscribe Ordercode_Changed to order code change messages on the
' module's channel.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator

Public Class DuctInstallationModule : Inherits AbstractModule

    ''' <summary>
    ''' Also used by DuctInstallationPage.OnOrderCodeChanged as the channel for the order code
    ''' change message it sends.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As Guid = New Guid("D1DC5F21-8146-4D2A-89AC-5F6E7F2E1484")

    Public Sub New()

    End Sub

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return MessageChannelKey
    End Function

    ''' <summary>
    ''' Throws ArgumentNullException for Nothing and InvalidCastException for data that is not
    ''' DuctInstallationData, before any series check.
    ''' </summary>
    Protected Overrides Function CreateProductPage(productData As Core.Model.Positions.IProductData) As ProductPage
        Dim productPage As ProductPage = Nothing
        If productData Is Nothing Then
            Throw New ArgumentNullException(NameOf(productData))
        End If

        Dim DuctInstallationData = TryCast(productData, DuctInstallationData)
        If DuctInstallationData Is Nothing Then
            Throw New InvalidCastException()
        End If

        'Nach Serie unterscheiden, ob Page vorhanden..
        Select Case DuctInstallationData.OrderCode.Serie
            ' Series are matched as whole strings, so "KSFS" yields a KSFSDuctInstallationPage and
            ' not the KSF page, and each page receives the same data object.
            Case "UCA"
                productPage = New UCADuctInstallationPage With {.ProductData = DirectCast(DuctInstallationData, IProductData)}
            Case "DCA"
                productPage = New DCADuctInstallationPage With {.ProductData = DirectCast(DuctInstallationData, IProductData)}
            Case "SIF"
                productPage = New SIFDuctInstallationPage With {.ProductData = DirectCast(DuctInstallationData, IProductData)}
            Case "KSF"
                productPage = New KSFDuctInstallationPage With {.ProductData = DirectCast(DuctInstallationData, IProductData)}
            Case "KSFS"
                productPage = New KSFSDuctInstallationPage With {.ProductData = DirectCast(DuctInstallationData, IProductData)}
            Case "KSFSSP"
                productPage = New KSFSSPDuctInstallationPage With {.ProductData = DirectCast(DuctInstallationData, IProductData)}
        End Select

        ' A series outside the list, such as "UCB", leaves productPage Nothing, so an empty
        ' ProductPage without data is returned and no subscription is made.
        If productPage Is Nothing Then
            productPage = New ProductPage() With {.ProductData = Nothing}
        Else
            Dim notificationService = ServiceLocator.Current.GetInstance(Of Core.INotificationService)()
            notificationService.AddSubscriber(Of Core.OrderCodeChangedMessage)(New Core.MsgChannel(MessageChannelKey), AddressOf Ordercode_Changed)
        End If

        Return productPage
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

End Class
