''' <summary>
''' SplitterAttenuator is 0 and CircularAttenuator 1; append new members to keep these.
''' </summary>
Public Enum AttenuatorCategory
    SplitterAttenuator
    CircularAttenuator
End Enum
