' Enumerations that label technical data, with no methods or shared state. TextSectionList and
' TextSectionEnum select text sections for a list. TechnicalPropertyType numbers measured
' quantities, including octave-band sound blocks, and gives many alternative names for the same
' values. TechnicalPropertyTypeDiscriminator qualifies a property with an operating condition or
' measuring point. Alias members hold no slot of their own, so several names can parse to one
' stored number.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Data

''' <summary>
''' None is 0 and is the default.
''' </summary>
<CLSCompliant(True)>
Public Enum TextSectionList
    None
    AlphabeticSingle
    NumericSingle
    AlphabeticAll
    NumericAll
End Enum

''' <summary>
''' None comes first with no explicit value, so it is 0, the value of an unassigned TextSectionEnum
''' field.
''' </summary>
<CLSCompliant(True)>
Public Enum TextSectionEnum
    None
    Information
    Description
    Material
    TabInfo
    ControlComponent
    ReportText
    Variants
    MoreDetails
End Enum


''' <summary>
''' Serializable, with implicit values counted from Undefined = 0. Inserting a member shifts every
''' later number and changes stored numeric values.
''' </summary>
<[Serializable](), DataContract>
Public Enum TechnicalPropertyType
    [Undefined] = 0
    ''' <summary>
    ''' Values run on from 0: Volumeflow is 1, PressureDrop 3, SoundPowerLevel 4, the plain octave
    ''' block 5 to 12, and GeneratedSoundPowerLevel 13.
    ''' </summary>
    [Volumeflow]
    [UpstreamVelocity]
    [PressureDrop]
    [SoundPowerLevel]
    ''' <summary>
    ''' The octave bands run from 63 Hz to 8000 Hz in ascending order. The generated, radiated and
    ''' insulation-loss blocks repeat that order.
    ''' </summary>
    [Octave0063]
    [Octave0125]
    [Octave0250]
    [Octave0500]
    [Octave1000]
    [Octave2000]
    [Octave4000]
    [Octave8000]
    [GeneratedSoundPowerLevel]
    [GeneratedOctave0063]
    [GeneratedOctave0125]
    [GeneratedOctave0250]
    [GeneratedOctave0500]
    [GeneratedOctave1000]
    [GeneratedOctave2000]
    [GeneratedOctave4000]
    [GeneratedOctave8000]
    [RadiatedSoundPowerLevel]
    [RadiatedOctave0063]
    [RadiatedOctave0125]
    [RadiatedOctave0250]
    [RadiatedOctave0500]
    [RadiatedOctave1000]
    [RadiatedOctave2000]
    [RadiatedOctave4000]
    [RadiatedOctave8000]
    ''' <summary>
    ''' The insulation-loss block has no leading total member, so it runs 31 to 38, directly after
    ''' RadiatedOctave8000 at 30.
    ''' </summary>
    [InsulationLossOctave0063]
    [InsulationLossOctave0125]
    [InsulationLossOctave0250]
    [InsulationLossOctave0500]
    [InsulationLossOctave1000]
    [InsulationLossOctave2000]
    [InsulationLossOctave4000]
    [InsulationLossOctave8000]
    ''' <summary>
    ''' Weight is 39, SoundPressureAFilter 50, its octave bands 51 to 58, and AttenuationOctave 59,
    ''' the highest distinct value.
    ''' </summary>
    [Weight]
    [Zeta]
    [VolumeflowMin]
    [VolumeflowMax]
    [StaticDifferentialPressureMin]
    [Temperature]
    [FrontFaceVelocity]
    [CoreVelocity]
    [EffectiveCrossSection]
    [PressureDropDifferenceHeatRecovery]
    [PowerConsumption]
    [SoundPressureAFilter]
    [SoundPressureOctave63Hz]
    [SoundPressureOctave125Hz]
    [SoundPressureOctave250Hz]
    [SoundPressureOctave500Hz]
    [SoundPressureOctave1kHz]
    [SoundPressureOctave2kHz]
    [SoundPressureOctave4kHz]
    [SoundPressureOctave8kHz]
    [AttenuationOctave]
    ''' <summary>
    ''' From here on every member copies an earlier value and takes no new number. For example,
    ''' Flow, Real and Value all equal Volumeflow, which is 1. When several names share a value,
    ''' Enum.ToString does not guarantee which name it returns.
    ''' </summary>
    SoundPower = SoundPowerLevel
    Upstream = UpstreamVelocity
    Flow = Volumeflow
    MaximumVolumeFlow = VolumeflowMax
    PressureLoss = PressureDrop

    Real = Volumeflow
    DifferentialPressure = PressureDrop
    DeltaP = PressureDrop
    GeneratedLw = GeneratedSoundPowerLevel
    RadiatedLw = RadiatedSoundPowerLevel
    LpA = SoundPressureAFilter
    ''' <summary>
    ''' The GeneratedLwOctave1 to 8 names resolve to the plain octave block (5 to 12), not to
    ''' GeneratedOctave0063 to 8000 (14 to 21).
    ''' </summary>
    GeneratedLwOctave1 = Octave0063
    GeneratedLwOctave2 = Octave0125
    GeneratedLwOctave3 = Octave0250
    GeneratedLwOctave4 = Octave0500
    GeneratedLwOctave5 = Octave1000
    GeneratedLwOctave6 = Octave2000
    GeneratedLwOctave7 = Octave4000
    GeneratedLwOctave8 = Octave8000
    LpAOctave1 = SoundPressureOctave63Hz
    LpAOctave2 = SoundPressureOctave125Hz
    LpAOctave3 = SoundPressureOctave250Hz
    LpAOctave4 = SoundPressureOctave500Hz
    LpAOctave5 = SoundPressureOctave1kHz
    LpAOctave6 = SoundPressureOctave2kHz
    LpAOctave7 = SoundPressureOctave4kHz
    LpAOctave8 = SoundPressureOctave8kHz
    ''' <summary>
    ''' InsertionLoss names share the values of the InsulationLoss block, 31 to 38.
    ''' </summary>
    InsertionLoss_Octave63Hz = InsulationLossOctave0063
    InsertionLoss_Octave125Hz = InsulationLossOctave0125
    InsertionLoss_Octave250Hz = InsulationLossOctave0250
    InsertionLoss_Octave500Hz = InsulationLossOctave0500
    InsertionLoss_Octave1000Hz = InsulationLossOctave1000
    InsertionLoss_Octave2000Hz = InsulationLossOctave2000
    InsertionLoss_Octave4000Hz = InsulationLossOctave4000
    InsertionLoss_Octave8000Hz = InsulationLossOctave8000
    ''' <summary>
    ''' Each of these resolves to PressureDrop (3), Volumeflow (1) or SoundPowerLevel (4).
    ''' </summary>
    AirPressureDrop = PressureDrop
    SoundPowerLevelLWA = SoundPowerLevel
    Value = Volumeflow
    Pressure = PressureDrop
    SystemPressuredrop = PressureDrop
    SOUND = SoundPowerLevel
