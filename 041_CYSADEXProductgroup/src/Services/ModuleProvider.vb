' Defines the provider contract that DataService looks up by plugin name, with defaults for the
' optional parts. Module creation, serie data and default order codes must be implemented. Order
' code data, settings data and the settings UI return Nothing, and ResetData does nothing unless
' overridden.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.IOC
Imports System.Windows.Forms

Imports CYSADEX.Core.ProductData


Namespace Services
	''' <summary>
	''' Lokaler Modulprovider
	''' </summary>
	Public MustInherit Class ModuleProvider
        Implements IModuleProvider

        Public MustOverride Function GetModulByData(ByVal data As IProductData) As ICysadexModule Implements IModuleProvider.GetModulByData

        Public MustOverride Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule Implements IModuleProvider.GetModulByOrderCode

        ''' <summary>
        ''' DataService.GetDataByOrderCode passes this Nothing straight through, so a provider must
        ''' override this method for lookups by order code to return data.
        ''' </summary>
        Public Overridable Function GetDataByOrderCode(ByVal orderCode As ICode) As IProductData Implements IModuleProvider.GetDataByOrderCode
            Return Nothing
        End Function

        Public MustOverride Function GetDataBySerie(ByVal orderCode As ICode) As IProductData Implements IModuleProvider.GetDataBySerie


		Public MustOverride Function GetDefaultOrderCodeBySerie(ByVal serie As String) As ICode Implements IModuleProvider.GetDefaultOrderCodeBySerie

        Public Overridable Function GetSettingData() As IPluginSettings Implements IModuleProvider.GetSettingData
            Return Nothing
        End Function

        Public Overridable Function GetSettingUI() As Control Implements IModuleProvider.GetSettingUI
            Return Nothing
        End Function

		Public Overridable Sub ResetData(ByVal orderCode As ICode) Implements IModuleProvider.ResetData
		End Sub
	End Class
End Namespace
