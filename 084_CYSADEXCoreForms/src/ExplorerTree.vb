' Extends the DevExpress TreeList into an explorer-style tree that turns keyboard, mouse and
' context-menu input into its own events rather than acting on the data itself. Cut, copy, paste,
' delete and properties requests leave the control only as ActionExecuted events. Every permission
' check (menu contents, Ctrl+K, Ctrl+arrow moves) asks listeners through QueryActionAllowed, so
' with no handler every action is denied. Focus changes go through a shadowing FocusedNode
' property that raises a cancellable Changing event, then Changed, then expands the node. A shared
' ActiveExplorer field and the _GotFocus, _Activated and _InMouseAction flags decide whether a
' ShowEditor call opens the in-place editor or only re-announces the focused node.
Imports System.ComponentModel
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraTreeList.Menu
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Localization
Imports CYSADEX.Core.UI.UserControls
<DefaultEvent("ExplorerFocusedNodeChanged"), ToolboxItem(False)> Partial Public Class ExplorerTree
    Inherits TreeList
    ''' <summary>
    ''' Raised before the focused node changes; setting Cancel leaves the current focus in place.
    ''' </summary>
    Public Class ExplorerFocusChangingEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Public Property NewSelection As TreeListNode
    End Class
    ''' <summary>
    ''' Carries the node that has just become focused; it can be Nothing after ClearSelection.
    ''' </summary>
    Public Class ExplorerSelectionChangedEventArgs
        Inherits EventArgs
        Public Property NewSelection As TreeListNode
    End Class
    ''' <summary>
    ''' Cancellable description of a pending drop: DragNode is placed relative to DropNode as given
    ''' by Relation.
    ''' </summary>
    Public Class ExplorerNodeDraggingEventArgs
        Inherits CancelEventArgs
        Public Property DragNode As TreeListNode
        Public Property DropNode As TreeListNode
        Public Property Relation As NodeRelation
    End Class
    Public Class ExplorerNodeDraggedEventArgs
        Inherits EventArgs
        Public Property DragNodes As TreeListMultiSelection
        Public Property DropNode As TreeListNode
        Public Property Relation As NodeRelation
    End Class
    ''' <summary>
    ''' Describes a keyboard move made with Ctrl+arrow. ParentChanged is True when the node went to
    ''' a different parent (Left, Right, or Up/Down past the end of its siblings) and False when it
    ''' only changed index among its siblings.
    ''' </summary>
    Public Class ExplorerNodeMovedEventArgs
        Inherits EventArgs
        Private _Node As TreeListNode
        Private _Direction As ArrowDirection
        Private _ParentChanged As Boolean
        Public Sub New(ByVal node As TreeListNode, ByVal direction As ArrowDirection, Optional ByVal parentChanged As Boolean = False)
            MyBase.New
            _Node = node
            _Direction = direction
            _ParentChanged = parentChanged
        End Sub
        Public ReadOnly Property Node As TreeListNode
            Get
                Return _Node
            End Get
        End Property
        Public ReadOnly Property Direction As ArrowDirection
            Get
                Return _Direction
            End Get
        End Property
        Public ReadOnly Property ParentChanged As Boolean
            Get
                Return _ParentChanged
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Handlers fill AllowedActions for AffectedNode, which starts as None, so a node that no
    ''' handler answers for gets no actions. All handlers share one instance, so a later handler's
    ''' assignment replaces an earlier one unless it combines flags with Or.
    ''' </summary>
    Public Class QueryActionAllowedEventArgs
        Inherits EventArgs
        Public Property AffectedNode As TreeListNode
        Public Property AllowedActions As NodeActions
    End Class
    ''' <summary>
    ''' The nodes are copied into a fresh list, so later changes to the caller's collection, such as
    ''' the tree's Selection, do not alter the event's node list.
    ''' </summary>
    Public Class ActionExecutedEventArgs
        Inherits EventArgs
        Public Sub New()
            _nodes = New List(Of TreeListNode)()
        End Sub
        Public Sub New(ByVal nodes As IList(Of TreeListNode), ByVal action As NodeActions)
            Me.New()
            _nodes.AddRange(nodes)
            _Action = action
        End Sub
        Public Sub New(ByVal node As TreeListNode, ByVal action As NodeActions)
            Me.New()
            _nodes.Add(node)
            _Action = action
        End Sub
        Private ReadOnly _nodes As List(Of TreeListNode)
        Private _Action As NodeActions
        Public ReadOnly Property Nodes As List(Of TreeListNode)
            Get
                Return _nodes
            End Get
        End Property
        ''' <summary>
        ''' Returns the first node, or Nothing when the list is empty.
        ''' </summary>
        <Obsolete("This property will be removed before release. Please do not use it in new code")>
        Public ReadOnly Property Node As TreeListNode
            Get
                Return _nodes.FirstOrDefault()
            End Get
        End Property
        Public ReadOnly Property Action As NodeActions
            Get
                Return _Action
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Forward is True for Tab and False for Shift+Tab; see ProcessCmdKey.
    ''' </summary>
    Public Class TabKeyPressedEventArgs
        Inherits EventArgs
        Private _Forward As Boolean
        Public Sub New(ByVal forward As Boolean)
            MyBase.New
            _Forward = forward
        End Sub
        Public ReadOnly Property Forward As Boolean
            Get
                Return _Forward
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Bit flags, tested with And against the value from GetAllowedActions. For example, Cut Or
    ''' Delete is 9, and 9 And Delete equals Delete, so delete is allowed. The later members are
    ''' aliases that share the bits of the earlier names.
    ''' </summary>
    Public Enum NodeActions
        None = 0
        Cut = 1
        Copy = 2
        Paste = 4
        Delete = 8
        AddChild = 16
        CreateSimilar = 32
        Properties = 64
        CreateTestProject = 128
        CreateProject = 1024
        Rename = 256
        InsertFreePosition = 512
        CutNode = Cut
        CopyNode = Copy
        PasteNode = Paste
        DeleteNode = Delete
        Insert = AddChild
        Duplicate = CreateSimilar
        TestProject = CreateTestProject
    End Enum
    ''' <summary>
    ''' Position of a dropped node relative to the target; SubOrdinated and Child are alternative
    ''' names for On, meaning the node becomes a child.
    ''' </summary>
    Public Enum NodeRelation
        None
        [On]
        Above
        Below
        OnSameLevel
        SubOrdinated = [On]
        Child = [On]
    End Enum
    ''' <summary>
    ''' Editing starts on click, and rows are selected whole with several allowed at once. Column
    ''' headers, grid lines and the row indicator are hidden, while preview text is shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.OptionsBehavior.Editable = True
        Me.OptionsBehavior.ImmediateEditor = False
        Me.OptionsBehavior.EditorShowMode = TreeListEditorShowMode.Click
        Me.OptionsView.ShowColumns = False
        Me.OptionsView.ShowHorzLines = False
        Me.OptionsView.ShowIndicator = False
        Me.OptionsView.ShowPreview = True
        Me.OptionsView.ShowVertLines = False
        Me.OptionsView.ShowPreview = True
        Me.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.OptionsSelection.EnableAppearanceFocusedRow = True
        Me.OptionsSelection.MultiSelect = True
        Me.OptionsSelection.MultiSelectMode = TreeListMultiSelectMode.RowSelect
        If EnvironmentHelper.InDevelopmentEnvironment Then
        End If
    End Sub
    Public Event ExplorerFocusedNodeChanging As EventHandler(Of ExplorerFocusChangingEventArgs)
    Protected Sub OnExplorerFocusedNodeChanging(ByVal args As ExplorerFocusChangingEventArgs)
        RaiseEvent ExplorerFocusedNodeChanging(Me, args)
    End Sub
    Public Event ExplorerFocusedNodeChanged As EventHandler(Of ExplorerSelectionChangedEventArgs)
    Protected Sub OnExplorerFocusedNodeChanged(ByVal args As ExplorerSelectionChangedEventArgs)
        RaiseEvent ExplorerFocusedNodeChanged(Me, args)
    End Sub
    Public Event ExplorerNodeDragging As EventHandler(Of ExplorerNodeDraggingEventArgs)
    Public Sub OnExplorerNodeDragging(ByVal args As ExplorerNodeDraggingEventArgs)
        RaiseEvent ExplorerNodeDragging(Me, args)
    End Sub
    Public Event ExplorerNodeDragged As EventHandler(Of ExplorerNodeDraggedEventArgs)
    Public Sub OnExplorerNodeDragged(ByVal args As ExplorerNodeDraggedEventArgs)
        RaiseEvent ExplorerNodeDragged(Me, args)
    End Sub
    Public Event ExplorerNodeMoved As EventHandler(Of ExplorerNodeMovedEventArgs)
    ''' <summary>
    ''' OrderChanged is set before listeners run, so they already see it as True.
    ''' </summary>
    Protected Sub OnExplorerNodeMoved(ByVal args As ExplorerNodeMovedEventArgs)
        OrderChanged = True
        RaiseEvent ExplorerNodeMoved(Me, args)
    End Sub
    Public Event QueryActionAllowed As EventHandler(Of QueryActionAllowedEventArgs)
    Protected Sub OnQueryActionAllowed(ByVal args As QueryActionAllowedEventArgs)
        RaiseEvent QueryActionAllowed(Me, args)
    End Sub
    Public Event ActionExecuted As EventHandler(Of ActionExecutedEventArgs)
    Protected Sub OnActionExecuted(ByVal args As ActionExecutedEventArgs)
        RaiseEvent ActionExecuted(Me, args)
    End Sub
    Public Event TabKeyPressed As EventHandler(Of TabKeyPressedEventArgs)
    Protected Sub OnTabKeyPressed(ByVal args As TabKeyPressedEventArgs)
        RaiseEvent TabKeyPressed(Me, args)
    End Sub
    ''' <summary>
    ''' Shared across all instances, so it names the one explorer that most recently got focus;
    ''' OnGotFocus reads its old value before overwriting it.
    ''' </summary>
    Public Shared Property ActiveExplorer As ExplorerTree
    ''' <summary>
    ''' Assigning data focuses the first root node through the shadowing FocusedNode setter, so
    ''' Changing and Changed fire and the node expands if it has children; an empty source leaves
    ''' focus untouched.
    ''' </summary>
    Public Overloads Property DataSource As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(ByVal value As Object)
            MyBase.DataSource = value
            If Nodes.Count > 0 Then FocusedNode = Nodes(0)
        End Set
    End Property
    Protected _nodesMoveable As Boolean = False
    Public Property NodesMoveable As Boolean
        Get
            Return _nodesMoveable
        End Get
        Set(ByVal value As Boolean)
            _nodesMoveable = value
        End Set
    End Property
    ''' <summary>
    ''' True between mouse down and mouse up, and cleared again when the editor closes. ShowEditor
    ''' opens the editor for a normal call only while this is set.
    ''' </summary>
    Protected _InMouseAction As Boolean = False
    Public Property InMouseAction As Boolean
        Get
            Return _InMouseAction
        End Get
        Set(ByVal value As Boolean)
            _InMouseAction = value
        End Set
    End Property
    ''' <summary>
    ''' Set to True on every keyboard move of a node.
    ''' </summary>
    Public Property OrderChanged As Boolean = False
    Private _RecentDragDropRelation As NodeRelation = NodeRelation.On
    ''' <summary>
    ''' The Options properties are shadowed only to hide them from the property grid and designer
    ''' serialization; they return the base objects unchanged, so code can still modify them.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsBehavior As TreeListOptionsBehavior
        Get
            Return MyBase.OptionsBehavior
        End Get
    End Property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsFilter As TreeListOptionsFilter
        Get
            Return MyBase.OptionsFilter
        End Get
    End Property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsLayout As OptionsLayoutTreeList
        Get
            Return MyBase.OptionsLayout
        End Get
    End Property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsMenu As TreeListOptionsMenu
        Get
            Return MyBase.OptionsMenu
        End Get
    End Property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsPrint As TreeListOptionsPrint
        Get
            Return MyBase.OptionsPrint
        End Get
    End Property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsSelection As TreeListOptionsSelection
        Get
            Return MyBase.OptionsSelection
        End Get
    End Property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property OptionsView As TreeListOptionsView
        Get
            Return MyBase.OptionsView
        End Get
    End Property
    ''' <summary>
    ''' Preview text comes from the PreviewFieldName field of the bound row, and only when both a
    ''' data source and a field name are set.
    ''' </summary>
    Private Sub ExplorerTree_GetPreviewText(ByVal sender As Object, ByVal e As GetPreviewTextEventArgs) Handles Me.GetPreviewText
        If Not String.IsNullOrEmpty(PreviewFieldName) AndAlso Not DataSource Is Nothing Then
            e.PreviewText = e.Node.GetValue(PreviewFieldName).ToString
        End If
    End Sub
    Private Sub ExplorerTree_HiddenEditor(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HiddenEditor
        _InMouseAction = False
    End Sub
    ''' <summary>
    ''' _nodeInEditor marks the node drawn in bold; the FocusedNode setter and SelectAndEditNode
    ''' assign it.
    ''' </summary>
    Private _nodeInEditor As TreeListNode
    Private _boldFont As Font
    ''' <summary>
    ''' A single bold font is cached and rebuilt only when the row's base font changes name, size or
    ''' unit, disposing the old one. For example, switching from 8.25 to 9 point rebuilds it once,
    ''' not on every repaint.
    ''' </summary>
    Private Sub ExplorerTree_NodeCellStyle(ByVal sender As Object, ByVal e As GetCustomNodeCellStyleEventArgs) Handles Me.NodeCellStyle
        If e.Node.Equals(_nodeInEditor) Then
            Dim baseFont As Font = e.Appearance.Font
            If _boldFont Is Nothing OrElse _boldFont.Name <> baseFont.Name OrElse _boldFont.Size <> baseFont.Size OrElse _boldFont.Unit <> baseFont.Unit Then
                _boldFont?.Dispose()
                _boldFont = New Font(baseFont, FontStyle.Bold)
            End If
            e.Appearance.Font = _boldFont
        End If
    End Sub
    ''' <summary>
    ''' Releases the cached bold font together with the control.
    ''' </summary>
    Private Sub ExplorerTree_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        _boldFont?.Dispose()
        _boldFont = Nothing
    End Sub
    ''' <summary>
    ''' The check on the sender's type name skips menus for trees whose type name contains
    ''' ExplorerGrid. The menu acts on the whole selection when there is one, else on the row under
    ''' the cursor. Its allowed actions and extra entries are always computed for the row under the
    ''' cursor alone.
    ''' </summary>
    Private Sub ExplorerTree_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles Me.PopupMenuShowing
        If sender.GetType.FullName.Contains("ExplorerGrid") Then
            Return
        End If
        Dim hitInfo As TreeListHitInfo = CalcHitInfo(e.Point)
        If hitInfo Is Nothing OrElse hitInfo.Node Is Nothing Then Return
        Dim affectedNodes As List(Of TreeListNode)
        If Selection.Any Then
            affectedNodes = Selection.ToList
        Else
            affectedNodes = New List(Of TreeListNode)
            affectedNodes.Add(hitInfo.Node)
        End If
        MyMenu = New ExplorerNodeMenu(affectedNodes, GetAllowedActions(hitInfo.Node), GetAdditionalMenuEntries(hitInfo.Node))
        e.Menu = MyMenu
    End Sub
    ''' <summary>
    ''' Optional callback returning extra menu items for a node; when unset, menus receive Nothing
    ''' for their extra entries.
    ''' </summary>
    Public Property AdditionalMenuEntries As Func(Of TreeListNode, List(Of DXMenuItem))
    ''' <summary>
    ''' Declared WithEvents so that each newly assigned menu's ActionExecuted is forwarded as this
    ''' tree's ActionExecuted.
    ''' </summary>
    Friend WithEvents MyMenu As ExplorerNodeMenu
    Private Sub MyMenu_ActionExecuted(ByVal sender As Object, ByVal e As ActionExecutedEventArgs) Handles MyMenu.ActionExecuted
        OnActionExecuted(e)
    End Sub
    Private _GotFocus As Boolean = False
    Private _Activated As Boolean = False
    Private ReadOnly _focusedSelectedBackground As Color = Color.FromArgb(215, 228, 242)
    ''' <summary>
    ''' The previous explorer must be read before ActiveExplorer is overwritten, otherwise the
    ''' comparison would always find Me. Both trees repaint so that focus-dependent row appearance
    ''' updates, and _GotFocus makes the next ShowEditor call skip opening the editor.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Dim previousExplorer As ExplorerTree = GetPreviousExplorer()
        ActiveExplorer = Me
        Refresh()
        Refresh(previousExplorer)
        _GotFocus = True
    End Sub
    ''' <summary>
    ''' Keys handled here, including Space, Enter, F2, Delete, Apps and the Ctrl shortcuts, are not
    ''' passed to the base class. Plain Left and Right are replaced by OnArrowLeftKey and
    ''' OnArrowRightKey, while Alt+Left and Alt+Right keep the base behaviour. Ctrl+C and Ctrl+X
    ''' need a non-empty selection, but Ctrl+V and Delete raise ActionExecuted regardless, with the
    ''' focused node or the possibly empty selection.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Space, Keys.Enter
                SelectAndEditNode(FocusedNode)
            Case Keys.F2
                MyBase.ShowEditor()
            Case Keys.Up
                If e.Modifiers = Keys.Control Then
                    OnCtrlArrowKey(ArrowDirection.Up)
                Else
                    MyBase.OnKeyDown(e)
                End If
            Case Keys.Down
                If e.Modifiers = Keys.Control Then
                    OnCtrlArrowKey(ArrowDirection.Down)
                Else
                    MyBase.OnKeyDown(e)
                End If
            Case Keys.Right
                If e.Modifiers = Keys.Alt Then
                    MyBase.OnKeyDown(e)
                ElseIf e.Modifiers = Keys.Control Then
                    OnCtrlArrowKey(ArrowDirection.Right)
                Else
                    OnArrowRightKey()
                End If
            Case Keys.Left
                If e.Modifiers = Keys.Alt Then
                    MyBase.OnKeyDown(e)
                ElseIf e.Modifiers = Keys.Control Then
                    OnCtrlArrowKey(ArrowDirection.Left)
                Else
                    OnArrowLeftKey()
                End If
            Case Keys.Apps : OnAppsKey()
            Case Keys.C
                If e.Modifiers = Keys.Control AndAlso Selection.Count > 0 Then
                    OnActionExecuted(New ActionExecutedEventArgs(Selection.ToList, NodeActions.Copy))
                Else
                    MyBase.OnKeyDown(e)
                End If
            Case Keys.V
                If e.Modifiers = Keys.Control Then
                    OnActionExecuted(New ActionExecutedEventArgs(FocusedNode, NodeActions.Paste))
                Else
                    MyBase.OnKeyDown(e)
                End If
            Case Keys.X
                If e.Modifiers = Keys.Control AndAlso Selection.Count > 0 Then
                    OnActionExecuted(New ActionExecutedEventArgs(Selection.ToList, NodeActions.Cut))
                Else
                    MyBase.OnKeyDown(e)
                End If
            ' Ctrl+K is raised only when listeners grant Properties for the focused node;
            ' otherwise the key goes to the base class.
            Case Keys.K
                If e.Modifiers = Keys.Control AndAlso (GetAllowedActions(FocusedNode) And NodeActions.Properties) = NodeActions.Properties Then
                    OnActionExecuted(New ActionExecutedEventArgs(FocusedNode, NodeActions.Properties))
                Else
                    MyBase.OnKeyDown(e)
                End If
            Case Keys.Delete
                OnActionExecuted(New ActionExecutedEventArgs(Selection.ToList, NodeActions.Delete))
            Case Else : MyBase.OnKeyDown(e)
        End Select
    End Sub
    ''' <summary>
    ''' Moving requires NodesMoveable, a focused node that has a parent, and Delete permission on
    ''' that node, so root-level nodes are never moved by the keyboard.
    ''' </summary>
    Private Sub OnCtrlArrowKey(ByVal direction As ArrowDirection)
        If Not NodesMoveable OrElse FocusedNode Is Nothing OrElse FocusedNode.ParentNode Is Nothing OrElse (GetAllowedActions(FocusedNode) And NodeActions.Delete) <> NodeActions.Delete Then
            Return
        End If
        Select Case direction
            Case ArrowDirection.Left
                ' A level above 1 guarantees a grandparent, which becomes the new parent; a node
                ' at level 2 therefore moves to level 1.
                If FocusedNode.Level > 1 Then
                    MoveNode(FocusedNode, FocusedNode.ParentNode.ParentNode)
                    OnExplorerNodeMoved(New ExplorerNodeMovedEventArgs(FocusedNode, direction, True))
                End If
            Case ArrowDirection.Up, ArrowDirection.Down
                ' With the System.Windows.Forms ArrowDirection values Up = 1 and Down = 17, Sign(1
                ' - 5) is -1 and Sign(17 - 5) is +1. A node at index 2 therefore moves to index 1
                ' with Up and to index 3 with Down.
                Dim newIndex As Integer = GetNodeIndex(FocusedNode) + Math.Sign(CInt(direction) - 5)
                If newIndex.Between(0, FocusedNode.ParentNode.Nodes.Count - 1) Then
                    SetNodeIndex(FocusedNode, newIndex)
                    OnExplorerNodeMoved(New ExplorerNodeMovedEventArgs(FocusedNode, direction))
                ElseIf FocusedNode.ParentNode.Level > 0 Then
                    Dim parentIndex As Integer = GetNodeIndex(FocusedNode.ParentNode) + Math.Sign(CInt(direction) - 5)
                    If parentIndex.Between(0, FocusedNode.ParentNode.ParentNode.Nodes.Count - 1) AndAlso (GetAllowedActions(FocusedNode.ParentNode.ParentNode.Nodes(parentIndex)) And NodeActions.AddChild) = NodeActions.AddChild Then
                        MoveNode(FocusedNode, FocusedNode.ParentNode.ParentNode.Nodes(parentIndex))
                        OnExplorerNodeMoved(New ExplorerNodeMovedEventArgs(FocusedNode, direction, True))
                    End If
                End If
            Case ArrowDirection.Right
                ' The following node becomes the new parent only if listeners grant it AddChild;
                ' when there is no following node, listeners are asked about Nothing.
                Dim newParentNode As TreeListNode = FocusedNode.NextNode
                If (GetAllowedActions(newParentNode) And NodeActions.AddChild) = NodeActions.AddChild Then
                    MoveNode(FocusedNode, FocusedNode.NextNode)
                    OnExplorerNodeMoved(New ExplorerNodeMovedEventArgs(FocusedNode, ArrowDirection.Right, True))
                End If
        End Select
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Set before the base handler so that any ShowEditor call during the press sees a mouse
        ' action in progress.
        _InMouseAction = True
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Cleared only after the base handler has run, for the same reason.
        _InMouseAction = False
    End Sub
    ''' <summary>
    ''' The base click handling is not called. A click on empty space clears the selection; a click
    ''' on a row, but not on its expand button, focuses it only when SingleClickFocus is set.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        Dim hi As TreeListHitInfo = CalcHitInfo(e.Location)
        If hi.Node Is Nothing Then
            Selection.Clear()
        Else
            If hi.HitInfoType <> HitInfoType.Button AndAlso SingleClickFocus Then FocusedNode = hi.Node
        End If
    End Sub
    <EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property SingleClickFocus() As Boolean
    ''' <summary>
    ''' Shadows the base FocusedNode so that every focus change made through this property is
    ''' announced and can be vetoed. _nodeInEditor is set before the Changing event, and the
    ''' assigned node expands after Changed when it has children. For Nothing, the null-conditional
    ''' count is Nothing, which the If treats as False.
    ''' </summary>
    Public Overloads Property FocusedNode As TreeListNode
        Get
            Return MyBase.FocusedNode
        End Get
        Set(ByVal value As TreeListNode)
            _nodeInEditor = value
            Dim eventArgs As New ExplorerFocusChangingEventArgs() With {
                .NewSelection = value
            }
            OnExplorerFocusedNodeChanging(eventArgs)
            If eventArgs.Cancel Then Exit Property
            MyBase.FocusedNode = _nodeInEditor
            Refresh()
            OnExplorerFocusedNodeChanged(New ExplorerSelectionChangedEventArgs() With {
                .NewSelection = value
            })
            If value?.Nodes?.Count > 0 Then
                value.Expand()
            End If
        End Set
    End Property
    ''' <summary>
    ''' A double-click on a row focuses it regardless of SingleClickFocus; the base double-click
    ''' handling is not called.
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        Dim hi As TreeListHitInfo = CalcHitInfo(e.Location)
        If hi.Node IsNot Nothing Then FocusedNode = hi.Node
    End Sub
    ''' <summary>
    ''' Tab and Shift+Tab are consumed by returning True, so the form does not move focus; they are
    ''' reported through TabKeyPressed so the host decides where focus goes.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Tab
                OnTabKeyPressed(New TabKeyPressedEventArgs(True))
                Return True
            Case Keys.Shift Or Keys.Tab
                OnTabKeyPressed(New TabKeyPressedEventArgs(False))
                Return True
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function
    ''' <summary>
    ''' The first call after the tree gains focus never opens the editor. If focus came from another
    ''' explorer and a node is focused, that call instead re-raises Changing and Changed so
    ''' listeners follow the newly active tree. Later calls open the editor only during a mouse
    ''' action. _Activated is cleared on every call, so the re-announcement happens at most once per
    ''' focus switch.
    ''' </summary>
    Public Overrides Sub ShowEditor()
        If _GotFocus Then
            If _Activated AndAlso FocusedNode IsNot Nothing Then
                Dim eventArgs As New ExplorerFocusChangingEventArgs() With {
                    .NewSelection = FocusedNode
                }
                OnExplorerFocusedNodeChanging(eventArgs)
                If Not eventArgs.Cancel Then
                    OnExplorerFocusedNodeChanged(New ExplorerSelectionChangedEventArgs() With {
                        .NewSelection = FocusedNode
                    })
                End If
            End If
            _GotFocus = False
        ElseIf _InMouseAction Then
            MyBase.ShowEditor()
        End If
        _Activated = False
    End Sub
    ''' <summary>
    ''' ShowEditor(True) bypasses all the flags and opens the editor directly; SelectAndEditNode
    ''' relies on this.
    ''' </summary>
    Public Overloads Sub ShowEditor(ByVal force As Boolean)
        If force Then
            MyBase.ShowEditor()
        Else
            ShowEditor()
        End If
    End Sub
    Public Function SelectAndEditNode(ByVal n As TreeListNode) As Boolean
        Return SelectAndEditNode(n, 0)
    End Function
    ''' <summary>
    ''' Focuses the node, gives the control focus, selects visible column i and forces the editor
    ''' open. Any exception, such as i lying outside the visible columns, makes it return False.
    ''' _nodeInEditor is assigned again at the end so the edited node stays bold after the focus
    ''' events.
    ''' </summary>
    Public Function SelectAndEditNode(ByVal n As TreeListNode, ByVal i As Integer) As Boolean
        Try
            FocusedNode = n
            Focus()
            FocusedColumn = VisibleColumns(i)
            ShowEditor(True)
            _nodeInEditor = n
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Goes through the FocusedNode setter, so listeners can veto clearing the focus.
    ''' </summary>
    Public Sub ClearSelection()
        FocusedNode = Nothing
        Refresh()
    End Sub
    ''' <summary>
    ''' Returns Nothing when this tree is already the active one. Otherwise it marks the focus as
    ''' coming from another explorer, which makes the next ShowEditor re-announce the focused node.
    ''' </summary>
    Private Function GetPreviousExplorer() As ExplorerTree
        If Me.Equals(ActiveExplorer) Then Return Nothing
        _Activated = True
        Return ActiveExplorer
    End Function
    ''' <summary>
    ''' Shows the context menu for the focused node 16 pixels in from the row's left edge, at its
    ''' vertical middle; for a row with Top 40 and Height 20, the point is at Y 50.
    ''' </summary>
    Private Sub OnAppsKey()
        If FocusedNode Is Nothing Then Return
        Dim rowInfo As DevExpress.XtraTreeList.ViewInfo.RowInfo = ViewInfo.RowsInfo(FocusedNode)
        MyMenu = New ExplorerNodeMenu(FocusedNode, GetAllowedActions(FocusedNode), GetAdditionalMenuEntries(FocusedNode))
        MyMenu.Show(New System.Drawing.Point(rowInfo.Bounds.Left + 16, rowInfo.Bounds.Top + CInt(rowInfo.Bounds.Height / 2)))
    End Sub
    ''' <summary>
    ''' Left collapses an expanded node, otherwise it moves focus to the parent; a collapsed root
    ''' node stays put.
    ''' </summary>
    Private Sub OnArrowLeftKey()
        If FocusedNode Is Nothing Then Return
        If FocusedNode.Expanded Then
            FocusedNode.Expanded = False
        ElseIf FocusedNode.ParentNode IsNot Nothing Then
            FocusedNode = FocusedNode.ParentNode
        End If
    End Sub
    ''' <summary>
    ''' Right expands a collapsed node that has children, or steps into the first child of an
    ''' expanded one; leaves do nothing.
    ''' </summary>
    Private Sub OnArrowRightKey()
        If FocusedNode Is Nothing Then Return
        If Not FocusedNode.HasChildren Then Return
        If FocusedNode.Expanded Then
            FocusedNode = FocusedNode.FirstNode
        Else
            FocusedNode.Expanded = True
        End If
    End Sub
    Private Overloads Sub Refresh(ByVal explorer As ExplorerTree)
        If explorer IsNot Nothing Then explorer.Refresh()
    End Sub
    ''' <summary>
    ''' Asks listeners through QueryActionAllowed; with no handler the result is None.
    ''' </summary>
    Private Function GetAllowedActions(ByVal node As TreeListNode) As NodeActions
        Dim args As New QueryActionAllowedEventArgs() With {
            .AffectedNode = node
        }
        OnQueryActionAllowed(args)
        Return args.AllowedActions
    End Function
    Private Function GetAdditionalMenuEntries(ByVal node As TreeListNode) As List(Of DXMenuItem)
        Return If(AdditionalMenuEntries Is Nothing, Nothing, AdditionalMenuEntries.Invoke(node))
    End Function
End Class
