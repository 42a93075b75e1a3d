''' <summary>
''' Defines the built-in default SettingsDataSet for each jalousie series. These are the sets
''' SettingsData falls back on when a series is missing after deserialization.
''' </summary>
Public Class SettingsValues

	''' <summary>
	''' A new dictionary and new set objects are built on every read. Callers can change what they
	''' receive without affecting later reads or other callers.
	''' </summary>
	Public Shared ReadOnly Property DefaultSettingsSets As IDictionary(Of eJalousieSeries, SettingsDataSet)
		Get
			' There are fourteen entries, and all eight series that SettingsData fills in are
			' among them, so its lookup finds a key for each. Every set uses 0 to 60 for pressure
			' drop and for sound power level. Every set uses 0 to Double.MaxValue for volume flow,
			' so that range has no effective upper bound. The upstream velocity maximum varies by
			' group: 5.0 for JZ_ST, JZ_AL, JZ_LUFTDICHT and JZ_LUFTDICHT_ALU, 10.0 for WG, WGK and
			' WGF, 8.0 for the JZ 2014 variants, and 2.5 for NL_2014. The WG series use a default
			' of 1.2, and every other series uses 1.1940298507462688. Each key may appear only
			' once, because the initializer adds entries one by one and a repeated key throws.
			Return New Dictionary(Of eJalousieSeries, SettingsDataSet) From {
				{eJalousieSeries.JZ_ST, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 5.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_AL, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 5.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_LUFTDICHT, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 5.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_LUFTDICHT_ALU, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 5.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.WG, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 10.0, .UpstreamVelocityDef = 1.2, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.WGK, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 10.0, .UpstreamVelocityDef = 1.2, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 8.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.WGF, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 10.0, .UpstreamVelocityDef = 1.2, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_AL_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 8.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_LL_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 8.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_HL_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 8.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_LL_AL_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 8.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.JZ_HL_AL_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 8.0, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}},
				{eJalousieSeries.NL_2014, New SettingsDataSet With {.UpstreamVelocityMin = 0.0, .UpstreamVelocityMax = 2.5, .UpstreamVelocityDef = 1.1940298507462688, .PressureDropMin = 0.0, .PressureDropMax = 60.0,
				 .SoundPowerLevelMin = 0.0, .SoundPowerLevelMax = 60.0, .VolumeFlowMin = 0.0, .VolumeFlowMax = System.Double.MaxValue}}
			}
		End Get
	End Property

End Class
