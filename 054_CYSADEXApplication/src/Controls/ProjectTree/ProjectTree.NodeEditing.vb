' Handles node editing for the project tree control: finding nodes, inserting product, wizard and
' classification items, cutting, copying and deleting, and working out which actions each item
' type allows. To insert, an item is built by a Create*Item helper, registered with ProjectService
' together with its sub items, and then given a node in tvwProject by AppendSingleNode; the grid
' egProject is kept in step only when PRESENTATION_COMMON is defined. Cut and copy reset
' ProjectClip, then collect each eligible node's item and the data of its whole subtree through
' GetClipContent; a cut then deletes the same nodes. Shared state includes the ProjectService
' dictionaries, ProjectClip, the _pastime wait indicator and replacedIDsDict. Inserts may end with
' an automatic project save, as decided by IsAutoSave.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CommonServiceLocator
Imports System.Configuration
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Projects.PublicObjects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Common.Utils
Imports CYSADEX.Presentation.Common
Imports CYSADEX.Presentation.Extensions
Imports CYSADEX.Productgroup
Imports Logger = NLog.ILogger

Namespace Controls.ProjectTree
Partial Public Class ProjectTree
    Inherits UserControl
    Implements IProjectDisplay

#Region "private member variables and constants"

#End Region

    Public ReadOnly Property SelectedNode As TreeListNode
        Get
            ' Gives the first selected node, or Nothing when the selection is empty.
            Return ecViewContainer.Selection.FirstOrDefault()
        End Get
    End Property

    Public ReadOnly Property Selection As TreeListMultiSelection
        Get
            Return ecViewContainer.Selection
        End Get
    End Property

