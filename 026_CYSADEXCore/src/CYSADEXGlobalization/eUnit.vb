' Lists the unit kinds as Integer values, followed by alternative names that each reuse the value
' of a member above instead of adding a new one. Since an alias equals its target, comparing,
' storing or switching on an eUnit cannot tell the two apart. A name parsed from text yields the
' target's number.
Namespace CYSADEXGlobalization
''' <summary>
''' None is fixed at -1, so the implicit numbering starts at 0 with AirVolumeflowRoom and
''' AirPressureDrop is 5. Inserting a member shifts every later value.
''' </summary>
Public Enum eUnit
    None = -1
    AirVolumeflowRoom
    AirVolumeflowDiffuser
    AirVolumeflowSlot
    WaterVolumeflow
    AirChangeRate
    AirPressureDrop
    WaterPressureDrop
    TemperatureRelativ
    TemperatureAbsolute
    Power
    DistanceMeter
    DistanceMilliMeter
    AirVelocity
    WaterVelocity
    SoundPowerLevel
    Number
    CoolLoad
    Angle
    Area
    FireDampersVolumeFlow
    FireDampersUpstreamVelocity
    Weight
    TemplateVolumeFlow
    Dewpoint
    Volume
    RasterUnit
    AngleDiscrete
    SpecificVolumeFlow
    AirDensity
    Decibel
    LWNC
    Percent
    DistanceMMPrecision1
    DistanceMilliMeterIncPrec
    Voltage
    Current
    Torque
    DuctVelocity
    Currency
    ''' <summary>
    ''' AirPressureDropLabControl, at 39, is the last member numbered implicitly; every name below
    ''' copies an existing value.
    ''' </summary>
    AirPressureDropLabControl
    pressure = AirPressureDrop
    PressureLossesPa = AirPressureDrop
    resmMeterPerSecond = AirVelocity
    Velocity = AirVelocity
    VelocityMs = AirVelocity
    volumeflow = AirVolumeflowDiffuser
    airflow = AirVolumeflowDiffuser
    VolumeflowM3_h = AirVolumeflowDiffuser
    acousticLevel = SoundPowerLevel
    NoiseLevel = SoundPowerLevel
    NoiseDecibelDb = SoundPowerLevel
    temperature = TemperatureRelativ
    resmDeltaTemperatureL = TemperatureAbsolute
    distanceMM = DistanceMilliMeter
    resmSquareCentimeter = Area
    resmInduction = Number
    WeightKg = Weight
    Grad = Angle
    _dB = SoundPowerLevel
    _Pa = AirPressureDrop
    _m_per_s = AirVelocity
    _m3_per_h = AirVolumeflowDiffuser
    CubicMeterPerHour = AirVolumeflowDiffuser
    PressureDrop = AirPressureDrop
    DecibelB = Decibel
    PressureLoss = AirPressureDrop
    ''' <summary>
    ''' Frequency takes SoundPowerLevel's value 14, the same value as NoiseLevel and _dB.
    ''' </summary>
    Frequency = SoundPowerLevel
    AirVolumeFlow = AirVolumeflowDiffuser
    AirFlowDensity = AirVelocity
    SoundPower = SoundPowerLevel
    TemperatureDiff = TemperatureAbsolute
    kg = Weight
    Pa = AirPressureDrop
    m2 = Area
    ''' <summary>
    ''' A new member written without '=' after newton_meter would take Torque's 36 plus one, which
    ''' is 37, and would collide with DuctVelocity.
    ''' </summary>
    newton_meter = Torque
End Enum
End Namespace
