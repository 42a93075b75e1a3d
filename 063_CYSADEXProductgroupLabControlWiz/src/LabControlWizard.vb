Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.LabControl.Common

''' <summary>
''' The wizard for 'Projektanforderung/Raumdaten' and feed the wizard panel with the wizard data.
''' Provides the default data for the xml based data object
''' </summary>
Public Class LabControlWizard
    Inherits Wizard

    ''' <summary>
    ''' Reference to the wizard ui component.
    ''' </summary>
    ''' <remarks></remarks>
    Private panel As LabControlWizardPanel

    ''' <summary>
    ''' Creates a wizard based on the given data object.
    ''' </summary>
    ''' <param name="dataObject">the possible dataObject of kind productData.WizardData</param>
    ''' <returns>a Control element, the wizard panel otherwise nothing</returns>
    ''' <remarks>compatible to filled data from older versions and bidirectional occupation (wizard <=> depended differenteList)</remarks>
    Public Overrides Function GetWizardPage(dataObject As IWizardData) As Control
        'create new instance if required
        If panel Is Nothing Then panel = New LabControlWizardPanel()
        'hide ui, activate the data object and unhide ui
        panel.Visible = False
        ' CType throws InvalidCastException for any other IWizardData type; Nothing is passed
        ' through. The panel instance is reused across calls and each call rebinds it to the
        ' given data.
        panel.WizardData = CType(dataObject, LabControlWizardData)
        panel.Visible = True
        Return panel
    End Function

    ''' <summary>
    ''' Creates a default <see cref="Data.Product.WizardData"/> object
    ''' </summary>
    ''' <param name="productData">the product data needed to create a default wizard data</param>
    ''' <returns>a <see cref="Data.Product.WizardData"/> which contains all default values></returns> 
    ''' <remarks></remarks>
    Public Overrides Function GetDefaultDataObject(Optional productData As IProductData = Nothing) As IWizardData
        ' IsDefaultObject marks the data as freshly created rather than loaded. productData is
        ' not used.
        Return New LabControlWizardData() With {.IsDefaultObject = True}
    End Function

#Region "IDisposable Support "
    Private disposedValue As Boolean ' Dient zur Feststellung redundanter Aufrufe.

    ' IDisposable
    Protected Overloads Sub Dispose(disposing As Boolean)
        ' No resources are released in either case. The flag only records that Dispose ran.
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        ' Set even when disposing is False.
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Overrides Sub Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
