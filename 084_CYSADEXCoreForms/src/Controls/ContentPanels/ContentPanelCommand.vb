Namespace Controls.ContentPanels
''' <summary>
''' AddToProject is value 0 and so the default command.
''' </summary>
Public Enum ContentPanelCommand
    AddToProject
    UpdatePosition
    RevertPosition
    ReplacePosition
    ExportToClient
    Undo
    Redo
End Enum
End Namespace
