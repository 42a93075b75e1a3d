' Commands a content panel can issue; the last five names are aliases sharing earlier values, so
' Save equals UpdatePosition.
Namespace Controls.ContentPanels
Public Enum ContentPanelCommand
    AddToProject
    UpdatePosition
    RevertPosition
    ReplacePosition
    ExportToClient
    Undo
    Redo
    Add = AddToProject
    Save = UpdatePosition
    Selection = ReplacePosition
    NewPosition = RevertPosition
    Print = ExportToClient
End Enum
End Namespace
