' Builds a tree-list context menu for one or more explorer nodes. Each constructor stores the
' target nodes and lets InitMenu add entries based on the first node and the allowed action flags.
' Separators are placed between the entry groups. Before the menu shows, every caption is passed
' through the translating service. Collapse and expand act on the nodes directly. Every other
' entry raises ActionExecuted with all stored nodes and the matching action, and leaves the work
' to the handler.
Imports System.ComponentModel
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Menu
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

''' ----------------------------------------------------------------------------
''' <summary>
'''     A basic context menu used inside the <see cref="ExplorerTree" /> control.
''' </summary>
''' <remarks>
'''     Inherits the base DevExpress TreeListMenu and adds all standard operations
'''     <list type="bullet">
'''     <item>Collapse all</item>
'''     <item>Expand all</item>
'''     </list>
'''      additional entries may be added via the constructor. <see cref="ExplorerNodeMenu" />
''' </remarks>
''' ----------------------------------------------------------------------------
<ToolboxItem(False)>
Public Class ExplorerNodeMenu
    Inherits TreeListMenu

    Private WithEvents ctxCollapse As New DXMenuItem("Collapse all")
    Private WithEvents ctxExpand As New DXMenuItem("Expand all")
    Private WithEvents ctxCut As New DXMenuCheckItem("Cut") With {.Shortcut = Shortcut.CtrlX}
    Private WithEvents ctxCopy As New DXMenuCheckItem("Copy") With {.Shortcut = Shortcut.CtrlC}
    Private WithEvents ctxPaste As New DXMenuCheckItem("Paste") With {.Shortcut = Shortcut.CtrlV}
    Private WithEvents ctxDelete As New DXMenuCheckItem("Delete")

    Private WithEvents ctxCreateProject As New DXMenuCheckItem("Create project")
    Private WithEvents ctxCreateTestProject As New DXMenuCheckItem("Create test project")

    Private _Initializing As Boolean

    ''' <summary>
    ''' Raised for cut, copy, paste, delete and project creation; the menu does none of these
    ''' itself.
    ''' </summary>
    Public Event ActionExecuted As EventHandler(Of ExplorerTree.ActionExecutedEventArgs)
    Protected Sub OnActionExecuted(args As ExplorerTree.ActionExecutedEventArgs)
        RaiseEvent ActionExecuted(Me, args)
    End Sub

    <Obsolete("This property will be removed before release. Please do not use it in new code")>
    Public ReadOnly Property Node As TreeListNode
        Get
            ' Returns the first stored node, or Nothing if the list is empty.
            Return _Nodes.FirstOrDefault()
        End Get
    End Property

    ''' <summary>
    ''' The owning TreeList comes from the given node, which is also the only node the actions apply
    ''' to.
    ''' </summary>
    Public Sub New(node As TreeListNode, allowedActions As ExplorerTree.NodeActions, Optional additionalEntries As List(Of DXMenuItem) = Nothing)
        MyBase.New(node.TreeList)
        _Nodes = New List(Of TreeListNode) From {node}
        InitMenu(node, additionalEntries, allowedActions)
    End Sub

    Public Sub New(nodes As List(Of TreeListNode), allowedActions As ExplorerTree.NodeActions, Optional additionalEntries As List(Of DXMenuItem) = Nothing)
        ' First() throws InvalidOperationException on an empty list, so callers must pass at least
        ' one node. The caller's list is kept by reference, not copied.
        MyBase.New(nodes.First().TreeList)
        _Nodes = nodes
        InitMenu(nodes.First(), additionalEntries, allowedActions)
    End Sub

    ''' <summary>
    ''' The selection is copied with ToList, so later selection changes do not alter the nodes this
    ''' menu acts on.
    ''' </summary>
    Public Sub New(nodes As TreeListMultiSelection, allowedActions As ExplorerTree.NodeActions, Optional additionalEntries As List(Of DXMenuItem) = Nothing)
        MyBase.New(nodes.First().TreeList)
        _Nodes = nodes.ToList()
        InitMenu(nodes.First(), additionalEntries, allowedActions)
    End Sub

    ''' <summary>
    ''' Only the passed node, normally the first, decides whether Collapse and Expand appear.
    ''' aboveActionGroup records whether entries already precede the next group, so that group
    ''' starts with a separator. For example, a node with children, no extra entries and Cut plus
    ''' Copy allowed gives Collapse, Expand, a separator, Cut, Copy.
    ''' </summary>
    Private Sub InitMenu(node As TreeListNode, additionalEntries As List(Of DXMenuItem), allowedActions As ExplorerTree.NodeActions)
        _Initializing = True

        Dim aboveActionGroup As Boolean = False
        If node.HasChildren Then
            Items.Add(ctxCollapse)
            Items.Add(ctxExpand)
            aboveActionGroup = True
        End If
        If additionalEntries IsNot Nothing Then
            For Each additionalEntry As DXMenuItem In additionalEntries
                Items.Add(additionalEntry)
                ' Only the first additional entry gets a separator, and only when Collapse and
                ' Expand are above it.
                If additionalEntries.IndexOf(additionalEntry) = 0 Then additionalEntry.BeginGroup = aboveActionGroup
            Next
            ' Any non-null list, even an empty one, makes the first clipboard entry start a new
            ' group.
            aboveActionGroup = True
        End If

        ' This is a bit-flag test, so several actions can be allowed at once. Each clipboard entry
        ' clears the flag, keeping Cut, Copy and Paste in one group.
        If (allowedActions And ExplorerTree.NodeActions.Cut) = ExplorerTree.NodeActions.Cut Then
            ctxCut.Image = My.Resources.CutHS
            Items.Add(ctxCut)
            ctxCut.BeginGroup = aboveActionGroup
            aboveActionGroup = False
        End If
        If (allowedActions And ExplorerTree.NodeActions.Copy) = ExplorerTree.NodeActions.Copy Then
            ctxCopy.Image = My.Resources.CopyHS
            Items.Add(ctxCopy)
            ctxCopy.BeginGroup = aboveActionGroup
            aboveActionGroup = False
        End If
        If (allowedActions And ExplorerTree.NodeActions.Paste) = ExplorerTree.NodeActions.Paste Then
            ctxPaste.Image = My.Resources.PasteHS
            Items.Add(ctxPaste)
            ctxPaste.BeginGroup = aboveActionGroup
            aboveActionGroup = False
        End If
        If (allowedActions And ExplorerTree.NodeActions.Delete) = ExplorerTree.NodeActions.Delete Then
            ctxDelete.Image = My.Resources.DeleteHS
            Items.Add(ctxDelete)
            ' Delete always starts its own group, whatever precedes it.
            ctxDelete.BeginGroup = True
        End If

        ' And evaluates both sides, so the settings lookup runs even when CreateProject is not
        ' allowed. The entry shows only when the flag is set and debug features are enabled.
        If (allowedActions And ExplorerTree.NodeActions.CreateProject) = ExplorerTree.NodeActions.CreateProject And
            ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsGlobalData)(Nothing).AreDebugFeaturesEnabled Then
            ctxCreateProject.Image = My.Resources.CopyHS
            Items.Add(ctxCreateProject)
            ctxCreateProject.BeginGroup = True
        End If

        ' This entry ignores allowedActions and appears only if Ctrl, Alt and Shift are all held
        ' while the menu is built.
        If My.Computer.Keyboard.CtrlKeyDown AndAlso My.Computer.Keyboard.AltKeyDown AndAlso My.Computer.Keyboard.ShiftKeyDown Then
            ctxCreateTestProject.Image = My.Resources.CopyHS
            Items.Add(ctxCreateTestProject)
            ctxCreateTestProject.BeginGroup = True
        End If

        _Initializing = False
    End Sub

    ''' <summary>
    ''' Collapses depth first, so every descendant is collapsed before the node itself, not just the
    ''' top level.
    ''' </summary>
    Private Sub CollapseAllChildren(n As TreeListNode)
        For Each child In n.Nodes
            CollapseAllChildren(child)
        Next
        n.Expanded = False
    End Sub

    Private ReadOnly _Nodes As List(Of TreeListNode)

    ''' <summary>
    ''' Captions, including those of additional entries, are overwritten with their translation each
    ''' time the menu is about to open.
    ''' </summary>
    Private Sub ExplorerNodeMenu_BeforePopup(sender As Object, e As EventArgs) Handles Me.BeforePopup
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        For Each menuItem As DXMenuItem In Items
            menuItem.Caption = translatingService.Translate(menuItem.Caption)
        Next
        translatingService = Nothing
    End Sub

    Private Sub ctxCollapse_Click(sender As Object, e As EventArgs) Handles ctxCollapse.Click
        ' Applies to every stored node, not only the one that was clicked.
        _Nodes.ForEach(Sub(n As TreeListNode) CollapseAllChildren(n))
    End Sub

    Private Sub ctxExpand_Click(sender As Object, e As EventArgs) Handles ctxExpand.Click
        _Nodes.ForEach(Sub(n As TreeListNode) n.ExpandAll())
    End Sub

    Private Sub ctxCut_Click(sender As Object, e As EventArgs) Handles ctxCut.Click
        ' Passes the full node list, so handlers must cope with several nodes at once.
        OnActionExecuted(New ExplorerTree.ActionExecutedEventArgs(_Nodes, ExplorerTree.NodeActions.Cut))
    End Sub

    Private Sub ctxCopy_Click(sender As Object, e As EventArgs) Handles ctxCopy.Click
        OnActionExecuted(New ExplorerTree.ActionExecutedEventArgs(_Nodes, ExplorerTree.NodeActions.Copy))
    End Sub

    Private Sub ctxPaste_Click(sender As Object, e As EventArgs) Handles ctxPaste.Click
        OnActionExecuted(New ExplorerTree.ActionExecutedEventArgs(_Nodes, ExplorerTree.NodeActions.Paste))
    End Sub
    Private Sub ctxDelete_Click(sender As Object, e As EventArgs) Handles ctxDelete.Click
        OnActionExecuted(New ExplorerTree.ActionExecutedEventArgs(_Nodes, ExplorerTree.NodeActions.Delete))
    End Sub

    Private Sub ctxCreateProject_Click(sender As Object, e As EventArgs) Handles ctxCreateProject.Click
        OnActionExecuted(New ExplorerTree.ActionExecutedEventArgs(_Nodes, ExplorerTree.NodeActions.CreateProject))
    End Sub

    Private Sub ctxCreateTestProject_Click(sender As Object, e As EventArgs) Handles ctxCreateTestProject.Click
        ' Raised only when the entry was added during construction through the three-key check.
        OnActionExecuted(New ExplorerTree.ActionExecutedEventArgs(_Nodes, ExplorerTree.NodeActions.CreateTestProject))
    End Sub

End Class
