''' <summary>
''' Settable min/max limits for upstream velocity, pressure drop, sound power and volume flow, plus
''' two read-only spring return actuator flags.
''' </summary>
Public Interface IValidationParameters

    Property UpstreamVelocityMin As Double
    Property UpstreamVelocityMax As Double

    Property PressureDropMin As Double
    Property PressureDropMax As Double

    Property SoundPowerMin As Double
    Property SoundPowerMax As Double

    Property VolumeflowMin As Double
    Property VolumeflowMax As Double

    ReadOnly Property HasSpringReturnActuator As Boolean
    ReadOnly Property HasSpringReturnActuatorSchischek As Boolean

End Interface
