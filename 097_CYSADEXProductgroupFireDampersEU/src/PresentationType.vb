''' <summary>
''' Selects which technical value a presentation validator reads and checks.
''' </summary>
Public Enum PresentationType
    VolumeFlow
    UpstreamVelocity
    Weight
    PressureDrop
    SoundPowerLevel
    EffectiveFreeProfile
End Enum
