' Creates displacement flow diffuser modules and their data for the host, with a subclass that
' keeps one data object per series in a shared cache. Each module request builds and initializes a
' new DisplacementFlowDiffuserModule, so callers get separate pages.
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports CYSADEX.Productgroup.Services

''' <summary>
''' Module provider of the displacement flow diffusers: data from the series' default order code,
''' a new page module for each call.
''' </summary>
Public Class DisplacementFlowDiffuserModuleProvider
    Inherits ModuleProvider

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim result As New DisplacementFlowDiffuserModule()
        result.Initialize(data)
        Return result
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim result As New DisplacementFlowDiffuserModule()
        result.Initialize(orderCode)
        Return result
    End Function

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Return New DisplacementFlowDiffuserData(orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)().ToString())
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
        ' The series' default order code is wrapped in DisplacementFlowDiffuserOrderCode and then
        ' in OrderCodeWrapper to be returned as an ICode.
        Return New Core.ProductData.OrderCodeWrapper(New DisplacementFlowDiffuserOrderCode(Tools.Zalnero.GetLegacy_DefaultOrdercode(serie).DefaultOrdercode))
    End Function
End Class

''' <summary>
''' Caches the product data per series in the "cacheManager" store.
''' </summary>
Public Class DisplacementFlowDiffuserModuleProviderCache
    Inherits DisplacementFlowDiffuserModuleProvider

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim cache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        ' Without the store, the data is built anew on every call.
        If cache Is Nothing Then Return MyBase.GetDataBySerie(orderCode)
        ' The key is the series alone, so every order code of one series shares the data built
        ' from the first code asked for. A later code of the same series gets that same object.
        Dim data As IProductData = TryCast(cache.GetData(orderCode.Serie), IProductData)
        If data Is Nothing Then
            data = MyBase.GetDataBySerie(orderCode)
            cache.Add(orderCode.Serie, data)
        End If
        Return data
    End Function

    Public Overrides Sub ResetData(orderCode As ICode)
        Dim cache As ICysadexCacheManager = CacheFactory.GetCacheManager("cacheManager")
        ' After removal, the next GetDataBySerie for the series builds and caches fresh data.
        If cache IsNot Nothing Then cache.Remove(orderCode.Serie)
    End Sub
End Class
