' Creates JetNozzlesModule instances that are already initialized from product data or an order
' code, and builds the data object or the default order code for a series.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services

Public Class JetNozzlesModuleProvider
    Inherits ModuleProvider

    Public Sub New()
    End Sub

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim jetNozzlesModule = New JetNozzlesModule()
        jetNozzlesModule.Initialize(data)
        Return jetNozzlesModule
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim jetNozzlesModule = New JetNozzlesModule()
        jetNozzlesModule.Initialize(orderCode)
        Return jetNozzlesModule
    End Function

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        Dim iordercodeBase = orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
        ' The data is built from the order code's text and also keeps the unwrapped order code
        ' object in OrderCode.
        Return New AirDiffuser.Data.JetNozzlesData(iordercodeBase.ToString) With {.OrderCode = iordercodeBase}
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
        Dim defaultOrdercode$ = Tools.Zalnero.GetLegacy_DefaultOrdercode(serie).DefaultOrdercode
        ' The series' default order code string is parsed as an AirDiffusersOrdercode and wrapped
        ' so that callers receive an ICode.
        Dim iordercode = New AirDiffuser.Data.AirDiffusersOrdercode(defaultOrdercode$)

        Return New Core.ProductData.OrderCodeWrapper(iordercode)
    End Function
End Class
