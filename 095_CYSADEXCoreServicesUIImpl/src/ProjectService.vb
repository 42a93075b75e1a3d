Imports System.Collections.Concurrent
Imports System.IO
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.UI.Converter
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Ionic.Zip
Imports NLog

''' <summary>
''' Central service for the project, which contains project structure as well as maps product data to projects items.
''' </summary>
Public Class ProjectService
    Implements Services.IProjectService


    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(ProjectService).FullName)
    Private Shared ReadOnly LogType As String = "ProjectService"

    Private _projectItem As Model.Projects.ProjectItem

    ''' <summary>
    ''' Maps base data as an ID to product data.
    ''' </summary>
    Private _productData As New ConcurrentDictionary(Of Guid, Positions.IData)

    ''' <summary>
    ''' Maps all item ids to the items in the project tree.
    ''' </summary>
    Private _itemsDictionary As New ConcurrentDictionary(Of Guid, AbstractItem)

    ''' <summary>
    ''' A helper dictionary which has the same strucure like _itemsDictionary.
    ''' Use it when Items should be removed from the _itemsDictionary.
    ''' </summary>
    Private _itemsToRemoveFromDictionary As New List(Of Guid)

    Private _doNotCloneData As Boolean = False

    ''' <summary>
    ''' Hold Items as key and item.ID as Value
    ''' Visual Product SubItems which gets deleted with a <br/>
    ''' parent Product and a OrderCode assotiation
    ''' </summary>
    Private _itemsJustDeleted As New Dictionary(Of Guid, AbstractItem)

    ''' <summary>
    ''' Do NOT CLONE the Data you get with "GetDataByID()" present for incomming an outgoing customer data,
    ''' Very important for the ErpAgents-Plateform.
    ''' Always needs to set NOT to hold data in memary!
    ''' </summary>
    Public Property DoNotCloneData As Boolean Implements Services.IProjectService.DoNotCloneData
        Get
            Return _doNotCloneData
        End Get
        Set(value As Boolean)
            _doNotCloneData = value
        End Set
    End Property

    Public Property PrepareSaveData As Boolean Implements Services.IProjectService.PrepareSaveData

    Public Property DoNotPrintTitleSide As Boolean Implements Services.IProjectService.DoNotPrintTitleSide

    Private _IsSpecialWizard As Boolean

    ''' <summary>
    ''' Indicator if the limit warning should be displayed.
    ''' </summary>
    Private _showLimitLimitWarning As Boolean = True

    Public Property ShowLimitWarning As Boolean Implements Services.IProjectService.ShowLimitWarning
        Get
            Return _showLimitLimitWarning
        End Get
        Set(value As Boolean)
            _showLimitLimitWarning = value
        End Set
    End Property

    Public Function GetProjectItem() As ProjectItem Implements Services.IProjectService.GetProjectItem
        If _projectItem Is Nothing Then
            Dim projektText As String = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Project")
            _projectItem = CreateProjectItem($"{projektText} 1")
        End If
        Return _projectItem
    End Function

    Public Function CreateProjectItem(projectName As String) As ProjectItem Implements Services.IProjectService.CreateProjectItem
        If String.IsNullOrEmpty(projectName) Then
            Throw New ArgumentNullException("projectName")
        End If

        _projectItem = New ProjectItem(projectName) With {
            .PositionName = projectName,
            .PositionNumber = 0
        }

        Return _projectItem
    End Function


    Public Sub Clear() Implements Services.IProjectService.Clear
        _productData.Clear()
        _itemsDictionary.Clear()
        _itemsToRemoveFromDictionary.Clear()
        _itemsJustDeleted.Clear()
        ShowLimitWarning = True
    End Sub

    Public Function LoadProject(fileInfo As FileInfo) As ProjectItem Implements Services.IProjectService.LoadProject

        Dim projectService As Services.IProjectService = ServiceLocator.Current.GetInstance(Of Services.IProjectService)
        If _projectItem IsNot Nothing Then _projectItem.Dispose()
        projectService.Clear()

        Load(fileInfo)
        _projectItem.SourceFile = fileInfo
        Return _projectItem
    End Function

    Public Sub SaveProject() Implements Services.IProjectService.SaveProject
        Dim fileInfo As FileInfo = GetProjectItem.SourceFile
        Save(fileInfo)
        ResetProjectAfterSaving()
    End Sub

    Public Sub SaveProject(fileInfo As FileInfo) Implements Services.IProjectService.SaveProject
        Save(fileInfo)
        ResetProjectAfterSaving()
    End Sub

    Public Function GetProjectInfo(parentItem As AbstractItem) As DataTable Implements Services.IProjectService.GetProjectInfo
        Dim dataTable = CreateProjectDataTable()
        FillProjectDataTable(dataTable, parentItem, 0)
        Return dataTable
    End Function

    Public Function GetProjectSelection(parentItems As List(Of AbstractItem)) As DataTable Implements Services.IProjectService.GetProjectSelection
        Dim dataTable = CreateProjectDataTable()
        For Each item As AbstractItem In parentItems
            FillProjectDataTable(dataTable, item, 0)
        Next
        Return dataTable
    End Function

    Private Shared Function CreateProjectDataTable() As DataTable
        Dim table As DataTable = New DataTable("Projects")
        With table
            Dim primaryKey As DataColumn = AddColumn(table, "KeyFieldID", GetType(Integer))
            With primaryKey
                .AutoIncrementSeed = 1
                .AutoIncrementStep = 1
                .AutoIncrement = True
            End With

            AddColumn(table, "ParentFieldID", GetType(Integer))
            AddColumn(table, "ImageID", GetType(Integer))
            AddColumn(table, "ItemId", GetType(Guid))
            AddColumn(table, "Text", GetType(String))
            AddColumn(table, "Typ", GetType(AbstractItem.ItemType))
            AddColumn(table, "Data", GetType(String))
            AddColumn(table, "PositionID", GetType(String))
            AddColumn(table, "NodeID", GetType(String))
            AddColumn(table, "DataObjectHashCode", GetType(String))

            .PrimaryKey = New DataColumn() {primaryKey}
        End With

        Return table
    End Function

    Private Shared Function AddColumn(dataTable As DataTable, columnName As String, type As Type) As DataColumn
        Dim column As DataColumn = New DataColumn(columnName)
        column.DataType = type
        dataTable.Columns.Add(column)
        Return column
    End Function

    Private Sub FillProjectDataTable(dataTable As DataTable, item As AbstractItem, parentId As Integer)
        If item IsNot Nothing Then
            Dim data As Positions.IData = GetDataById(Of Positions.IData)(item.Id)
            Dim dataRow As DataRow = AddItem(dataTable, parentId, item)
            Dim keyFieldId As Integer = CInt(dataRow("KeyFieldID"))
            Dim items = item.Items.GetSortedItems()
            For Each subItem As AbstractItem In items
                item = subItem
                FillProjectDataTable(dataTable, item, keyFieldId)
            Next
        End If
    End Sub


    Private Function AddItem(dataTable As DataTable, parentId As Integer, item As Model.Projects.AbstractItem) As DataRow
        'Anlegen der Row
        Dim dataRow As DataRow = dataTable.NewRow()

        dataRow("ParentFieldID") = parentId
        dataRow("ImageID") = 0
        dataRow("ItemId") = item.Id
        dataRow("Text") = item.Title

        dataRow("Typ") = item.TypeCode
        dataRow("Data") = Nothing
        dataRow("PositionID") = VBLang.IIf(parentId = 0, "", Guid.NewGuid.ToString)
        dataRow("NodeID") = Guid.NewGuid.ToString
        dataRow("DataObjectHashCode") = item.GetHashCode

        dataTable.Rows.Add(dataRow)

        Return dataRow

    End Function


    Private Function GetItemById(id As Guid) As Model.Projects.AbstractItem Implements Services.IProjectService.GetItemById
        If Not id.Equals(Guid.Empty) Then
            Return GetItemById(id, _projectItem)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetItemById(id As Guid, root As AbstractItem) As AbstractItem
        Dim result As AbstractItem = root
        If root.Id = id Then
            Return root
            ''' Put improving by saving time of searching in big projects like a CncProgram (with old method about 726 ms, in case ImprovementAttempt value 1093 ms)

        ElseIf _itemsDictionary.TryGetValue(id, result) Then
            Return result
        Else
            For Each item As Model.Projects.AbstractItem In root.Items
                Dim foundItem As AbstractItem = GetItemById(id, item)
                If foundItem IsNot Nothing Then
                    Return foundItem
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Function CreateSubItem(parentId As Guid, title As String, quantity As Integer, data As IProductData, Optional factor As Integer = 1) As Model.Projects.ProductSubItem Implements Services.IProjectService.CreateSubItem
        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If
        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentId)
        Dim callWithCodePart As Boolean = (title Is Nothing)
        If parentItem Is Nothing Then
            Throw New ItemNotFoundException(parentId, "")
        End If
        Dim itemNameBuilder = New ItemNameBuilder(Me)
        Dim positionName As String = itemNameBuilder.GetPositionName(parentId)
        Dim positionNumber As Integer = itemNameBuilder.GetPositionNumber(parentId)

        If callWithCodePart Then
            title = itemNameBuilder.GetItemTitle(positionName, positionNumber)
        End If

        If callWithCodePart Then
            If _projectItem.Id.Equals(parentId) OrElse TypeOf parentItem Is ClassificationItem Then itemNameBuilder.IncrementPositionNumber()
        End If

        Dim orgQuantity As Integer = quantity
        Dim dataIdDeleted As Guid = Guid.NewGuid
        Dim guidsToRemove As New List(Of Guid)
        For Each deletedItemEntry In _itemsJustDeleted
            If (deletedItemEntry.Value.Parent.Id.Equals(parentItem.Id) _
                AndAlso DirectCast(deletedItemEntry.Value, ProductSubItem).OrderCode.Equals(data.OrderCodePresentation)) Then
                dataIdDeleted = deletedItemEntry.Key
                guidsToRemove.Add(deletedItemEntry.Key)
            End If
        Next
        For Each el In guidsToRemove
            _itemsJustDeleted.Remove(el)
        Next

        Dim sOc As String = data.OrderCodePresentation
        Dim newItem As ProductSubItem = parentItem.Items.AddSubProduct(title, sOc, orgQuantity, factor)
        newItem.Id = dataIdDeleted
        newItem.PositionName = positionName
        newItem.PositionNumber = VBLang.IIf(callWithCodePart, positionNumber, newItem.PositionNumber)
        newItem.IsValid = data.IsValid()
        newItem.IsSelectable = data.IsSelectable()
        ' Angekommene Quantity = von Control vorgegeben
        newItem.Quantity = orgQuantity
        data.Title = newItem.Title
        data.Id = newItem.Id
        data.Quantity = orgQuantity


        InsertItemToDictionary(newItem.Id, newItem)
        ' Update Subprojectitems or Artikelstye connection in project tree
        data.CreateOrUpdateProductSubItems(Nothing)
        AddOrUpdate(data.Id, data)

        Return newItem
    End Function

    Public Function CreateProductItem(parentId As Guid, title As String, quantity As Integer, data As IProductData, Optional itemToReplace As AbstractItem = Nothing) As Model.Projects.ProductItem Implements Services.IProjectService.CreateProductItem
        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If
        Dim callWithCodePart As Boolean = (title Is Nothing)
        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentId)
        If parentItem Is Nothing Then
            Throw New ItemNotFoundException(parentId, "")
        End If

        Dim itemNameBuilder = New ItemNameBuilder(Me)
        Dim positionName As String = itemNameBuilder.GetPositionName(parentId)
        Dim positionNumber As Integer = itemNameBuilder.GetPositionNumber(parentId)
        If callWithCodePart Then
            title = itemNameBuilder.GetItemTitle(positionName, positionNumber)
        End If
        If callWithCodePart Then
            If _projectItem.Id.Equals(parentId) OrElse TypeOf parentItem Is ClassificationItem Then
                ' Increment Positionnumber
                itemNameBuilder.IncrementPositionNumber()
            End If
        End If
        Dim orgQuantity As Integer = GetQuantity(quantity)
        Dim itemId As Guid = Guid.NewGuid()
        Dim sOc As String = data.OrderCodePresentation

        Dim newItem As ProductItem
        If itemToReplace Is Nothing Then
            newItem = parentItem.Items.AddProduct(title, sOc, orgQuantity)
        Else
            newItem = parentItem.Items.InsertProduct(title, sOc, orgQuantity, itemToReplace)
        End If

        newItem.Id = itemId
        newItem.PositionName = positionName
        newItem.PositionNumber = VBLang.IIf(callWithCodePart, positionNumber, newItem.PositionNumber)
        data.Title = newItem.Title
        data.Id = newItem.Id
        data.Quantity = orgQuantity
        data.CreateOrUpdateProductSubItems(Nothing)
        AddOrUpdate(data.Id, data)

        InsertItemToDictionary(newItem.Id, newItem)
        Return newItem
    End Function


    Public Function CreateClassificationItem(parentId As Guid, title As String) As Model.Projects.ClassificationItem Implements Services.IProjectService.CreateClassificationItem
        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentId)
        If parentItem Is Nothing Then
            Throw New ItemNotFoundException(parentId, "")
        End If
        If String.IsNullOrEmpty(title) Then
            Dim itemNameBuilder = New ItemNameBuilder(Me)
            title = itemNameBuilder.GetClassificationItemTitel(parentId)
        End If
        Dim newItem As ClassificationItem = parentItem.Items.AddClassification(title)
        newItem.Id = Guid.NewGuid()

        Return newItem
    End Function

    Public Function CreateWizardItem(parentId As Guid, title As String, data As Positions.IWizardData) As Model.Projects.WizardItem Implements Services.IProjectService.CreateWizardItem
        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If
        Dim callWithCodePart As Boolean = (title Is Nothing)
        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentId)
        If parentItem Is Nothing Then
            Throw New ItemNotFoundException(parentId, "")
        End If

        Dim itemNameBuilder = New ItemNameBuilder(Me)
        Dim positionName As String = itemNameBuilder.GetPositionName(parentId)
        Dim positionNumber As Integer = itemNameBuilder.GetPositionNumber(parentId)
        If callWithCodePart Then
            title = itemNameBuilder.GetItemTitle(positionName, positionNumber)
        End If
        If callWithCodePart Then
            If _projectItem.Id.Equals(parentId) OrElse TypeOf parentItem Is ClassificationItem Then
                ' Increment Positionnumber
                itemNameBuilder.IncrementPositionNumber()
            End If
        End If
        Dim itemId As Guid = Guid.NewGuid()
        Dim newItem As WizardItem = parentItem.Items.AddWizard(title)
        data.Title = newItem.Title
        newItem.Id = itemId
        newItem.PositionName = positionName
        newItem.PositionNumber = VBLang.IIf(callWithCodePart, positionNumber, newItem.PositionNumber)
        newItem.IsValid = data.IsValid()
        newItem.IsSelectable = data.IsSelectable()
        data.Id = newItem.Id
        ' Every wizard has to get an connection to a data-object 
        ' or to replace a classification with a wizard in project tree
        ' Only first time a wizard is insert in project tree call data.CreateOrUpdateProductSubItems(Nothing)
        data.CreateOrUpdateProductSubItems(Nothing)
        AddOrUpdate(data.Id, data)

        InsertItemToDictionary(newItem.Id, newItem)
        Return newItem
    End Function

    ''' <summary>
    ''' Insert item to prject tree
    '''  In that moment we need only ID of parent item and data of new insert item
    '''  There is no matter what type of item we want to insert - Classification/ProductItem/ProductSubItem(File) or WizardItem
    ''' </summary>
    ''' <param name="parentId"></param>
    ''' <param name="item"></param>
    ''' <param name="data"></param>
    ''' <returns></returns>
    Public Function Insert(parentId As Guid, item As AbstractItem, data As IData) As Guid Implements Services.IProjectService.Insert

        ''' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ''' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ''' Im Moment (Februar 2011) ist implementiert das für im InsertToControl zwischen gespeicherte Items
        ''' eine Kopie im Projektbaum gelassen wird.
        ''' Vorher wurden zwischen gepeicherte Items aus der alten Position ausgeschnitten und eingefügt
        ''' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ''' ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If item Is Nothing OrElse data Is Nothing Then
            Return Guid.Empty
        End If
        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentId)

        If parentItem Is Nothing Then
            Return Guid.Empty
        End If

        Dim newItem As Model.Projects.AbstractItem = item.Clone()
        AddOrUpdate(data.Id, data)
        parentItem.Items.AddExisting(newItem)

        InsertItemToDictionary(item.Id, newItem)
        Return newItem.Id
    End Function

    Public Sub InsertProjectSubItemsToDictionary(root As AbstractItem) Implements Services.IProjectService.InsertProjectSubItemsToDictionary
        For Each item As Model.Projects.AbstractItem In root.Items
            InsertItemToDictionary(item.Id, item)
            InsertProjectSubItemsToDictionary(item)
        Next
    End Sub

    Public Sub InsertItemToDictionary(itemId As Guid, item As AbstractItem) Implements Services.IProjectService.InsertItemToDictionary
        _itemsDictionary.AddOrUpdate(itemId, item, Function(id, aI) aI)
    End Sub

    Private Sub deleteSubItemsFromDictionary(itemIDs As List(Of Guid))
        Dim item As AbstractItem = Nothing
        For Each ID As Guid In itemIDs
            deleteItemFromDictionary(ID, item)
        Next
    End Sub

    Private Sub deleteItemFromDictionary(itemId As Guid, item As AbstractItem)
        _itemsDictionary.TryRemove(itemId, item)
    End Sub

    ''' <summary>
    ''' Collect all ID's which should be deleted from the Dictionary
    ''' </summary>
    ''' <param name="itemId"></param>
    Public Sub CollectItemsToRemove(itemId As Guid) Implements Services.IProjectService.CollectItemsToRemove
        Dim item As AbstractItem
        item = GetItemById(itemId)
        If item IsNot Nothing Then
            _itemsToRemoveFromDictionary.Add(item.Id)
            CollectSUbItemsIDsToRemove(item)
        End If
    End Sub

    ''' <summary>
    ''' Collect all ID's which should be deleted from the Dictionary
    ''' </summary>
    Private Sub CollectSUbItemsIDsToRemove(item As Model.Projects.AbstractItem)
        For Each subItem As Model.Projects.AbstractItem In item.Items

            _itemsToRemoveFromDictionary.Add(subItem.Id)
            CollectSUbItemsIDsToRemove(subItem)
        Next
    End Sub


    Public Sub RemoveDeletedItemsfFromDictionary() Implements Services.IProjectService.RemoveDeletedItemsfFromDictionary
        deleteSubItemsFromDictionary(_itemsToRemoveFromDictionary)
        _itemsToRemoveFromDictionary.Clear()
    End Sub

    Public Sub InsertDatas(datas As IEnumerable(Of Positions.IData)) Implements Services.IProjectService.InsertDatas
        For Each data As Positions.IData In datas.Where(Function(d) d IsNot Nothing)
            AddOrUpdate(data.Id, data)
        Next
    End Sub

