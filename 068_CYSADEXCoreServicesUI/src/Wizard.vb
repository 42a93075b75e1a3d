' Abstract base that implements IWizard by storing Name and Title as auto-properties. It leaves
' page creation, default data creation and disposal to subclasses.
Imports CYSADEX.Core.Model.Positions

Public MustInherit Class Wizard
    Implements IWizard

    Public Property Name As String Implements IWizard.Name

    Public Property Title As String Implements IWizard.Title

    Public MustOverride Function GetWizardPage(dataObject As IWizardData) As Control Implements IWizard.GetWizardPage

    Public MustOverride Function GetDefaultDataObject(Optional productData As IProductData = Nothing) As IWizardData Implements IWizard.GetDefaultDataObject

    ''' <summary>
    ''' Dispose is abstract, so each subclass must supply its own cleanup.
    ''' </summary>
    Public MustOverride Sub Dispose() Implements IDisposable.Dispose
End Class
