''' <summary>
''' Per-series limits for upstream velocity, pressure drop, sound power level and volume flow, plus
''' a default upstream velocity. SettingsData copies these sets by a data-contract
''' serialize-and-read round trip, so only members marked DataMember are carried into a copy.
''' </summary>
<Serializable> _
<System.Runtime.Serialization.DataContract()>
Public Class SettingsDataSet

    <System.Runtime.Serialization.DataMember()>
    Public Property UpstreamVelocityMin As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property UpstreamVelocityMax As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property UpstreamVelocityDef As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property PressureDropMin As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property PressureDropMax As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property SoundPowerLevelMin As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property SoundPowerLevelMax As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property VolumeFlowMin As Double

    <System.Runtime.Serialization.DataMember()>
    Public Property VolumeFlowMax As Double

End Class