#Region "Data Methoden"
    ''' <summary>
    ''' Versucht das Modell mit der angegebenen ID zu holen.
    ''' Erzeugt eine eventuell nötige Kopie.
    ''' Versucht ein IData-Objekt und im projektbaum an der Stelle ID ein Pendant zu finden.
    ''' Wirft ANSonsten eine Exception
    ''' </summary>
    ''' <param name="id">Die ID des zu suchenden Modells</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataById(Of TData As Positions.IData)(id As Guid) As TData Implements Services.IProjectService.GetDataById
        Dim data As Positions.IData = Nothing
        _productData.TryGetValue(id, data)
        'Hole das Modell aus dem Dictionary
        If data Is Nothing Then
            data = LoadData(id)
            If data Is Nothing Then
                Return Nothing
            End If
            If Not data.Id.Equals(id) Then
                Throw New InvalidOperationException
            End If
            AddOrUpdate(data.Id, data)
        End If
        If data.Id.Equals(Guid.Empty) Then
            Throw New InvalidOperationException("The data object id must not be empty.")
        End If
        ' Do not clone data for checkout/checkin (Agent)
        If DoNotCloneData Then
            Return DirectCast(data, TData)
        Else
            Return DirectCast(data.Clone(), TData)
        End If
    End Function
    ''' <summary>
    ''' Wird bei der Änderung von Werten aufgerufen. Aktualisiert die Werte im Dictionary und evtl. im
    ''' Projektbaum.
    ''' </summary>
    Public Sub UpdateData(data As Positions.IData) Implements Services.IProjectService.UpdateData
        If data.Id.Equals(Guid.Empty) Then
            Throw New InvalidOperationException
        End If
        AddOrUpdate(data.Id, data)
        Dim item As Model.Projects.AbstractItem = GetItemById(data.Id)
        If TypeOf item Is IPersistableItem Then
            DirectCast(item, IPersistableItem).IsValid = data.IsValid
            DirectCast(item, IPersistableItem).IsSelectable = data.IsSelectable
        End If
        Dim productItem As IProductItem = TryCast(item, IProductItem)
        If productItem IsNot Nothing Then
            Dim productData = DirectCast(data, Positions.IProductData)
            productItem.OrderCode = productData.OrderCodePresentation
            productItem.Quantity = productData.Quantity
            Dim productSubItem = TryCast(item, Model.Projects.ProductSubItem)
            If productSubItem IsNot Nothing Then
                productSubItem.ProductQuantity = productData.Quantity
                DirectCast(item, ProductSubItem).IsSelectable = data.IsSelectable
            End If
        End If

        ' Get deleted subitemid's and mark items for deletion in the dictionary
        Dim deletedSubItemIDs As IEnumerable(Of Guid) = data.GetDeletedSubItems
        If deletedSubItemIDs Is Nothing Then
            CollectItemsToRemove(data.Id)
            DeleteAllSubItems(data.Id)
        Else
            For Each subItemID In deletedSubItemIDs

                _itemsToRemoveFromDictionary.Add(subItemID)

            Next
            'Loeschen der Sub oder SubSubItems
            DeleteItems(data.Id, deletedSubItemIDs)
        End If

        data.CreateOrUpdateProductSubItems(Nothing)

        UpdateAssociatedItem(data)

        'Updaten des Items im Dictionary
        Dim itemToUpdate As AbstractItem
        itemToUpdate = GetItemById(data.Id)

        RemoveDeletedItemsfFromDictionary()

        InsertItemToDictionary(itemToUpdate.Id, itemToUpdate)
        InsertProjectSubItemsToDictionary(itemToUpdate)

    End Sub

    Public Sub UpdateQuantity(itemId As Guid, quantity As Integer) Implements Services.IProjectService.UpdateQuantity
        If itemId.Equals(Guid.Empty) Then Throw New InvalidOperationException

        Dim item As Model.Projects.AbstractItem = GetItemById(itemId)
        If item Is Nothing Then Throw New ItemNotFoundException(itemId, "")
        Dim data As Positions.IData = Nothing
        _productData.TryGetValue(itemId, data)
        If data Is Nothing Then Throw New DataNotFoundException(itemId, "")


        ' Double!!, fuer Project-Objekte Quantity und fuer Datenobjekte
        Dim productItem As IProductItem = TryCast(item, IProductItem)
        If productItem IsNot Nothing Then
            productItem.Quantity = quantity
        End If
        Dim productData = TryCast(data, Positions.IProductData)
        If productData IsNot Nothing Then
            productData.Quantity = quantity
            _productData.AddOrUpdate(itemId, productData, Function(id, d) productData)
        End If
    End Sub


    Public Sub UpdateTitle(itemId As Guid, title As String) Implements Services.IProjectService.UpdateTitle
        If itemId.Equals(Guid.Empty) Then Throw New InvalidOperationException

        Dim data As Positions.IData = Nothing
        _productData.TryGetValue(itemId, data)
        If Not VBLang.IsNothing(data) Then
            data.Title = title
            ' Bei einem Wizard enthält das Dictionary noch eine unnötige Kopie! Der Wizard wird
            ' sowohl in der Projecttree als auch in einer Eigenschaft von ProductData abgelegt.
            If IsSubItem(data.Id) Then
                Dim parentdata As Positions.IData = GetDataById(Of Positions.IData)(GetItemById(data.Id).Parent.Id)
                If parentdata IsNot Nothing Then
                    parentdata.SynchronizeWithChild(data)
                    AddOrUpdate(parentdata.Id, parentdata)
                End If
            End If
        End If
    End Sub

    Public Sub UpdateSelectabilitySubItem(id As Guid, isSelectable As Boolean) Implements Services.IProjectService.UpdateSelectabilitySubItem
        Dim subitm As ProductSubItem = TryCast(GetItemById(id), ProductSubItem)
        subitm.IsSelectable = isSelectable

    End Sub

    Public Sub SaveData(data As Positions.IData) Implements Services.IProjectService.SaveData
        If data Is Nothing Then Throw New InvalidOperationException
        If data.Id.Equals(Guid.Empty) Then Throw New InvalidOperationException
        Dim copy As Positions.IData = data.CloneDataContract()
        _productData.AddOrUpdate(data.Id, copy, Function(id, d) copy)
    End Sub


    Public Sub ReplaceData(itemId As Guid, data As IData) Implements Services.IProjectService.ReplaceData
        'Achtung siehe andere Bemerkung zu dieser Methode die Parameter konnten Falsch übergeben werden
        Dim item As AbstractItem = GetItemById(itemId)

        If Not IsNothing(item) Then
            If data.Id.Equals(Guid.Empty) Then ' Wizard of position has never been saved
                'First assign Id of the item to data id
                data.Id = itemId
                'delete childnodes - they were added by wizard
                item.Items.Clear()
                'Add new data
                _productData.AddOrUpdate(itemId, data, Function(id, d) data)

                UpdateData(data)
                data.IsDirty = False
            Else
                'Assign data object id to item id
                Dim originalId As Guid = data.Id
                'Add data ad item
                Dim originalData As Positions.IData = Nothing
                _productData.TryGetValue(originalId, originalData)
                AddOrUpdate(itemId, originalData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the item including all its descendants.
    ''' </summary>
    ''' <param name="itemId">The item identifier.</param>
    ''' <returns>Value that indicates whether the item has been deleted.</returns>
    Public Function DeleteItem(itemId As Guid) As Boolean Implements Services.IProjectService.DeleteItem
        Dim item As Model.Projects.AbstractItem = GetItemById(itemId)
        If item Is Nothing Then
            Return False
        Else
            ''' For Product-SubItems call first GetSortedItems() has to be call (ordering by ID)
            ''' like in CreateProjectDataTable
            CollectItemsToRemove(item.Id)
            CollectSUbItemsIDsToRemove(item)

            DeleteAllSubItems(item.Id)
            DeleteData(New Guid() {itemId})

            Dim parentItem As Model.Projects.AbstractItem = GetItemById(item.Parent.Id)
            If parentItem IsNot Nothing Then
                parentItem.Items.Remove(item)
            End If
            item.Delete()

            If _productData.Count = 0 OrElse _itemsDictionary.ContainsKey(itemId) Then
                ''' Delete all items (before thier ID's come usings creation of new project with already used ID's)
                ''' When Dictinary ist empty (like after Distribution of project) the method should set cleared untill
                ''' project contains some saveable items (wizards/CncPrograms/..)
                ''' Case project empty und non empty Dictionery neccessary
                ''' Clear Dictionary when only Position will be delete from the project
                ''' 
                RemoveDeletedItemsfFromDictionary()
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Löscht alle DatenItems unterhalb des Übergebenen Items, und deren Kindelemente, aber löscht nicht das Item selbst
    ''' aus dem Projekt, dadurch bleibt eine komplett leerer Knoten
    ''' </summary>
    ''' <param name="parentItemId"></param>
    Public Function DeleteAllSubItems(parentItemId As Guid) As Boolean Implements Services.IProjectService.DeleteAllSubItems
        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentItemId)

        If parentItem Is Nothing Then
            Return False
        Else
            ' item.Id kann es immer noch nicht geben
            ' Wird die Liste überhautp noch aud ID's hin untersucht? Handelt es sich nicht um Daten? d.h. um beliebige Etems, dann ist item.ID OK
            ' um aber die Daten löschen zu können müssen die DatenID's aus der Liste geholt werden
            ' There is no temp. ID for "unsaved structures"

            'Ids aus dem Projektbaum holen für alle Kindknoten
            Dim ids As List(Of Guid) = parentItem.Items.[Select](Function(i) i.Id).ToList()

            Dim dataId As Guid = Guid.NewGuid
            For Each id In ids
                'Pruefe Kindknoten
                If (GetItemById(id).TypeCode = AbstractItem.ItemType.ProductSubItem) Then
                    Dim itm As ProductSubItem = DirectCast(GetItemById(id), ProductSubItem)

                    Dim dataIdList As New List(Of Guid)
                    For Each deletedItemEntry In _itemsJustDeleted
                        If (deletedItemEntry.Value.Parent.Id.Equals(parentItem.Id) _
                            AndAlso DirectCast(deletedItemEntry.Value, ProductSubItem).OrderCode.Equals(itm.OrderCode)) Then
                            '' Case : Difference between Panel-ID and SubProduct-ID  complicates only our case and is not important

                            dataId = deletedItemEntry.Key
                            dataIdList.Add(deletedItemEntry.Key)

                        End If
                    Next
                    For Each el In dataIdList
                        _itemsJustDeleted.Remove(el)
                    Next
                    _itemsJustDeleted.Add(id, itm)

                End If
            Next

            'Lösche die DatenObjekte
            DeleteData(ids)

            'Lösche die Untereinträge
            Dim bRet As Boolean = False
            For Each unused In ids
                parentItem.Items(0).Delete()
            Next

            parentItem.Items.Clear()
            Return bRet
        End If
    End Function

    ''' <summary>
    ''' Deletes all datas from the project service's dictionary (e. g. quotation data).
    ''' </summary>
    ''' <param name="dataIds">The identifiers of the datas to delete.</param>
    ''' <returns>Value that indicates, whether datas have been deleted.</returns>
    Private Function DeleteData(dataIds As IEnumerable(Of Guid)) As Boolean Implements Services.IProjectService.DeleteData
        Dim datasDeleted As Boolean = False
        For Each id As Guid In dataIds
            Dim data As Positions.IData = Nothing
            If _productData.TryRemove(id, data) Then datasDeleted = True

        Next
        Return datasDeleted
    End Function


    ''' <summary>
    ''' Load specified data object from project file and add it to _productData dictionary
    ''' </summary>
    ''' 
    Public Sub MoveDataToProjectService(id As Guid) Implements Services.IProjectService.MoveDataToProjectService

        Dim data = LoadDataOnly(id)
        AddOrUpdate(id, data)

    End Sub

    ''' <summary>
    ''' Load a data object from project file. Don't add childs of wizzard data to _productData dictionary
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    Public Function LoadDataOnly(id As Guid) As Positions.IData

        Dim fileInfo As System.IO.FileInfo = GetProjectItem.SourceFile
        Dim data As Positions.IData = Nothing
        If Not fileInfo Is Nothing Then
            Using projectFile = ZipFile.Read(fileInfo.FullName)

                Dim projectDataStream As New MemoryStream()
                Dim entryKey = id.ToString
                If projectFile.EntryFileNames.Contains(entryKey) Then
                    projectFile.Entries.Where(Function(i) i.FileName = entryKey).First.Extract(projectDataStream)
                    projectDataStream.Position = 0
                    Using sr As New StreamReader(projectDataStream, System.Text.Encoding.Default)
                        Dim t As String = sr.ReadToEnd
                        ' data als Xmlstream  an Methode übergeben
                        data = ReadDataFromXml(t.ToString)

                        Return data
                    End Using
                End If
            End Using

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Load a data object from project file
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    Private Function LoadData(id As Guid) As Positions.IData

        Dim fileInfo As System.IO.FileInfo = GetProjectItem.SourceFile

        If Not fileInfo Is Nothing Then
            Using projectFile = ZipFile.Read(fileInfo.FullName)

                Dim projectDataStream As New MemoryStream
                Dim sFileName As String = id.ToString
                If projectFile.EntryFileNames.Contains(sFileName) Then
                    projectFile.Entries.Where(Function(i) i.FileName = sFileName).First.Extract(projectDataStream)
                    projectDataStream.Position = 0
                    Using sr As New StreamReader(projectDataStream, System.Text.Encoding.Default)
                        Dim t As String = sr.ReadToEnd
                        ' data als Xmlstream  an Methode übergeben
                        Dim data As Positions.IData = ReadDataFromXml(t.ToString)

                        If TypeOf data Is Positions.WizardData Then AddOrUpdate(data.Id, data)

                        Dim item As AbstractItem = GetItemById(id)
                        If Not data Is Nothing Then
                            If Not IsCurrentVersion(t) Then
                                data.SynchronizeWithProject(item)
                                UpdateAssociatedItem(data)
                            End If
                            'pass item state to the data object
                            If item IsNot Nothing AndAlso TypeOf item Is IPersistableItem Then
                                DirectCast(item, IPersistableItem).IsValid = data.IsValid
                                DirectCast(item, IPersistableItem).IsSelectable = data.IsSelectable
                            End If
                        End If
                        Return data

                    End Using
                End If


            End Using

        End If
        Return Nothing

    End Function

    Public Function IsCurrentVersion(xmlData As String) As Boolean

        Dim sAssemblyVersion As String = String.Empty
        Dim xmlDoc As New XmlDocument
        xmlDoc.LoadXml(xmlData)
        Dim xmlNode As XmlNode = xmlDoc.ChildNodes.Item(1)
        For Each xmlAttrib As XmlAttribute In xmlNode.Attributes
            If xmlAttrib.Name = "z:Assembly" Then
                For Each sNameValue As String In xmlAttrib.Value.Split(New Char() {","c})
                    If sNameValue.TrimStart.StartsWith("Version=") Then
                        sAssemblyVersion = sNameValue.Replace("Version=", String.Empty).TrimStart
                        Exit For

                    End If
                Next
                Exit For
            End If
        Next
        Dim executingVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Return sAssemblyVersion.Equals(executingVersion)
    End Function

    Private Function ReadDataFromXml(xmlData As String) As Positions.IData
        Dim serializer As New NetDataContractSerializer With {.AssemblyFormat = Formatters.FormatterAssemblyStyle.Simple, .Binder = New KnownTypesBinder()}
        Using stringReaderOrdercodes As New StringReader(WithClrTypes(xmlData))
            ' Read through a dictionary reader: from a plain XmlReader, Mono's serializer registers
            ' the id of an array of numbers twice and refuses the data.
            Using xmlReaderOrdercodes As XmlReader = XmlDictionaryReader.CreateDictionaryReader(XmlReader.Create(stringReaderOrdercodes))
                Try
                    Return DirectCast(serializer.ReadObject(xmlReaderOrdercodes), Positions.IData)
                Catch ex As Exception
                    Log.Error(ex)
                End Try
            End Using
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' The CLR types of the strings, numbers and other primitives that an Object member holds, by
    ''' the xsi:type name the serializer writes for them under Mono.
    ''' </summary>
    Private Shared ReadOnly PrimitiveTypes As New Dictionary(Of String, Type) From {
        {"string", GetType(String)}, {"int", GetType(Integer)}, {"long", GetType(Long)}, {"short", GetType(Short)},
        {"unsignedByte", GetType(Byte)}, {"double", GetType(Double)}, {"float", GetType(Single)},
        {"decimal", GetType(Decimal)}, {"boolean", GetType(Boolean)}, {"dateTime", GetType(Date)},
        {"guid", GetType(Guid)}, {"char", GetType(Char)}}

    ''' <summary>
    ''' Mono's NetDataContractSerializer writes a primitive or an object of the program's own types
    ''' held in an Object member with its xsi:type only, but reads such a member by its z:Type and
    ''' z:Assembly; these are added where missing.
    ''' </summary>
    Private Shared Function WithClrTypes(xmlData As String) As String
        Dim z As XNamespace = "http://schemas.microsoft.com/2003/10/Serialization/"
        Dim xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
        Dim xdoc = XDocument.Parse(xmlData, LoadOptions.PreserveWhitespace)
        For Each element In xdoc.Descendants().Where(Function(e) e.Attribute(xsi + "type") IsNot Nothing AndAlso e.Attribute(z + "Type") Is Nothing)
            Dim name = element.Attribute(xsi + "type").Value.Split(":"c)
            Dim ns = If(name.Length > 1, element.GetNamespaceOfPrefix(name(0)), element.GetDefaultNamespace())
            Dim clrType As Type = Nothing
            If (ns = "http://www.w3.org/2001/XMLSchema" OrElse ns = z) AndAlso PrimitiveTypes.TryGetValue(name.Last, clrType) Then
                element.Add(New XAttribute(z + "Type", clrType.FullName), New XAttribute(z + "Assembly", "0"))
            ElseIf ns.NamespaceName.StartsWith("http://schemas.datacontract.org/2004/07/") Then
                Dim fullName = ns.NamespaceName.Substring(40) & "." & name.Last
                clrType = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(fullName, False)).FirstOrDefault(Function(t) t IsNot Nothing)
                If clrType IsNot Nothing Then element.Add(New XAttribute(z + "Type", fullName), New XAttribute(z + "Assembly", clrType.Assembly.FullName))
            End If
        Next
        Return xdoc.ToString(SaveOptions.DisableFormatting)
    End Function

    Private Function ConvertToString(data As Positions.IData) As String
        Dim serializer As New NetDataContractSerializer With {.AssemblyFormat = Formatters.FormatterAssemblyStyle.Simple}
        Dim sb As New StringBuilder
        Using stringWriter As New StringWriter(sb)
            Using XmlWriter = System.Xml.XmlWriter.Create(stringWriter)
                SerializationUtils.PreSerialize(data)
                serializer.WriteObject(XmlWriter, data)
                stringWriter.Flush()
            End Using
        End Using
        Return sb.ToString
    End Function

    Private Sub Save(fileInfo As FileInfo)
        Dim projectItem As ProjectItem = GetProjectItem()

        If projectItem IsNot Nothing AndAlso fileInfo IsNot Nothing Then

            ' Create additional datarecord for ocSimilarParts-converter
            If My.Computer.Keyboard.ShiftKeyDown AndAlso My.Computer.Keyboard.AltKeyDown AndAlso My.Computer.Keyboard.CtrlKeyDown Then
                CreateConverterData(fileInfo, projectItem)
                Exit Sub
            End If

            Using projectFile As New ZipFile
                Using projectDataStream As New MemoryStream(100000)
                    Try
                        ' Projectfile
                        Dim projectSerializer As New NetDataContractSerializer With {.AssemblyFormat = Formatters.FormatterAssemblyStyle.Simple}

                        ''' DoNotPrintTitleSide is a new Option for the direct production call from clients 
                        ''' to create same Project like an OC in qsd service.
                        ''' From the Service comes a Proejkt with two new hidden DrillControl for CS2 and Fcd while the Callers Project
                        ''' does not contain these Hidden ( is essentially)
                        SerializationUtils.PreSerialize(projectItem)
                        projectSerializer.WriteObject(projectDataStream, projectItem)
                        projectDataStream.Position = 0
                        'Position in relation to zipfile
                        projectFile.AddEntry("Structure", projectDataStream)

                        Dim items = projectItem.Items.PersistableItems

                        For Each i As IPersistableItem In items
                            Dim id = i.Id
                            'Data on persistable item
                            Dim itemData = GetDataById(Of Positions.IData)(id)

                            'Set price to null before persisting product data
                            'Otherwise the base data will always be updated automatically
                            Dim pd = TryCast(itemData, IProductData)
                            If pd IsNot Nothing AndAlso TypeOf pd IsNot FreeProductData Then
                                pd.Price = Nothing
                            End If

                            Dim xmlData As String
                            Try
                                PrepareSaveData = True
                                xmlData = ConvertToString(itemData)
                                projectFile.AddEntry(id.ToString, xmlData, System.Text.Encoding.UTF8)
                            Finally
                                PrepareSaveData = False
                                itemData = Nothing
                            End Try

                        Next
                        projectFile.Save(fileInfo.FullName)
                        projectItem.AcceptChanges()
                    Finally
                        projectDataStream.Close()
                    End Try
                End Using
            End Using
            _projectItem.SourceFile = fileInfo
        End If
    End Sub

#Region " ConverterData (ocSimilarParts-converter) "

    Private Sub CreateConverterData(fileInfo As FileInfo, projectItem As ProjectItem)
        Dim converterTargetDataList As New List(Of ConverterTargetData)

        Using projectFile = New ZipFile(fileInfo.FullName)
            Dim items = projectItem.Items.PersistableItems
            For Each i As IPersistableItem In items
                Dim id = i.Id
                'Data on persistable item
                Dim itemData = GetDataById(Of Positions.IData)(id)

                If TypeOf itemData Is IProductData Then
                    Dim targetData As New ConverterTargetData
                    Dim xmlData = ConvertToString(itemData)
                    targetData.ProductData = xmlData
                    converterTargetDataList.Add(targetData)
                End If
            Next

            Using projectTargetDataStream As New MemoryStream(100000)
                Try
                    Dim projectTargetDataSerializer As New XmlSerializer(GetType(List(Of ConverterTargetData)))
                    projectTargetDataSerializer.Serialize(projectTargetDataStream, converterTargetDataList)
                    projectTargetDataStream.Position = 0
                    'Position in relation to zipfile
                    projectFile.AddEntry("TargetOCData", projectTargetDataStream)
                    projectFile.Save(fileInfo.FullName)
                Finally
                    projectTargetDataStream.Close()
                End Try
            End Using
        End Using
    End Sub

    Public Function LoadConverterData(fileInfo As FileInfo) As List(Of Positions.IProductData) Implements Services.IProjectService.LoadConverterData
        Dim projectItem As ProjectItem = GetProjectItem()
        Dim convertedProductList As New List(Of IProductData)

        Using projectFile = ZipFile.Read(fileInfo.FullName)

            Dim projectConvertetData = New MemoryStream()
            For Each projectData In projectFile.Entries.Where(Function(x) x.FileName = "TargetOCData")
                projectData.Extract(projectConvertetData)
                projectConvertetData.Position = 0
                Using sr As New StreamReader(projectConvertetData, System.Text.Encoding.Default)
                    Dim source As XDocument = XDocument.Parse(sr.ReadToEnd())
                    Dim productData = source.Descendants().Where(Function(x) x.Name.LocalName.Equals("ProductData"))
                    For index As Integer = 0 To productData.Count - 1
                        Dim data = DirectCast(ReadDataFromXml(productData(index).Value.ToString), IProductData)
                        convertedProductList.Add(data)
                    Next
                End Using
            Next

        End Using

        Return convertedProductList
    End Function

#End Region ' ConverterData (ocSimilarParts-converter) ]

    Private Sub ResetProjectAfterSaving()
        _productData.Values.ToList().ForEach(Sub(d As Positions.IData) d.IsDirty = False)
    End Sub

    Private Overloads Sub Load(source As FileInfo)
        ' Don not clone data for checkout/checkin (Agent)
        Dim tempDoNotCloneData As Boolean = DoNotCloneData
        DoNotCloneData = True
        Try
            Using projectFile = ZipFile.Read(source.FullName)
                Using projectDataStream As New MemoryStream
                    projectFile.Entries.Where(Function(i) i.FileName = "Structure").First.Extract(projectDataStream)
                    projectDataStream.Position = 0
                    ' Projectfile
                    Dim projectSerializer As New NetDataContractSerializer With {.AssemblyFormat = Formatters.FormatterAssemblyStyle.Simple, .Binder = New KnownTypesBinder()}
                    Dim xdoc = XDocument.Load(projectDataStream)
                    projectDataStream.Position = 0
                    Dim projectItemTemp As Model.Projects.ProjectItem = DirectCast(projectSerializer.ReadObject(projectDataStream), Model.Projects.ProjectItem)
                    projectItemTemp.SourceFile = source
                    ' set AcceptChanges() to flag to running environment that no object are edit ist
                    projectItemTemp.AcceptChanges()
                    Dim oldProjectItem = _projectItem
                    _projectItem = projectItemTemp
                    InsertItemToDictionary(projectItemTemp.Id, projectItemTemp)
                    InsertProjectSubItemsToDictionary(_projectItem)
                    ' No convert on WNDMODE.
                    Try
                        ' No convert
                        Dim sMarketArea4Country As String = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetSettings(Of SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country
                        If sMarketArea4Country = projectItemTemp.MarketArea Then
                            ServiceLocator.Current _
                                          .GetInstance(Of IProjectItemConverterService).CheckForConvertibleItems(projectFile, projectItemTemp)
                        End If
                    Catch ex As Exception
                        _projectItem = oldProjectItem
                        Throw ex
                    End Try
                End Using
            End Using
        Catch ex As Exception
            Throw New FileLoadException("The file specified is not a valid CYSADEX project file.", source.FullName, ex)
        Finally
            DoNotCloneData = tempDoNotCloneData
        End Try
    End Sub

    Private Overloads Function Load(Of T)(source As XDocument) As T Implements Services.IProjectService.Load
        Dim project As T = Nothing
        Using projectDataStream As New MemoryStream
            source.Save(projectDataStream)
            projectDataStream.Position = 0
            ' Projectfile
            Dim projectSerializer As New NetDataContractSerializer With {.AssemblyFormat = Formatters.FormatterAssemblyStyle.Simple, .Binder = New KnownTypesBinder()}
            project = CType(projectSerializer.ReadObject(projectDataStream), T)
        End Using
        Return project
    End Function

    Public Function IsSubItem(itemId As Guid) As Boolean Implements Services.IProjectService.IsSubItem
        ' Handelt es sich um ein Baugruppendatenobjekt?
        If Not _productData.ContainsKey(itemId) Then
            Return False
        End If

        Dim itm As AbstractItem = GetItemById(itemId)

        'Im Dictionary enthaltene DatenObjekte sind immer von einem tatsälchlich existierenden
        'in der Projektstruktur vorhandenen Knotent referenziert

        If itm Is Nothing OrElse itm.Parent Is Nothing Then
            Return False
        End If
        'Können die Daten eines Wizard sein? Ein Wizzardcodeteil in einem Wizzard haben wohl Parentdaten vom Typ IProductdata
        If Not _productData.ContainsKey(itm.Parent.Id) And Not TypeOf (itm.Parent) Is ClassificationItem Then
            Return False
        End If

        '   Add special Case - Wizard Control s with DataObject (to get FillLevel) in WizardControl_Pack
        ''   Fall 2 Product (SubItems (UON) UserOption (ECC) etc.)
        ''                                                   !!!!
        ''                         WDC_CTRL_TYPE_PACK - WDC_CTRL - WDC_CTRL_TYPE_GROUP
        _IsSpecialWizard = False
        If Not IsWizardOrProductSubItem(itm) Then
            Return False
        End If

        ''   !!!!
        If _IsSpecialWizard Then Return True

        Dim classification As ClassificationItem = TryCast(itm, ClassificationItem)
        If classification IsNot Nothing AndAlso TypeOf classification.Parent Is WizardItem Then

        Else
            ' Classification items are converted into DataObjs??
            Dim data As Positions.IData = GetParentData(itm)
            If TypeOf data Is IProductData OrElse TypeOf data Is IWizardData Then
                'If the classificationitem has a parent that contains product- or wizarddata it is
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Handelt es sich um ein Zugehöriges Code-Element , try to fall - Wizard Control s with DataObject (to get FillLevel) in WizardControl_Pack
    ''' updates all refences of data and project tree when data syncronizing needed.
    ''' </summary>
    ''' <param name="itm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsWizardOrProductSubItem(itm As Model.Projects.AbstractItem) As Boolean

        If VBLang.IsNothing(itm.Parent) Then Return False
        If itm.Parent.TypeCode = AbstractItem.ItemType.Classification Then
            Return IsWizardOrProductSubItem(itm.Parent)
        Else
            If itm.Parent.TypeCode = AbstractItem.ItemType.Wizard Or
            itm.Parent.TypeCode = AbstractItem.ItemType.Product Then
                If (itm.Parent.TypeCode = AbstractItem.ItemType.Wizard) And (itm.TypeCode = AbstractItem.ItemType.Classification) Then _IsSpecialWizard = True


                Return True
            ElseIf (itm.Parent.Parent IsNot Nothing) AndAlso (itm.Parent.Parent.TypeCode = AbstractItem.ItemType.Wizard) _
               AndAlso (itm.Parent.TypeCode = AbstractItem.ItemType.ProductSubItem) Then


                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the data object belonging to the given item's parent. If the parent is
    ''' a classification item, the data object belonging to a subordinate item is returned.
    ''' </summary>
    ''' <param name="item">The item to get its parent's data.</param>
    ''' <returns></returns>
    Private Function GetParentData(item As AbstractItem) As Positions.IData
        If TypeOf item.Parent Is ClassificationItem Then
            Return GetParentData(item.Parent)
        ElseIf Not (TypeOf item Is ClassificationItem AndAlso TypeOf item.Parent Is WizardItem) Then
            Return _productData(item.Parent.Id)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the parent wizard item.
    ''' </summary>
    ''' <param name="item">The item to get its parent wizard item.</param>
    ''' <returns></returns>
    Private Function GetWizardItem(item As AbstractItem) As AbstractItem
        If item.Parent Is Nothing Then
            Return Nothing
        ElseIf TypeOf item.Parent Is WizardItem Then
            Return item.Parent
        Else
            Return GetWizardItem(item.Parent)
        End If
    End Function

    ''' <summary>
    ''' Updates the title and quantity of an associated item if the data has been modified.
    ''' </summary>
    ''' <param name="data">The data to update its associated item.</param>
    Private Sub UpdateAssociatedItem(data As Positions.IData)
        If data.Id.Equals(Guid.Empty) Then Throw New InvalidOperationException
        Dim dataId As Guid = data.Id

        Dim item As AbstractItem = GetItemById(dataId)
        Dim quant As Integer

        'If it is a subiItem:
        'Aufgrund der Syncronisierungsoperation oder der Datenkopien scheint eine Kopie
        'Im DataDictionary der Data noetig zu sein NARF ????
        'Scheinbar wird sie gebraucht um sicherzugehen, das eine Klon an der Stelle vorhanden ist.???
        'Scheint aber so nicht richtig und Verlust von Daten ohne die Kopie auszuhalten.

        'NICHT ClassificationItems welche wizards sind.
        If IsSubItem(data.Id) AndAlso Not _IsSpecialWizard Then
            'Hole die Parentdaten
            Dim parentData As Positions.IData = GetDataById(Of Positions.IData)(GetParentData(item).Id)
            'Syncronisiere die Werte mit der Parentdata
            parentData.SynchronizeWithChild(data)
            'Aktulairere die Daten in der Parentdata aufgrund von ReadBackSetParameter
            AddOrUpdate(parentData.Id, parentData)
        Else
            AddOrUpdate(data.Id, data)
        End If


        'Hole die Quantity
        If TypeOf data Is IProductData Then
            quant = DirectCast(data, IProductData).Quantity
        ElseIf TypeOf data Is IProductDataBase Then
            quant = DirectCast(data, IProductDataBase).Quantity
        ElseIf TypeOf data Is IErpData Then
            quant = DirectCast(data, IErpData).Quantity
        End If

        'Setze die Quantity im Projekt wenn Product bzw. Wizard
        Dim iItem As IProductItem = TryCast(item, IProductItem)
        If iItem IsNot Nothing Then
            iItem.Quantity = quant
        End If

        'Updatet den Titel in Datenwizardobjekten
        Dim wizardItem As WizardItem = TryCast(item, WizardItem)
        If wizardItem IsNot Nothing Then
            wizardItem.Title = data.Title
        End If

    End Sub


#End Region

#Region "Project Navigation Methoden"

    ''' <param name="itemId">The identifier of the item to copy.</param>
    ''' <returns>The copied item.</returns>
    Public Function Copy(itemId As Guid) As AbstractItem Implements Services.IProjectService.Copy
        Dim item As Model.Projects.AbstractItem = GetItemById(itemId)
        Return CloneItem(item)
    End Function

    Public Overridable Function CloneItem(item As AbstractItem) As AbstractItem

        Dim copy As AbstractItem = item.MemberwiseCopy()
        copy.NextSibling = Nothing
        copy.PreviousSibling = Nothing
        copy.Parent = Nothing
        copy.Items = New ProjectItems(copy)
        copy.Id = Guid.NewGuid()

        'Erzeuge eine Kopie der Daten, aber verlinke die ID's aus den zu kopierenden
        Dim data = GetDataById(Of Positions.IData)(item.Id)
        If Not data Is Nothing Then
            data.Id = copy.Id
            AddOrUpdate(data.Id, data)
        End If

        For Each inst As Model.Projects.AbstractItem In item.Items
            Dim i = CloneItem(inst)
            copy.Items.AddExisting(i)
            'Nach dem Hinzufügen die DatenID ändern, dass es auf das jeweilige struktureinzelteil verweist
            If Not data Is Nothing Then
                If data.NotifySubIdChanged(inst.Id, i.Id) Then
                    AddOrUpdate(data.Id, data)
                End If
            End If
        Next

        Return copy
    End Function

#End Region


    Public Sub AddOrUpdateProductdata(dataId As Guid, data As Positions.IData) Implements Services.IProjectService.AddOrUpdateProductdata
        AddOrUpdate(dataId, data)
    End Sub

    Private Sub AddOrUpdate(dataId As Guid, data As Positions.IData)
        'Pruefe auf nicht erlaubte zugriffswerte
        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If
        If dataId.Equals(Guid.Empty) Then Throw New InvalidOperationException
        If Not dataId.Equals(dataId) Then Throw New InvalidOperationException
        ' Do not clone data for checkout/checkin (Agent)
        Dim copy As Positions.IData = Nothing
        If DoNotCloneData Then
            copy = data
        Else
            copy = data.Clone()
        End If
        copy.Id = dataId
        ''' GetSubItem does not find actual SubItem2!!
        _productData.AddOrUpdate(dataId, copy, Function(id, d) copy)
    End Sub
