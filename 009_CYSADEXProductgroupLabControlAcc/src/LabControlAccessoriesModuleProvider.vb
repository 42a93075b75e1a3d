' Supplies lab-control-accessory modules and product data for the ModuleProvider contract. Module
' requests build a new LabControlAccessoriesCysadexModule and initialize it from either product
' data or an order code. Data requests unwrap the order code to its original IOrderCode and wrap
' that in LabControlAccessoriesData.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services

Public Class LabControlAccessoriesModuleProvider : Inherits ModuleProvider
    Public Sub New()
    End Sub

    Public Property PlugInName As String

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        ' Each call returns a new, separately initialized module, and no instance is cached
        ' between callers.
        Dim productModule = New LabControlAccessoriesCysadexModule
        productModule.Initialize(data)

        Return productModule
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim productModule = New LabControlAccessoriesCysadexModule
        productModule.Initialize(orderCode)
        Return productModule
    End Function

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        ' This builds data exactly as GetDataByOrderCode does, because the series argument is
        ' itself an order code.
        Return New Data.LabControlAccessoriesData(orderCode.GetOriginalOrderCode(Of IOrderCode))
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
        ' The OCService singleton supplies the default order code for the series, and wrapping it
        ' in OrderCodeWrapper lets it be returned as an ICode.
        Return New CYSADEX.Core.ProductData.OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True, True, False))
    End Function

    Public Overrides Function GetDataByOrderCode(orderCode As ICode) As IProductData
        Return New Data.LabControlAccessoriesData(orderCode.GetOriginalOrderCode(Of IOrderCode))
    End Function

End Class
