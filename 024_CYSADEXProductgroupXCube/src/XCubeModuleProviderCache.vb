' Caches the default product data per series, falling back to the uncached base provider when the
' "cacheManager" cache is unavailable; ResetData drops the series entry so the next request
' rebuilds it.
Imports CYSADEX.Core
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

Public Class XCubeModuleProviderCache
    Inherits XCubeModuleProvider

    Public Sub New()
    End Sub

    Public Overrides Function GetDataBySerie(ByVal orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
        Dim cysadexCache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cysadexCache Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If
        ' The key is only the series, so any order code of the same series gets the entry built
        ' for the first one.
        Dim productKey As String = orderCode.Serie
        Dim productData As IProductData = TryCast(cysadexCache.GetData(productKey), IProductData)
        If productData Is Nothing Then
            productData = MyBase.GetDataBySerie(orderCode)
            cysadexCache.Add(productKey, productData)
        End If
        Return productData
    End Function

    Public Overrides Sub ResetData(ByVal orderCode As ICode)
        Dim cysadexCache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cysadexCache Is Nothing Then
            Return
        End If
        Dim productKey As String = orderCode.Serie
        cysadexCache.Remove(productKey)
    End Sub

End Class
