' Provides the SilencersVfc modules and product data to the host. The base provider creates a new
' module and a new SilencersVfcData on every request. The derived cache provider stores product
' data per order code series in the cache named "cacheManager", and ResetData removes that entry.
' When no cache manager is available, both fall back to uncached behaviour.
Imports CYSADEX.Core
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.SilencersVfc.Data

Public Class SilencersVfcModuleProviderCache
    Inherits SilencersVfcModuleProvider

    ''' <summary>
    ''' Looks up the cache by series and creates and stores the data only on a miss. Without a cache
    ''' manager, every call builds new data.
    ''' </summary>
    Public Overrides Function GetDataBySerie(orderCode As Model.Positions.ICode) As Model.Positions.IProductData
        Dim cacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager Is Nothing Then Return MyBase.GetDataBySerie(orderCode)

        Dim key = orderCode.Serie
        Dim result = TryCast(cacheManager.GetData(key), IProductData)

        If result IsNot Nothing Then Return result

        result = MyBase.GetDataBySerie(orderCode)
        cacheManager.Add(key, result)

        Return result
    End Function

    Public Overrides Function GetDataByOrderCode(orderCode As Model.Positions.ICode) As Model.Positions.IProductData
        ' Routes order code lookups to the series cache, so all order codes of one series get the
        ' entry cached for that series.
        Return GetDataBySerie(orderCode)
    End Function

    ''' <summary>
    ''' Removes the series entry, so the next lookup for that series builds new data; without a
    ''' cache manager nothing happens.
    ''' </summary>
    Public Overrides Sub ResetData(orderCode As Model.Positions.ICode)
        Dim cacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager Is Nothing Then Exit Sub

        Dim key = orderCode.Serie
        cacheManager.Remove(key)
    End Sub
End Class

Public Class SilencersVfcModuleProvider
    Inherits ModuleProvider

    Public Property PlugInName As String
    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        ' Each call returns a new module that has already been initialized with the given data.
        Dim module_ = New SilencersVfcCysadexModule()
        module_.Initialize(data)
        Return module_
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim module_ = New SilencersVfcCysadexModule()
        module_.Initialize(orderCode)
        Return module_
    End Function

    Public Overrides Function GetDataBySerie(orderCode As Model.Positions.ICode) As Model.Positions.IProductData
        ' Both lookups create a new data object around the original order code unwrapped from the
        ' ICode.
        Return New SilencersVfcData(orderCode.GetOriginalOrderCode(Of Model.IOC.IOrderCode))
    End Function

    Public Overrides Function GetDataByOrderCode(orderCode As Model.Positions.ICode) As Model.Positions.IProductData
        Return New SilencersVfcData(orderCode.GetOriginalOrderCode(Of Model.IOC.IOrderCode))
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As Model.Positions.ICode
        ' Asks the order code service for the series' order code and wraps it as an ICode.
        Return New OrderCodeWrapper(OCService.GetInstance.GetOrdercode(serie, True))
    End Function
End Class
