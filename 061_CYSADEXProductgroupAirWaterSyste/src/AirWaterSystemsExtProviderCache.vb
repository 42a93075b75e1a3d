' Caches product data per order-code series in the shared "cacheManager" cache, and falls back to
' the base provider when no manager exists. ResetData evicts a series so that the next lookup
' rebuilds it.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

Public Class AirWaterSystemsExtProviderCache
    Inherits AirWaterSystemsExtProvider
    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim manager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If manager Is Nothing Then Return MyBase.GetDataBySerie(orderCode)
        If orderCode Is Nothing Then Return Nothing
        Dim key As String = orderCode.Serie
        Dim data As IProductData = TryCast(manager.GetData(key), IProductData)
        ' A cached Nothing counts as a miss. Entries are keyed by series alone, so codes that
        ' share a series get one shared object.
        If data IsNot Nothing Then Return data
        data = MyBase.GetDataBySerie(orderCode)
        manager.Add(key, data)
        Return data
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim manager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If manager Is Nothing Then Return
        Dim key As String = orderCode.Serie
        manager.Remove(key)
    End Sub

End Class
