' Builds plug-in modules and product data for the "AirWaterSystemsExt" group. Both module
' factories create a new AirWaterSystemsExtModule and initialize it through its EmptyModule type,
' from product data or from an order code. Data lookups by order code go through
' CreateProductData, which picks the data class from the code's series.
Imports CYSADEX.Core.Model.Definitions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports CYSADEX.Productgroup.Services

Public Class AirWaterSystemsExtProvider
    Inherits AbstractModuleProvider


    Public Sub New()
        PlugInName = "AirWaterSystemsExt"
    End Sub

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim module_ As New AirWaterSystemsExtModule()

        CType(module_, EmptyModule).Initialize(data)
        Return module_
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim module_ As New AirWaterSystemsExtModule()

        CType(module_, EmptyModule).Initialize(orderCode)
        Return module_
    End Function

    Public Overrides Function GetDataByOrderCode(code As ICode) As IProductData
        Return CreateProductData(code)
    End Function


    Protected Overrides Function CreateProductData(orderCode As ICode) As IProductData
        PlugInName = "AirWaterSystemsExt"
        ' "PKV2" yields AirWaterSystemsExtData and "AWS_DID614" yields
        ' AirWaterSystemsExtActiveData; any other series falls through to the
        ' InvalidOperationException, while a Nothing orderCode fails here with a
        ' NullReferenceException.
        Select Case orderCode.Serie
            Case "PKV2"
                Return New AirWaterSystemsExtData(orderCode, PlugInName)
            Case "AWS_DID614"
                Return New AirWaterSystemsExtActiveData(orderCode, PlugInName)
        End Select
        Throw New InvalidOperationException()
    End Function

End Class
