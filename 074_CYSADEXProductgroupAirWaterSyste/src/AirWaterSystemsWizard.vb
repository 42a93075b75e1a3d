' Supplies the wizard host with one lazily created panel that is rebound to each data object it is
' given, builds default data, and is released by Dispose.
Imports System.Windows.Forms
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI

Public Class AirWaterSystemsWizard
    Inherits Wizard

    Private _panel As AirWaterSystemsWizardPanel

    Public Overrides Function GetWizardPage(dataObject As IWizardData) As Control

        If _panel Is Nothing Then
            _panel = New AirWaterSystemsWizardPanel()
        End If
        ' The cast throws if the data object is not AirWaterSystemsWizardData.
        _panel.WizardData = CType(dataObject, AirWaterSystemsWizardData)
        Return _panel
    End Function

    Public Overrides Function GetDefaultDataObject(Optional productData As IProductData = Nothing) As IWizardData

        If _panel Is Nothing Then
            _panel = New AirWaterSystemsWizardPanel()
        End If
        Return _panel.CreateDefaultData
    End Function

    Public Overrides Sub Dispose()
        If _panel IsNot Nothing Then
            _panel.Dispose()
            _panel = Nothing
        End If
    End Sub

End Class
