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
    [InsulationLossOctave0063]
    [InsulationLossOctave0125]
    [InsulationLossOctave0250]
    [InsulationLossOctave0500]
    [InsulationLossOctave1000]
    [InsulationLossOctave2000]
    [InsulationLossOctave4000]
    [InsulationLossOctave8000]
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
    SoundPower = SoundPowerLevel

End Enum

''' <summary>
''' Default is 0, so an unset discriminator means no variant condition.
''' </summary>
Public Enum TechnicalPropertyTypeDiscriminator
    [Default] = 0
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
    General = [Default]
End Enum
