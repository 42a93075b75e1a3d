''' <summary>
''' Availability state of technical data; EkEuTechnicalData always reports Standard.
''' </summary>
Public Enum TechnicalContext
    Standard
    Empty
    NotAvailable
End Enum
