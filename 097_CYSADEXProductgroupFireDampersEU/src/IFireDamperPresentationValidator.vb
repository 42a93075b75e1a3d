''' <summary>
''' Interface validation methods for fire dampers EU technical data grid presentation.
''' </summary>
''' <remarks></remarks>
Public Interface IFireDamperPresentationValidator
    ''' <summary>
    ''' Returns collection of warning messages for specified technical data and presentation.
    ''' </summary>
    ''' <param name="technicalData"></param>
    ''' <param name="presentationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetWarningsMessages(ByVal technicalData As IFireDamperTechnicalData, ByVal presentationType As PresentationType) As IEnumerable(Of String)

    ''' <summary>
    ''' Returns technical data value for specified data and presentation after validation.
    ''' </summary>
    ''' <param name="technicalData"></param>
    ''' <param name="presentationsType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetValidatedValue(ByVal technicalData As IFireDamperTechnicalData, ByVal presentationsType As PresentationType) As String

    ''' <summary>
    ''' Returns technical data value without validation.
    ''' </summary>
    ''' <param name="technicalData"></param>
    ''' <param name="presentationsType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetUnvalidatedValue(ByVal technicalData As IFireDamperTechnicalData, ByVal presentationsType As PresentationType) As String

    ''' <summary>
    ''' Initializes validator with necessary parameters.
    ''' </summary>
    ''' <param name="validationParameters"></param>
    ''' <remarks></remarks>
    Sub Init(ByVal validationParameters As IValidationParameters)

End Interface
