' Connects the accessories product group to the module factory. Two methods create an
' AccessoriesCysadexModule and initialize it either from existing product data or from an order
' code. The other three create AccessoriesData from an order code or return a default order code
' for a series. Each call returns a new instance.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Accessories.Data
Imports CYSADEX.Productgroup.Services

Namespace Accessories

    Public Class AccessoriesModuleProvider
        Inherits ModuleProvider

        Public Property PlugInName As String

        Public Overrides Function GetModulByData(data As Core.Model.Positions.IProductData) As Core.Services.UI.ICysadexModule
            Dim module_ = New CYSADEX.Productgroup.Accessories.AccessoriesCysadexModule
            module_.Initialize(data)
            Return module_
        End Function

        Public Overrides Function GetModulByOrderCode(orderCode As Core.Model.Positions.ICode) As Core.Services.UI.ICysadexModule
            Dim module_ = New CYSADEX.Productgroup.Accessories.AccessoriesCysadexModule
            module_.Initialize(orderCode)
            Return module_
        End Function

        Public Overrides Function GetDataBySerie(orderCode As Core.Model.Positions.ICode) As Core.Model.Positions.IProductData
            ' Builds the data from the code's original order code, so whatever series that code
            ' belongs to decides the result.
            Return New Data.AccessoriesData(orderCode.OriginalOrderCode)
        End Function

        Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As Core.Model.Positions.ICode
            ' Asks OCService for the series' order code and wraps it so it can travel as an ICode.
            Return New CYSADEX.Core.ProductData.OrderCodeWrapper(OCService.GetInstance.GetOrdercode(serie, True))
        End Function

        Public Overrides Function GetDataByOrderCode(orderCode As Core.Model.Positions.ICode) As Core.Model.Positions.IProductData
            ' Unwraps the code as the typed IOrderCode before building the data.
            Return New Data.AccessoriesData(orderCode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode))
        End Function
    End Class

End Namespace
