Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions

Imports System.Xml.Linq
Imports System.IO
Imports System.Data

''' <summary>
''' Works on one current project at a time: CreateProjectItem, LoadProject and Clear replace or
''' reset it, and the id-based methods act on that project. Items in the tree and stored data
''' objects have separate ids with separate lookup and delete methods, so pass an item id to the
''' item methods and a data id to the data methods.
''' </summary>
Public Interface IProjectService
    ''' <summary>
    ''' Set to False if no warning-message should be shown when more than the allowed positions are loaded into a project
    ''' </summary>
    Property ShowLimitWarning As Boolean

    ''' <summary>
    ''' Return the current project
    ''' </summary>
    Function GetProjectItem() As ProjectItem

    ''' <summary>
    ''' Create a new project.
    ''' </summary>
    Function CreateProjectItem(ByVal projectName As String) As ProjectItem

    ''' <summary>
    ''' Load a project from file.
    ''' </summary>
    Function LoadProject(ByVal fileInfo As FileInfo) As ProjectItem

    ''' <summary>
    ''' Empty/reset the project
    ''' </summary>
    Sub Clear()

    ''' <summary>
    ''' Save the current project.
    ''' </summary>
    ''' <remarks>
    ''' The project must have been saved to file at least once, and needs to have the fileInfo-property set.
    ''' </remarks>
    Sub SaveProject()

    ''' <summary>
    ''' Save the current project.
    ''' </summary>
    ''' <remarks>
    ''' If the project was saved before, any changes since the last save will overwrite the previous changes in the same file.
    ''' </remarks>
    Sub SaveProject(ByVal fileInfo As FileInfo)

    ''' <summary>
    ''' Return a dataview of the current project.
    ''' </summary>
    ''' <param name="parentItem">
    ''' The parentItem-parameter filters the hierarchy to start at this parent-item.
    ''' If Nothing (VB.NET) or null (C#) is passed, the whole project is returned.
    ''' </param>
    Function GetProjectInfo(ByVal parentItem As AbstractItem) As DataTable

    ''' <summary>
    ''' Returns a view for the  current project for the reporting.
    ''' </summary>
    ''' <param name="parentItems">
    ''' List of given parentItems. If there is no parentItem given the whole project is returned.
    ''' </param>
    Function GetProjectSelection(ByVal parentItems As List(Of AbstractItem)) As DataTable

    ''' <summary>
    ''' Returns an item for the given id, or nothing if no item with the id exists.
    ''' </summary>
    Function GetItemById(ByVal id As Guid) As AbstractItem

    ''' <summary>
    ''' Returns a data-object for the given id, or nothing if no item with the id exists.
    ''' </summary>
    Function GetDataById(Of TData As IData)(ByVal id As Guid) As TData

    ''' <summary>
    ''' Create a new subitem.
    ''' </summary>
    ''' <param name="parentId">The id of the parent-item.</param>
    ''' <param name="title">The title of the new subitem.</param>
    ''' <param name="quantity">The quantity to handle for the productitem.</param>
    ''' <param name="data">The positiondata for the productsubitem.</param>
    ''' <param name="factor">The factor to handle for the productsubitem.</param>
    ''' <remarks>set factor for the data to 1 if you are connecting.</remarks>
    Function CreateSubItem(ByVal parentId As Guid, ByVal title As String, ByVal quantity As Integer, ByVal data As IProductData, Optional ByVal factor As Integer = 1) As ProductSubItem

    ''' <summary>
    ''' Create a new productitem.
    ''' </summary>
    ''' <param name="parentId">The id of the parent-item.</param>
    ''' <param name="title">The title of the new subitem.</param>
    ''' <param name="quantity">The quantity to handle for the productitem.</param>
    ''' <param name="data">The positiondata for the productsubitem.</param>
    ''' <param name="itemToReplace">The itemToReplace-parameter can be used to replace a previously existing item.
    ''' This is useful to replace the data.</param>
    Function CreateProductItem(ByVal parentId As Guid, ByVal title As String, ByVal quantity As Integer, ByVal data As IProductData, Optional ByVal itemToReplace As AbstractItem = Nothing) As ProductItem

    ''' <summary>
    ''' Create a new wizarditem.
    ''' </summary>
    ''' <param name="parentId">The id of the parent-item.</param>
    ''' <param name="title">The title of the new subitem.</param>
    ''' <param name="wizardData">The positiondata for the productsubitem.</param>
    Function CreateWizardItem(ByVal parentId As Guid, ByVal title As String, ByVal wizardData As IWizardData) As WizardItem

    ''' <summary>
    ''' Create a new classificationitem.
    ''' </summary>
    ''' <param name="parentId">The id of the parent-item.</param>
    ''' <param name="title">The title of the new subitem.</param>
    Function CreateClassificationItem(ByVal parentId As Guid, ByVal title As String) As ClassificationItem


    ''' <summary>
    ''' Insert a new item with data as a child of an existing item.
    ''' </summary>
    ''' <returns>Returns the id of the new item.</returns>
    ''' <remarks>The itemType must be a subclass of Projects.AbstractItem.</remarks>
    Function Insert(ByVal parentId As Guid, ByVal item As AbstractItem, ByVal data As IData) As Guid

    ''' <summary>
    ''' Insert datas to active project if not present
    ''' </summary>
    ''' <param name="datas"></param>
    Sub InsertDatas(ByVal datas As IEnumerable(Of IData))

    ''' <summary>
    ''' The caller passes the storage key as dataId, separate from the data object. UpdateData, by
    ''' contrast, matches on the data's own id.
    ''' </summary>
    Sub AddOrUpdateProductdata(ByVal dataId As Guid, ByVal data As IData)

    ''' <summary>
    ''' Delete an item (and all its children) from the project.
    ''' </summary>
    ''' <returns>True if the item was found and successfully deleted.</returns>
    Function DeleteItem(ByVal itemId As Guid) As Boolean

    ''' <summary>
    ''' Delete all the children of an item from the project.
    ''' </summary>
    ''' <returns>True if the item was found and all its children successfully deleted.</returns>
    Function DeleteAllSubItems(ByVal parentItemId As Guid) As Boolean

    ''' <summary>
    ''' Delete a projectdata.
    ''' </summary>
    ''' <returns>True if a projectdata with the given id was found.</returns>
    Function DeleteData(ByVal dataIds As IEnumerable(Of Guid)) As Boolean

    ''' <summary>
    ''' Updates the data in the project with the same id.
    ''' </summary>
    ''' <remarks>Only a copy of the given data is stored in the project.</remarks>
    Sub UpdateData(ByVal data As IData)

    ''' <summary>
    ''' Replace the data of an item and delete the previously existing data.
    ''' </summary>
    ''' <remarks>
    ''' Unlike UpdateData, no copy is made of the given data. Therefore, after this call
    ''' the original data contains the same data once as positiondata and once as projectdata.
    ''' </remarks>
    Sub ReplaceData(ByVal itemId As Guid, ByVal data As IData)

    ''' <summary>
    ''' Copy an item and all its children and insert the copy at the original position in the project.
    ''' </summary>
    Function Copy(ByVal itemId As Guid) As AbstractItem

    ''' <summary>
    ''' Checks, whether the given item-id points to an item that is used as a subitem.
    ''' </summary>
    ''' <returns>Returns True if the itemId points to an item used as a subitem; or False if it is just a normal item.</returns>
    Function IsSubItem(ByVal itemId As Guid) As Boolean

    ''' <summary>
    ''' Update the quantity of an item.
    ''' </summary>
    ''' <param name="itemId"></param>
    ''' <param name="quantity"></param>
    Sub UpdateQuantity(ByVal itemId As Guid, ByVal quantity As Integer)

    ''' <summary>
    ''' Update the title of a subitem in the project.
    ''' </summary>
    '''<param name="itemId">The id of the item to update.</param>
    '''<param name="title">The title to save for the given item.</param>
    Sub UpdateTitle(ByVal itemId As Guid, ByVal title As String)

    ''' <summary>
    ''' The contract does not say whether this stores a copy, like UpdateData, or the given object,
    ''' like ReplaceData. Do not change the object after the call on the assumption that the project
    ''' is unaffected.
    ''' </summary>
    Sub SaveData(ByVal data As IData)

    ''' <summary>
    ''' Return the data of the project for the given list of ids.
    ''' </summary>
    ''' <param name="ids">A list of ids of data objects to look for.</param>
    Function GetDataByIds(ByVal ids As IEnumerable(Of Guid)) As IEnumerable(Of IData)

    ''' <summary>
    ''' Returns the list of ids stored in the project.
    ''' </summary>
    Function GetIds() As IList(Of Guid)

    ''' <summary>
    ''' Return all the data stored in the project.
    ''' </summary>
    Function GetData() As IEnumerable(Of IData)

    ''' <summary>
    ''' Load a CollectionItem
    ''' </summary>
    ''' <param name="source">An XDocument containing the XML code of the object to load.</param>
    ''' <typeparam name="T">The type (class) of the object to load.</typeparam>
    Function Load(Of T)(ByVal source As XDocument) As T

    ''' <summary>
    ''' Insert a ProjectItem and all its subItems to a dictionary Enables fast access to ProjectItem
    ''' </summary>
    ''' <param name="parentItem"></param>
    Sub InsertProjectSubItemsToDictionary(ByVal parentItem As AbstractItem)

    ''' <summary>
    ''' <para>
    ''' Insert an Item to a dictionary Enables fast access to ProjectItem
    ''' </para>
    ''' </summary>
    ''' <param name="itemId"></param>
    ''' <param name="item"></param>
    Sub InsertItemToDictionary(ByVal itemId As Guid, ByVal item As AbstractItem)

    ''' <summary>
    ''' Remove an Item and derivated Items from items to remove.
    ''' </summary>
    ''' <param name="itemId"></param>
    Sub CollectItemsToRemove(ByVal itemId As Guid)

    ''' <summary>
    ''' Remove deleted Items from a dictionary which contains items to remove.
    ''' </summary>
    Sub RemoveDeletedItemsfFromDictionary()

    ''' <summary>
    ''' Indicates whether the original data of a project should be cloned when the project is saved, or not.
    ''' </summary>
    Property DoNotCloneData As Boolean

    ''' <summary>
    ''' Determines, whether or not the title-side should be printed for all product positions.
    ''' </summary>
    Property DoNotPrintTitleSide As Boolean

    ''' <summary>
    ''' Indicates whether the project should be checked/modified to prepare it for saving or not.
    ''' </summary>
    Property PrepareSaveData As Boolean

    ''' <summary>
    ''' Checks the current project.
    ''' </summary>
    Function ContainsLabControl() As Boolean

    ''' <summary>
    ''' Checks only the given ProjectItems, which need not be the whole current project.
    ''' </summary>
    Function ContainsLabControl(ByVal items As ProjectItems) As Boolean

    ''' <summary>
    ''' Takes the WizardItem itself rather than an id, so the item does not have to be in the
    ''' current project's lookup.
    ''' </summary>
    Function WizardName(ByVal item As WizardItem) As String
    ''' <summary>
    ''' The id is meant to point at a subitem; IsSubItem tells whether it does.
    ''' </summary>
    Sub UpdateSelectabilitySubItem(ByVal id As Guid, ByVal isSelectable As Boolean)

    ''' <summary>
    ''' Call Movementservice to move Data from def.project to workingproject
    ''' </summary>
    ''' <param name="id"></param>
    Sub MoveDataToProjectService(ByVal id As Guid)

    ''' <summary>
    ''' Load a project from a file managed by a ProjectService to collect the Data for the converter
    ''' </summary>
    ''' <param name="fileInfo">fileInfo containing the path to the file to load.</param>
    Function LoadConverterData(ByVal fileInfo As FileInfo) As List(Of IProductData)


    ''' <summary>
    ''' Provides access to the current number of items inside an loaded project.
    ''' </summary>
    ''' <returns>items count</returns>
    Function Count() As Integer

End Interface
