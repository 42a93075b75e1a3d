' Hosts the product navigation tree: on load it binds the visible product node descriptions as a
' flat key/parent list, restores the hidden second-level nodes and translates each node's caption
' for display. Before focus moves, NodeSelecting lets a subscriber cancel. After focus moves, the
' focused node's Serie value is looked up in the node-description repository, a data-id message
' with an empty Guid is published, and NodeSelected is raised with the result. The focus-changed
' handler is detached while data is bound, so the initial focus on the root does not raise
' NodeSelected. Tree actions route to test-project creation, which walks product groups
' recursively into the project tree and, where the VDI symbol is defined, adds positions through
' simulated keystrokes.
Imports CommonServiceLocator
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Common
Imports CYSADEX.Common.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.Presentation.Extensions
Imports CYSADEX.ProductReplicator
Imports NLog
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace Controls.ProductTree
''' <summary>
''' The navigation tree for the product workflow.
''' </summary>

<DefaultEvent("NodeSelected")>
<ToolboxItem(False)>
Public Class ProductTree

    ''' <summary>
    ''' Used only by the load handler, to log how long product retrieval took.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ProductTree).FullName)
    Private Shared ReadOnly LogTypeName As String = NameOf(ProductTree)
    ''' <summary>
    ''' Assigned in the load handler, and only outside the development environment; display-value
    ''' and group-title translation read it, so it stays Nothing until then.
    ''' </summary>
    Private _translatingService As ITranslatingService

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "events and methods to defined by the container"

    ''' <summary>
    ''' Raised from RaiseNodeFocused, both after a real focus change and when ActivateNode is asked
    ''' for the node that already has focus.
    ''' </summary>
    Public Event NodeSelected As EventHandler(Of NodeSelectedEventArgs)
    Protected Sub OnNodeSelected(args As NodeSelectedEventArgs)
        RaiseEvent NodeSelected(Me, args)
    End Sub

    ''' <summary>
    ''' Raised while the tree's focus is changing; a subscriber that sets Cancel keeps the current
    ''' focus, because the changing handler copies Cancel back to the tree.
    ''' </summary>
    Public Event NodeSelecting As EventHandler(Of NodeSelectingEventArgs)
    Protected Sub OnNodeSelecting(args As NodeSelectingEventArgs)
        RaiseEvent NodeSelecting(Me, args)
    End Sub

    ''' <summary>
    ''' Raised when Tab is pressed inside the tree, so the container can move input to its editor.
    ''' </summary>
    Public Event NavigatingToEditor As EventHandler
    Protected Sub OnNavigatingToEditor(args As EventArgs)
        RaiseEvent NavigatingToEditor(Me, args)
    End Sub
