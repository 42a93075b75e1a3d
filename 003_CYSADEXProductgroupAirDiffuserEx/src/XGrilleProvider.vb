' Builds X-Grille modules and their product data. Both module factories create an XGrilleModule
' and initialize it through EmptyModule, one from existing data and one from an order code.
' GetDataByOrderCode hands off to CreateProductData. That method builds an XGrilleData, fills in
' default values and ranges, and runs XGrilleDataRefresher once, so derived values are computed
' before the data is returned.
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Productgroup.Services

Public Class XGrilleProvider
    Inherits AbstractModuleProvider


    Public Sub New()
        PlugInName = "X-GRILLE"
    End Sub

    Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
        ' use sample code and module container
        Dim module_ As XGrilleModule = New XGrilleModule()
        ' The cast reaches Initialize through EmptyModule, so XGrilleModule must derive from it or
        ' the cast fails at run time.
        CType(module_, EmptyModule).Initialize(data)
        Return module_
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule
        ' use sample code and module container
        Dim module_ As XGrilleModule = New XGrilleModule()
        CType(module_, EmptyModule).Initialize(orderCode)
        Return module_
    End Function

    Public Overrides Function GetDataByOrderCode(ByVal code As ICode) As IProductData
        ' use sample code and module container
        Return CreateProductData(code)
    End Function

#Region "Data"
    Protected Overrides Function CreateProductData(ByVal orderCode As ICode) As IProductData
        ' Set again here so the data is always built with this name, whatever was assigned after
        ' the constructor.
        PlugInName = "X-GRILLE"
        ' Gemeinsamen Rechenkern instanzieren
        Dim data As XGrilleData = New XGrilleData(orderCode, PlugInName)
        ' Standardwert vorbelegen 
        data.AirVolumeflow.Value = 205.555556
        data.DistanceL.Value = 4.0
        ' The range is set before the value, and the default of 10.0 sits exactly at the upper
        ' bound.
        data.DistanceB.MinValue = 0.0
        data.DistanceB.MaxValue = 10.0
        data.DistanceB.Value = 10.0
        ' The default of -8.0 lies inside the range of -12.0 to 4.0.
        data.DeltaTemperatureZ.MinValue = -12.0
        data.DeltaTemperatureZ.MaxValue = 4.0
        data.DeltaTemperatureZ.Value = -8.0
        ' RefreshMethode aufrufen für initiale Berechnungen
        Dim refresher As XGrilleDataRefresher = New XGrilleDataRefresher()
        ' A single refresh computes the derived values from the defaults above.
        refresher.RefreshData(data)

        Return data
    End Function

#End Region

End Class
