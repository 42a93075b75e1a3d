Imports System
Imports System.Windows.Forms

Imports CommonServiceLocator
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.OrderCodeBar
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.FireDampersEU.Data
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Caching

Public Class FireDampersEUModuleProvider
    Inherits ModuleProvider

    Public Property PlugInName() As String

    ''' <summary>
    ''' Creates a module to be used with this data.
    ''' </summary>
    ''' <param name="data">The Data.</param>
    ''' <returns>The Module</returns>
    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        ' Each call returns a new module. Modules are not cached or shared.
        Dim productModule As New FireDampersEUCysadexModule()
        productModule.Initialize(data)
        Return productModule
    End Function
    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim productModule As New FireDampersEUCysadexModule()
        productModule.Initialize(orderCode)
        Return productModule
    End Function

    ''' <summary>
    ''' Creates a new Data object.
    ''' </summary>
    ''' <param name="orderCode">The OrderCode.</param>
    ''' <returns>The Data.</returns>
    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData
        ' The one-time default update runs before any settings set is read, so the first data
        ' object already sees the new limits.
        UpdateSettings()
        Dim serieForSettings As String = orderCode.Serie
        ' The "<2.3.6" prefix is removed so that the series maps to its settings set.
        If serieForSettings.StartsWith("<2.3.6") Then
            serieForSettings = serieForSettings.Replace("<2.3.6", String.Empty)
        End If
        Dim sets As SettingsDataSet = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)(Nothing).SettingsSets(SettingsDataHelper.GetEnumBySeries(serieForSettings))
        Return FireDampersDataFactory.CreateDataByOrdercode(orderCode.OriginalOrderCode, sets)
    End Function

    ''' <summary>
    ''' Gets the default order code by serie.
    ''' </summary>
    ''' <param name="serie">The product serie.</param>
    ''' <returns>The default order code of the series.</returns>
    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode
        Return New OrderCodeWrapper(OCService.GetInstance().GetOrdercode(serie, True))
    End Function

    ''' <summary>
    ''' Gets the setting Ui.
    ''' </summary>
    ''' <returns>The User Interface of the setting.</returns>
    Public Overrides Function GetSettingUI() As Control
        ' Nothing means this provider offers no settings UI.
        Return Nothing
    End Function

    ''' <summary>
    ''' This method will be called on start of the application and should return the Data which can be
    ''' changed by the SettingUI
    ''' </summary>
    ''' <returns>Configuration Data of the plugin</returns>
    Public Overrides Function GetSettingData() As IPluginSettings
        ' Nothing means this provider supplies no plug-in settings data.
        Return Nothing
    End Function


    Private Sub UpdateSettings()
        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim tmpData As SettingsData = settingsService.GetUnsavedSettings(Of SettingsData)(Nothing)
        ' The Updated_Settings flag makes this a one-time step. Once it has been saved, later
        ' calls return at once and do not overwrite values edited since.
        If tmpData.Updated_Settings Then
            Return
        End If
        ' Only the listed airflow and velocity fields are overwritten. All other fields of each
        ' series keep their values.
        Dim ekSettings = tmpData.SettingsSets(SettingsDataHelper.GetEnumBySeries("EK_EU"))
        ekSettings.UpstreamVelocityDef = 1.5434
        ekSettings.VolumeFlowMax = 12000

        Dim fkSettings = tmpData.SettingsSets(SettingsDataHelper.GetEnumBySeries("FK_EU"))
        fkSettings.VolumeFlowMax = 9722.2222

        Dim fksSettings = tmpData.SettingsSets(SettingsDataHelper.GetEnumBySeries("FKS_EU"))
        fksSettings.VolumeFlowMin = 27.7777
        fksSettings.VolumeFlowMax = 2083.3333

        Dim fkrsSettings = tmpData.SettingsSets(SettingsDataHelper.GetEnumBySeries("FKRS_EU"))
        fkrsSettings.VolumeFlowMax = 416.6666

        Dim fkrSettings = tmpData.SettingsSets(SettingsDataHelper.GetEnumBySeries("FKR_EU"))
        fkrSettings.VolumeFlowMin = 55.5555
        fkrSettings.VolumeFlowMax = 4166.6666

        ' The flag is set and saved together with the new values, so the update is not applied
        ' again on the next start.
        tmpData.Updated_Settings = True
        settingsService.Save(Of SettingsData)(Nothing)
    End Sub

End Class
