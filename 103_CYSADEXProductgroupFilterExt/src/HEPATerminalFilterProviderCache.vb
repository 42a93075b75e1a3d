Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

''' <summary>
''' Caches product data per series. The key is only orderCode.Serie, so order codes of the same
''' series share one cache entry.
''' </summary>
Public Class HEPATerminalFilterProviderCache
    Inherits HEPATerminalFilterProvider


    Public Sub New()
        MyBase.New()
    End Sub

#Region "Cache methods"
    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData

        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")

        'Without cache get data the original way
        If cacheManager Is Nothing Then _
            Return MyBase.GetDataBySerie(orderCode)

        'Build key for caching
        Dim key As String = orderCode.Serie

        'Get data from cache
        Dim data As IProductData = TryCast(cacheManager.GetData(key), IProductData)
        ' An entry that is missing, Nothing or not IProductData counts as a miss and is loaded
        ' again.
        If data IsNot Nothing Then _
            Return data

        'Get data in original way
        data = MyBase.GetDataBySerie(orderCode)

        'Add data to cache
        cacheManager.Add(key, data)

        Return data
    End Function


    ''' <summary>
    ''' Drops the series entry so the next GetDataBySerie call reloads it. Does nothing without
    ''' a cache manager.
    ''' </summary>
    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cacheManager IsNot Nothing Then
            Dim key As String = orderCode.Serie
            cacheManager.Remove(key)

        End If
    End Sub
#End Region

End Class