#Region "public Interface of ProjectTree Control"

    ''' <summary>
    ''' Returns node with specified Id.
    ''' </summary>
    ''' <param name="id">Specified Id.</param>
    ''' <returns>Node with specified Id if exists else returns nothing</returns>
    ''' <remarks></remarks>
    Public Function GetNodeById(ByVal id As Guid) As TreeListNode Implements IProjectDisplay.GetNodeById
        ' Tree view nodes carry the item Id in Tag, which AppendSingleNode sets, while the other
        ' view reads it from the "Id" column, so the predicate is chosen by view mode.
        Return GetTreeList().FindNode(If(eViewMode = IProjectDisplay.ViewMode.TreeView, CType(Function(node As TreeListNode) node.Tag.Equals(id), Predicate(Of TreeListNode)), CType(Function(node As TreeListNode) node("Id").Equals(id), Predicate(Of TreeListNode))))
    End Function

    ''' <summary>
    ''' Returns TreeList control for storing TreeListNodes.
    ''' </summary>
    ''' <returns>TreeList control.</returns>
    ''' <remarks></remarks>
    Public Function GetTreeList() As TreeList Implements IProjectDisplay.GetTreeList
#If PRESENTATION_COMMON Then
        ' The grid is returned only in builds with PRESENTATION_COMMON and only outside tree view;
        ' in every other case the tree is returned.
        If eViewMode <> IProjectDisplay.ViewMode.TreeView Then
            Return egProject
        End If
#End If
        Return tvwProject
    End Function

    ''' <summary>
    ''' Appends TreeListNode with appropriate data, sub nodes and sub items to a parent node
    ''' </summary>
    ''' <param name="parentNode">TreeListNode to append.</param>
    ''' <param name="item">AbstractItem to add.</param>
    ''' <param name="toRefresh">Flag of necessrity of immediate data refresh. True by default.</param>
    ''' <returns>Inserted TreeListNode.</returns>
    ''' <remarks></remarks>
    Public Function AppendSingleNode(ByVal parentNode As TreeListNode, ByVal item As AbstractItem, Optional ByVal toRefresh As Boolean = True) As TreeListNode
        Dim node As TreeListNode
        ' New nodes always go into tvwProject, whatever the current view mode.
        parentNode = If(parentNode, tvwProject.Nodes.FirstOrDefault()) 'append to root node if parentNode is not defined
        Dim retVal = tvwProject.AppendNode(item, parentNode)
        ' The Tag holds the item Id, and GetNodeById, GetClipContent and DeleteNode use it to find
        ' the item again.
        retVal.Tag = item.Id
        RefreshNodeValues(retVal)
        If item.Items.Count > 0 Then
            ' Child nodes are appended with refreshing turned off, so the grid refresh below runs
            ' only once for the whole subtree.
            AppendNodes(retVal, item.Items, False)
        End If
        If toRefresh Then
#If PRESENTATION_COMMON Then
            egProject.AppendData(DataSource)
#End If
            RefreshGridData()
        End If

        ' The node returned depends on the view: in grid view it is the grid node whose item is
        ' this same object, not the tree node just appended; any other mode throws.
        Select Case eViewMode
            Case IProjectDisplay.ViewMode.TreeView
                node = retVal
            Case IProjectDisplay.ViewMode.GridView
#If PRESENTATION_COMMON Then
                node = egProject.Nodes.FirstOrDefault(Function(x) x.GetItem Is item)
#End If
            Case Else
                Throw New NotImplementedException
        End Select

        Return node
    End Function

#End Region

    Private Function ExtractRoot() As TreeListNode
        ' Finds the top-level node whose item is of type Root; gives Nothing if there is none.
        Return GetTreeList().Nodes.FirstOrDefault(Function(node As TreeListNode) node.GetItem.TypeCode = AbstractItem.ItemType.Root)
    End Function

    ''' <summary>
    ''' Inserts node above nextNode item
    ''' </summary>
    ''' <param name="nextNode">Node next to insertion</param>
    ''' <param name="type">Type to be inserted</param>
    ''' <param name="data">Concrete IData object</param>
    ''' <returns>Inserted TreeListNode</returns>
    ''' <remarks></remarks>
    Public Function InsertNewItemAbove(nextNode As TreeListNode, type As IProjectDisplay.InsertableItemType, Optional data As IData = Nothing, Optional title As String = Nothing) As TreeListNode
        Dim nextItem = nextNode.GetItem
        ' nextNode may belong to the grid, so its tree counterpart is found by item reference, and
        ' its index is read before inserting so the new node can take that place afterwards.
        Dim treeNode = tvwProject.FindNode(Function(x) x.GetItem Is nextItem)
        Dim ind = tvwProject.GetNodeIndex(treeNode)

        Dim parentNode As TreeListNode = Nothing
        Dim parentItem As AbstractItem = Nothing
        Dim item As AbstractItem = Nothing

        ' The parent is worked out only in tree view; in grid view parentNode stays Nothing, so
        ' AppendSingleNode appends under the first root node.
        If eViewMode = IProjectDisplay.ViewMode.TreeView Then
            parentNode = nextNode.ParentNode
            If parentNode Is Nothing Then
                parentNode = ExtractRoot()
            End If
            parentItem = parentNode.GetItem
        End If

        Dim newNode As TreeListNode
        Select Case type
            Case IProjectDisplay.InsertableItemType.Product
                item = CreateProductItem(data, parentItem, nextItem)
            Case IProjectDisplay.InsertableItemType.Wizard
                item = CreateWizardItem(data, parentItem)
                ' A wizard item is moved above nextItem in the model after it is created, while a
                ' product item receives nextItem as an argument when it is built.
                item.Rearrange(nextItem, System.Windows.Forms.ArrowDirection.Up)
            Case IProjectDisplay.InsertableItemType.Classification
                item = CreateClassificationItem(data, parentItem, title)
        End Select

        ' If the type is not handled or a creator returns Nothing, nothing is registered or
        ' appended.
        If item Is Nothing Then
            Return Nothing
        End If

        ' The item and its sub items are added to the ProjectService dictionaries before any node
        ' is created for them.
        ProjectService.InsertItemToDictionary(item.Id, item)
        ProjectService.InsertProjectSubItemsToDictionary(item)
        newNode = AppendSingleNode(parentNode, item)

        treeNode = tvwProject.FindNode(Function(x) x.GetItem Is item)
#If PRESENTATION_COMMON Then
        Dim egNode = egProject.FindNode(Function(x) x Is newNode)
#End If
        ' The new node is appended at the end and then moved to nextNode's old index, which pushes
        ' nextNode down. For example, if nextNode was at index 2, the new node becomes 2 and
        ' nextNode becomes 3.
        tvwProject.SetNodeIndex(treeNode, ind)
        tvwProject.OrderChanged = True

#If PRESENTATION_COMMON Then
        If egNode IsNot Nothing Then
            egProject.FocusedNode = egNode
        End If
#End If

        ' Any automatic save happens only after the node has been reordered, so the saved order
        ' matches the tree.
        If IsAutoSave() Then
            CYSADEX.Common.Utils.FileManager.SaveProject(True)
        End If
        Return newNode
    End Function

    ''' <summary>
    ''' Adds a new node with a new item of the type selected in toolbar as sister node of current node
    ''' </summary>
    ''' <param name="type">Type to be inserted</param>
    ''' <param name="data">Concrete IData object</param>
    ''' <returns>Added TreeListNode</returns>
    ''' <remarks></remarks>
    Public Function InsertNewItem(type As IProjectDisplay.InsertableItemType, Optional data As IData = Nothing) As TreeListNode Implements IProjectDisplay.InsertNewItem
        Dim addedNode As TreeListNode = Nothing
        addedNode = InsertNewItem(Nothing, type, data, Nothing)
        ' Raises the focus event for the new item, so listeners see it as the current item.
        OnItemFocussed(New ItemEventArgs(addedNode.GetItem))

        Return addedNode
    End Function

    Public Function InsertNewItem(ByVal parentNode As TreeListNode, ByVal type As IProjectDisplay.InsertableItemType, Optional data As IData = Nothing, Optional title As String = Nothing, Optional toRefresh As Boolean = True) As TreeListNode Implements IProjectDisplay.InsertNewItem
        Dim item As AbstractItem = Nothing
        Dim treeNode As TreeListNode
        Dim parentItem As AbstractItem
        ' Without an explicit parent, the search starts at the focused item or, failing that, the
        ' root's item, then walks up through ancestors until one allows Insert; the tree node is
        ' moved up in step with the item.
        If parentNode Is Nothing Then
            parentItem = If(FocusedItem, ExtractRoot.GetItem())
            treeNode = tvwProject.FindNode(Function(x) x.GetItem Is parentItem)
            If parentItem IsNot Nothing Then
                'insert only allowed
                Do Until parentItem.IsAllowed(AbstractItem.ItemAction.Insert)
                    parentItem = parentItem.Parent
                    treeNode = treeNode?.ParentNode
                Loop
            Else
                ' If there is neither a focused item nor a root, the first top-level node becomes
                ' the parent.
                treeNode = tvwProject.Nodes(0)
                parentItem = treeNode.GetItem
            End If
        Else
            treeNode = parentNode
            parentItem = treeNode.GetItem
        End If

        Select Case type
            Case IProjectDisplay.InsertableItemType.Product
                item = CreateProductItem(data, parentItem, Nothing)
            Case IProjectDisplay.InsertableItemType.Wizard
                item = CreateWizardItem(data, parentItem)
            Case IProjectDisplay.InsertableItemType.Classification
                item = CreateClassificationItem(data, parentItem, title)
        End Select

        If item Is Nothing Then Return Nothing

        ProjectService.InsertItemToDictionary(item.Id, item)
        ProjectService.InsertProjectSubItemsToDictionary(item)

        If TypeOf item Is WizardItem Then
            ' For wizard items, the supplied data is also passed to ProjectService.UpdateData.
            ProjectService.UpdateData(data)
        End If

        AdaptItemsNameIfNeeded(type, parentItem, item)

        ' All selections are cleared before the new node is appended.
        ecViewContainer.NodesIterator.DoLocal(Sub(n) n.Selected = False, tvwProject.Nodes)
        ecViewContainer.Refresh()

        Dim newNode = AppendSingleNode(treeNode, item, toRefresh)
        ' The parent is expanded so the new node can be seen.
        If treeNode IsNot Nothing Then
            treeNode.Expanded = True
        End If
        If IsAutoSave() Then
            FileManager.SaveProject(True)
        End If
        Return newNode
    End Function

    Private Function IsAutoSave() As Boolean
        ' Autosave is off when running as a service and on when the ERP agent is activated.
        ' Otherwise it follows the "autoSave" app setting: "True" turns it on, while a missing or
        ' unparsable value such as "yes" gives False.
        If ServiceLocator.Current.GetInstance(Of IEnvironmentService).IsRunningAsService Then
            Return False
        End If

        If ErpConnect.ErpAgent.Instance.IsActivated Then
            Return True
        End If

        Dim res As Boolean
        Return Boolean.TryParse(ConfigurationManager.AppSettings("autoSave"), res) AndAlso res 'false AS Default
    End Function

