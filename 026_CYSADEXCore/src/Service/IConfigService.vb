' Service contract that derives an OptionUnit from a presentation string.
Imports CYSADEX.Core.Model.Enumeration

Namespace Service
Public Interface IConfigService
    Function GetUnitFromPresentation(ByVal presentation As String) As OptionUnit
End Interface
End Namespace
