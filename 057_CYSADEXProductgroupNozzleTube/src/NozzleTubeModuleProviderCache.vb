' Caches product data per series in the "cacheManager" cache and falls back to uncached creation
' when no manager exists. ResetData evicts the entry for a series.
Option Explicit On

Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions


Public Class NozzleTubeModuleProviderCache
    Inherits NozzleTubeModuleProvider

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cache Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If
        Dim key As String = orderCode.Serie
        ' The key is the series only, so a second order code with the same series receives the
        ' object built for the first one.
        Dim pd As IProductData = TryCast(cache.GetData(key), IProductData)
        If pd Is Nothing Then
            pd = MyBase.GetDataBySerie(orderCode)
            cache.Add(key, pd)
        End If
        Return pd
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cache Is Nothing Then
            Exit Sub
        End If
        Dim key As String = orderCode.Serie

        cache.Remove(key)
    End Sub
End Class