#Region "Clipboard related methods"

    ''' <summary>
    ''' Sets specified node, its sub nodes and sub items to clip
    ''' </summary>
    ''' <param name="node">Specified node to be cut</param>
    ''' <param name="item">Specified item to be cut</param>
    ''' <param name="data">Specified data to be cut</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetClipContent(ByVal node As TreeListNode, ByRef item As AbstractItem, ByRef data As Dictionary(Of Guid, IData)) As Boolean
        Dim result = False
        Try
            ' Tree nodes hold the Id in Tag; when Tag is Nothing, the Id is read from the node's
            ' "Id" column instead.
            item = ProjectService.GetItemById(If(node.Tag, node("Id")))

            'CYSADEX-31: use item inside project
            Dim allIds As New List(Of Guid)

            ' The Ids of the item and all of its descendants are collected so that the data of the
            ' whole subtree goes to the clipboard; Nothing entries are skipped, and a duplicate Id
            ' makes data.Add throw.
            CollectAllSubItemIds(item, allIds)

            Dim prjDatas = ProjectService.GetDataByIds(allIds)

            For Each _data In prjDatas
                If _data IsNot Nothing Then
                    data.Add(_data.Id, _data)
                End If
            Next

            result = True
        Catch ex As Exception
            ' On any failure, the ByRef outputs are cleared and False is returned, so the caller
            ' does not set the clip.
            Log.Error(ex)
            item = Nothing
            data = Nothing
        End Try
        Return result
    End Function

    Private Sub CollectAllSubItemIds(ByVal item As AbstractItem, ByRef ids As List(Of Guid))
        ' Adds Ids in pre-order: the item first, then each child's subtree.
        ids.Add(item.Id)
        For Each sitm In item.Items
            CollectAllSubItemIds(sitm, ids)
        Next
    End Sub

    ''' <summary>
    ''' Gives fresh Ids to every descendant of item but not to item itself. Positions, wizard,
    ''' configuration result and product items also have their data moved to the new key; every
    ''' other type just gets a new Guid.
    ''' </summary>
    Private Sub NovateAllIDs(ByVal item As AbstractItem, ByRef datas As Dictionary(Of Guid, IData))
        For Each itm In item.Items
            If itm IsNot Nothing Then
                Select Case itm.TypeCode
                    Case AbstractItem.ItemType.Positions, AbstractItem.ItemType.Wizard, AbstractItem.ItemType.ConfigurationResult, AbstractItem.ItemType.Product
                        NovateItemIDAndAdaptDatas(itm, datas)
                    Case Else
                        itm.Id = Guid.NewGuid
                End Select
            End If

            'go through sub items
            NovateAllIDs(itm, datas)
        Next
    End Sub

    Private Sub NovateItemIDAndAdaptDatas(ByVal itm As AbstractItem, ByRef datas As Dictionary(Of Guid, IData))
        'replace itm IDs and refference IDs in datas
        Dim oldItemID = itm.Id
        itm.Id = Guid.NewGuid()
        ' A clone of the data is stored under the new Id and its Id is updated, then the old entry
        ' is removed. datas must contain the old Id, and replacedIDsDict records the mapping from
        ' old Id to new Id, so the same old Id cannot be recorded twice.
        datas.Add(itm.Id, datas(oldItemID).Clone())
        datas(itm.Id).Id = itm.Id
        datas.Remove(oldItemID)
        replacedIDsDict.Add(oldItemID, itm.Id)
    End Sub


    ''' <summary>
    ''' Cuts content of specified lis node to clipboard
    ''' </summary>
    ''' <param name="nodes">Specified node, the content of which should be cut</param>
    ''' <remarks></remarks>
    Public Sub CutNode(nodes As List(Of TreeListNode))
        CutOrCopyNode(nodes, ProjectClipManager.ClipMode.Cut)
    End Sub

    ''' <summary>
    ''' Copies content of specified list node to clipboard
    ''' </summary>
    ''' <param name="nodes">Specified node, the content of which should be copied</param>
    ''' <remarks></remarks>
    Public Sub CopyNode(nodes As List(Of TreeListNode))
        CutOrCopyNode(nodes, ProjectClipManager.ClipMode.Copy)
    End Sub

    Private Sub CutOrCopyNode(nodes As List(Of TreeListNode), mode As ProjectClipManager.ClipMode)
        ' The clip is cleared first, so it holds only the nodes from this call.
        ProjectClip.ResetClip()

        Dim nodeAction = If(mode = ProjectClipManager.ClipMode.Copy, ExplorerTree.NodeActions.Copy, ExplorerTree.NodeActions.Cut)

        _pastime = New Pastime("Please wait ...", False)

        ' The current DoNotCloneData value is saved, forced to True while collecting, and restored
        ' in Finally even if an error occurs.
        Dim doNotCloneData = ProjectService.DoNotCloneData
        Try
            ProjectService.DoNotCloneData = True

            For Each node In nodes
                ' Nodes whose item lacks the required action are skipped; for example, Root allows
                ' only Rename, Insert and Paste, so it is never cut or copied.
                If (GetAllowedActions(node.GetItem) And nodeAction) <> nodeAction Then
                    Continue For
                End If
                ' clone item and data
                Dim item As AbstractItem = Nothing
                Dim datas As New Dictionary(Of Guid, IData)
                ' if parentNodes contains the node, item and data will be dealt with
                ' later when the parentNode is processed. This prevents that the same
                ' objects are cloned more than once.
                If nodes.IndexOf(node.ParentNode) >= 0 AndAlso node.ParentNode.GetItem.TypeCode <> AbstractItem.ItemType.Root Then
                    Continue For
                End If

                If GetClipContent(node, item, datas) Then
                    ProjectClip.SetClip(item, datas, mode)
                End If
            Next
        Finally
            ProjectService.DoNotCloneData = doNotCloneData
            _pastime.Dispose()
        End Try

        ' A cut deletes the nodes only if something reached the clip. Deletion happens without a
        ' dialog, and passing nodeAction limits it to nodes that allow Cut.
        If mode = ProjectClipManager.ClipMode.Cut AndAlso ProjectClip.HasItems() Then
            DeleteNode(nodes, False, nodeAction)
        End If
    End Sub

    ''' <summary>
    ''' Deletes specified node
    ''' </summary>
    ''' <param name="node">Specified node to be deleted</param>
    ''' <param name="needConfirmation">Flag, specified if it is needed to show delete dialog or not </param>
    ''' <param name="nodeAction"></param>
    ''' <remarks></remarks>
    Public Sub DeleteNode(node As List(Of TreeListNode), Optional needConfirmation As Boolean = True, Optional nodeAction As ExplorerTree.NodeActions = ExplorerTree.NodeActions.None)
        ' Confirm is told whether more than one node is being deleted.
        If Not needConfirmation OrElse Confirm(node.Count > 1) Then
            ' After a single deletion, focus moves to the deleted node's parent; after several, it
            ' moves to the root. The list must not be empty.
            Dim refreshNode As TreeListNode = node(0).ParentNode
            If node.Count > 1 Then
                refreshNode = ExtractRoot()
            End If
            _pastime = New Pastime("Please wait ...", False)
            ' Updates are batched on both controls, and EndUpdate runs in Finally so the controls
            ' are not left locked.
            tvwProject.BeginUpdate()
