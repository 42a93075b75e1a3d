''' <summary>
''' Read-only named technical value with its unit, type and type discriminator.
''' </summary>
Public Interface ITechnicalProperty
    ReadOnly Property Type As TechnicalPropertyType
    ReadOnly Property TypeDiscriminator As TechnicalPropertyTypeDiscriminator
    ReadOnly Property Name As String
    ReadOnly Property Val As Double
    ReadOnly Property Unit As String
End Interface
