' Adds free positions to the project tree, reacts to messages from other layers, switches between
' the tree view and the data grid view, and opens property dialogs for project items. Inserting
' creates the item through ProjectService, appends a node for it, saves if auto-save is on, and
' then expands the parent. SwitchView records the mode, shows the chosen control, stores it in
' ecViewContainer, refocuses the item that was focused before and refreshes node values. Grid code
' is compiled only when PRESENTATION_COMMON is defined. The editor shown and hidden handlers share
' the edit field, so the hidden handler can pass the final text on.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Presentation.Extensions

Namespace Controls.ProjectTree

Partial Public Class ProjectTree
    Inherits System.Windows.Forms.UserControl
    Implements IProjectDisplay

#Region "Members"

#End Region

#Region "Methods"

#Region "Retrieval"
    ''' <summary>
    ''' Without a parent node, the item goes under the root from ExtractRoot. The product data
    ''' always carries the title "Free", while itemTitle, which may be Nothing, is passed to
    ''' CreateProductItem along with the value 1. Remarks are stored both as the data description
    ''' and as the item's remarks.
    ''' </summary>
    Private Sub InsertFreePosition(parentNode As TreeListNode, itemTitle As String, remarks As String, orderCode As String)
        Dim defaultTitle = "Free"

        If parentNode Is Nothing Then
            parentNode = ExtractRoot()
        End If

        Dim parentItem = parentNode.GetItem
        Dim data = New FreeProductData(defaultTitle) With {
                .OrderCode = orderCode,
                .Description = remarks
        }

        Dim newItem = ProjectService.CreateProductItem(parentItem.Id, itemTitle, 1, data, Nothing)
        newItem.Remarks = remarks

        AppendSingleNode(parentNode, newItem, True)
        ' The save runs only after the node has been appended, so the saved project includes the
        ' new item.
        If IsAutoSave() Then
            CYSADEX.Common.Utils.FileManager.SaveProject(True)
        End If

        parentNode.Expanded = True
    End Sub

    ''' <summary>
    ''' Passes Nothing for the title, the remarks and the order code.
    ''' </summary>
    Private Sub InsertFreePosition(parentNode As TreeListNode)
        Me.InsertFreePosition(parentNode, Nothing, Nothing, Nothing)
    End Sub

    Public Sub InsertFreePosition() Implements IProjectDisplay.InsertFreePosition
        InsertFreePosition(FocusedNode)
    End Sub
    Public Function InsertClassification() As TreeListNode Implements IProjectDisplay.InsertClassification
        Return InsertNewItem(FocusedNode, IProjectDisplay.InsertableItemType.Classification, Nothing, Nothing, True)
    End Function

    Private Sub ctxReplacePosition_Click(sender As Object, e As EventArgs) Handles ctxReplacePosition.Click
        ' The target node is read from the Tag of ctxInsertClassification, and the replacement is
        ' built from DataInEditor.
        Dim node = TryCast(ctxInsertClassification.Tag, TreeListNode)
        ReplaceItem(node, IProjectDisplay.InsertableItemType.Product, DataInEditor)
    End Sub

    Private Sub ctxRemarks_Click(sender As Object, e As EventArgs) Handles ctxRemarks.Click
        Dim node = TryCast(ctxRemarks.Tag, TreeListNode)
        ShowProjectItemProperties(node)
    End Sub
#End Region

#Region "Interlayer Communication"
    Protected Sub ProjectTitleChanged(message As ProjectTitleChangedMessage)
        ' The root node is written only when its title differs from the message title.
        If message.Title <> tvwProject.Nodes.FirstNode.GetValue("Title").ToString Then
            tvwProject.Nodes.FirstNode.SetValue("Title", message.Title)
        End If
    End Sub

    Private Sub OnProductSubItemChanged(message As ProductSubItemChangedMessage)
        ' And does not short-circuit, so both operands are evaluated. The focused node's children
        ' are then rebuilt from the items of the message's parent.
        If (message.Parent IsNot Nothing) And (Me.FocusedNode IsNot Nothing) Then
            FocusedNode.Nodes.Clear()
            Me.AppendNodes(FocusedNode, message.Parent.Items, True)
        End If
    End Sub

    Private Sub PriceListChanged(message As PriceListChangedMessage)
        Dim translateService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' If the message or its price list is Nothing, the caption ends in "[]". For example,
        ' CurrencyIso "EUR" gives the translated "Total price" followed by "[EUR]".
        gcPrice.Caption = translateService.Translate("Total price") + $"[{message?.PriceList?.CurrencyIso}]"
        translateService = Nothing
    End Sub

#End Region

#Region "Initialization"
    Public Sub SwitchView(viewMode As IProjectDisplay.ViewMode)
        UpdateUserSettings(viewMode)
        eViewMode = viewMode
        ' The old container is kept so that focus can be carried into the new view.
        Dim previous = ecViewContainer


        ' show selected control, hide the other
        tvwProject.Visible = viewMode.Equals(IProjectDisplay.ViewMode.TreeStructure)
#If PRESENTATION_COMMON Then
        egProject.Visible = viewMode.Equals(IProjectDisplay.ViewMode.DataGrid)
#End If

        If viewMode = IProjectDisplay.ViewMode.TreeStructure Then
            ecViewContainer = tvwProject
        Else
#If PRESENTATION_COMMON Then
            ecViewContainer = egProject
#End If
#If PRESENTATION_COMMON Then
            ' The grid is reloaded from DataSource only when the tree order has changed, and then
            ' the flag is reset.
            If tvwProject.OrderChanged Then
                egProject.AppendData(DataSource)
                tvwProject.OrderChanged = False
            End If
#End If
            RefreshGridData()
        End If

        FocusedNode = FindReferenceNode(previous?.FocusedNode)

        ecViewContainer.Nodes.LoopNodes(AddressOf RefreshNodeValues)
    End Sub

    ''' <summary>
    ''' Returns the given nodes and all their descendants, recursively. Union drops any duplicates.
    ''' </summary>
    Private Function FlattenNodesList(treeListNodes As IEnumerable(Of TreeListNode)) As IEnumerable(Of TreeListNode)
        Dim treeListNodesWithChildren = treeListNodes.Where(Function(n) n.Nodes IsNot Nothing)

        Return treeListNodes.Union(treeListNodesWithChildren.SelectMany(Function(n) FlattenNodesList(n.Nodes)))
    End Function

    Private Function FindReferenceNode(node As TreeListNode) As TreeListNode
        Dim currentItem = node.GetItem
        If currentItem Is Nothing Then
            Return Nothing
        End If
        ' Tree nodes keep the item Id in Tag, while grid nodes keep it in the "Id" column.
        ' If(n.Tag, n("Id")) therefore matches in either view.
        Return ecViewContainer.NodesIterator.All.FirstOrDefault(Function(n) If(n.Tag, n("Id")).Equals(currentItem.Id))
    End Function

    Private Shared Sub UpdateUserSettings(viewMode As IProjectDisplay.ViewMode)
        ' Changes only the unsaved settings object for the application.
        _settingsService.GetUnsavedSettings(Of SettingsApplicationData)(Nothing).ProjectView = viewMode
    End Sub

    Private Sub ProjectTree_Load(sender As Object, e As EventArgs) Handles MyBase.Load
