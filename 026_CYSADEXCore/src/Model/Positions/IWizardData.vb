' Wizard-level data extending IData. It keeps a project dirty flag that callers reset, exposes its
' product data and print tables, and remaps sub-items through a Guid-to-Guid dictionary.
Imports System.Collections.Generic
Namespace Model.Positions
Public Interface IWizardData
    Inherits IData

    ReadOnly Property IsDirtyToProject() As Boolean

    Sub ResetIsDirtyToProject()

    ReadOnly Property HasPositionDataOnly() As Boolean

    ReadOnly Property WizardName() As String

    Function GetProductData() As IProductData

    Function GetPrintHeaderObject() As DataTable

    Function GetPrintDetailsObject() As List(Of DataTable)

    Sub SynchronizeWizardsSubItems(ByVal idsMappingDict As Dictionary(Of Guid, Guid))

End Interface
End Namespace
