' Caches product data per series in the cache manager named "cacheManager", and falls back to the
' uncached provider whenever that manager is unavailable. ResetData drops a series' entry so the
' next request rebuilds it.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.FilterExt.Data

''' <summary>
''' Jede Anlage braucht ein IPlugIn und ein IPlugInProvider Modul
''' </summary>
''' <remarks>Für die Produktgruppe Filter</remarks>
Public Class DuctInstallationProviderCache : Inherits DuctInstallationProvider

    Public Sub New()

    End Sub

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cysadexCacheManager = CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")

        If cysadexCacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        ' Keyed by series alone, so all order codes of one series share the same cached data
        ' object.
        Dim Schluessel = orderCode.Serie
        Dim cachedData = TryCast(cysadexCacheManager.GetData(Schluessel), IProductData)
        If cachedData IsNot Nothing Then
            Return cachedData
        End If

        ' A missing entry, or one that is not IProductData, is rebuilt by the base class and
        ' stored under the series key.
        cachedData = MyBase.GetDataBySerie(orderCode)
        cysadexCacheManager.Add(Schluessel, cachedData)
        Return cachedData
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cysadexCacheManager = CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")

        If cysadexCacheManager Is Nothing Then
            Return
        End If

        Dim Schluessel = orderCode.Serie
        cysadexCacheManager.Remove(Schluessel)

    End Sub


End Class
