' Creates modules and data objects for the air diffuser product group from order codes or series
' names. Data objects are AirDiffuserExtData built from the original IOrderCode behind the given
' code, with that code set as NewOrdercode; modules are AirDiffuserModule wrappers initialised
' with such data. The cache subclass keeps series data in the shared "cacheManager", keyed by
' series name, and takes the uncached path when no cache manager is available. ResetData removes a
' series so that the next lookup rebuilds it.
Imports CYSADEX.Core
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Productgroup.Services

Public Class AirDiffuserExtModuleProvider
    Inherits ModuleProvider

    Public Overrides Function GetModulByData(data As CYSADEX.Core.Model.Positions.IProductData) As CYSADEX.Core.Services.UI.ICysadexModule
        ' Returns the AirDiffuserModule wrapper; Initialize with data then creates the inner
        ' AirDiffuserExtModule and its GUI.
        Dim [module] As New AirDiffuserModule()
        [module].Initialize(data)
        Return [module]
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Services.UI.ICysadexModule
        Return Nothing
    End Function

    Public Overrides Function GetDataBySerie(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
        ' Unwraps the ICode to its underlying IOrderCode; that code's series selects the data, and
        ' the code itself becomes NewOrdercode.
        Dim oco = orderCode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
        Dim serie = oco.Serie
        Dim data As New AirDiffuserExtData(serie) With {
                    .NewOrdercode = oco
                }
        Return data
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As CYSADEX.Core.Model.Positions.ICode
        ' Wraps the order code that OCService returns for the series in an OrderCodeWrapper so it
        ' fits the ICode return type.
        Return New OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True))
    End Function

    Public Overrides Function GetDataByOrderCode(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
        Dim oco = orderCode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
        Return New AirDiffuserExtData(oco.Serie) With {.NewOrdercode = oco}
    End Function

End Class

Public Class AirDiffuserExtModuleProviderCache
    Inherits AirDiffuserExtModuleProvider

    Public Overrides Function GetDataBySerie(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
        Dim result As CYSADEX.Core.Model.Positions.IProductData
        Dim cache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cache Is Nothing Then
            result = MyBase.GetDataBySerie(orderCode)
        Else
            Dim serie As String = orderCode.Serie
            ' A hit is returned as it is; a miss builds the data through the base method and
            ' stores it under the series for later calls.
            Dim data As CYSADEX.Core.Model.Positions.IProductData = TryCast(cache.GetData(serie), CYSADEX.Core.Model.Positions.IProductData)
            If data IsNot Nothing Then
                result = data
            Else
                data = MyBase.GetDataBySerie(orderCode)
                cache.Add(serie, data)
                result = data
            End If
        End If
        Return result
    End Function

    Public Overrides Sub ResetData(orderCode As CYSADEX.Core.Model.Positions.ICode)
        Dim cache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        If cache IsNot Nothing Then
            Dim serie As String = orderCode.Serie
            cache.Remove(serie)
        End If
    End Sub

End Class
