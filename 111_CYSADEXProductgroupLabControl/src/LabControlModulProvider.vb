Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.Services

''' <summary>
''' Module provider of the lab-control product group (volume-flow controllers): each series'
''' default order code comes from the order-code service, its data is a LabControlData.
''' </summary>
Public Class LabControlModulProvider
    Inherits ModuleProvider

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim result As New LabcontrolModulFacade()
        result.Initialize(data)
        Return result
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Return GetModulByData(GetDataByOrderCode(orderCode))
    End Function

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Return New LabControlData(orderCode.Serie, orderCode.GetOriginalOrderCode(Of IOrderCode)())
    End Function

    Public Overrides Function GetDataByOrderCode(orderCode As ICode) As IProductData
        Return New LabControlData(orderCode.Serie, orderCode.GetOriginalOrderCode(Of IOrderCode)())
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
        Return New OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True, True, False))
    End Function

End Class

''' <summary>
''' Caches the series data under the series name in "cacheManager". Without a cache manager,
''' every call builds fresh data.
''' </summary>
Public Class LabControlModulProviderCache
    Inherits LabControlModulProvider

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cache = CacheFactory.GetCacheManager("cacheManager")
        If cache Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        Dim result = TryCast(cache.GetData(orderCode.Serie), IProductData)
        If result Is Nothing Then
            result = MyBase.GetDataBySerie(orderCode)
            cache.Add(orderCode.Serie, result)
        End If
        Return result
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cache = CacheFactory.GetCacheManager("cacheManager")
        If cache IsNot Nothing Then
            cache.Remove(orderCode.Serie)
        End If
    End Sub
End Class
