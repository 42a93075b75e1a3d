' Caches product data by order-code series. GetDataBySerie returns a cached entry on a hit. On a
' miss it asks the base provider and stores the result, and without a cache manager it only
' delegates. ResetData drops the series entry, so the next lookup rebuilds it.
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions

''' <summary>
''' Implementation of an X-Grille provider using cache manager
''' (PlugIn Manager class)
''' </summary>
Public Class XGrilleProviderCache
    Inherits XGrilleProvider

    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")

        If cacheManager Is Nothing Then
            ' With no cache manager, every call rebuilds the data through the base provider.
            Return MyBase.GetDataBySerie(orderCode)
        Else

            ' A null order code yields Nothing only when a cache manager exists.
            If orderCode Is Nothing Then
                Return Nothing
            Else
                ' prod data is stored under the serie
                Dim key As String = orderCode.Serie

                Dim entry As IProductData = TryCast(cacheManager.GetData(key), IProductData)
                If entry IsNot Nothing Then
                    Return entry
                Else
                    Dim data As IProductData = MyBase.GetDataBySerie(orderCode)
                    ' Later calls with the same series get this instance until ResetData removes
                    ' it.
                    cacheManager.Add(key, data)
                    Return data
                End If
            End If
        End If
    End Function

    Public Overrides Sub ResetData(ByVal orderCode As ICode)
        Dim cacheManager As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")

        If cacheManager IsNot Nothing Then
            ' prod data is stored under the serie
            Dim key As String = orderCode.Serie

            cacheManager.Remove(key)
        End If
    End Sub

End Class
