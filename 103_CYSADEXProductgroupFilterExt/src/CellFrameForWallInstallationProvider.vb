' Creates CellFrameForWallInstallationModule instances, initialised either from existing product
' data or from an order code. It also builds new product data named after the order code's series
' and fills it through FilterRefresher before returning it.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.Services

Public Class CellFrameForWallInstallationProvider
  Inherits AbstractModuleProvider

  Public Sub New()
    PlugInName = String.Empty
  End Sub

  Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
    ' A new module is created on each call, so callers never share a module instance through this
    ' provider.
    Dim module1 = New CellFrameForWallInstallationModule()
    module1.Initialize(data)
    Return module1
  End Function

  Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
    Dim module1 = New CellFrameForWallInstallationModule()
    module1.Initialize(orderCode)
    Return module1
  End Function

  ''' <summary>
  ''' PlugInName is taken from the order code's series, so data for another series gets its own
  ''' series' name.
  ''' </summary>
  Protected Overrides Function CreateProductData(orderCode As ICode) As IProductData
    If String.IsNullOrEmpty(PlugInName) OrElse PlugInName <> orderCode.Serie Then
      PlugInName = orderCode.Serie
    End If
    ' The data is refreshed right after construction, so the caller receives filled filter data
    ' rather than an empty object.
    Dim result As New CellFrameForWallInstallationData(orderCode, PlugInName)
    Dim filterDataRefresher = New FilterRefresher()
    filterDataRefresher.RefreshData(result)
    Return result
  End Function

End Class
