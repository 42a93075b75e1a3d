' Event handlers of the project tree control that turn explorer tree and grid events into changes
' on the project's items. Cut, copy, paste, delete and create-similar actions, cell edits, drags,
' focus changes and context menu commands go to the control's other members, and several of them
' then refresh the affected nodes. Services come from the service locator, and the project service
' is resolved once and cached. The handlers under PRESENTATION_COMMON also serve the explorer
' grid. A module at the end reorders an item among its siblings and keeps the sibling links and
' the parent's Items list in step.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Application.Service.v1
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.Forms.ExplorerTree
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Presentation.Common
Imports CYSADEX.ProductReplicator
Imports CYSADEX.Presentation.Extensions
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.Extensions
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Presentation.Extensions.TreeListExtensions
Imports Tools

Namespace Controls.ProjectTree

    Partial Public Class ProjectTree
        Inherits System.Windows.Forms.UserControl
        Implements IProjectDisplay

#Region "private Member"

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' For the scope of the title, which is printed,
        ''' to the image of some presentations sides, we need to
        ''' recoginse whether a project is one or another type.
        ''' Currently we see, if the OrderCode starts with X-Cube.
        ''' </summary>
        ''' <param name="service"></param>
        ''' <remarks></remarks>
        Private Sub CheckXCUbePrinting(ByVal service As IProjectService)
            ' The flag is reset first, so a value left from an earlier focused item does not carry
            ' over when the focused item is not an X-CUBE product.
            service.DoNotPrintTitleSide = False
            ' Starts as an empty string, so any focused item that is not a ProductItem fails the
            ' StartsWith test and the flag stays False.
            Dim hvcOrderCode As String = String.Empty
            If TypeOf (FocusedItem) Is ProductItem Then
                hvcOrderCode = CType(FocusedItem, ProductItem).OrderCode
            End If
            ' For example, an order code "X-CUBE 200" suppresses the title side, while "XCUBE" or
            ' a lowercase "x-cube" does not.
            If Not IsNothing(hvcOrderCode) AndAlso hvcOrderCode.StartsWith("X-CUBE") Then
                service.DoNotPrintTitleSide = True
            End If

        End Sub

        ''' <summary>
        ''' Products and product sub items report their order code, and wizards report the wizard
        ''' name found through their data by Id; every other item type yields an empty string.
        ''' </summary>
        Private Function GetItemDetails(ByVal item As AbstractItem) As String
            Select Case item.TypeCode
                Case AbstractItem.ItemType.Product
                    Return CType(item, ProductItem).OrderCode
                Case AbstractItem.ItemType.Wizard
                    Return ProjectService.GetDataById(Of IWizardData)(CType(item, WizardItem).Id).WizardName
                Case AbstractItem.ItemType.ProductSubItem
                    Return CType(item, ProductSubItem).OrderCode
            End Select
            Return ""
        End Function

        Private Sub StartupPanel_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
            ' The notification subscription is only released outside the development environment.
            If Not EnvironmentHelper.InDevelopmentEnvironment Then
                ServiceLocator.Current.GetInstance(Of INotificationService).RemoveSubscriber(Me)
            End If
        End Sub

#End Region

#Region "Page 1 Explorer control events"

#If PRESENTATION_COMMON Then
        Private Sub tvwProject_ActionExecuted(ByVal sender As Object, ByVal e As ExplorerTree.ActionExecutedEventArgs) Handles tvwProject.ActionExecuted, egProject.ActionExecuted
#Else
        Private Sub tvwProject_ActionExecuted(ByVal sender As Object, ByVal e As ExplorerTree.ActionExecutedEventArgs) Handles tvwProject.ActionExecuted
#End If
            ' e.Nodes carries the whole multi-selection for cut, copy and delete, while paste,
            ' create similar and properties act on the single node e.Node.
            Select Case e.Action
                Case NodeActions.Cut
                    CutNode(e.Nodes)
                Case NodeActions.Copy
                    CopyNode(e.Nodes)
                Case NodeActions.Paste
                    PasteNode(e.Node)
                Case NodeActions.Delete
                    DeleteNode(e.Nodes, True, NodeActions.None)
                Case NodeActions.CreateSimilar
                    CreateSimilar(e.Node)
                Case NodeActions.Properties
                    ShowProjectItemProperties(e.Node)
                Case Else
                    TreeViewShared.ActionNotImplementedMessage(e)
            End Select

            ' Setting an empty title and then the original gives Title two differing assignments,
            ' so anything that reacts to a changed Title sees a change although the final title
            ' stays the same; this only happens while the data source is not dirty.
            If Not _DataSource.IsDirty() Then
                Dim originalTitle = _DataSource.Title
                _DataSource.Title = String.Empty
                _DataSource.Title = originalTitle
            End If
        End Sub