#If PRESENTATION_COMMON Then
            egProject.BeginUpdate()
#End If
            Try
                node.ForEach(Sub(n)
                                 ' With the default None, (actions And None) always equals None,
                                 ' so every node is deleted; with Cut, only nodes whose allowed
                                 ' actions include Cut pass.
                                 If (GetAllowedActions(n.GetItem) And nodeAction) = nodeAction Then
                                     DeleteNode(n, False)
                                 End If
                             End Sub)
            Finally
                _pastime.Dispose()
                tvwProject.EndUpdate()
#If PRESENTATION_COMMON Then
                egProject.EndUpdate()
#End If
            End Try
            tvwProject.FocusedNode = refreshNode
            OnItemAddOrRemoved(New ItemEventArgs(DataSource))
            ' Deleting can change whether the project holds a lab control, so the report menu's
            ' visibility is recomputed.
            ctxProjectReport.Visible = ProjectService.ContainsLabControl()
        End If
    End Sub

#End Region

    Private Function Confirm(many As Boolean) As Boolean
        ' When the user has chosen to skip delete confirmations, no dialog is shown.
        If _settingsService.GetSettings(Of SettingsUnitsData)(Nothing).DeleteConfirmationIgnore Then
            Return True
        End If

#If PRESENTATION_COMMON Then
        Dim dlgDelete As New Dialogs.DeleteDialog(many)
        Return dlgDelete.ShowDialog = DialogResult.OK
