' Picks and builds the module for nozzle tube products. Position data gets a
' NozzleTubePositionModule, while other data and order codes get a NozzleTubeModule, each already
' initialized. It also creates product data and default order codes from a series.
Option Explicit On

Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.ProductData


''' <summary>
''' Modul-Provider für Düsenrohre
''' </summary>
Public Class NozzleTubeModuleProvider
    Inherits CYSADEX.Productgroup.Services.ModuleProvider

    Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
        If TypeOf data Is Data.NozzleTubeDiffuserPositionData Then
            Dim module1 = New NozzleTubePositionModule()
            module1.Initialize(data)
            Return module1
        End If

        Dim module2 = New NozzleTubeModule()
        module2.Initialize(data)
        Return module2
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule
        Dim module1 = New NozzleTubeModule()
        module1.Initialize(orderCode)
        Return module1
    End Function

    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        Dim newOrdercode = orderCode.GetOriginalOrderCode(Of IOrderCode)()
        ' Data is built from the series, then given the unwrapped order code as NewOrdercode, so
        ' it reflects the passed code.
        Dim data = New Data.NozzleTubeDiffuserData(newOrdercode.Serie)
        data.NewOrdercode = newOrdercode
        Return data
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(ByVal serie As String) As ICode
        ' The service's order code for the series is wrapped to be returned as ICode.
        Return New OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True))
    End Function


End Class
