' Read-only specification content exposed as six pairs of title and text strings, covering
' accessories, description, finish, materials, variants and control components.
Namespace SpecificationText
    Public Interface ISpecification
        ''' <summary>
        ''' Each section is a Text property paired with a matching Title property, so a new section
        ''' needs both members.
        ''' </summary>
        ReadOnly Property AccessoriesText As String
        ReadOnly Property AccessoriesTitle As String
        ReadOnly Property DescriptionText As String
        ReadOnly Property DescriptionTitle As String
        ReadOnly Property FinishText As String
        ReadOnly Property FinishTitle As String
        ReadOnly Property MaterialsText As String
        ReadOnly Property MaterialsTitle As String
        ReadOnly Property VariantsText As String
        ReadOnly Property VariantsTitle As String
        ReadOnly Property ControlComponentText As String
        ReadOnly Property ControlComponentTitle As String
    End Interface
End Namespace
