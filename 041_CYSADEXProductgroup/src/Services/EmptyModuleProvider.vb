' Acts as a fallback provider that hands out EmptyModule instances and EmptyProductData tagged
' with PlugInName. Subclasses supply real data by overriding CreateProductData, which
' GetDataBySerie reaches only when the code wraps a core IOrderCode.
Imports CYSADEX.Productgroup.Services

Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI

Imports CYSADEX.Core.ProductData.Services

Imports CYSADEX.Core.Service


Namespace Services
	Public Class EmptyModuleProvider
		Inherits ModuleProvider

        Public Property PlugInName As String

        Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
            Dim module_ As New EmptyModule()
            module_.Initialize(data)
            Return module_
        End Function

        Public Overrides Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule
            Dim module_ As New EmptyModule()
            ' Initialize(ICode) is a no-op in EmptyModule, so this module has no data and no order
            ' code control.
            module_.Initialize(orderCode)
            Return module_
        End Function

        Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
            ' Both null codes and codes without a core IOrderCode fall back to empty data instead
            ' of Nothing.
            If orderCode Is Nothing Then
                Return New EmptyProductData(PlugInName)
            End If
            If orderCode.GetOriginalOrderCode(Of IOrderCode)() Is Nothing Then
                Return New EmptyProductData(PlugInName)
            End If

            Return CreateProductData(orderCode)
        End Function

        Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
            Try
                ' Any exception from the order code service is caught and turned into a Nothing
                ' result.
                Return New CYSADEX.Core.ProductData.OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Protected Overridable Function CreateProductData(ByVal orderCode As ICode) As IProductData
            Return New EmptyProductData(PlugInName)
        End Function

    End Class
End Namespace
