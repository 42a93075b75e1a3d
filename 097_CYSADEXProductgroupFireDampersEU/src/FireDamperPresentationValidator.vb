''' <summary>
''' Validates the grid values of the fire damper series FK-EU, FKR-EU, FKS-EU, FKRS-EU and the air
''' transfer damper against the limits that DamperPresentationValidator holds for them.
''' </summary>
Public Class FireDamperPresentationValidator
    Inherits DamperPresentationValidator

    Public Sub New(validationParameters As IValidationParameters)
        MyBase.New(validationParameters)
    End Sub

    ''' <summary>
    ''' The value within its limits; a star follows it where the upstream velocity is above what
    ''' the attachment allows (the warning messages of the cell say which).
    ''' </summary>
    Public Overrides Function GetValidatedValue(technicalData As IFireDamperTechnicalData, presentationType As PresentationType) As String
        Dim value = getValueWithinLimits(technicalData, presentationType)
        If technicalData.Context <> TechnicalContext.Standard Then Return value
        If _ValidationParameters.HasSpringReturnActuatorSchischek Then Return value & getStarPresentationValueWithActuatorOfTypeSchichek(technicalData)
        If _ValidationParameters.HasSpringReturnActuator Then Return value & getStarPresentationValueWithActuator(technicalData)
        Return value & getStarPresentationValueWithoutActuator(technicalData)
    End Function

End Class
