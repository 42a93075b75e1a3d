' Sets up the project display control. The constructor chooses the tree or the grid as the active
' view container, subscribes to notification messages, and hooks up the shared tooltip controller
' and the global drag-and-drop handlers. Drag over and drop turn DevExpress insert types into node
' relations and hand them to ExplorerNodeDragging and ExplorerNodeDragged. The tooltip handler
' builds either a plain tooltip or a super tooltip from an item's title, details and remarks, with
' a "More" link that HyperlinkClicked resolves by item Id. Setting DataSource calls InitData, and
' FocusedNode, FocusedItem and TreeList read from the active view container.
Imports System.Linq
Imports DevExpress.Utils
Imports DevExpress.Utils.DragDrop
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Settings
Imports CYSADEX.Presentation.Common
Imports CYSADEX.Presentation.Extensions
Imports CYSADEX.ProductGroup.Interfaces
Imports CSL = CommonServiceLocator
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Business.Product
Imports DevExpress.XtraPrinting.Native
Imports Tools
Imports Tools.Interchange
Imports System.Xml.Linq
Imports DevExpress.XtraGrid.Columns
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.UI
Imports DevExpress.Utils.Svg
Imports DevExpress.Data.TypedLinq
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.MyFentario.API.Desktop

Namespace Controls.ProjectTree
    ''' <summary>
    ''' Enables access to the project data structure components through the tree- and grid-view.
    ''' </summary>
    Partial Public Class ProjectTree
        Inherits System.Windows.Forms.UserControl
        Implements IProjectDisplay

        ''' <summary>
        ''' The active view, which FocusedNode and TreeList read; the constructor reassigns it
        ''' according to eViewMode.
        ''' </summary>
        Private ecViewContainer As ExplorerTree = tvwProject
        Private WithEvents NumbersOnlyEditor As New RepositoryItemTextEdit()

        ''' <summary>
        ''' Context menu items are created once per control, and WithEvents lets their Click
        ''' handlers attach through Handles clauses.
        ''' </summary>
        Private WithEvents ctxInsertPosition As New DXMenuItem("Insert Position")
        Private WithEvents ctxCreateSimilar As New DXMenuCheckItem("Insert Similar Items")
        Private WithEvents ctxReplacePosition As New DXMenuItem("Replace Line")
        Private WithEvents ctxInsertClassification As New DXMenuItem("Insert Classification")
        Private WithEvents ctxRemarks As New DXMenuItem("Properties")
        Private WithEvents ctxFreePosition As New DXMenuItem("Insert Text Item")
        Private WithEvents ctxProjectReport As New DXMenuItem("Project Report")

        Private ReadOnly replacedIDsDict As New Dictionary(Of Guid, Guid)

        ''' <summary>
        ''' One controller is shared by the tree and the grid, so ProjectTreeGetToolTip and
        ''' HyperlinkClicked serve both views.
        ''' </summary>
        Private WithEvents toolTipController As New ToolTipController()

        Private SystemFileXML As New List(Of XElement)

#Region "Constructor"

        Public Sub New()
            MyBase.New()
            InitializeComponent()

            ' In the development environment the constructor stops right after
            ' InitializeComponent, so no service lookup, subscription or event hook takes place.
            If EnvironmentHelper.InDevelopmentEnvironment Then
                Exit Sub
            End If

            InitControl()
            tvwProject.NodesMoveable = True
#If PRESENTATION_COMMON Then
            egProject.NodesMoveable = False
#End If

            ' In GridView mode the tree is hidden, and only when PRESENTATION_COMMON is defined
            ' does the grid become the container; otherwise ecViewContainer keeps its initial
            ' value.
            Select Case eViewMode
                Case IProjectDisplay.ViewMode.TreeView
                    tvwProject.Visible = True
                    ecViewContainer = tvwProject
                Case IProjectDisplay.ViewMode.GridView
                    tvwProject.Visible = False
#If PRESENTATION_COMMON Then
                    ecViewContainer = egProject
#End If
            End Select


            If EnvironmentHelper.InDevelopmentEnvironment Then
                Exit Sub
            End If

            ' OnDisposing is registered with the components container, which ties it to the
            ' control's disposal.
            If components Is Nothing Then
                components = New System.ComponentModel.Container()
            End If
            components.Add(New DisposerComponent(AddressOf OnDisposing))

            ' Three message types are subscribed here; OnCurrentTitleChanged publishes
            ' ProjectTitleChangedMessage, which comes back to ProjectTitleChanged through the same
            ' service.
            Dim _notificationService = CSL.ServiceLocator.Current.GetInstance(Of INotificationService)()
            _notificationService.AddSubscriber(Of ProductSubItemChangedMessage)(AddressOf OnProductSubItemChanged)
            _notificationService.AddSubscriber(Of ProjectTitleChangedMessage)(AddressOf ProjectTitleChanged)
            _notificationService.AddSubscriber(Of AddFreePositionMessage)(AddressOf AddFreePosition)

            _settingsService = CSL.ServiceLocator.Current.GetInstance(Of ISettingsService)()

            tvwProject.AdditionalMenuEntries = AddressOf Me.GetAdditionalMenuEntries_Tree
#If PRESENTATION_COMMON Then
            egProject.AdditionalMenuEntries = AddressOf Me.GetAdditionalMenuEntries_Grid
#End If
            toolTipController.AllowHtmlText = True
            toolTipController.ToolTipLocation = ToolTipLocation.RightTop
            tvwProject.ToolTipController = toolTipController
#If PRESENTATION_COMMON Then
            egProject.ToolTipController = toolTipController
#End If
            AddHandler toolTipController.GetActiveObjectInfo, AddressOf ProjectTreeGetToolTip
            AddHandler toolTipController.HyperlinkClick, AddressOf HyperlinkClicked
            tvwProject.SingleClickFocus = False
#If PRESENTATION_COMMON Then
            egProject.SingleClickFocus = False
#End If
            ' These handlers attach to the application-wide default manager, so they see drags
            ' from any control, which is why both check that the payload is a list of tree nodes.
            AddHandler DragDropManager.Default.DragDrop, AddressOf Me.TreeDragDrop
            AddHandler DragDropManager.Default.DragOver, AddressOf Me.TreeDragOver

        End Sub

#End Region


#Region "ProjectTree Classification Drag&Drop"
        ''' <summary>
        ''' Maps After to Below, AsChild to SubOrdinated and Before to Above, and any other insert
        ''' type to OnSameLevel; for example, dropping "before" a node yields Above.
        ''' </summary>
        Private Function ToNodeRelation(insertType As InsertType) As ExplorerTree.NodeRelation
            Return CType(IIf(insertType = InsertType.After, ExplorerTree.NodeRelation.Below,
                             IIf(insertType = InsertType.AsChild, ExplorerTree.NodeRelation.SubOrdinated,
                                 IIf(insertType = InsertType.Before, ExplorerTree.NodeRelation.Above, ExplorerTree.NodeRelation.OnSameLevel))), ExplorerTree.NodeRelation)
        End Function

        ''' <summary>
        ''' Only the first dragged node is checked against the hovered node, and the result decides
        ''' the action and the cursor; payloads that are empty or not node lists are left untouched.
        ''' </summary>
        Private Sub TreeDragOver(sender As Object, e As DragOverEventArgs)
            Dim lstData As List(Of DevExpress.XtraTreeList.Nodes.TreeListNode) = TryCast(e.Data, List(Of DevExpress.XtraTreeList.Nodes.TreeListNode))
            Dim sourceNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
            If lstData IsNot Nothing AndAlso lstData.Count <> 0 Then
                sourceNode = lstData(0)
                Dim hitInfo As TreeListHitInfo = tvwProject.CalcHitInfo(tvwProject.PointToClient(e.Location))

                ' Hovering a side border marks the event handled without changing the action or
                ' the cursor.
                If hitInfo.HitInfoType = HitInfoType.SideBorder OrElse
                        hitInfo.HitInfoType = HitInfoType.FixedSideBorder Then
                    e.Handled = True
                    Exit Sub
                End If

                Dim destinationNode As DevExpress.XtraTreeList.Nodes.TreeListNode = hitInfo.Node
                If lstData Is Nothing OrElse destinationNode Is Nothing Then
                    e.Action = DragDropActions.Cancel
                    e.Handled = True
                Else
                    ' A True result from ExplorerNodeDragging rejects the target, so the drag
                    ' shows the no-drop cursor; otherwise the move cursor is shown.
                    If ExplorerNodeDragging(sourceNode, destinationNode, ToNodeRelation(e.InsertType)) Then
                        e.Action = DragDropActions.Cancel
                        e.Cursor = DragAndDropCursors.GetCursor(DevExpress.Portable.Input.PortableDragDropEffects.None)
                        e.Handled = True
                    Else
                        e.Action = DragDropActions.Move
                        e.Cursor = DragAndDropCursors.GetCursor(DevExpress.Portable.Input.PortableDragDropEffects.Move)
                    End If
                End If
                ' Clears the tree's mouse-action flag after each evaluation of a node drag.
                tvwProject.InMouseAction = False
            End If
        End Sub

        ''' <summary>
        ''' The move uses the tree's whole current selection rather than the dragged payload, so
        ''' every selected node goes to the drop target.
        ''' </summary>
        Private Sub TreeDragDrop(sender As Object, e As DragDropEventArgs)
            If Not TypeOf e.Data Is List(Of DevExpress.XtraTreeList.Nodes.TreeListNode) Then
                Exit Sub
            End If
            Dim destinationNode As DevExpress.XtraTreeList.Nodes.TreeListNode = tvwProject.CalcHitInfo(tvwProject.PointToClient(e.Location)).Node
            If tvwProject.Selection Is Nothing OrElse tvwProject.Selection.Count = 0 OrElse destinationNode Is Nothing Then
                e.Action = DragDropActions.Cancel
            Else
                ' ExplorerNodeDragged performs the move itself.
                ExplorerNodeDragged(tvwProject.Selection, destinationNode, ToNodeRelation(e.InsertType))

                ' The action is set to Cancel even after a successful move, so the drag-drop
                ' manager does not apply its own move as well.
                e.Action = DragDropActions.Cancel
            End If
            tvwProject.InMouseAction = False
        End Sub

        ''' <summary>
        ''' The link text is the item Id that ProjectTreeGetToolTip writes into the href; Guid.Parse
        ''' throws if the link is not a Guid.
        ''' </summary>
        Private Sub HyperlinkClicked(sender As Object, e As HyperlinkClickEventArgs)
            Me.toolTipController.HideHintCore()
            Dim theNode = GetNodeById(Guid.Parse(e.Link))
            ShowProjectItemProperties(theNode)
        End Sub
        ''' <summary>
        ''' Builds the tooltip for the node under the mouse; nodes without an item get no tooltip.
        ''' </summary>
        Private Sub ProjectTreeGetToolTip(sender As Object, e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs)
            Dim hitInfo As TreeListHitInfo = GetTreeList().CalcHitInfo(e.ControlMousePosition)
            If hitInfo.Node IsNot Nothing Then
                Dim item As AbstractItem = hitInfo.Node.GetItem()
                If item Is Nothing Then
                    Exit Sub
                End If
                Dim tip As New ToolTipItem()
                Dim tipTitle As String = item.Title
                Dim itemDetails As String = GetItemDetails(item)
                Dim tipInfo As New ToolTipControlInfo()

                ' With no remarks the tooltip is plain text, for example "Title - details", or
                ' just the title when there are no details.
                If String.IsNullOrWhiteSpace(item.Remarks) Then
                    tipInfo.ToolTipType = ToolTipType.Standard
                    tipInfo.Text = tipTitle
                    If Not String.IsNullOrWhiteSpace(itemDetails) Then
                        tipInfo.Text &= " - " + itemDetails
                    End If
                Else
                    ' With remarks, a super tooltip shows the title and details, a separator, and
                    ' the remarks cut down to 255 characters.
                    Dim superTip As New SuperToolTip()
                    tipInfo.ToolTipType = ToolTipType.SuperTip
                    If Not String.IsNullOrWhiteSpace(itemDetails) Then
                        tipTitle &= " - " + itemDetails
                    End If
                    itemDetails = item.Remarks.TruncateWithEllipsis(255)
                    tip.Text = itemDetails
                    superTip.Items.AddTitle(tipTitle)
                    superTip.Items.AddSeparator()
                    superTip.Items.Add(tip)
                    ' If truncation changed the length, for example 300-character remarks, a
                    ' "More" link with the item Id is added so the full properties can be opened.
                    If itemDetails.Length <> item.Remarks.Length Then
                        superTip.Items.AddSeparator()
                        superTip.Items.Add("<href=" & item.Id.ToString() & "><b>More</b></href> ")
                    End If

                    tipInfo.SuperTip = superTip
                End If


                ' Assigning the item as the tooltip object identifies what is being hovered, so
                ' the tooltip is refreshed when the mouse moves to another item.
                tipInfo.Object = item
                e.Info = tipInfo

            End If
        End Sub

        ''' <summary>
        ''' Nothing is raised locally; the new title goes out only as a notification message.
        ''' </summary>
        Protected Sub OnCurrentTitleChanged(args As CurrentTitleChangedEventArgs)
            Dim _notificationService As INotificationService = CSL.ServiceLocator.Current _
            .GetInstance(Of INotificationService)()
            _notificationService.Publish(New ProjectTitleChangedMessage(args.Title))
        End Sub

#End Region

#Region "ProjectTree Events"

        ''' <summary>
        ''' Raised when an item is focussed.
        ''' </summary>
        Public Event ItemFocussed As EventHandler(Of ItemEventArgs)

        ''' <summary>
        ''' Convenience function to raise the ItemFocussed event.
        ''' </summary>
        ''' <param name="args">The event arguments.</param>
        Protected Sub OnItemFocussed(args As ItemEventArgs)
            RaiseEvent ItemFocussed(Me, args)
        End Sub

        ''' <summary>
        ''' Raised when an item is selected.
        ''' </summary>
        Public Event ItemSelected As EventHandler(Of ItemEventArgs)

        ''' <summary>
        ''' Convenience function to raise the ItemSelected event.
        ''' </summary>
        ''' <param name="args">The event arguments.</param>
        Protected Sub OnItemSelected(args As ItemEventArgs)
            RaiseEvent ItemSelected(Me, args)
        End Sub

        ''' <summary>
        ''' Convenience function to raise the ItemSelecting event.
        ''' </summary>
        ''' <param name="args">The event arguments.</param>
        Protected Sub OnItemSelecting(args As ItemCancelEventArgs)
            RaiseEvent ItemSelecting(Me, args)
        End Sub

        ''' <summary>
        ''' Convenience function to raise the ItemAddOrRemoved event.
        ''' </summary>
        ''' <param name="args">The event arguments.</param>
        Protected Sub OnItemAddOrRemoved(args As ItemEventArgs)
            ' Besides raising the event, the item is appended to the grid when PRESENTATION_COMMON
            ' is defined, and the grid data is then refreshed, so subscribers run before the grid
            ' updates.
            RaiseEvent ItemAddOrRemoved(Me, args)
#If PRESENTATION_COMMON Then
            egProject.AppendData(args.Item)
#End If
            RefreshGridData()
        End Sub

        ''' <summary>
        ''' Convenience function to raise the NavigatingToEditor event.
        ''' </summary>
        ''' <param name="args">The event arguments.</param>
        Protected Sub OnNavigatingToEditor(args As EventArgs)
            RaiseEvent NavigatingToEditor(Me, args)
        End Sub

#End Region

#Region "Properties and Methods"

        ''' <summary>
        ''' Gets or sets the data in editor.
        ''' </summary>
        ''' <value>The data in editor.</value>
        Public Property DataInEditor() As IData Implements IProjectDisplay.DataInEditor
            Get
                Return _DataInEditor
            End Get
            Set(value As IData)
                _DataInEditor = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the data source.
        ''' </summary>
        ''' <value>The data source.</value>
        Public Property DataSource() As ProjectItem Implements IProjectDisplay.DataSource
            Get
                Return _DataSource
            End Get
            Set(value As ProjectItem)
                ' Every assignment calls InitData, even when the value is unchanged.
                _DataSource = value
                InitData()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the focused node.
        ''' </summary>
        ''' <value>The focused node.</value>
        Public Property FocusedNode As DevExpress.XtraTreeList.Nodes.TreeListNode Implements IProjectDisplay.FocusedNode
            Get
                ' Returns Nothing when no view container is set.
                Return ecViewContainer?.FocusedNode
            End Get
            Set(value As DevExpress.XtraTreeList.Nodes.TreeListNode)
                ' The node is resolved by its item's Id in the current tree list rather than
                ' assigned directly, so a node from another list selects the matching node here; a
                ' node without an item changes nothing.
                Dim item As AbstractItem = value.GetItem()
                If item IsNot Nothing Then
                    GetTreeList.FocusedNode = GetNodeById(item.Id)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets the focused item.
        ''' </summary>
        ''' <value>The focused item.</value>
        Public ReadOnly Property FocusedItem As AbstractItem Implements IProjectDisplay.FocusedItem
            Get
                ' Follows FocusedNode, so it reflects whichever view is active.
                Return Me.FocusedNode.GetItem()
            End Get
        End Property

        ''' <summary>
        ''' Gets the selected item.
        ''' </summary>
        ''' <value>The selected item.</value>
        Public ReadOnly Property SelectedItem As AbstractItem Implements IProjectDisplay.SelectedItem
            Get
                Return Me.SelectedNode.GetItem()
            End Get
        End Property

        ''' <summary>
        ''' In grid mode this returns the grid container, not the tree.
        ''' </summary>
        Public ReadOnly Property TreeList() As ExplorerTree Implements IProjectDisplay.TreeList
            Get
                Return Me.ecViewContainer
            End Get
        End Property


#End Region

    End Class
End Namespace
