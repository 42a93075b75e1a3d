''' <summary>
''' None is 0, and Copper and Steel carry the explicit values 1 and 6.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilHeaderMaterial
    None = 0
    Copper = 1
    Steel = 6
End Enum