#If PRESENTATION_COMMON Then
        egProject.TranslateCaptions()
#End If
    End Sub
#End Region

    ''' <summary>
    '''  Shows project or project item properties
    ''' </summary>
    Public Sub ShowProjectItemProperties(node As TreeListNode)
        ' When every node is selected, the view's focused node is used instead of the node passed
        ' in.
        If eViewMode = IProjectDisplay.ViewMode.TreeStructure Then
            If tvwProject.AllNodesCount = tvwProject.Selection.Count Then
                node = tvwProject.FocusedNode
            End If
        Else
#If PRESENTATION_COMMON Then
            If egProject.VisibleNodesCount = egProject.Selection.Count Then
                node = egProject.FocusedNode
            End If
#End If
        End If

        ' If there is still no node, it falls back to the tree's focused node.
        If node Is Nothing Then
            node = tvwProject.FocusedNode
        End If

        Dim projectItem = node?.GetItem
        If projectItem IsNot Nothing Then
            Dim ppForm As Form
            ' A project opens the project dialog bound to DataSource. Product, AMA and SubItem
            ' open the position dialog. Any other type returns without showing a dialog.
            If projectItem.TypeCode = AbstractItem.ItemType.Project Then
                ppForm = New ProjectPropertiesForm() With {
                            .Project = DataSource
                        }
            ElseIf projectItem.TypeCode = AbstractItem.ItemType.Product Or
                           projectItem.TypeCode = AbstractItem.ItemType.AMA Or
                           projectItem.TypeCode = AbstractItem.ItemType.SubItem Then
                ppForm = New PositionPropertiesForm() With {
                            .Position = projectItem
                        }
            Else
                Return
            End If

            ppForm.StartPosition = FormStartPosition.CenterParent
            ' The dialog is modal and owned by the containing form, and the node is refreshed only
            ' when the result is OK.
            If ppForm.ShowDialog(Me.FindForm()) = Windows.Forms.DialogResult.OK Then
                RefreshNodeValues(node)
            End If
        End If
    End Sub

    Public Function FindNodeById(id As Guid) As TreeListNode
        Return FindNodeByIdFromViewMode(id, eViewMode)
    End Function

    Public Function FindNodeByIdFromViewMode(id As Guid, fromViewMode As IProjectDisplay.ViewMode) As TreeListNode
        If fromViewMode = IProjectDisplay.ViewMode.TreeStructure Then
            ' The tree stores the Guid in Tag, and the grid keeps it in the "Id" column.
            Return tvwProject.FindNode(Function(n) CType(n.Tag, Guid) = id)
        Else
#If PRESENTATION_COMMON Then
            Return egProject.FindNode(Function(n) CType(n("Id"), Guid) = id)
#End If
        End If
    End Function

    Private Sub tvwProject_HiddenEditor(sender As Object, e As EventArgs) Handles tvwProject.HiddenEditor
        ' Relies on tvwProject_ShownEditor having captured the editor. The final text is raised as
        ' a cell change, and then the reference is cleared.
        CellValueChanged(New CellValueChangedEventArgs(tvwProject.FocusedColumn, tvwProject.FocusedNode, edit.Text, False))
        edit = Nothing
    End Sub

    Private Sub tvwProject_ShownEditor(sender As Object, e As EventArgs) Handles tvwProject.ShownEditor
        Dim treeList = TryCast(sender, ExplorerTree)
        edit = treeList.ActiveEditor
    End Sub
#End Region

    ''' <summary>
    ''' Immutable event arguments that carry a title set at construction.
    ''' </summary>
    Public Class CurrentTitleChangedEventArgs
        Inherits EventArgs

        Public Sub New(title As String)
            _Title = title
        End Sub

        Private ReadOnly _Title As String
        Public ReadOnly Property Title As String
            Get
                Return _Title
            End Get
        End Property
    End Class

End Class
End Namespace
