' Wraps the inherited serie lookup in a read-through cache keyed by the order code's serie, and
' lets callers evict that entry so the next lookup reloads from the base provider.
#Region "Imports"

Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

#End Region

Public Class JalousieProviderCache
    Inherits JalousieProvider

#Region "OverridableMethods"

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")

        ' Without a cache manager, the lookup falls through to the base provider uncached.
        If cacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        If orderCode Is Nothing Then
            Return Nothing
        End If

        Dim cacheKey As String = orderCode.Serie
        Dim productData As IProductData = TryCast(cacheManager.GetData(cacheKey), IProductData)

        ' Only a non-Nothing IProductData counts as a hit; anything else reloads from the base
        ' provider.
        If productData IsNot Nothing Then
            Return productData
        End If

        productData = MyBase.GetDataBySerie(orderCode)

        cacheManager.Add(cacheKey, productData)

        Return productData
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")

        If cacheManager Is Nothing Then
            Return
        End If

        ' Uses the same key as GetDataBySerie, so this evicts the entry that method stored.
        Dim cacheKey As String = orderCode.Serie
        cacheManager.Remove(cacheKey)
    End Sub

#End Region

End Class
