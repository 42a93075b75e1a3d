' Memoizes GetDataBySerie per series in the cacheManager cache: on a miss the base provider builds
' the data and it is stored under the order code's series. Later order codes of that series
' receive the same instance until ResetData removes the entry. Without a cache, lookups go
' uncached and ResetData does nothing.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

Public Class SilencerModuleProviderCache
    Inherits SilencerModuleProvider

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cache = CacheFactory.GetCacheManager("cacheManager")
        If cache Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        Dim serie = orderCode.Serie

        Dim result = TryCast(cache.GetData(serie), IProductData)

        If result Is Nothing Then
            result = MyBase.GetDataBySerie(orderCode)
            cache.Add(serie, result)
        End If

        Return result
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cache = CacheFactory.GetCacheManager("cacheManager")
        If cache Is Nothing Then
            Return
        End If

        Dim serie = orderCode.Serie
        cache.Remove(serie)
    End Sub
End Class