#Region "Create Similar"

        ''' <summary>
        ''' Progress callback from the replicator: it shows each order code being checked in the
        ''' wait dialog.
        ''' </summary>
        Private Sub NextProductCheck(sender As Object, orderCode As IOrderCode)
            _pastime.UpdateDescription("Checking " & orderCode.CurrentPresentation & " ...")
        End Sub

        ''' <summary>
        ''' Raised once the replicator has computed the property bounds, and closes the "Calculating
        ''' ... bounds" wait dialog opened before GetUserInput.
        ''' </summary>
        Private Sub GetPropertyBounds(sender As Object, args As EventArgs)
            If _pastime IsNot Nothing Then
                _pastime.Dispose()
            End If
        End Sub

        Private Sub CreateSimilar(node As TreeListNode)
#If PRODUCTREPLICATOR Then
            ' Compiled only with PRODUCTREPLICATOR, so without it the method does nothing; the
            ' node's item is cast to ProductItem.
            Dim hvcProduct As ProductItem = CType(node.GetItem(), ProductItem)
            Dim hvcCancelArgs As ItemCancelEventArgs = New ItemCancelEventArgs(hvcProduct)
            ' Listeners of ItemSelecting can veto the replication through Cancel before any dialog
            ' opens.
            OnItemSelecting(hvcCancelArgs)
            If Not hvcCancelArgs.Cancel Then
                Dim hvcTranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                toolTipController.HideHintCore()

                Dim productReplicator As IProductReplicator = ServiceLocator.Current.GetInstance(Of IProductReplicator)()
                productReplicator.SetSourceItem(hvcProduct)
                AddHandler productReplicator.OnNextProductCheck, AddressOf NextProductCheck
                AddHandler productReplicator.AfterGetPropertyBounds, AddressOf GetPropertyBounds
                ' The bounds wait dialog opens before GetUserInput, which raises
                ' AfterGetPropertyBounds, and the GetPropertyBounds handler disposes this dialog.
                _pastime = New Pastime(hvcTranslatingService.Translate($"Calculating {productReplicator.TechnicalProperty.Name} bounds ..."), False)
                Dim hvcUserInput = productReplicator.GetUserInput(hvcProduct)
                ' Replication only runs when the user confirms the input dialog with OK.
                If hvcUserInput IsNot Nothing AndAlso hvcUserInput.DialogResult = DialogResult.OK Then
                    _pastime = New Pastime(hvcTranslatingService.Translate("Replicating ..."), False)
                    ' Each tuple pairs a quantity factor (Item1) with the data of a replicated
                    ' product (Item2).
                    Dim hvcDataSet As IList(Of Tuple(Of Double, IProductData)) = productReplicator.
                        Replicate(hvcUserInput)
                    ' The progress handlers are detached once replication has finished, before the
                    ' results are added.
                    RemoveHandler productReplicator.OnNextProductCheck, AddressOf NextProductCheck
                    RemoveHandler productReplicator.AfterGetPropertyBounds, AddressOf GetPropertyBounds
                    If hvcDataSet.Any Then
                        _pastime.UpdateDescription(hvcTranslatingService.Translate("Adding products to project ..."))
                        ' Each clone is built from the replicated data as a product similar to the
                        ' source, and its set quantity is adjusted by the tuple's factor. It is
                        ' then appended to the data source and added as a tree node one at a time,
                        ' and the grid is refreshed once after the loop.
                        hvcDataSet.ForEach(Sub(hvcTuple)
                                               Dim hvcClone As ProductItem = CType(hvcTuple.Item2.CreateSimilarTo(hvcProduct), ProductItem)
                                               hvcClone.AdjustQuantityInSet(hvcTuple.Item1)
                                               DataSource.Append(hvcClone)
                                               AppendSingleNode(Nothing, hvcClone, False)
                                           End Sub)
#If PRESENTATION_COMMON Then
                        egProject.AppendData(DataSource)
