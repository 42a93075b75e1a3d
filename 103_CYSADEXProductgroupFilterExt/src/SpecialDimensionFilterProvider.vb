' Creates special-dimension filter modules, either from existing product data or from an order
' code. It also supplies default product data for new positions: a MiniPlaitFilter construction of
' quantity one with preset sizes and air volume flow.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.FilterExt.Data

Public Class SpecialDimensionFilterProvider
    Inherits AbstractModuleProvider

    Public Sub New()
        MyBase.New()
        PlugInName = ""
    End Sub

    Public Overrides Function GetModulByData(ByVal data As Positions.IProductData) As ICysadexModule
        Dim module1 As New SpecialDimensionFilterModule
        module1.Initialize(data)
        Return module1
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As Positions.ICode) As ICysadexModule
        Dim module1 As New SpecialDimensionFilterModule
        module1.Initialize(orderCode)
        Return module1
    End Function

    Protected Overrides Function CreateProductData(ByVal orderCode As Positions.ICode) As Positions.IProductData
        ' If no plug-in name is set yet, the first order code's series becomes the name and is
        ' kept for later calls on this provider.
        If String.IsNullOrEmpty(PlugInName) Then
            PlugInName = orderCode.Serie
        End If

        Dim data As New SpecialDimensionFilterData(orderCode, PlugInName)
        ' Defaults sit inside their ranges: volume flow 416.8 within 0 to 1981, height 0.61 within
        ' 0.305 to 1.22, width 0.61 within 0.305 to 1.83.
        data.AirVolumeflow.Value = 416.8
        data.AirVolumeflow.MinValue = 0
        data.AirVolumeflow.MaxValue = 1981
        data.Construction = Construction.MiniPlaitFilter
        data.Height.Value = 0.61
        data.Height.MinValue = 0.305
        data.Height.MaxValue = 1.22
        data.Width.Value = 0.61
        data.Width.MinValue = 0.305
        data.Width.MaxValue = 1.83
        data.PlaitHeight = 0.08
        data.Quantity = 1
        Return data
    End Function
End Class
