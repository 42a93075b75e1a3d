''' <summary>
''' Mounting choice; only FlushMounted sets IsFlushMounted, and every other value clears it.
''' </summary>
Public Enum MountingType
    Undefined = 0
    FlushMounted = 1
    FreelySuspended = 2
End Enum