#End If
                        RefreshGridData()
#If PRESENTATION_COMMON Then
                        egProject.ForceRefreshPrices()
#End If
                        _pastime.Dispose()
                    End If
                End If
            End If
#End If
        End Sub

#End Region

#If PRESENTATION_COMMON Then
        Private Sub tvwProject_CustomDrawNodeImages(sender As Object, e As CustomDrawNodeImagesEventArgs) Handles tvwProject.CustomDrawNodeImages, egProject.CustomDrawNodeImages
#Else
        Private Sub tvwProject_CustomDrawNodeImages(sender As Object, e As CustomDrawNodeImagesEventArgs) Handles tvwProject.CustomDrawNodeImages
#End If
            ' Static, so the warning overlay is loaded from resources only once and reused on
            ' every draw.
            Static hvcOverlay As Image = My.Resources.WarningDecoration
            Dim hvcItem As AbstractItem = e.Node.GetItem()
            e.SelectImageIndex = e.Node.SelectImageIndex
            ' The normal image is drawn first, and invalid items then get their image drawn again
            ' with the warning overlay on top at the same location.
            e.DefaultDraw()
            If TypeOf (hvcItem) Is IPersistableItem AndAlso Not CType(hvcItem, IPersistableItem).IsValid Then
                Dim hvcCustomImage As Image = CType(tvwProject.SelectImageList, ImageList).Images(e.SelectImageIndex)
                e.Cache.DrawImage(hvcCustomImage, e.SelectImageLocation)
                hvcCustomImage.Dispose()
                e.Cache.DrawImage(hvcOverlay, e.SelectImageLocation)
            End If
        End Sub

#Region "Explorer grid events"

        Private Sub CellValueChanged(e As CellValueChangedEventArgs)
            Dim hvcNode As TreeListNode = e.Node
            ' The null-conditional operator makes a missing column fall through the Select, so
            ' only the final node refresh runs.
            Select Case e.Column?.Name
                Case "Title"
                    Dim hvcEditing = CType(e.Node.GetItem(), AbstractItem)
                    '------------------------------------------------------------------------------
                    'in the rare case of an exception thrown by the treelist
                    'no item is assigned.
                    '------------------------------------------------------------------------------
                    If hvcEditing Is Nothing Then
                        Exit Sub
                    End If
                    '------------------------------------------------------------------------------
                    'rename the item
                    '------------------------------------------------------------------------------
                    Dim hvcInitialTitle = e.Value.ToString()
                    UpdateTitle(hvcEditing, hvcInitialTitle)
                    '------------------------------------------------------------------------------
                    'Check, if the  project title is changed
                    '------------------------------------------------------------------------------
                    Dim hvcNotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
                    ' Renaming the project's own root item publishes a project title change, and
                    ' renaming any other item publishes an item title change that carries the
                    ' item's Id.
                    If CType(hvcEditing, Item).Id.Equals(ProjectService.GetProjectItem().Id) Then
                        hvcNotificationService.Publish(Of ProjectTitleChangedMessage)(New ProjectTitleChangedMessage(hvcInitialTitle))
                    Else
                        hvcNotificationService.Publish(Of ItemTitleChangedMessage)(New ItemTitleChangedMessage(CType(hvcEditing, Item).Id, hvcInitialTitle))
                    End If

                Case "Quantity"
                    Dim hvcProduct As ProductItem = TryCast(e.Node.GetItem(), ProductItem)
                    ' CInt rounds a fractional entry to the nearest integer, for example 2.5
                    ' becomes 2 and 3.5 becomes 4.
                    Dim hvcValue = CInt(e.Value)
                    UpdateQuantity(hvcProduct, hvcValue)
                    ' The product's quantity is set first and then passed on to its sub items, so
                    ' both hold the same value before the child nodes are rebuilt.
                    UpdateQuantityForSubItems(hvcProduct, hvcValue)
                    '-----------------------------------------------------------------
                    'reorganize price blocks
                    '-----------------------------------------------------------------
                    e.Node.Nodes.Clear()
                    AppendNodes(e.Node, hvcProduct.Items, True)
                    FocusedNode = hvcNode

                ' The "gcQuantity" column takes the same steps as "Quantity".
                Case "gcQuantity"
                    Dim hvcProduct As ProductItem = TryCast(e.Node.GetItem(), ProductItem)
                    Dim hvcValue = CInt(e.Value)
                    UpdateQuantity(hvcProduct, hvcValue)
                    UpdateQuantityForSubItems(hvcProduct, hvcValue)
                    '-----------------------------------------------------------------
                    'reorganize price blocks
                    '-----------------------------------------------------------------
                    e.Node.Nodes.Clear()
                    AppendNodes(e.Node, hvcProduct.Items, True)
                    FocusedNode = hvcNode
            End Select
            ' Runs for every column, including ones not matched above, so the edited node and its
            ' whole subtree are redrawn.
            RefreshNodeAndAllSubNodes(hvcNode)
        End Sub

        Private Sub tvwProject_CellValueChanged(ByVal sender As Object, ByVal e As CellValueChangedEventArgs) Handles tvwProject.CellValueChanged
            CellValueChanged(e)
        End Sub

        ''' <summary>
        ''' Checks quantity input while it is still being typed: a value CInt cannot convert, such
        ''' as "abc", throws, and the edit is cancelled.
        ''' </summary>
        Private Sub tvwProject_CellValueChanging(ByVal sender As Object, ByVal e As CellValueChangedEventArgs) Handles tvwProject.CellValueChanging
            If e.Column.Name.Equals("Quantity") Then
                Try
                    Dim hvcValue As Integer = CInt(e.Value)
