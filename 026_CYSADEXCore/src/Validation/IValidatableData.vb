Namespace Validation
''' <summary>
''' If implemented by the data then it can be validated.
''' </summary>
Public Interface IValidatableData
    ReadOnly Property IsValid() As Boolean
    ReadOnly Property IsImmediateSolutionRequired() As Boolean
    ReadOnly Property Validations() As ValidationCollection
    ''' <summary>
    ''' IsValid and Validations are read-only, so this is the only member that clears them.
    ''' </summary>
    Sub ResetValidations()
End Interface
End Namespace
