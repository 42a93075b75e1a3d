''' <summary>
''' Read-only drawing data for a product: dimensions, size, material, and the Blatt and VDI110 file
''' names. It also holds a string-to-integer accessories dictionary, an InitAccessories method that
''' takes product data as Object, and a settable DimensioningArguments string.
''' </summary>
Public Interface IVDIData
    ReadOnly Property Height As Double
    ReadOnly Property Width As Double
    ReadOnly Property Depth As Double
    ReadOnly Property Length As Double
    ReadOnly Property Diameter As Double
    ReadOnly Property Size As String
    ReadOnly Property Material As String
    ReadOnly Property Blatt800 As String
    ReadOnly Property Blatt110_Farbe2 As String
    ReadOnly Property Blatt110_Farbe3 As String
    ReadOnly Property Blatt110_FullFilename As String
    ReadOnly Property Blatt110_Filename As String
    ReadOnly Property VDI110Filename As String
    ReadOnly Property Accessories As Dictionary(Of String, Integer)
    Property DimensioningArguments As String
    Sub InitAccessories(productData As Object)
End Interface
