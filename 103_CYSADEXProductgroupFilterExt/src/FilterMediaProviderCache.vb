' Caches product data per series in the cache manager named "cacheManager", keyed by the series
' string. A miss builds the data through the base provider and stores it. ResetData removes a
' series' entry so that the next request rebuilds it. Without a cache manager, lookups go straight
' to the base provider.
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Caching

''' <summary>
''' Implementation of an <see cref="FilterMediaProviderCache"/> with a caching based FilterMediaData provider
''' </summary>
Public Class FilterMediaProviderCache
    Inherits FilterMediaProvider

    Sub New()
    End Sub
    ''' <inheritdoc />
    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")

        If cacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        ' The key is only the series, so every order code of one series resolves to the same cache
        ' entry.
        Dim cacheKey As String = orderCode.Serie
        Dim data As IProductData = TryCast(cacheManager.GetData(cacheKey), IProductData)
        ' A cached object that is not IProductData is handled like a miss, so the data is rebuilt
        ' and added again.
        If data IsNot Nothing Then
            Return data
        End If

        data = MyBase.GetDataBySerie(orderCode)
        cacheManager.Add(cacheKey, data)
        Return data
    End Function

    ''' <inheritdoc />
    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        ' Without a cache manager there is nothing to remove.
        If cacheManager IsNot Nothing Then
            Dim cacheKey As String = orderCode.Serie
            cacheManager.Remove(cacheKey)
        End If
    End Sub

End Class
