' Caches grid product data per series on top of WeatherGridProvider, keyed only by the order
' code's Serie, so codes that share a series share one entry. ResetData evicts that entry, so the
' next lookup reloads from the base provider.
Imports Caching = CYSADEX.Core.Caching
Imports Core = CYSADEX.Core

Public Class WeatherGridProviderCache
    Inherits WeatherGridProvider


    Public Overrides Function GetDataBySerie(orderCode As Core.Model.Positions.ICode) As Core.Model.Positions.IProductData
        Dim cacheMan = Caching.CacheFactory.GetCacheManager("cacheManager")
        ' Without a cache manager, every call goes straight to the uncached base lookup.
        If cacheMan Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        If orderCode Is Nothing Then Return Nothing
        Dim key As String = orderCode.Serie

        Dim data = TryCast(cacheMan.GetData(key), Core.Model.Positions.IProductData)
        If data IsNot Nothing Then
            Return data
        End If

        data = MyBase.GetDataBySerie(orderCode)
        cacheMan.Add(key, data)

        Return data
    End Function


    Public Overrides Sub ResetData(orderCode As Core.Model.Positions.ICode)
        Dim cacheMan = Caching.CacheFactory.GetCacheManager("cacheManager")
        If cacheMan IsNot Nothing Then
            Dim key As String = orderCode.Serie
            cacheMan.Remove(key)
        End If
    End Sub
End Class