#If PRESENTATION_COMMON Then
                    ' "Quantity" edits are applied while typing only when the event comes from the
                    ' explorer grid; edits in the tree wait for CellValueChanged.
                    If TypeOf (sender) Is ExplorerGrid Then
                        CellValueChanged(e)
                    End If
#End If
                Catch ex As Exception
                    tvwProject.CancelCurrentEdit()
                End Try
            End If

            If e.Column.Name.Equals("gcQuantity") Then
                Try
                    Dim hvcValue As Integer = CInt(e.Value)
                    ' "gcQuantity" edits are applied on every convertible keystroke, whichever
                    ' control raised the event.
                    CellValueChanged(e)
                Catch ex As Exception
                    tvwProject.CancelCurrentEdit()
                End Try
            End If

        End Sub

#End Region

#Region "Explorer treelist events"

        Private Sub ExplorerNodeDragged(dragNodes As TreeListMultiSelection, dropNode As DevExpress.XtraTreeList.Nodes.TreeListNode, relation As ExplorerTree.NodeRelation)
            ' Every dragged node's item is reparented under the drop node's item, whatever the
            ' relation.
            dragNodes.ForEach(Sub(node As TreeListNode)
                                  DirectCast(node.GetItem(), AbstractItem).Reparent(DirectCast(dropNode.GetItem(), AbstractItem))
                              End Sub)
        End Sub

        Private Function ExplorerNodeDragging(dragNode As TreeListNode, dropNode As TreeListNode, relation As ExplorerTree.NodeRelation) As Boolean
            ' The result is the negation of CanDrop for a drop as a child, and False for any other
            ' relation.
            If relation = NodeRelation.Child Then
                Return Not CanDrop(dragNode, dropNode, False)
            End If
            Return False
        End Function

        Private Sub tvwProject_ExplorerNodeMoved(ByVal sender As Object, ByVal e As ExplorerTree.ExplorerNodeMovedEventArgs) Handles tvwProject.ExplorerNodeMoved
            Dim hvcItem = CType(e.Node.GetItem(), AbstractItem)
            ' A move to another parent reparents the item under the new parent node's item;
            ' otherwise it only shifts among its siblings through the Move extension below.
            If e.ParentChanged Then
                hvcItem.Reparent(CType(e.Node.ParentNode.GetItem(), AbstractItem))
            Else
                hvcItem.Move(e.Direction)
            End If
        End Sub

#If PRESENTATION_COMMON Then
        Private Sub tvwProject_ExplorerSelectionChanged(ByVal sender As Object, ByVal e As ExplorerTree.ExplorerSelectionChangedEventArgs) Handles tvwProject.ExplorerFocusedNodeChanged, egProject.ExplorerFocusedNodeChanged
#Else
        Private Sub tvwProject_ExplorerSelectionChanged(ByVal sender As Object, ByVal e As ExplorerTree.ExplorerSelectionChangedEventArgs) Handles tvwProject.ExplorerFocusedNodeChanged
