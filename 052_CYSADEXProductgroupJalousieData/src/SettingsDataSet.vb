' Stores the per-series limits and defaults as serializable numeric properties. There is a minimum
' and maximum for upstream velocity, pressure drop, sound power level and volume flow, plus a
' default upstream velocity.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class SettingsDataSet
	<DataMember()>
	Public Property UpstreamVelocityMin As Double

	<DataMember()>
	Public Property UpstreamVelocityMax As Double

	<DataMember()>
	Public Property UpstreamVelocityDef As Double

	<DataMember()>
	Public Property PressureDropMin As Double

	<DataMember()>
	Public Property PressureDropMax As Double

	<DataMember()>
	Public Property SoundPowerLevelMin As Double

	<DataMember()>
	Public Property SoundPowerLevelMax As Double

	<DataMember()>
	Public Property VolumeFlowMin As Double

	<DataMember()>
	Public Property VolumeFlowMax As Double

End Class
