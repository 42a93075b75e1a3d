Imports System.Collections.Generic
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Namespace Model.Positions
''' <summary>
''' Inherits IIdentifiable. Data objects are copied through their own Clone returning IData, not
''' through ICloneable.
''' </summary>
Public Interface IData
    Inherits IIdentifiable

    ''' <summary>
    ''' This is used by CYSADEX.Core.FactoryUI.ToolPlugIn -- to initialize specific identifiable object in the repository.
    ''' </summary>
    ReadOnly Property PlugInName() As String

    ''' <summary>
    ''' Takes the order code in its string form.
    ''' </summary>
    Sub Update(ByVal orderCodeAsString As String)

    Property Title() As String

    ''' <summary>
    ''' IsDirty and NeedsCalculation are separate flags and can differ.
    ''' </summary>
    Property IsDirty() As Boolean

    ''' <summary>
    ''' Gets or sets whether the data is dirty and thus needs to be calculated (again).
    ''' </summary>
    Property NeedsCalculation() As Boolean

    Sub CreateOrUpdateProductSubItems(ByVal itm As AbstractItem)

    Function GetCurrentVolatileProductSubItems() As Dictionary(Of String, IProductData)

    Function IsPrintable() As Boolean

    ''' <summary>
    ''' Print objects are typed as Object, so callers must know the concrete type.
    ''' </summary>
    Function GetPrintObject() As Object

    Function GetWizardPrintObject() As Object

    Property WizardData() As Object

    ''' <summary>
    ''' IsValid, IsSelectable and IsSavable are three separate checks.
    ''' </summary>
    Function IsValid() As Boolean

    Function IsSelectable() As Boolean

    Function IsSavable() As Boolean

    ''' <summary>
    ''' Clones a data Object of an CYSADEX App to be inserted into a EPT Project
    ''' </summary>
    ''' <returns>cloned data object</returns>
    Function Clone() As IData

    Sub SynchronizeWithChild(ByVal child As IData)

    Function GetDeletedSubItems() As System.Collections.Generic.IEnumerable(Of System.Guid)

    Function NotifySubIdChanged(ByVal guid As Guid, ByVal guid1 As Guid) As Boolean

    Function SynchronizeWithProject(ByVal productData As AbstractItem) As IData


    ''' <summary>
    ''' Allow to keep the link to the original element when cloning a data object
    ''' </summary>
    Property IsConvertedFrom() As String


End Interface
End Namespace
