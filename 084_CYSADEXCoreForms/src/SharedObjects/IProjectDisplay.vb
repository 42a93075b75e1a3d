' Declares what shared code can do with a project display: reach its DevExpress tree list of
' project items and the item being edited, insert, replace, revert and paste nodes, print, and
' export. Nodes can be reached directly or by Guid, and the two nested enums select item kinds and
' view layouts.
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions

Namespace SharedObjects
''' <summary>
''' The nested enums are referenced as IProjectDisplay.ViewMode and
''' IProjectDisplay.InsertableItemType.
''' </summary>
Public Interface IProjectDisplay

    ''' <summary>
    ''' Handlers get a Boolean and then a String, following the Action delegate type.
    ''' </summary>
    Event PartListCalled As Action(Of Boolean, String)

    Property DataInEditor As IData
    Property DataSource As ProjectItem
    Property FocusedNode As DevExpress.XtraTreeList.Nodes.TreeListNode
    ReadOnly Property FocusedItem As AbstractItem
    ReadOnly Property SelectedItem As AbstractItem
    ReadOnly Property TreeList As ExplorerTree
    Function GetNodeById(id As Guid) As DevExpress.XtraTreeList.Nodes.TreeListNode
    Function GetTreeList() As DevExpress.XtraTreeList.TreeList
    Function InsertNewItem(type As InsertableItemType, Optional data As IData = Nothing) As DevExpress.XtraTreeList.Nodes.TreeListNode
    ''' <summary>
    ''' Unlike the shorter overload, the caller names the parent node and can pass a title or turn
    ''' off refreshing.
    ''' </summary>
    Function InsertNewItem(parentNode As DevExpress.XtraTreeList.Nodes.TreeListNode, type As InsertableItemType, Optional data As IData = Nothing, Optional title As String = Nothing, Optional toRefresh As Boolean = True) As DevExpress.XtraTreeList.Nodes.TreeListNode
    Function InsertClassification() As DevExpress.XtraTreeList.Nodes.TreeListNode
    Sub InsertFreePosition()
    Sub PasteNode(node As DevExpress.XtraTreeList.Nodes.TreeListNode)
    Sub Print(selectedItems As List(Of AbstractItem), printAllOptions As PrintOptions)
    Sub Print(rootData As AbstractItem, printOptions As PrintOptions, printAllOptions As PrintOptions)
    Sub ReplaceItem(target As DevExpress.XtraTreeList.Nodes.TreeListNode, type As InsertableItemType, Optional data As IData = Nothing)
    Sub ReplaceItem(type As InsertableItemType, Optional data As IData = Nothing)
    Sub ReplaceItem(subItemData As IProductData)
    Sub ReplaceWizardItem(wizardData As IWizardData)
    Sub RevertItem(type As InsertableItemType, Optional data As IData = Nothing)
    Sub Export(exportFile As IO.FileInfo)
    Sub ExportSystemFile(exportFile As IO.FileInfo)

    Enum ViewMode
        TreeView
        GridView
        ''' <summary>
        ''' This member is set explicitly to 3, so no member has the value 2, ListView is 4 and
        ''' ProductGroupSelection is 5.
        ''' </summary>
        FullProject = 3
        ListView
        ProductGroupSelection
        ' The names the view switch uses for the tree and the grid.
        TreeStructure = TreeView
        ''' <summary>
        ''' TreeStructure and DataGrid share the values 0 and 1 with TreeView and GridView, so they
        ''' compare equal, and converting those values to text may give either name.
        ''' </summary>
        DataGrid = GridView
    End Enum

    ''' <summary>
    ''' The members take the values 0 through 7 in declaration order, so reordering them changes
    ''' their numbers.
    ''' </summary>
    Enum InsertableItemType
        Product
        Classification
        Container
        Group
        Position
        ProductItem
        Wizard
        WizardItem
    End Enum

End Interface
End Namespace
