' Puts a cache keyed by series in front of the provider's GetDataBySerie. When no cache manager
' named "cacheManager" is available, it falls back to uncached loading. ResetData evicts the
' series entry so that the next request loads fresh data.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

Public Class CellFrameForWallInstallationProviderCache

  Inherits CellFrameForWallInstallationProvider

  Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
    Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
    Dim returnValue As IProductData
    If cacheManager Is Nothing Then
       returnValue = MyBase.GetDataBySerie(orderCode)
    Else
       Dim key = orderCode.Serie
       ' Order codes with the same Serie share one cached object, so a change to that object is
       ' seen by every later caller for the series.
       returnValue = TryCast(cacheManager.GetData(key), IProductData)
       ' A missing entry, or one that is not IProductData, is loaded through the base provider and
       ' then stored under the series key.
       If returnValue Is Nothing Then
          returnValue = MyBase.GetDataBySerie(orderCode)
          cacheManager.Add(key, returnValue)
       End If
    End If
    Return returnValue
  End Function

  Public Overrides Sub ResetData(orderCode As ICode)
    Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
    If Not cacheManager Is Nothing Then
       Dim key = orderCode.Serie
       cacheManager.Remove(key)
    End If
  End Sub

End Class
