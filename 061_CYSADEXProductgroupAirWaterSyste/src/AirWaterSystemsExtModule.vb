' Plug-in module that creates product pages for air-water systems, choosing the passive or active
' page from the order code's series. It also owns a fixed message channel key, used both as this
' module's channel and for its order-code subscription.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports CYSADEX.Productgroup.AirWaterSystemsExt.AWSActive
Imports CYSADEX.Productgroup.AirWaterSystemsExt.AWSPassive

Public Class AirWaterSystemsExtModule
    Inherits AbstractModule

    ''' <summary>
    ''' A fixed GUID, so the channel key stays the same across runs and matches between
    ''' GetMessageChannelKey and the subscription below.
    ''' </summary>
    Friend Shared ReadOnly MessageChannelKey As New Guid("EDDC76FD-27EE-4FCE-B521-81AAEB2DAE4E")

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return MessageChannelKey
    End Function

    Protected Overrides Function CreateProductPage(ByVal productData As IProductData) As ProductPage

        ' Only the two air-water data types are accepted; anything else throws before any
        ' subscription is made.
        If productData Is Nothing Then
            Throw New ArgumentNullException()
        End If

        If (Not TypeOf productData Is AirWaterSystemsExtActiveData) AndAlso
            (Not TypeOf productData Is AirWaterSystemsExtData) Then
            Throw New ArgumentException()
        End If

        ' For any other plug-in name no page is built and Nothing is returned.
        If productData.PlugInName = "AirWaterSystemsExt" Then
            ' Subscribes on every call that passes the check, before the series is examined, so
            ' the subscription is made even when the series then throws.
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of OrderCodeChangedMessage)(New MsgChannel(MessageChannelKey), AddressOf Ordercode_Changed)

            ' HACK: We use Serie code instead of Type code, because PKV2 Type is double (open, closed)
            Select Case productData.Code.Serie

                Case "PKV2"
                    Return New AirWaterSystemsExtPassivePage() With {.ProductData = productData}
                Case "AWS_DID614"
                    Return New AirWaterSystemsExtActivePage() With {.ProductData = productData}
                Case Else
                    Throw New InvalidOperationException()

            End Select
        End If

        Return Nothing

    End Function


    Protected Overrides Function ShowAllOptions(part As IOrderCodePart) As Boolean
        ' Only parts with key "01" or "03" show all their options.
        Return part.Key = "01" OrElse part.Key = "03"
    End Function

End Class
