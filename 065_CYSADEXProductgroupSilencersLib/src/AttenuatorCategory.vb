''' <summary>
''' Only three distinct values exist: SplitterAttenuator 0, CircularAttenuator 1, DASagreed 2. Every
''' other member is an alias of 0 or 1, so aliases compare equal to their targets.
''' </summary>
Public Enum AttenuatorCategory
    SplitterAttenuator
    CircularAttenuator
    DASagreed
    Splitter = SplitterAttenuator
    Normal = SplitterAttenuator
    DAS = SplitterAttenuator
    Circular = CircularAttenuator
    Dissipative = SplitterAttenuator
    SplitterSilencer = SplitterAttenuator
    Rectangular = SplitterAttenuator
    Square = SplitterAttenuator
    CircularSilencer = CircularAttenuator
    Sound = SplitterAttenuator
    Sound_Heat = CircularAttenuator
    Resonator = SplitterAttenuator
End Enum
