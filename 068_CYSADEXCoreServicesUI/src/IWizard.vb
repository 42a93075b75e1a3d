' Contract for a named, titled and disposable wizard that builds its page from a wizard data
' object.
Imports CYSADEX.Core.Model.Positions

Public Interface IWizard
    Inherits IDisposable
    Property Name() As String
    Property Title() As [String]
    Function GetWizardPage(dataObject As IWizardData) As [Control]
    ''' <summary>
    ''' Because productData is optional, a default data object can be requested without product
    ''' context.
    ''' </summary>
    Function GetDefaultDataObject(Optional productData As IProductData = Nothing) As IWizardData
End Interface
