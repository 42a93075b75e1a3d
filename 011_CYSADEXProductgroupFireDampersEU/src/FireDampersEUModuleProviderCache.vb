' Wraps the provider's per-series data lookup in a cache keyed by the order code's Serie. When no
' cache manager named "cacheManager" exists, the lookup goes straight to the base provider and
' ResetData does nothing.
Imports CYSADEX.Core
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

Public Class FireDampersEUModuleProviderCache
    Inherits FireDampersEUModuleProvider

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cacheManager As ICysadexCacheManager = CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")

        If cacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        Dim key As String = orderCode.Serie
        Dim data As IProductData = TryCast(cacheManager.GetData(key), IProductData)

        ' A miss, including a cached object that is not IProductData, loads from the base and
        ' stores the result. Later calls for that series reuse it until ResetData removes it.
        If data Is Nothing Then
            data = MyBase.GetDataBySerie(orderCode)
            cacheManager.Add(key, data)
        End If

        Return data
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")

        If cacheManager IsNot Nothing Then
            Dim key As String = orderCode.Serie
            cacheManager.Remove(key)
        End If
    End Sub
End Class
