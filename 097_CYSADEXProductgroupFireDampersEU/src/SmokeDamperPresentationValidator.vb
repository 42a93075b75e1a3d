''' <summary>
''' Validates the grid values of the smoke extract damper EK-EU. Its series has no upstream
''' velocity limit in DamperPresentationValidator, so its values never get a star.
''' </summary>
Public Class SmokeDamperPresentationValidator
    Inherits DamperPresentationValidator

    Public Sub New(validationParameters As IValidationParameters)
        MyBase.New(validationParameters)
    End Sub

    Public Overrides Function GetValidatedValue(technicalData As IFireDamperTechnicalData, presentationType As PresentationType) As String
        Return getValueWithinLimits(technicalData, presentationType)
    End Function

End Class