#End If
            Try
                Dim hvcWizardItem = TryCast(FocusedItem, WizardItem)

                ' Focusing an "AirDiffusers" wizard that has child nodes selects its first child
                ' node.
                If hvcWizardItem IsNot Nothing AndAlso (ServiceLocator.Current.GetInstance(Of IProjectService).WizardName(hvcWizardItem) = "AirDiffusers" And FocusedNode.Nodes.Count > 0) Then
                    FocusedNode.Nodes.Item(0).Selected = True
                End If
            Catch hvcException As Exception
                ' Errors in the wizard check are only logged, so ItemSelected is still raised for
                ' the new selection.
                Log.Error(hvcException)
            End Try

            OnItemSelected(New ItemEventArgs(e.NewSelection.GetItem()))
        End Sub

#If PRESENTATION_COMMON Then
        Private Sub tvwProject_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles tvwProject.FocusedNodeChanged, egProject.FocusedNodeChanged
#Else
        Private Sub tvwProject_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles tvwProject.FocusedNodeChanged
#End If
            ' Every focus change is passed on as ItemFocussed with the newly focused node's item.
            Dim hvcItem = CType(e.Node.GetItem(), AbstractItem)
            Dim hvcArgs = New ItemEventArgs(hvcItem)
            OnItemFocussed(hvcArgs)
        End Sub

#If PRESENTATION_COMMON Then
        Private Sub TvwProjectExplorerFocusedNodeChanging(sender As Object, e As ExplorerTree.ExplorerFocusChangingEventArgs) Handles egProject.ExplorerFocusedNodeChanging, tvwProject.ExplorerFocusedNodeChanging
#Else
        Private Sub TvwProjectExplorerFocusedNodeChanging(sender As Object, e As ExplorerTree.ExplorerFocusChangingEventArgs) Handles tvwProject.ExplorerFocusedNodeChanging
#End If

            ' Cancel is first taken from NodeSelectionCancelled and kept when the new selection or
            ' its item is missing; the sub item check below can only turn a focus change into a
            ' cancelled one.
            e.Cancel = NodeSelectionCancelled(e.NewSelection)
            If e.NewSelection Is Nothing Then
                Exit Sub
            End If
            Dim hvcItem = e.NewSelection.GetItem()
            If hvcItem Is Nothing Then
                Exit Sub
            End If
            ' Product sub items that are not selectable can never receive focus.
            If TypeOf (hvcItem) Is ProductSubItem Then
                If Not CType(hvcItem, ProductSubItem).IsSelectable Then
                    e.Cancel = True
                End If
            End If
        End Sub

        Private Sub tvwProject_GetPreviewText(sender As Object, e As DevExpress.XtraTreeList.GetPreviewTextEventArgs) Handles tvwProject.GetPreviewText
            Try
                Dim item = e.Node.GetItem()
                ' Product items show their order code as preview text; other items, and any item
                ' whose lookup throws, show none.
                If TypeOf (item) Is IProductItem Then
                    With TryCast(item, IProductItem)
                        e.PreviewText = $"{ .OrderCode}"
                    End With
                Else
                    e.PreviewText = Nothing
                End If
            Catch
                e.PreviewText = Nothing
            End Try
        End Sub

#If PRESENTATION_COMMON Then
        Private Sub tvwProject_QueryActionAllowed(ByVal sender As Object, ByVal e As ExplorerTree.QueryActionAllowedEventArgs) Handles tvwProject.QueryActionAllowed, egProject.QueryActionAllowed
#Else
        Private Sub tvwProject_QueryActionAllowed(ByVal sender As Object, ByVal e As ExplorerTree.QueryActionAllowedEventArgs) Handles tvwProject.QueryActionAllowed
#End If
            ' The actions the explorer offers for a node are those GetAllowedActions returns for
            ' its item.
            e.AllowedActions = GetAllowedActions(e.AffectedNode.GetItem())
        End Sub

#End Region

#Region "Edit Qty"

#If PRESENTATION_COMMON Then
        Private Sub tvwProject_ShowingEditor(sender As Object, e As CancelEventArgs) Handles tvwProject.ShowingEditor, egProject.ShowingEditor
#Else
        Private Sub tvwProject_ShowingEditor(sender As Object, e As CancelEventArgs) Handles tvwProject.ShowingEditor
