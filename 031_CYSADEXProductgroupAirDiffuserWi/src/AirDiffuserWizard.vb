' Supplies the wizard framework with a single AirDiffuserWizardPanel, created on first use by
' either override and reused on later calls, plus default AirDiffuserWizardData. Dispose releases
' the panel and clears the field, so a later call builds a fresh one.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports System.Windows.Forms
Imports CYSADEX.Core.ProductData
Imports System.ComponentModel

Public Class AirDiffuserWizard
    Inherits Wizard

    Private _Panel As AirDiffuserWizardPanel

#Region "Override"

    Public Overrides Function GetWizardPage(dataObject As IWizardData) As Control
        If _Panel Is Nothing Then
            _Panel = New AirDiffuserWizardPanel()
        End If
        ' CType throws InvalidCastException when dataObject is not an AirDiffuserWizardData; a
        ' Nothing value passes through and is assigned as is.
        _Panel.WizardData = CType(dataObject, AirDiffuserWizardData)
        Return _Panel
    End Function

    Public Overrides Function GetDefaultDataObject(Optional productData As IProductData = Nothing) As IWizardData
        If _Panel Is Nothing Then
            _Panel = New AirDiffuserWizardPanel()
        End If

        Return AirDiffuserWizardData.CreateDefaultData()
    End Function

    Public Overrides Sub Dispose()
        If _Panel IsNot Nothing Then
            _Panel.Dispose()
            _Panel = Nothing
        End If
    End Sub

#End Region
End Class