#End If
    End Function

    Private Sub DeleteNode(node As TreeListNode, resetClip As Boolean, Optional toRefresh As Boolean = True)
        Dim parentTreeNode = node.ParentNode
        Dim item As AbstractItem = node.GetItem

        Dim itemGUID As Guid
        ' The root node and nodes without an item are never deleted.
        If item Is Nothing OrElse item.TypeCode = AbstractItem.ItemType.Root Then
            Return
        End If

        itemGUID = If(node.Tag, item.Id)

        ' The item is removed from the model before its nodes are removed from the UI.
        ProjectService.DeleteItem(itemGUID)

        'delete in node tree from bottom up and refresh nodes
        RefreshNodeAndAllSubNodes(parentTreeNode)

        'ProjectTree: Delete explicitly child nodes in list view/Grid View
#If PRESENTATION_COMMON Then
        ' The node may come from either list, so its counterpart in the other list is found by Id
        ' (Tag in the tree, the "Id" column in the grid) and removed as well.
        If node.TreeList Is egProject Then 'List View
            egProject.Nodes.Remove(node)
            Dim treeNode = tvwProject.FindNode(Function(x) x.Tag.Equals(itemGUID))
            If treeNode IsNot Nothing Then
                DeleteTreeNode(treeNode, treeNode.ParentNode, toRefresh)
            End If
        Else 'Tree view
