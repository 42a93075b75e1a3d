' Control description holding a type, a title and a definition, which can also be set from an XML
' definition string.
Imports CYSADEX.Core.Model
Namespace UI
Public Interface IControlInfo

    Property ControlType() As String

    Property Title() As String

    Property Definition() As ControlDefinition.ControlInfoDefinition

    Sub SetControlDefinition(xmlDefinition As String)

End Interface
End Namespace
