' Caches the base provider's per-series product data under the order code's series, so repeated
' lookups reuse it until ResetData evicts that series.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions
Public Class AirWaterSystemsModuleProviderCache
    Inherits AirWaterSystemsModuleProvider

#Region "Methods (2)"

    ' Public Methods (2) 

    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        Dim iCacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        ' Without a cache manager, lookups go straight to the base provider and ResetData does
        ' nothing.
        If iCacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        Dim key As String = orderCode.Serie
        Dim productData As IProductData = TryCast(iCacheManager.GetData(key), IProductData)
        ' A miss, or a cached value that isn't IProductData, is loaded from the base provider and
        ' stored under the series key.
        If productData Is Nothing Then
            productData = MyBase.GetDataBySerie(orderCode)
            iCacheManager.Add(key, productData)
            Return productData
        End If

        Return productData
    End Function

    Public Overrides Sub ResetData(ByVal orderCode As ICode)
        Dim iCacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If iCacheManager Is Nothing Then
            Return
        End If

        Dim key As String = orderCode.Serie
        iCacheManager.Remove(key)
    End Sub

#End Region ' Methods 
End Class
