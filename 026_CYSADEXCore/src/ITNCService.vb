''' <summary>
''' Service line record: type, name, signature, descriptions, price, factor, quantity and offset.
''' </summary>
Public Interface ITNCService
    Property Type As String
    Property Name As String
    Property Signature As String
    Property Description As String
    Property AdditionalDescription As String
    Property Price As Double
    Property Factor As Double
    Property Quantity As Integer
    Property Offset As Integer
End Interface
