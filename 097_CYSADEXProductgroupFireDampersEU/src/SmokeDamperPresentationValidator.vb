''' <summary>
''' Validates the grid values of the smoke extract damper EK-EU. Its series has no upstream
''' velocity limit in DamperPresentationValidator, so its values never get a star.
''' </summary>
Public Class SmokeDamperPresentationValidator
    Inherits DamperPresentationValidator

    Public Sub New(validationParameters As IValidationParameters)
        MyBase.New(validationParameters)
    End Sub

End Class
