' Creates AirWaterSystemsModule instances from product data or an order code, and supplies
' per-series product data and default order codes without building a module.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.Services
Imports Tools.Zalnero

Public Class AirWaterSystemsModuleProvider
    Inherits ModuleProvider

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim module1 = New AirWaterSystemsModule
        module1.Initialize(data)
        Return module1
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim module1 = New AirWaterSystemsModule
        module1.Initialize(orderCode)
        Return module1
    End Function

    ''' <summary>
    ''' Unwraps the order code to IOrdercodeBase, then builds data and calls UpdateData, matching
    ''' the data that the module's order-code path creates.
    ''' </summary>
    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim vbOrdercode = orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
        Dim data As New AirWaterSystemsData() With {.OrderCode = vbOrdercode}
        data.UpdateData()
        Return data
    End Function

    ''' <summary>
    ''' Looks up the legacy default order code string for the series and returns it as an ICode
    ''' through OrderCodeWrapper.
    ''' </summary>
    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
        Dim ordercode As String = GetLegacy_DefaultOrdercode(serie).DefaultOrdercode
        Dim orderCodeObject As Object = New AirWaterSystemsOrderCode(ordercode)
        Return New OrderCodeWrapper(orderCodeObject)
    End Function
End Class
