' Read-through cache over the air-diffuser provider's series lookup: a miss loads from the base
' provider and stores the result, and ResetData evicts it.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

''' <summary>
''' Use Cache-Manager
''' </summary>
Public Class AirDiffusersModuleProviderCache
    Inherits AirDiffusersModuleProvider

    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        Dim key As String = orderCode.Serie
        ' The key is the series alone, so all codes of one series share an entry. A
        ' non-IProductData entry also counts as a miss.
        Dim result As IProductData = TryCast(cacheManager.GetData(key), IProductData)
        If result IsNot Nothing Then
            Return result
        End If

        result = MyBase.GetDataBySerie(orderCode)
        cacheManager.Add(key, result)
        Return result
    End Function

    ''' <summary>
    ''' This forces the next GetDataBySerie to reload the series. Without a cache manager there is
    ''' nothing to evict.
    ''' </summary>
    Public Overrides Sub ResetData(ByVal orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager Is Nothing Then
            Return
        End If

        Dim key As String = orderCode.Serie
        cacheManager.Remove(key)
    End Sub

End Class
