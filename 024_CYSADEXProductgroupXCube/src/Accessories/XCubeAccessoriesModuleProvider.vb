' Creates accessory modules and data objects for the host. Both module factories return a new
' module, initialized from either product data or an order code. Both data factories wrap the
' underlying order code, unwrapped from the given code, in new accessory data. The default order
' code for a series comes from the order code service, wrapped for the caller.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Productgroup.Base
Imports CYSADEX.Productgroup.XCube.Data.Accessories
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.Services
Imports ModuleProvider = CYSADEX.Productgroup.Services.ModuleProvider

Namespace Accessories
    Public Class XCubeAccessoriesModuleProvider
        Inherits ModuleProvider

        Public Property PlugInName As String

        Public Overrides Function GetModulByData(data As CYSADEX.Core.Model.Positions.IProductData) As CYSADEX.Core.Services.UI.ICysadexModule
            Dim moduleObject As New XCubeAccessoriesCysadexModule()

            moduleObject.Initialize(data)

            Return moduleObject
        End Function

        Public Overrides Function GetModulByOrderCode(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Services.UI.ICysadexModule

            Dim moduleObject As XCubeAccessoriesCysadexModule = New XCubeAccessoriesCysadexModule()

            moduleObject.Initialize(orderCode)

            Return moduleObject
        End Function

        ''' <summary>
        ''' Builds data exactly as GetDataByOrderCode does; the series itself is not read.
        ''' </summary>
        Public Overrides Function GetDataBySerie(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
            Return New XCubeAccessoryData(orderCode.GetOriginalOrderCode(Of IOrderCode))
        End Function

        Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As CYSADEX.Core.Model.Positions.ICode
            Return New OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True))
        End Function

        Public Overrides Function GetDataByOrderCode(orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
            Return New XCubeAccessoryData(orderCode.GetOriginalOrderCode(Of IOrderCode))
        End Function
    End Class
End Namespace