End Enum

''' <summary>
''' Default is 0, so an unset discriminator means no variant condition.
''' </summary>
Public Enum TechnicalPropertyTypeDiscriminator
    [Default] = 0
    ''' <summary>
    ''' Numbers count up from Default, so Open_0_degree is 1 and ElementChange2 is 28.
    ''' </summary>
    Open_0_degree
    HalfOpen_45_degree
    Closed_90_degree
    DamperBladePosition_0_percent
    DamperBladePosition_25_percent
    DamperBladePosition_50_percent
    DamperBladePosition_75_percent
    DamperBladePosition_100_percent
    Cooling
    Heating
    Generated
    Radiated
    InsulationLoss
    AxialCooling
    AxialHeating
    BranchCooling
    BranchHeating
    PacketRobur
    Robur
    Robur2
    FanOutlet
    FanSuction
    FanMantle
    Duct1
    Duct2
    Component
    ElementChange1
    ElementChange2
    ''' <summary>
    ''' These names all equal Default (0). InsertionLoss equals InsulationLoss (13).
    ''' </summary>
    General = [Default]
    Volumeflow = [Default]
    AirSide = [Default]
    None = [Default]
    all = [Default]
    InsertionLoss = InsulationLoss
    Auto = [Default]
    Normal = [Default]
End Enum
