Imports CYSADEX.Services.DataContracts

''' <summary>
''' An order code request that also carries the presentation of the code to validate.
''' </summary>
Public Class OrdercodeValidationRequest
    Inherits OrdercodeRequest

    Public Property Presentation As String
End Class