#End If
            ' The name test matches both the "Quantity" and the "gcQuantity" column.
            If ecViewContainer.FocusedColumn.Name.Contains("Quantity") Then
                e.Cancel = Not AllowsEditingQuantity(ecViewContainer.FocusedNode.GetItem())
            End If
        End Sub

        ''' <summary>
        ''' Checks run in order: product sub items never allow quantity edits, an activated ERP
        ''' agent allows them for all other items, and only splitters of the generic adapter plug-in
        ''' are then refused. Items without AbstractProductData are allowed.
        ''' </summary>
        Friend Shared Function AllowsEditingQuantity(ByVal item As AbstractItem) As Boolean
            Dim hvcProjectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            If TypeOf (item) Is ProductSubItem Then
                Return False
            End If
            If ServiceLocator.Current.GetInstance(Of IErpAgentService).IsActivated Then
                Return True
            End If
            Dim hvcData As AbstractProductData = TryCast(hvcProjectService.GetDataById(Of IProductData)(item.Id), AbstractProductData)
            If hvcData IsNot Nothing AndAlso hvcData.OrderCode.PlugInName = "GENERIC_ADAPTER" AndAlso hvcData.OrderCode.ProductType = "Splitter" Then
                Return False
            Else
                Return True
            End If
        End Function

#End Region

#Region "tab key control"
#If PRESENTATION_COMMON Then
        Private Sub tvwProject_TabKeyPressed(sender As Object, e As TabKeyPressedEventArgs) Handles tvwProject.TabKeyPressed, egProject.TabKeyPressed
#Else
        Private Sub tvwProject_TabKeyPressed(sender As Object, e As TabKeyPressedEventArgs) Handles tvwProject.TabKeyPressed
#End If
            ' While editing, Tab moves from the first visible column to the second and Shift+Tab
            ' from the second to the first, reopening the editor each time. Any other tab, for
            ' example Tab from the second column, raises NavigatingToEditor to leave the tree.
            If tvwProject.State = TreeListState.Editing Then
                tvwProject.CloseEditor()
                If tvwProject.FocusedColumn.VisibleIndex = 0 And e.Forward = True Then
                    tvwProject.FocusedColumn = tvwProject.VisibleColumns(1)
                    tvwProject.ShowEditor(True)
                ElseIf tvwProject.FocusedColumn.VisibleIndex = 1 And e.Forward = False Then
                    tvwProject.FocusedColumn = tvwProject.VisibleColumns(0)
                    tvwProject.ShowEditor(True)
                Else
                    OnNavigatingToEditor(EventArgs.Empty)
                End If
            Else
                ' Outside edit mode, Tab on the first column only moves focus to the second column
                ' without opening an editor; every other tab raises NavigatingToEditor.
                If tvwProject.FocusedColumn.VisibleIndex = 0 And e.Forward = True Then
                    tvwProject.FocusedColumn = tvwProject.VisibleColumns(1)
                Else
                    OnNavigatingToEditor(EventArgs.Empty)
                End If
            End If
        End Sub
#End Region

#Region "contextmenue"
        Private Sub ctxCreateSimilar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxCreateSimilar.Click
            If CanAddPosition() Then
                ' The node the menu was opened on is taken from the menu item's Tag.
                Dim node As TreeListNode = TryCast(ctxCreateSimilar.Tag, TreeListNode)
                If node IsNot Nothing Then
                    CreateSimilar(node)
                End If
                MaxPositionsReached()
            End If
        End Sub

        Private Sub ctxInsertClassification_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxInsertClassification.Click
            If CanAddPosition() Then
                Dim node As TreeListNode = TryCast(ctxInsertClassification.Tag, TreeListNode)
                'auf derselben Ebene

                Select Case node.GetItem().TypeCode
                    ' Containers and texts take the new classification inside them, while products
                    ' and wizards get it inserted above themselves.
                    Case AbstractItem.ItemType.Container, AbstractItem.ItemType.Text
                        InsertNewItem(node, IProjectDisplay.InsertableItemType.Classification, Nothing, Nothing, True)
                    Case AbstractItem.ItemType.Product, AbstractItem.ItemType.Wizard
                        InsertNewItemAbove(node, IProjectDisplay.InsertableItemType.Classification, Nothing, Nothing)
                End Select
                MaxPositionsReached()
            End If
        End Sub

        Private Sub ctxInsertPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxInsertPosition.Click
            If CanAddPosition() Then

                ' The insert only happens when the main form allows its content to be switched.
                If TryCast(FindForm(), MainForm).CanSwitchContent() Then
                    Dim node As TreeListNode = TryCast(ctxInsertClassification.Tag, TreeListNode)
                    ' The focus-changing handler is detached during the insert, so the focus
                    ' change to the new node cannot be cancelled by NodeSelectionCancelled, and it
                    ' is reattached afterwards.
                    RemoveHandler tvwProject.ExplorerFocusedNodeChanging, AddressOf TvwProjectExplorerFocusedNodeChanging

                    ecViewContainer.UnselectNode(SelectedNode)

                    Select Case node.GetItem().TypeCode
                        Case AbstractItem.ItemType.Container, AbstractItem.ItemType.Text
                            ' The new position gets a clone of the data shown in the editor, as a
                            ' product or as a wizard depending on its type; for any other data
                            ' type FocusedNode stays as it was and is selected again.
                            If TypeOf (DataInEditor) Is IProductData Then
                                FocusedNode = InsertNewItem(node, IProjectDisplay.InsertableItemType.Product, DataInEditor.Clone(), Nothing, True)
                            ElseIf TypeOf (DataInEditor) Is IWizardData Then
                                FocusedNode = InsertNewItem(node, IProjectDisplay.InsertableItemType.Wizard, DataInEditor.Clone(), Nothing, True)
                            End If
                        Case AbstractItem.ItemType.Product, AbstractItem.ItemType.Wizard
                            If TypeOf (DataInEditor) Is IProductData Then
                                FocusedNode = InsertNewItemAbove(node, IProjectDisplay.InsertableItemType.Product, DataInEditor.Clone(), Nothing)
                            ElseIf TypeOf (DataInEditor) Is IWizardData Then
                                FocusedNode = InsertNewItemAbove(node, IProjectDisplay.InsertableItemType.Wizard, DataInEditor.Clone(), Nothing)
                            End If
                    End Select
                    ecViewContainer.SelectNode(FocusedNode)
                    AddHandler tvwProject.ExplorerFocusedNodeChanging, AddressOf TvwProjectExplorerFocusedNodeChanging

                    MaxPositionsReached()
                End If
            End If
        End Sub

        Private Sub ctxFreePosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxFreePosition.Click
            If CanAddPosition() Then
                Dim node As TreeListNode = TryCast(ctxFreePosition.Tag, TreeListNode)
                InsertFreePosition(node)
            End If

        End Sub

        ''' <summary>
        ''' Resolved from the service locator on first use and cached in _projectService for later
        ''' calls.
        ''' </summary>
        Private ReadOnly Property ProjectService As IProjectService
            Get
                If _projectService Is Nothing Then
                    _projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                End If
                Return _projectService
            End Get
        End Property

        ''' <summary>
        ''' Walks the items recursively and adds the data of every wizard item to wizardlist,
        ''' descending only into classification items. Callers must reset wizardlist first, because
        ''' it is never cleared here.
        ''' </summary>
        Public Sub GatherProjectItems(ByVal items As ProjectItems)
            For Each item As AbstractItem In items
                Dim hvcWizard As WizardData = TryCast(ProjectService.GetDataById(Of IData)(item.Id), WizardData)
                If hvcWizard IsNot Nothing Then
                    wizardlist.Add(hvcWizard)
                ElseIf TypeOf (item) Is ClassificationItem Then
                    Dim classification As ClassificationItem = DirectCast(item, ClassificationItem)
                    GatherProjectItems(classification.Items)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Um die Projektstückliste auszugeben
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub CreateProjectBalance()
            ' A fresh list each call, so wizards from an earlier report are not counted again.
            wizardlist = New List(Of WizardData)
            Dim printingService As IPrintingService = ServiceLocator.Current.GetInstance(Of IPrintingService)()
            'reports
            Try
                FindForm.UseWaitCursor = True
                ' DoEvents lets the wait cursor appear before the report is built.
                System.Windows.Forms.Application.DoEvents()
                Dim objPrintConfiguration As PrintConfiguration = New PrintConfiguration()

                GatherProjectItems(DataSource.Items)

                objPrintConfiguration.PrintOptions = PrintOptions.PrintTexts Or PrintOptions.PrintProjectInfo Or PrintOptions.PrintPictures
                Dim dt As System.Data.DataTable = ProjectService.GetProjectInfo(DataSource)

                ' Only product data takes part, and free product data is left out; with none left
                ' the report is skipped, and Finally still restores the cursor.
                Dim data As List(Of IData) = ProjectService.GetData().Where(Function(obj As IData) Not TypeOf (obj) Is FreeProductData).Where(Function(obj As IData) TypeOf (obj) Is IProductData).Cast(Of IData)().ToList()
                If data.Count = 0 Then
                    Exit Sub
                End If

                Dim hashtable As Dictionary(Of Integer, IData) = GetDataObjectHashTable(data)
                ' The data is passed keyed by an integer through GetDataObjectHashTable, together
                ' with the gathered wizards and the form's window handle.
                printingService.PrintReport(dt, hashtable, wizardlist, objPrintConfiguration, FindForm().Handle)
            Catch ex As Exception

                ' Exceptions go back to the caller, after Finally has turned the wait cursor off.
                Throw ex
            Finally
                FindForm.UseWaitCursor = False
            End Try
        End Sub

        Private Sub ctxProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxProjectReport.Click
            'Projectbarlance
            CreateProjectBalance()
        End Sub