#End If
            DeleteTreeNode(node, parentTreeNode, toRefresh)
#If PRESENTATION_COMMON Then
            Dim egNode = egProject.FindNode(Function(x) x("Id").Equals(itemGUID))
            egProject.Nodes.Remove(egNode)
        End If
#End If

        ' The clip is reset only when asked; the multi-node delete passes False, so a cut keeps
        ' what it has just clipped.
        If resetClip Then
            ProjectClip.ResetClip()
        End If
    End Sub

    Private Sub DeleteTreeNode(node As TreeListNode, parentNode As TreeListNode, Optional toRefresh As Boolean = True)
        ' Only nodes that have a parent are removed from the tree; focus moves to parentNode when
        ' toRefresh is set, and then deleted items are purged from the ProjectService
        ' dictionaries.
        If node.ParentNode IsNot Nothing Then node.ParentNode.Nodes.Remove(node)
        If toRefresh Then tvwProject.FocusedNode = parentNode
        ProjectService.RemoveDeletedItemsfFromDictionary()
    End Sub

    Public Function GetAllowedActions() As ExplorerTree.NodeActions
        ' Uses the currently selected item.
        Return GetAllowedActions(SelectedItem)
    End Function

    Public Function GetAllowedActions(itm As AbstractItem) As ExplorerTree.NodeActions
        ' The allowed actions depend only on the item type and the clip state; Nothing gives None.
        Dim retVal As ExplorerTree.NodeActions = ExplorerTree.NodeActions.None

        If itm Is Nothing Then Return retVal

        Select Case itm.TypeCode
            Case AbstractItem.ItemType.Positions, AbstractItem.ItemType.Wizard
                retVal = ExplorerTree.NodeActions.Rename Or
                    ExplorerTree.NodeActions.Cut Or
                    ExplorerTree.NodeActions.Copy Or
                    ExplorerTree.NodeActions.Delete Or
                    ExplorerTree.NodeActions.Duplicate
            Case AbstractItem.ItemType.[Function]
                retVal = ExplorerTree.NodeActions.Rename Or
                    ExplorerTree.NodeActions.Cut Or
                    ExplorerTree.NodeActions.Copy Or
                    ExplorerTree.NodeActions.Delete Or
                    ExplorerTree.NodeActions.Insert

                ' Paste is offered only while the clip has items. A Function item that is a wizard
                ' sub item loses every action, overriding the set above.
                If ProjectClip.HasItems() Then retVal = retVal Or ExplorerTree.NodeActions.Paste
                If IsWizardSubItem(itm) Then
                    retVal = ExplorerTree.NodeActions.None
                End If
            Case AbstractItem.ItemType.Root
                retVal = ExplorerTree.NodeActions.Rename Or
                    ExplorerTree.NodeActions.Insert

                If ProjectClip.HasItems() Then retVal = retVal Or ExplorerTree.NodeActions.Paste
            ' Every other item type allows no actions.
            Case Else
                retVal = ExplorerTree.NodeActions.None
        End Select

        Return retVal
    End Function

End Class
End Namespace