#Region "Get Data Methoden"

    Public Function GetDataByIds(ids As IEnumerable(Of Guid)) As IEnumerable(Of Positions.IData) Implements Services.IProjectService.GetDataByIds
        Return ids.[Select](Function(id) GetDataById(Of Positions.IData)(id))
    End Function


    Private Sub DeleteItems(parentId As Guid, ids As IEnumerable(Of Guid))

        Dim parentItem As Model.Projects.AbstractItem = GetItemById(parentId)
        If parentItem IsNot Nothing Then
            Dim deletedItems = parentItem.Items.[Select](Function(i) i.Id).Intersect(ids)
            DeleteData(deletedItems)
            For Each itmIdToDel As Guid In deletedItems
                Dim sItemToDelete As AbstractItem = GetItemById(itmIdToDel)
                deleteItemFromDictionary(itmIdToDel, sItemToDelete)

                DeleteItem(itmIdToDel)
            Next
        End If
    End Sub

    Public Function GetIds() As IList(Of Guid) Implements Services.IProjectService.GetIds
        Dim ids = New List(Of Guid)()
        Dim projectItem As ProjectItem = GetProjectItem()
        If projectItem Is Nothing Then
            Return ids
        End If
        ids.Add(projectItem.Id)

        AddItemsToList(projectItem.Items, ids)
        Return ids
    End Function

    Private Sub AddItemsToList(projectItems As ProjectItems, listOfIds As IList(Of Guid))
        For Each item As Model.Projects.AbstractItem In projectItems
            listOfIds.Add(item.Id)
            AddItemsToList(item.Items, listOfIds)
        Next
    End Sub

    Public Function GetData() As IEnumerable(Of Positions.IData) Implements Services.IProjectService.GetData
        Return GetDataByIds(GetIds())
    End Function