#End Region
#End Region

        Private Sub AddFreePosition(message As AddFreePositionMessage)
            ' Handler for AddFreePositionMessage; nothing is added when the tree has no focused
            ' node.
            Dim hvcTreeListNode = tvwProject.FocusedNode
            If hvcTreeListNode IsNot Nothing Then
                InsertFreePosition(hvcTreeListNode)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Moves of an item among its siblings, kept both in the sibling chain and in the parent's
    ''' Items, as the tree shows them.
    ''' </summary>
    Friend Module ItemMoveExtensions

        ''' <summary>
        ''' Up moves the item before its previous sibling, Down after its next sibling; at either
        ''' end, and for Left and Right, nothing changes.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()>
        Friend Sub Move(item As AbstractItem, direction As ArrowDirection)
            ' Left and Right fall through both branches; at the first or last sibling the target
            ' is Nothing and Rearrange returns without changes.
            If direction = ArrowDirection.Up Then
                item.Rearrange(item.PreviousSibling, direction)
            ElseIf direction = ArrowDirection.Down Then
                item.Rearrange(item.NextSibling, direction)
            End If
        End Sub

        ''' <summary>
        ''' Puts the item before (Up) or after (any other direction) the sibling target.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()>
        Friend Sub Rearrange(item As AbstractItem, target As AbstractItem, direction As ArrowDirection)
            ' Nothing happens without a target, when the item is its own target, or when the item
            ' has no parent whose Items could be reordered.
            If target Is Nothing OrElse target Is item OrElse item.Parent Is Nothing Then Return
            ' The item is unlinked first: its neighbours are joined directly, while the item's own
            ' links still point to them until they are reassigned below.
            If item.PreviousSibling IsNot Nothing Then item.PreviousSibling.NextSibling = item.NextSibling
            If item.NextSibling IsNot Nothing Then item.NextSibling.PreviousSibling = item.PreviousSibling
            Dim items = item.Parent.Items
            ' The item is removed before the target's index is looked up, so IndexOf gives the
            ' target's position in the list without the item.
            items.Remove(item)
            ' Example with Items A, B, C and C moving Up before B: unlinking sets B.Next to
            ' Nothing and the list becomes A, B. C is then linked between A and B and inserted at
            ' B's index 1, which gives A, C, B.
            If direction = ArrowDirection.Up Then
                item.PreviousSibling = target.PreviousSibling
                item.NextSibling = target
                If target.PreviousSibling IsNot Nothing Then target.PreviousSibling.NextSibling = item
                target.PreviousSibling = item
                items.Insert(items.IndexOf(target), item)
            Else
                ' Example with Items A, B, C and B moving Down after C: unlinking joins A and C
                ' and the list becomes A, C. B is then linked after C and inserted at C's index
                ' plus one, 2, which gives A, C, B.
                item.NextSibling = target.NextSibling
                item.PreviousSibling = target
                If target.NextSibling IsNot Nothing Then target.NextSibling.PreviousSibling = item
                target.NextSibling = item
                items.Insert(items.IndexOf(target) + 1, item)
            End If
        End Sub

    End Module

End Namespace
