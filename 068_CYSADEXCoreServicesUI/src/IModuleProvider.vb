' Offers the same module, data and default order code lookups as the data service but without a
' plug-in name. It adds access to settings data and a settings UI control.
Imports CYSADEX.Core.Model.Positions

Public Interface IModuleProvider
    Function GetModulByData(data As IProductData) As ICysadexModule


    Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule

    Function GetDataBySerie(orderCode As ICode) As IProductData

    Function GetDataByOrderCode(orderCode As ICode) As IProductData

    Function GetDefaultOrderCodeBySerie(serie As String) As ICode

    Function GetSettingData() As IPluginSettings

    Function GetSettingUI() As Control

    Sub ResetData(orderCode As ICode)

End Interface
