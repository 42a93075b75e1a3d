''' <summary>
''' Validates the grid values of the fire damper series FK-EU, FKR-EU, FKS-EU, FKRS-EU and the air
''' transfer damper against the limits that DamperPresentationValidator holds for them.
''' </summary>
Public Class FireDamperPresentationValidator
    Inherits DamperPresentationValidator

    Public Sub New(validationParameters As IValidationParameters)
        MyBase.New(validationParameters)
    End Sub

End Class