#End Region

    Public ReadOnly Property TreeList() As ExplorerTree
        Get
            Return tvwProduct
        End Get
    End Property

    ''' <summary>
    ''' Only the direct children of the first root node are considered, keyed by their Serie column
    ''' value.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property HiddenNodes As List(Of String)
        Get
            Dim result As New List(Of String)
            For Each child As TreeListNode In tvwProduct.Nodes(0).Nodes
                If Not child.Visible Then
                    result.Add(child.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString).ToString())
                End If
            Next
            Return result
        End Get
        Set(value As List(Of String))
            ' A Nothing or empty list leaves every child's visibility unchanged rather than
            ' showing all; otherwise each child is shown unless its Serie is listed, e.g. {"A"}
            ' over children A and B hides A and shows B.
            If value IsNot Nothing AndAlso value.Count > 0 Then
                For Each child As TreeListNode In tvwProduct.Nodes(0).Nodes
                    child.Visible = Not value.Contains(child.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString).ToString())
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Matches the caption against each candidate's first column value and focuses the first match;
    ''' with no match, focus stays where it was.
    ''' </summary>
    Public Sub ActivateChild(caption As String)
        Dim children = tvwProduct.FocusedNode.Nodes.OfType(Of TreeListNode)()

        ' if child products are not loaded yet, check
        ' for children of root node. Needed for "move" workflow.
        If children.Count = 0 Then
            children = tvwProduct.Nodes.FirstNode.Nodes.OfType(Of TreeListNode)()
        End If

        For Each child As TreeListNode In children
            If child.Item(0).Equals(caption) Then
                tvwProduct.FocusedNode = child
                Exit Sub
            End If
        Next
    End Sub

    Public Function GetSelectProduct() As String
        Return tvwProduct.FocusedNode.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString).ToString()
    End Function

    ''' <summary>
    ''' The lookup goes through the tree's key field, which InitializeProductTree sets to the Name
    ''' column; an unknown key throws instead of leaving focus unchanged.
    ''' </summary>
    Public Sub ActivateNode(serie As String)
        Dim node = tvwProduct.FindNodeByKeyID(serie)
        If node IsNot Nothing Then
            ActivateNode(node)
            Exit Sub
        End If
        Throw New KeyNotFoundException($"A node with key {serie} cannot be found.")
    End Sub

    ''' <summary>
    ''' Setting FocusedNode runs the changing and changed events, so a NodeSelecting subscriber may
    ''' still cancel the move; re-focusing the current node fires no change, hence the direct
    ''' RaiseNodeFocused call.
    ''' </summary>
    Public Sub ActivateNode(node As TreeListNode)
        If node.Equals(tvwProduct.FocusedNode) Then
            'Funktionalität hinzugefügt, da manchmal das OnNodeSelected-Event nicht ausgelöst wird.
            ' D.h. beim Ein- oder Ausklappen von Knoten wird für die wieder gefocusten Knoten nicht automatisch dieses Event ausgelöst.
            RaiseNodeFocused()
        Else
            tvwProduct.FocusedNode = node
        End If
    End Sub

    ''' <summary>
    ''' The root is the first top-level node; an empty tree throws KeyNotFoundException.
    ''' </summary>
    Public Sub ActivateRootNode()
        Dim root = tvwProduct.Nodes.FirstNode
        If root IsNot Nothing Then
            ActivateNode(root)
            Exit Sub
        End If
        Throw New KeyNotFoundException($"Root node cannot be found.")
    End Sub

    ''' <summary>
    ''' Compares each root child's Serie value with the description's Name, and every match gets the
    ''' new visibility.
    ''' </summary>
    Public Sub SetVisibility(node As NodeDescriptionLegacy, nodeVisible As Boolean)
        For Each child As TreeListNode In tvwProduct.Nodes(0).Nodes
            If child.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString).ToString = node.Name Then
                child.Visible = nodeVisible
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns without raising anything when no node is focused or its Serie value is Nothing.
    ''' </summary>
    Private Sub RaiseNodeFocused()
        If tvwProduct.FocusedNode Is Nothing Then Exit Sub
        Dim currentProduct = tvwProduct.FocusedNode.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString)

        If currentProduct Is Nothing Then Exit Sub

        Dim nodeDescriptionService = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.INodeDescriptionRepository)()
        Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        Dim node = nodeDescriptionService.GetByName(currentProduct)
        ' Remove any presentation of current selected product if exist on any project.
        notificationService.Publish(Of CYSADEX.Core.DataIdChangedMessage)(New CYSADEX.Core.DataIdChangedMessage(Guid.Empty))
        OnNodeSelected(New NodeSelectedEventArgs(node))
    End Sub

    ''' <summary>
    ''' Reads the node focused when the changing event fires; with no focus or no Serie value,
    ''' subscribers receive Nothing as NewSelection.
    ''' </summary>
    Private Function NodeSelectionCancelled() As Boolean
        Dim node As NodeDescriptionLegacy = Nothing
        If tvwProduct.FocusedNode IsNot Nothing Then
            Dim currentProduct = tvwProduct.FocusedNode.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString)
            If currentProduct IsNot Nothing Then
                Dim nodeDescriptionService = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.INodeDescriptionRepository)()
                node = nodeDescriptionService.GetByName(currentProduct)
            End If
        End If
        Dim args = New NodeSelectingEventArgs(node)
        OnNodeSelecting(args)
        Return args.Cancel
    End Function

    Friend Function GetAllowedActions(node As TreeListNode) As ExplorerTree.NodeActions
        ' The exact type is compared, so only nodes owned by a ProjectTree itself get
        ' CreateProject; everything else gets None.
        If node IsNot Nothing AndAlso node.TreeList.GetType() Is GetType(CYSADEX.Application.Controls.ProjectTree.ProjectTree) Then
            Return ExplorerTree.NodeActions.CreateProject
        End If

        Return ExplorerTree.NodeActions.None
    End Function

    ''' <summary>
    ''' Sets a title built from the current time with the pattern yyyyMMdd_HHmm, announces it, and
    ''' saves the project both before and after the nodes are added. The parent form must be a
    ''' MainForm, because the CType conversion requires it.
    ''' </summary>
    Private Sub CreateProject(productTreeNode As TreeListNode)
        If productTreeNode Is Nothing Then Exit Sub
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim notification = ServiceLocator.Current.GetInstance(Of INotificationService)()
        Dim projItem As ProjectItem = projectService.GetProjectItem()

        projItem.Title = $"Test {DateTime.Now.ToString("yyyyMMdd_HHmm")}"
        notification.Publish(New ProjectTitleChangedMessage(projItem.Title))
        projItem.Remarks = $"Test {DateTime.Now.ToString("dddd HH:mm:ss dd/MM/yyyy")}"
        projectService.SaveProject()


        Dim mainForm = CType(ParentForm, CYSADEX.Application.Forms.MainForm)
        ' create new project from TreeList Node
        Call CreateProjectAddNode(mainForm.tvwProject.TreeList.Nodes.FirstNode, productTreeNode, ProductService.GetVisibleNodes())

        projectService.SaveProject()
        ' Focusing the project tree's root afterwards shows the newly built structure from its
        ' top.
        mainForm.tvwProject.FocusedNode = mainForm.tvwProject.TreeList.Nodes.FirstNode
    End Sub

    ''' <summary>
    ''' Recursive. The product node's Serie value is matched against the Name of the visible
    ''' descriptions, and First throws when nothing matches. The node is then focused and expanded,
    ''' and DoEvents lets the focus-driven UI updates finish before the next step reads from them.
    ''' </summary>
    Private Sub CreateProjectAddNode(projectParentNode As TreeListNode, productNode As TreeListNode, visibleProductNodes As IEnumerable(Of NodeDescriptionLegacy))

        Dim serie As String = productNode.GetValue(NodeDescriptionLegacy.Column.[Serie].ToString).ToString()
        Dim currentProduct As NodeDescriptionLegacy = visibleProductNodes.First(Function(vtn) vtn.Name = serie)
        tvwProduct.FocusedNode = tvwProduct.FindNodeByKeyID(currentProduct.Name.ToString)
        tvwProduct.FocusedNode.ExpandAll()
        System.Windows.Forms.Application.DoEvents()

        ' kein Create Project für Productgroups
        If String.IsNullOrWhiteSpace(currentProduct.Serie) Then ' Produktgruppe - z.B. "Railroad"
            Dim NewTitle As String = _translatingService.Translate(currentProduct.Titel)
            Dim CurrentInsertedProjectListNode = CType(ParentForm, CYSADEX.Application.Forms.MainForm).tvwProject.InsertNewItem(projectParentNode, CYSADEX.Core.Forms.SharedObjects.IProjectDisplay.InsertableItemType.Group, Nothing, NewTitle, True)
            CType(ParentForm, CYSADEX.Application.Forms.MainForm).tvwProject.FocusedNode = CurrentInsertedProjectListNode

            'Für alle Produkt- bzw. Produktgruppen
            For Each nodeDb In ProductService.GetVisibleChildNodes(serie, False, visibleProductNodes)

                ' Each child is located by its Name, which is the tree's key field, and recursion
                ' continues with the new group as the parent.
                Dim IKnoten = tvwProduct.FindNodeByKeyID(nodeDb.Name.ToString)

                CreateProjectAddNode(CurrentInsertedProjectListNode, IKnoten, visibleProductNodes)

            Next

        Else

            ' als Beispiel:           Produkt - z.B. "TTP"
