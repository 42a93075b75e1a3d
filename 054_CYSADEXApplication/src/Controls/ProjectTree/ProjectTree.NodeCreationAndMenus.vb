' Builds the project tree's nodes from project items, creates new product, classification and
' wizard items through the project service, and sets up the context menu shown for each node type.
' The context menu items are shared fields: SetAdditionalMenuEntries reconfigures all of them,
' including their Tag, just before a subset is returned as a list, so a menu always reflects the
' node it was built for. Drag-and-drop checks walk up the node hierarchy to keep wizard content
' and the root from being moved. Title and quantity edits are written to the project service
' first, and data and quantity change messages are then published through the notification
' service. When PRESENTATION_COMMON is defined, egProject is kept in step with the tree view.
Imports CommonServiceLocator
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Presentation.Common
Imports CYSADEX.Presentation.Extensions
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.ProductReplicator
Imports NLog
Imports System.Collections.ObjectModel

Namespace Controls.ProjectTree
    Partial Public Class ProjectTree
        Inherits UserControl

#Region "Menuentries"


#End Region

#Region "Public functions"

        ''' <summary>
        ''' Returns True straight away when the project-positions limit setting is off. Otherwise it
        ''' returns False once the hard limit is reached; MaxPositionsReached has already shown the
        ''' error by then. Below the hard limit, it returns True and may show a one-time warning.
        ''' </summary>
        Public Function CanAddPosition() As Boolean

            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData).LimitProjectPositions Then
                If MaxPositionsReached() Then
                    Return False
                End If

                ' The warning fires at the warning threshold, but the message shows the hard
                ' maximum. Clearing ShowLimitWarning afterwards stops the dialog from coming back
                ' on every later insert while the flag stays False.
                If SettingsUnitsValues.DefaultMaxWarningProjectPositions <= ProjectService.Count() AndAlso ProjectService.ShowLimitWarning Then
                    XtraMessageBox.Show(
                        String.Format(
                            translatingService.Translate(
                                "Number Of positions In one project limited To {0}, please think about creating a New project file, otherwise you will Get performance issues"),
                            SettingsUnitsValues.DefaultMaxProjectPositions), "Easy Product Finder",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    ProjectService.ShowLimitWarning = False
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Shows the error dialog as a side effect whenever it returns True. For example, with a
        ''' limit of 500 and 500 positions in the project, 500 &lt;= 500 holds, so the dialog is
        ''' shown and True is returned.
        ''' </summary>
        Public Function MaxPositionsReached() As Boolean

            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData).LimitProjectPositions AndAlso SettingsUnitsValues.DefaultMaxProjectPositions <= ProjectService.Count() Then
                XtraMessageBox.Show(
                    String.Format(
                        translatingService.Translate(
                            "Limit Of {0} positions reached! Please create a New project file."),
                        SettingsUnitsValues.DefaultMaxProjectPositions), "Easy Product Finder",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return True
            End If
            Return False
        End Function

#End Region

#Region "Private functions"

        ''' <summary>
        ''' Appends the children in the order given by GetSortedItems. The grid refresh runs once at
        ''' the end, not once per child, and only when toRefresh is True.
        ''' </summary>
        Private Sub AppendNodes(parentNode As TreeListNode, items As ProjectItems, Optional toRefresh As Boolean = True)
            Dim sortedItems As ReadOnlyCollection(Of AbstractItem) = items.GetSortedItems()

            If sortedItems.Count > 0 Then
                For Each child As AbstractItem In sortedItems
                    AppendSingleNode(parentNode, child, False)
                Next
            End If

            If toRefresh Then
#If PRESENTATION_COMMON Then
                ' The whole DataSource is handed to the grid, not only the appended children.
                egProject.AppendData(DataSource)
#End If
                RefreshGridData()
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing and logs a warning when the data is not IProductData. itemToReplace is
        ''' passed on unchanged to the project service.
        ''' </summary>
        Private Function CreateProductItem(data As IData, parentItem As AbstractItem, Optional itemToReplace As AbstractItem = Nothing) As AbstractItem
            Dim newItem As AbstractItem

            Dim productData As IProductData = TryCast(data, IProductData)
            If productData Is Nothing Then
                Log.Warn("ProjectExplorer.InsertNewItem Type Of 'Data' should be IProductData.")
                Return Nothing
            End If

            ' A missing parent means the item goes directly under the project root item.
            Dim parentItemId As Guid = If(parentItem IsNot Nothing, parentItem.Id, ProjectService.GetProjectItem.Id)
            newItem = ProjectService.CreateProductItem(parentItemId, Nothing, productData.Quantity, productData, itemToReplace)
            Return newItem
        End Function

        ''' <summary>
        ''' The data argument is not used. parentItem must not be Nothing, because its Id is read
        ''' directly.
        ''' </summary>
        Private Function CreateClassificationItem(data As IData, parentItem As AbstractItem, Optional itemTitle As String = Nothing) As AbstractItem
            Return ProjectService.CreateClassificationItem(parentItem.Id, itemTitle)
        End Function

        ''' <summary>
        ''' Wizard data that carries only position data is inserted as a plain product item. Only a
        ''' real wizard item becomes DataInEditor. Data that is not IWizardData logs a warning and
        ''' returns Nothing.
        ''' </summary>
        Private Function CreateWizardItem(data As IData, parentItem As AbstractItem) As AbstractItem
            Dim parentItemId As Guid = If(parentItem IsNot Nothing, parentItem.Id, ProjectService.GetProjectItem.Id)
            Dim newWizItem As AbstractItem = Nothing

            Dim containerData As IWizardData = TryCast(data, IWizardData)
            If containerData IsNot Nothing Then
                If containerData.HasPositionDataOnly Then
                    Dim productData = containerData.GetProductData
                    newWizItem = ProjectService.CreateProductItem(parentItemId, Nothing, productData.Quantity, productData, Nothing)
                Else
                    newWizItem = ProjectService.CreateWizardItem(parentItemId, containerData.Title, containerData)
                    DataInEditor = containerData
                End If

                ' The dirty flag is reset in both branches, once the data is stored in the
                ' project.
                containerData.ResetIsDirtyToProject()
            Else
                Log.Warn("ProjectExplorer.InsertNewItem: Type of 'Data' should be IContainerData.")
            End If
            Return newWizItem
        End Function

        Private Function NodeSelectionCancelled(newNode As TreeListNode) As Boolean
            Dim newItem As AbstractItem = Nothing

            If newNode IsNot Nothing Then
                newItem = newNode.GetItem()
            End If

            ' Raises ItemSelecting so that handlers can veto the selection by setting Cancel. A
            ' Nothing node is reported as a Nothing item.
            Dim eventArg As New ItemCancelEventArgs(newItem)
            OnItemSelecting(eventArg)
            Return eventArg.Cancel
        End Function

#End Region

#Region "Nodes manipulation"

        Private Sub SetRemarksEntry(node As TreeListNode)
            ctxRemarks.Caption = "Properties"
            ' The Tag carries the target node to the click handler. Every Set*Entry method does
            ' the same, because these menu items are reused for each node.
            ctxRemarks.Tag = node
            ctxRemarks.BeginGroup = True
            ctxRemarks.Image = My.Resources.Properties
            ctxRemarks.Shortcut = Shortcut.CtrlK
        End Sub

        Private Sub SetInsertEntry(node As TreeListNode)
            ctxInsertPosition.Caption = "Insert Position"
            ctxInsertPosition.Tag = node
            ' Positions can only be inserted while the editor holds data.
            ctxInsertPosition.Enabled = DataInEditor IsNot Nothing
        End Sub

        Private Sub SetReplicateEntry(node As TreeListNode, item As AbstractItem)
            ctxCreateSimilar.Image = My.Resources.CopyHS
            ctxCreateSimilar.Caption = "Insert Similar Items"
            ctxCreateSimilar.Tag = node
#If PRODUCTREPLICATOR Then
            ' TryCast passes Nothing for items that are not product items. The enabled state is
            ' only decided by the replicator when PRODUCTREPLICATOR is defined.
            ctxCreateSimilar.Enabled = ServiceLocator.Current.GetInstance(Of IProductReplicator).IsItemAllowed(TryCast(item, ProductItem))
#End If
        End Sub

        Private Sub SetReplaceEntry(node As TreeListNode, item As AbstractItem)
            ctxReplacePosition.Caption = "Replace Line"
            ctxReplacePosition.Tag = node
            ' Enabled only for a product item, and only when the editor holds product data that
            ' could take its place.
            ctxReplacePosition.Enabled = item.TypeCode = AbstractItem.ItemType.ProductItem AndAlso
                                         DataInEditor IsNot Nothing AndAlso GetType(IProductData).IsAssignableFrom(DataInEditor.GetType())
            ctxReplacePosition.Visible = False
        End Sub

        Private Sub SetClassificationEntry(node As TreeListNode)
            ctxInsertClassification.Caption = "Insert Classification"
            ctxInsertClassification.Tag = node
        End Sub

        Private Sub SetProjectReport()
            ' The report entry is visible only when the project service reports a lab control in
            ' the project.
            ctxProjectReport.Visible = ProjectService.ContainsLabControl()
            ctxProjectReport.Caption = "Project balance control systems"
        End Sub

        Private Sub SetFreePositionEntry(node As TreeListNode)

            ' The current selection takes priority. The node's own item Id is used only when
            ' nothing is selected. For example, with no selection and a right-click on the root,
            ' compareId equals the root Id and the entry is enabled.
            Dim compareId As Guid? = If(SelectedItem?.Id, node.GetItem()?.Id)

            Dim projectItemId As Guid = DataSource.Id

            ctxFreePosition.Caption = "Insert Text Item"

            ' Text items can be inserted only at the project root or under a selected
            ' classification.
            ctxFreePosition.Enabled = compareId.Equals(projectItemId) OrElse TypeOf SelectedItem Is ClassificationItem
            ctxFreePosition.Tag = node
        End Sub

        ''' <summary>
        ''' Returns Nothing when no menu should appear. That happens for classifications inside a
        ''' wizard and for any other item type, such as product sub items. Only product items get
        ''' the "Insert Similar Items" entry.
        ''' </summary>
        Private Function GetAdditionalMenuEntries_Tree(node As TreeListNode) As List(Of DXMenuItem)
            Dim item As AbstractItem = node.GetItem()

            Select Case item.TypeCode
                ' Projectitem or wizarditem
                Case AbstractItem.ItemType.Project, AbstractItem.ItemType.WizardItem
                    SetAdditionalMenuEntries(node, item)
                    Return New List(Of DXMenuItem) From {ctxInsertPosition, ctxReplacePosition, ctxInsertClassification, ctxFreePosition, ctxRemarks, ctxProjectReport}

                Case AbstractItem.ItemType.ProductItem
                    SetAdditionalMenuEntries(node, item)
                    Return New List(Of DXMenuItem) From {ctxInsertPosition, ctxCreateSimilar, ctxReplacePosition, ctxInsertClassification, ctxFreePosition, ctxRemarks, ctxProjectReport}

                Case AbstractItem.ItemType.Classification
                    ' Walks up through classification parents; see the single-argument
                    ' IsWizardSubItem.
                    If IsWizardSubItem(node.GetItem()) Then
                        ' Do nothing, always cancel when selected
                        Return Nothing
                    End If
                    SetAdditionalMenuEntries(node, item)

                    Return New List(Of DXMenuItem) From {ctxInsertPosition, ctxReplacePosition, ctxInsertClassification, ctxFreePosition, ctxRemarks, ctxProjectReport}

                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' The grid offers a smaller set of entries than the tree. Product items in the grid also
        ''' get Properties.
        ''' </summary>
        Private Function GetAdditionalMenuEntries_Grid(node As TreeListNode) As List(Of DXMenuItem)
            Dim item As AbstractItem = node.GetItem()

            Select Case item.TypeCode
                Case AbstractItem.ItemType.Project, AbstractItem.ItemType.WizardItem
                    SetAdditionalMenuEntries(node, item)
                    Return New List(Of DXMenuItem) From {ctxInsertPosition, ctxReplacePosition}

                Case AbstractItem.ItemType.ProductItem
                    SetAdditionalMenuEntries(node, item)
                    Return New List(Of DXMenuItem) From {ctxInsertPosition, ctxCreateSimilar, ctxReplacePosition, ctxRemarks}

                Case AbstractItem.ItemType.Classification
                    Throw New NotImplementedException

                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Every entry is configured, even those the caller will not return, so each shared menu
        ''' item always refers to the latest node.
        ''' </summary>
        Private Sub SetAdditionalMenuEntries(node As TreeListNode, item As AbstractItem)
            SetInsertEntry(node)
            SetReplicateEntry(node, item)
            SetReplaceEntry(node, item)
            SetClassificationEntry(node)
            SetRemarksEntry(node)
            SetFreePositionEntry(node)
            SetProjectReport()
        End Sub

#End Region

#Region "Helper Functions"

        ''' <summary>
        ''' Returns Nothing, not an empty list, when nothing is selected. Otherwise the list holds
        ''' the selected item's data first, followed by the data of each of its direct
        ''' ItemBaseItems.
        ''' </summary>
        Private Function GetDataObjects() As IEnumerable(Of IData)
            Dim printableObjects As List(Of IData) = New List(Of IData)()
            If SelectedItem Is Nothing Then Return Nothing

            Dim selectedItemData = GetDataObjectFromItemBase(SelectedItem)
            If selectedItemData IsNot Nothing Then
                printableObjects.Add(selectedItemData)
            End If

            printableObjects.AddRange(SelectedItem.Items.ItemBaseItems.Select(Function(item) GetDataObjectFromItemBase(item)))
            Return printableObjects
        End Function

        ''' <summary>
        ''' Items with children add their own data and then their sub items' data. Items without
        ''' children add only their own data. Every data object is cast to IProductData, so other
        ''' data types would throw InvalidCastException.
        ''' </summary>
        Private Function GetDataObjects(abstractItems As List(Of AbstractItem)) As IEnumerable(Of IData)
            Dim printableObjects As List(Of IData) = New List(Of IData)()

            For Each item In abstractItems

                If item.Items.Count > 0 Then
                    Dim selectedItemData = GetDataObjectFromItemBase(item)
                    If selectedItemData IsNot Nothing Then
                        ' Deduplicates by OrderCodePresentation, and the later occurrence wins and
                        ' moves to the end. For example, A(code X), B(code Y), C(code X) produce
                        ' [B, C].
                        Dim existingProductInCollection = printableObjects.FirstOrDefault(Function(i) CType(i, IProductData).OrderCodePresentation = CType(selectedItemData, IProductData).OrderCodePresentation)
                        If existingProductInCollection Is Nothing Then
                            printableObjects.Add(selectedItemData)
                        Else
                            printableObjects.Remove(existingProductInCollection)
                            printableObjects.Add(selectedItemData)
                        End If
                    End If

                    For Each subItem In item.Items.ItemBaseItems
                        Dim subItemData = GetDataObjectFromItemBase(subItem)
                        If subItemData Is Nothing Then Continue For

                        ' Same last-wins replacement as for the parent item's data.
                        Dim existingProductInCollection = printableObjects.FirstOrDefault(Function(i) CType(i, IProductData).OrderCodePresentation = CType(subItemData, IProductData).OrderCodePresentation)
                        If existingProductInCollection Is Nothing Then
                            printableObjects.Add(subItemData)
                        Else
                            printableObjects.Remove(existingProductInCollection)
                            printableObjects.Add(subItemData)
                        End If
                    Next

                Else
                    Dim itemData = GetDataObjectFromItemBase(item)
                    If itemData Is Nothing Then Continue For
                    ' Same last-wins replacement for an item without children.
                    Dim existingProductInCollection = printableObjects.FirstOrDefault(Function(i) CType(i, IProductData).OrderCodePresentation = CType(itemData, IProductData).OrderCodePresentation)
                    If existingProductInCollection Is Nothing Then
                        printableObjects.Add(itemData)
                    Else
                        printableObjects.Remove(existingProductInCollection)
                        printableObjects.Add(itemData)
                    End If
                End If

            Next

            Return printableObjects

        End Function

        ''' <summary>
        ''' Looks up the data stored for the item's Id. When PRODUCTGROUP_GENERICADAPTER is defined,
        ''' a ProductSubItem's own quantity is written onto the returned generic data.
        ''' </summary>
        Private Shared Function GetDataObjectFromItemBase(itemBase As IItem) As IData
            Dim itemData As IData = ServiceLocator.Current.GetInstance(Of IProjectService)().GetDataById(Of IData)(itemBase.Id)
#If PRODUCTGROUP_GENERICADAPTER Then

            Dim gProduct = TryCast(itemData, GenericProductData)
            ' The match uses the runtime type name "ProductSubItem", so derived types with other
            ' names fall through to the plain lookup.
            If gProduct IsNot Nothing AndAlso itemBase.GetType().Name.Equals("ProductSubItem") Then
                'has to be handled as productsubitem
                Dim item As ProductSubItem = TryCast(itemBase, ProductSubItem)
                gProduct.Quantity = item.Quantity
                Return gProduct
            End If
#End If

            Return itemData
        End Function

        ''' <summary>
        ''' Distinct uses the objects' default equality. ToDictionary throws ArgumentException if
        ''' two distinct objects share a hash code.
        ''' </summary>
        Private Shared Function GetDataObjectHashTable(printableObjects As IEnumerable(Of IData)) As Dictionary(Of Integer, IData)
            Dim dataUniquenessTable = printableObjects.Distinct()
            Return dataUniquenessTable.ToDictionary(Function(dataObject) dataObject.GetHashCode(), Function(dataObject) dataObject)
        End Function

#End Region

#Region "Init Control"

        Private Sub InitControl()

            With NumbersOnlyEditor
                ' The regex accepts digits only, including an empty entry, so Quantity cells
                ' cannot take signs, decimals or letters.
                .Mask.MaskType = MaskType.RegEx
                .Mask.EditMask = "([0-9]*)"
            End With
            tvwProject.Columns("Quantity").ColumnEdit = NumbersOnlyEditor
        End Sub

        Private Sub InitData()
            ' Does nothing while no DataSource is set. Otherwise it rebuilds the tree from
            ' scratch, starting with the root item and no parent node.
            If DataSource Is Nothing Then Return
            tvwProject.Nodes.Clear()

            AppendSingleNode(Nothing, _DataSource, False)

#If PRESENTATION_COMMON Then
            egProject.SetData(DataSource)
#End If
            RefreshGridData()

            ' The first node is the project root. It is expanded and then reported as selected
            ' through ItemSelected.
            FocusedNode = tvwProject.Nodes.FirstNode
            If FocusedNode IsNot Nothing Then tvwProject.Nodes.FirstNode.Expanded = True
            OnItemSelected(New ItemEventArgs(DataSource))
        End Sub

        Private Sub RefreshGridData()
#If PRESENTATION_COMMON Then
            egProject.Refresh()
#End If
        End Sub

#End Region

#Region "DragAndDrop"

        ''' <summary>
        ''' Returns True when dragNode is an ancestor of dropNode, which would mean dropping a node
        ''' into its own subtree.
        ''' </summary>
        Private Function IsParentNode(dropNode As TreeListNode, dragNode As TreeListNode) As Boolean
            'Fortunately recursive call for a null (No More Parents) fails
            'so this will return False in this case
            If dropNode.ParentNode IsNot Nothing Then
                'if they are equal the drag is invalid
                If dropNode.ParentNode.Equals(dragNode) Then
                    Return True
                End If
                Return IsParentNode(dropNode.ParentNode, dragNode)
            End If
            Return False
        End Function

        ''' <summary>
        ''' With onlySubItems True, a wizard node itself does not count, only its descendants do.
        ''' CanDrop uses this so that a wizard node can be dragged while its contents cannot.
        ''' </summary>
        Private Function IsWizardSubItem(dropNode As TreeListNode, onlySubItems As Boolean) As Boolean
            'First check the dropnode itself that it is not only a wizard node
            If Not onlySubItems AndAlso dropNode.GetItem.TypeCode = AbstractItem.ItemType.WizardItem Then Return True
            If dropNode.ParentNode IsNot Nothing Then
                If dropNode.ParentNode.GetItem.TypeCode = AbstractItem.ItemType.WizardItem Then
                    Return True
                Else
                    Return IsWizardSubItem(dropNode.ParentNode, onlySubItems)
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' The root cannot be dragged, because it has no ParentNode, and nothing can be dropped on
        ''' a wizard node or inside one. After those checks, only the item types decide;
        ''' ignoreParent is not read.
        ''' </summary>
        Private Function CanDrop(dragNode As TreeListNode,
                                 dropNode As TreeListNode,
                                 Optional ignoreParent As Boolean = False) As Boolean

            'Does not drop on itself or on a project item
            If dragNode Is Nothing OrElse dropNode Is Nothing OrElse dragNode.Equals(dropNode) OrElse dragNode.ParentNode Is Nothing OrElse IsWizardSubItem(dragNode, True) OrElse IsWizardSubItem(dropNode, False) Then Return False
            'Only projectItem or subitem allowed to drop
            Dim dragItem = dragNode.GetItem()
            Dim dropItem = dropNode.GetItem()

            ' Nodes whose item cannot be resolved are rejected.
            If dragItem Is Nothing Or dropItem Is Nothing Then Return False
            Select Case dragItem.TypeCode
                Case AbstractItem.ItemType.Project, AbstractItem.ItemType.ProductSubItem
                    'never
                    Return False
            End Select

            Select Case dropItem.TypeCode
                Case AbstractItem.ItemType.ProductSubItem
                    Return False
                Case AbstractItem.ItemType.Project, AbstractItem.ItemType.Classification
                    Return True
                Case AbstractItem.ItemType.ProductItem, AbstractItem.ItemType.WizardItem
                    Return True
            End Select

            Return False
        End Function

#End Region

#Region "Callbacks"

        ''' <summary>
        ''' Redraws every node in the tree and, when PRESENTATION_COMMON is defined, in the grid
        ''' too, so that changed item properties become visible.
        ''' </summary>
        Public Sub RefreshAllNodes()
            tvwProject.Nodes.LoopNodes(AddressOf RefreshNodeValues)
#If PRESENTATION_COMMON Then
            egProject.Nodes.LoopNodes(AddressOf RefreshNodeValues)
#End If
        End Sub

        ''' <summary>
        ''' A node shows its item's own properties (Title, Quantity, ...), so a changed item is
        ''' shown by redrawing its node.
        ''' </summary>
        Private Sub RefreshNodeValues(node As TreeListNode)
            If node IsNot Nothing Then node.TreeList?.RefreshNode(node)
        End Sub

        ''' <summary>
        ''' In list view the node passed in comes from the grid. Its "Id" cell is used to find the
        ''' matching tree node, whose Tag holds the same Guid. In tree view the Guid is read from
        ''' the node's Tag directly.
        ''' </summary>
        Public Sub RefreshNodeAndAllSubNodes(node As TreeListNode)

            If node Is Nothing Then Return

            Dim nodeId As Guid = Guid.Empty
            If (eViewMode = IProjectDisplay.ViewMode.ListView) Then
                ' When the grid node has no Id, nodeId stays Guid.Empty and the node passed in is
                ' refreshed as it is.
                If Not VBLang.IsNothing(node("Id")) Then
                    nodeId = CType(node("Id"), Guid)
                    node = tvwProject.FindNode(Function(checkNode) CType(checkNode.Tag, Guid) = nodeId)

                End If

            Else
                nodeId = CType(node.Tag, Guid)
            End If
            RefreshNodeValues(node)

            node.Nodes.LoopNodes(AddressOf RefreshNodeValues)

#If PRESENTATION_COMMON Then
            ' The grid node with the same Id is looked up by its "Id" cell. A Nothing result is
            ' ignored by RefreshNodeValues.
            Dim refreshNode = egProject.FindNode(Function(checkNode) CType(checkNode("Id"), Guid) = nodeId)
            RefreshNodeValues(refreshNode)
#End If


        End Sub

#End Region

#Region "Update Properties"

        ''' <summary>
        ''' Persists the title first. Then PositionName becomes the text before the last separator.
        ''' For example, with "." and "A.B.C", the reversed string "C.B.A" gives index 1, and
        ''' Substring(0, 5 - 1 - 1) gives "A.B". A title with no separator leaves PositionName
        ''' unchanged.
        ''' </summary>
        Private Sub UpdateTitle(item As AbstractItem, newTitle As String)
            ProjectService.UpdateTitle(item.Id, newTitle)

            Dim separator As Char = GetSeparator()
            Dim lastIndex As Integer = Reverse(newTitle).IndexOf(separator)
            If lastIndex <> -1 Then
                Dim posname = newTitle.Substring(0, newTitle.Length - lastIndex - 1)
                item.PositionName = posname
            End If
            item.Title = newTitle
        End Sub

        ''' <summary>
        ''' Used only to find the last separator, by taking the first index in the reversed string.
        ''' </summary>
        Private Function Reverse(s As String) As String
            Dim tempArray As Char() = s.ToCharArray()
            Array.Reverse(tempArray)
            Return New String(tempArray)
        End Function

        ''' <summary>
        ''' The item's quantity changes even when no data is found. In that case nothing is
        ''' persisted or published.
        ''' </summary>
        Private Sub UpdateQuantity(targetItem As ProductItem, newQuantity As Integer)

            targetItem.Quantity = newQuantity

            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
            Dim data As IProductData = ProjectService.GetDataById(Of IProductData)(targetItem.Id)

            If data Is Nothing Then Return

            data.Quantity = newQuantity
            ProjectService.UpdateData(data)

            ' DataChangedMessage is published before QuantityChangedMessage, after the data has
            ' been saved.
            notificationService.Publish(Of DataChangedMessage)(New DataChangedMessage(data))
            notificationService.Publish(Of QuantityChangedMessage)(New QuantityChangedMessage(newQuantity))
        End Sub

        Private Function GetSeparator() As Char
            Dim separator = _settingsService.GetSettings(Of SettingsUnitsData)().Separator.ToChar()

            ' Only ".", ";", ":" and "," are accepted. Any other configured separator falls back
            ' to a space.
            If Not separator.IsElementOf("."c, ";"c, ":"c, ","c) Then
                separator = " "c
            End If

            Return separator
        End Function

        ''' <summary>
        ''' Each direct ProductSubItem's data gets the same quantity as the parent, not a multiple
        ''' of it. Two messages are published for each child whose data is found. The ProductSubItem
        ''' objects themselves are not changed here.
        ''' </summary>
        Private Sub UpdateQuantityForSubItems(targetItem As ProductItem, newQuantity As Integer)

            If targetItem.Items.Count = 0 Then Return
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)

            For Each child As ProductSubItem In targetItem.Items.OfType(Of ProductSubItem).Cast(Of ProductSubItem)()
                Dim dataChildItem As IProductData = ProjectService.GetDataById(Of IProductData)(child.Id)
                If dataChildItem IsNot Nothing Then
                    dataChildItem.Quantity = newQuantity
                    ProjectService.UpdateData(dataChildItem)

                    notificationService.Publish(Of DataChangedMessage)(New DataChangedMessage(dataChildItem))
                    notificationService.Publish(Of QuantityChangedMessage)(New QuantityChangedMessage(newQuantity))
                End If
            Next

        End Sub

        ''' <summary>
        ''' Sets ProductQuantity on each direct ProductSubItem and skips items of any other type.
        ''' </summary>
        Private Sub UpdateProductQuantity(newQuantity As Integer, subItems As ProjectItems)
            For Each currentItem As AbstractItem In subItems
                Dim child = TryCast(currentItem, ProductSubItem)
                If child Is Nothing Then Continue For
                child.ProductQuantity = newQuantity
            Next
        End Sub

#End Region

#Region "Disposal"
        Private Sub OnDisposing(disposing As Boolean)
            ' Removes this control from the notification service's subscribers when the control is
            ' disposed.
            ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
        End Sub

        ' Methoden
        Private Function IsWizardSubItem(itm As AbstractItem) As Boolean
            ' Walks up through classification parents. It returns True on reaching a wizard
            ' parent, and False on any other parent type. Each item visited must have a Parent.
            If itm.Parent.TypeCode = AbstractItem.ItemType.Classification Then
                Return IsWizardSubItem(itm.Parent)
            ElseIf itm.Parent.TypeCode = AbstractItem.ItemType.WizardItem Then
                Return True
            End If
            Return False
        End Function
#End Region
    End Class

End Namespace
