' Supplies the wizard's page and default data to the Wizard base class. GetWizardPage builds a new
' WizardPanel bound to the given data, which must be a MainWizardData or DirectCast throws, and
' then gives it the additional and service price lists. Both lists are loaded once and kept in
' Shared fields, so later pages reuse them.
Imports CYSADEX.Core.Model.Positions

Public Class WizardProvider
    Inherits Core.Services.UI.Wizard

    ''' <summary>
    ''' Shared, so each GetWizardPage call replaces the panel for all instances of this class.
    ''' </summary>
    Private Shared wizardPanel As WizardPanel
    Private disposedValue As Boolean

    ''' <summary>
    ''' Both price lists are filled on the first GetWizardPage call and are not loaded again while
    ''' the process runs.
    ''' </summary>
    Private Shared _ELNOLORAdditionalPrices As List(Of Common.CommissioningData.ELNOLORServicePrice) = Nothing
    Private Shared _ELNOLORServicePrices As List(Of Common.CommissioningData.ELNOLORServicePrice) = Nothing


    Public Overrides Function GetWizardPage(ByVal dataObject As Core.Model.Positions.IWizardData) As Windows.Forms.Control

        wizardPanel = New WizardPanel()
        wizardPanel.BindingData = New WizardDataBinding(DirectCast(dataObject, MainWizardData))

        ' Set private field to static field
        If _ELNOLORAdditionalPrices Is Nothing Then
            _ELNOLORAdditionalPrices = Common.CommissioningData.GetELNOLORAdditionalPrices()
        End If
        If _ELNOLORServicePrices Is Nothing Then
            _ELNOLORServicePrices = Common.CommissioningData.GetELNOLORServicePrices()
        End If

        ' Set available additional services
        wizardPanel.BindingData.ELNOLORAdditionalPrices = _ELNOLORAdditionalPrices
        wizardPanel.BindingData.ELNOLORSerivePrices = _ELNOLORServicePrices

        Return wizardPanel
    End Function


    Public Overrides Function GetDefaultDataObject(Optional ByVal productData As Core.Model.Positions.IProductData = Nothing) As Core.Model.Positions.IWizardData
        ' CrossLinking starts On for each new default data object; productData is not used.
        Return New MainWizardData() With {.CrossLinking = Common.CrossLinking.[On]}
    End Function

#Region "IDisposable 'Boilerplate' code."

    ''' <summary>
    ''' Only the disposedValue flag is set here; no resource is freed.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Releases used resources.
    ''' </summary>
    Public Overrides Sub Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