#End Region

#Region "Weitere Methoden"


    ''' <summary>
    ''' Gets qantity based on the ERP agent's activation state.
    ''' </summary>
    ''' <param name="quantity">The quantity to evaluate.</param>
    ''' <returns>0, if the ERP agent is activated, otherwise the evaluation parameter.</returns>
    Private Function GetQuantity(quantity As Integer) As Integer
        Return CInt(VBLang.IIf(ServiceLocator.Current.GetInstance(Of IErpAgentService).IsActivated, 0, quantity))
    End Function

    ''' <summary>
    ''' Gets a value indicating whether the project contains a lab control.
    ''' </summary>
    ''' <returns>Value that indicates whether the project contains a lab control.</returns>
    Public Function ContainsLabControl() As Boolean Implements Services.IProjectService.ContainsLabControl
        Return ContainsLabControl(DirectCast(_projectItem, AbstractItem).Items)
    End Function

    ''' <summary>
    ''' Gets a value indicating whether the project contains a lab control.
    ''' </summary>
    ''' <param name="items">The project items.</param>
    ''' <returns>Value that indicates whether the project contains a lab control.</returns>
    Public Function ContainsLabControl(items As ProjectItems) As Boolean Implements Services.IProjectService.ContainsLabControl
        For Each item As AbstractItem In items
            If item.TypeCode = AbstractItem.ItemType.Wizard Then
                Dim wizardItem As WizardItem = DirectCast(item, WizardItem)
                GetDataById(Of Positions.IWizardData)(wizardItem.Id)
                If Not WizardName(wizardItem) = "LabControl" Then
                    Continue For
                End If

                Return True
            ElseIf item.TypeCode = AbstractItem.ItemType.Classification Then
                Dim classificationItem As ClassificationItem = DirectCast(item, ClassificationItem)
                If ContainsLabControl(classificationItem.Items) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Determines the name of the given wizard item.
    ''' </summary>
    ''' <param name="item">The wizard item.</param>
    ''' <returns>The wizard's name.</returns>
    Public Function WizardName(item As WizardItem) As String Implements Services.IProjectService.WizardName
        Dim data As Positions.WizardData
        Try
            data = GetDataById(Of Positions.WizardData)(item.Id)
            Return data.WizardName
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gets the number of items in the project.
    ''' </summary>
    Public Function Count() As Integer Implements Services.IProjectService.Count
        Return _itemsDictionary.Where(Function(d) d.Value.TypeCode <> AbstractItem.ItemType.UnknownItem).Count
    End Function
    ''' <summary>
    ''' Holds relevant data for ocSimilarParts-converter
    ''' These data would be send to backoffice for the converter
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class ConverterTargetData
        <DataMember()>
        Private _ProductData As String

        Public Property ProductData As String
            Get
                Return _ProductData
            End Get
            Set(value As String)
                _ProductData = value
            End Set
        End Property

    End Class

#End Region


End Class
