' Puts a per-series cache in front of the provider's product data lookup, using the cache manager
' named "cacheManager". Without that manager, lookups go straight to the base and resets do
' nothing.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

Public Class SpecialDimensionFilterProviderCache
    Inherits SpecialDimensionFilterProvider


    Public Sub New()
    End Sub

    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        Dim data As IProductData

        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If


        ' Keyed by series alone, so every order code of one series shares a single cached data
        ' object.
        Dim key As String = orderCode.Serie
        data = TryCast(cacheManager.GetData(key), IProductData)
        If data IsNot Nothing Then
            Return data
        End If


        data = MyBase.GetDataBySerie(orderCode)
        cacheManager.Add(key, data)
        Return data
    End Function

    Public Overrides Sub ResetData(ByVal orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager Is Nothing Then
            Return
        End If

        Dim key As String = orderCode.Serie
        ' The next GetDataBySerie for this series reloads from the base and caches the result
        ' anew.
        cacheManager.Remove(key)
    End Sub

End Class
