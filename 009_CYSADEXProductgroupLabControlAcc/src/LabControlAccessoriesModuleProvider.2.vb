' Creates lab control accessory modules, data objects and default order codes for the host. Data
' objects are always built from the IOrderCode unwrapped from the given code, and default order
' codes come from the OCService singleton for the series.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.Services


Public Class LabControlAccessoriesModuleProvider
	Inherits ModuleProvider

	Private _PlugInName As String
	Public Property PlugInName() As String
		Get
			Return _PlugInName
		End Get
		Set(value As String)
			_PlugInName = value
		End Set
	End Property
	Public Overrides Function GetModulByData(data As Core.Model.Positions.IProductData) As Core.Services.UI.ICysadexModule
		Dim m As New LabControlAccessoriesCysadexModule
		' The module is initialized from the data, which builds its legacy module.
		m.Initialize(data)

		Return m
	End Function

	Public Overrides Function GetModulByOrderCode(orderCode As Core.Model.Positions.ICode) As Core.Services.UI.ICysadexModule
		Dim m As New LabControlAccessoriesCysadexModule
		m.Initialize(orderCode)
		Return m
	End Function

	Public Overrides Function GetDataBySerie(orderCode As Core.Model.Positions.ICode) As Core.Model.Positions.IProductData
		' GetDataBySerie and GetDataByOrderCode build identical data objects from the unwrapped
		' order code.
		Return New LabControlAccessoriesData(orderCode.GetOriginalOrderCode(Of Core.Model.IOC.IOrderCode)())
	End Function

	Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As Core.Model.Positions.ICode
		' Each call fetches the series' default order code and wraps it for the position model.
		Return New CYSADEX.Core.ProductData.OrderCodeWrapper(CYSADEX.Core.Service.OCService.GetInstance.GetOrdercode(serie, True))
	End Function

	Public Overrides Function GetDataByOrderCode(orderCode As Core.Model.Positions.ICode) As Core.Model.Positions.IProductData
		Return New LabControlAccessoriesData(orderCode.GetOriginalOrderCode(Of Core.Model.IOC.IOrderCode)())
	End Function
End Class
