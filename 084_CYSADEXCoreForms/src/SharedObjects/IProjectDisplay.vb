Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Extensions

Namespace SharedObjects
''' <summary>
''' The nested enums are referenced as IProjectDisplay.ViewMode and
''' IProjectDisplay.InsertableItemType.
''' </summary>
Public Interface IProjectDisplay

    Event PartListCalled As Action(Of Boolean, String)

    Enum ViewMode
        TreeView
        GridView
    End Enum

    Enum InsertableItemType
        Product
        Classification
        Container
    End Enum

End Interface
End Namespace