#If VDI Then
            ' Reads the order code from the product panel's data object, which reflects the
            ' product just focused above.
            Dim code As CYSADEX.Core.Model.IOC.IOrderCode = CType(ParentForm, CYSADEX.Application.Forms.MainForm).productPanel.DataObject.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

            CreateProjectClickAddButton(code.CurrentPresentation)
#End If

        End If

    End Sub

    ''' <summary>
    ''' Finds the single open MainForm, searches its panel container at any depth for the action
    ''' buttons, and focuses the add-position button. Enter opens a new position; then End, a space,
    ''' the extension and Enter append the name and confirm. DoEvents after each send lets the
    ''' keystrokes be handled in order.
    ''' </summary>
    Private Sub CreateProjectClickAddButton(positionNameExtension As String)

        'MainForms
        Dim MF = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Application.Forms.MainForm)().SingleOrDefault()


        Dim SperrButtons = TryCast(MF.PanelContainer.Controls.Find("actionButtons", True)(0), ActionButtons)

        ' TryCast yields Nothing when the found control is not an ActionButtons, and the method
        ' then stops without sending keys.
        If CYSADEX.Core.Extensions.VBLang.IsNothing(SperrButtons) Then Exit Sub


        Dim ButtonDoeDasNaechstePositionenHinzufuegt = SperrButtons.Controls.Find("AddNewPositionButton", True)(0)

        ' SendKeys targets whichever control has focus, so the button must be focused first.
        ButtonDoeDasNaechstePositionenHinzufuegt.Focus()

        ' eine neue Position öffnen
        System.Windows.Forms.SendKeys.Send("{ENTER}")
        System.Windows.Forms.Application.DoEvents()

        ' Bei SERIE - mit diesem Namen benennen. und Bestätigen
        System.Windows.Forms.SendKeys.Send("{END} " & positionNameExtension & "{ENTER}")
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' The whole body exists only where VDI is defined, and the replicator call only where
    ''' PRODUCTREPLICATOR is defined too. Title and remarks are set before the check, and a missing
    ''' product panel object shows a message and returns.
    ''' </summary>
    Public Sub CreateTestProject(e As ExplorerTree.ActionExecutedEventArgs)
#If VDI Then
        If e Is Nothing Then Exit Sub
        Dim productTreeNode = tvwProduct.FindNodeByID(e.Nodes(0).Id)
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim notification = ServiceLocator.Current.GetInstance(Of INotificationService)()
        Dim productTreeNodeName = e.Nodes.FirstOrDefault().GetDisplayText(e)
        Dim projItem As ProjectItem = projectService.GetProjectItem()
        Dim position = CType(ParentForm, CYSADEX.Application.Forms.MainForm).productPanel.DataObject
        projItem.Title = $"Test {DateTime.Now.ToString("yyyyMMdd_HHmm")}"
        notification.Publish(New ProjectTitleChangedMessage(projItem.Title))
        projItem.Remarks = $"Test {DateTime.Now.ToString("dddd HH:mm:ss dd/MM/yyyy")}"

        If VBLang.IsNothing(position) Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Bitte zuerst ein Produkt auswählen", "FENTARIO Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim code = position.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

#If PRODUCTREPLICATOR Then
        Dim productReplicator = ServiceLocator.Current.GetInstance(Of IProductReplicator)()

        productReplicator.CreateTestProject(position)
#End If
#End If
    End Sub

#Region "TreeviewMethods"

    Private Sub ProductTree_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' In the development environment nothing is loaded, so the translating service and data
        ' source stay unset.
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        _translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim watch = System.Diagnostics.Stopwatch.StartNew()
        RetrievAvailableProducts()
        watch.[Stop]()
        Log.Info("{0}.{1}() took {2} milliseconds.", NameOf(ProductTree), NameOf(RetrievAvailableProducts), watch.ElapsedMilliseconds)
    End Sub

    Private Sub RetrievAvailableProducts()
        Bootstrap.Bootstrapper.CurrentTask = "Retrieving available products…"
        ' Detaching the focus-changed handler keeps the initial focus on the root from raising
        ' NodeSelected; it is reattached once binding is done.
        RemoveHandler tvwProduct.ExplorerFocusedNodeChanged, AddressOf tvwProduct_ExplorerFocusedNodeChanged

        SetDataSource()
        InitializeProductTree()

        AddHandler tvwProduct.ExplorerFocusedNodeChanged, AddressOf tvwProduct_ExplorerFocusedNodeChanged
    End Sub

    Private Sub InitializeProductTree()
        With tvwProduct
            .SingleClickFocus = True
            ' Key and parent field names turn the flat list of descriptions into the node
            ' hierarchy.
            .KeyFieldName = NodeDescriptionLegacy.Column.Name.ToString
            .ParentFieldName = NodeDescriptionLegacy.Column.Parent.ToString
            .FocusedNode = .Nodes(0)
            .FocusedNode.Expanded = True
            ' Applied after binding, because the setter walks the bound root's children.
            Me.HiddenNodes = ProductService.HiddenNodesStore
        End With
    End Sub

    Friend Sub SetDataSource()
        If EnvironmentHelper.InDevelopmentEnvironment Then Return
        ' Rebinds to a fresh list of visible nodes; RefreshProducts instead reloads the current
        ' source.
        Me.tvwProduct.DataSource = ProductService.GetVisibleNodes()
    End Sub

    Friend Sub RefreshProducts()
        tvwProduct.RefreshDataSource()
    End Sub

#End Region

#Region "event methods"

    ''' <summary>
    ''' Dispatches the tree's actions; any action other than the two handled here gets the standard
    ''' not-implemented message.
    ''' </summary>
    Private Sub tvwProject_ActionExecuted(sender As Object, e As ExplorerTree.ActionExecutedEventArgs) Handles tvwProduct.ActionExecuted
        ' Projektliste
        Select Case e.Action
            Case ExplorerTree.NodeActions.TestProject
                CreateTestProject(e)
            Case ExplorerTree.NodeActions.CreateProject
                CreateProject(e.Node)
            Case Else
                TreeViewShared.ActionNotImplementedMessage(e)
        End Select
    End Sub

    Private Sub tvwProduct_QueryActionAllowed(sender As Object, e As ExplorerTree.QueryActionAllowedEventArgs) Handles tvwProduct.QueryActionAllowed
        ' Every query reports None, so no action is offered from this tree.
        e.AllowedActions = ExplorerTree.NodeActions.None
    End Sub

    Private Sub tvwProduct_ExplorerFocusedNodeChanged(sender As Object, e As ExplorerTree.ExplorerSelectionChangedEventArgs) Handles tvwProduct.ExplorerFocusedNodeChanged
        RaiseNodeFocused()
    End Sub

    Private Sub tvwProduct_ExplorerSelectionChanging(sender As Object, e As ExplorerTree.ExplorerFocusChangingEventArgs) Handles tvwProduct.ExplorerFocusedNodeChanging
        ' The container's answer to NodeSelecting decides whether the focus change goes ahead.
        e.Cancel = NodeSelectionCancelled()
    End Sub

    Private Sub tvwProduct_GetNodeDisplayValue(sender As Object, e As GetNodeDisplayValueEventArgs) Handles tvwProduct.GetNodeDisplayValue
        If EnvironmentHelper.InDevelopmentEnvironment Then Return
        ' The caption is the translated title. When the country's market area equals the fixed
        ' name below (ignoring case) and the user has internal rights, the translated language
        ' description is appended in parentheses, e.g. titles "Pump" and "Pompe" give "Pump
        ' (Pompe)".
        Dim nodeDescription As String = _translatingService.Translate(e.Node.GetValue(NodeDescriptionLegacy.Column.Titel.ToString()).ToString())

        If (ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)().CountryObject.Marketarea4Country.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase) AndAlso ServiceLocator.Current.GetInstance(Of IEnvironmentService)().HasUserInternalRights) Then
            Dim nodeDescription2 = TryCast(e.Node.GetValue(NodeDescriptionLegacy.Column.DescriptionLang4Country.ToString()), String)

            If Not String.IsNullOrWhiteSpace(nodeDescription2) Then
                nodeDescription = nodeDescription & String.Format(" ({0})", _translatingService.Translate(nodeDescription2))
            End If
        End If

        e.Value = nodeDescription
    End Sub

    Private Sub tvwProduct_ShowingEditor(sender As Object, e As CancelEventArgs) Handles tvwProduct.ShowingEditor
        ' Always cancelled, so captions can never be edited in place.
        e.Cancel = True
    End Sub

    Private Sub tvwProduct_TabKeyPressed(sender As Object, e As ExplorerTree.TabKeyPressedEventArgs) Handles tvwProduct.TabKeyPressed
        OnNavigatingToEditor(EventArgs.Empty)
    End Sub

#End Region

#Region "container events"

    ''' <summary>
    ''' Carries the repository description of the focused node; it may be Nothing if the lookup
    ''' finds no match.
    ''' </summary>
    Public Class NodeSelectedEventArgs
        Inherits EventArgs

        Private ReadOnly _SelectedNode As NodeDescriptionLegacy

        Friend Sub New(selectedNode As NodeDescriptionLegacy)
            _SelectedNode = selectedNode
        End Sub

        Public ReadOnly Property SelectedNode() As NodeDescriptionLegacy
            Get
                Return Me._SelectedNode
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Cancelable; NewSelection holds the description read from the focused node when the changing
    ''' event fires, or Nothing when there is none.
    ''' </summary>
    Public Class NodeSelectingEventArgs
        Inherits CancelEventArgs

        Private ReadOnly _NewSelection As NodeDescriptionLegacy

        Public Sub New(newSelection As NodeDescriptionLegacy)
            Me._NewSelection = newSelection
        End Sub

        Public ReadOnly Property NewSelection() As NodeDescriptionLegacy
            Get
                Return Me._NewSelection
            End Get
        End Property
    End Class

#End Region

End Class
End Namespace
