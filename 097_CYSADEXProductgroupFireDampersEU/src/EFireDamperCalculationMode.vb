''' <summary>
''' Whether calculations start from a volume flow or from an upstream velocity.
''' </summary>
Public Enum EFireDamperCalculationMode
    BY_VOLUMEFLOW
    BY_UPSTREAM_VELOCITY
End Enum
