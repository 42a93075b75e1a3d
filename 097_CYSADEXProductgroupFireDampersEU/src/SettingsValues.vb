''' <summary>
''' Supplies the default value ranges for fire damper settings, with one SettingsDataSet per
''' eFireDampersSerie giving minimum, maximum and sometimes default values for upstream velocity,
''' pressure drop, sound power level and volume flow. The ranges sit in one shared private
''' dictionary, built by a collection initializer when the class is first used. The class holds no
''' instance state, and there is no required call order. Callers reach the data only through
''' DefaultSettingsSets, which hands out a newly built dictionary on each read, so the stored one is
''' never given out. If an edit to the initializer adds the same series twice, Dictionary.Add throws
''' inside the shared initializer, and the first use of the class then fails with a
''' TypeInitializationException.
''' </summary>
Public Class SettingsValues

    ''' <summary>
    ''' Every member of SettingsDataHelper.ActiveSeries must have an entry here, or loading settings
    ''' fails with a missing key. Pressure drop and sound power level are 0 to 60 for every series,
    ''' and every velocity minimum is 0. The EK group (EK_EU, EK2_EU, EKA2_EU, EK_JZ) uses default
    ''' velocity 1.5434 and volume flow 139 to 9722. EK_JZ alone allows velocity up to 12, the
    ''' others up to 10. FK_EU, FK2_EU, FKA2_EU and FK_EU_Airtransfer allow velocity up to 12 with
    ''' default 5 and volume flow 139 to 9722.2222. FK2_DV has the same volume flow but a velocity
    ''' maximum of 10. FKR_EU keeps velocity 12 and default 5 but narrows volume flow to 55.5555 to
    ''' 4166.6666. FKRS_EU, FV_EU, FVZ_K30 and FKRS_EU_Airtransfer share velocity maximum 10,
    ''' default 5 and volume flow 14 to 416.6666. FKS_EU has velocity maximum 10, default 2 and
    ''' volume flow 27.7777 to 2083.3333. KA_EU and KU_K30 allow velocity only up to 4 with default
    ''' 2 and volume flow 27.7777 to 480. Keep each default between its minimum and maximum when
    ''' editing.
    ''' </summary>
    Private Shared _DefaultSettingsSets As System.Collections.Generic.IDictionary(Of eFireDampersSerie, SettingsDataSet) = New Dictionary(Of eFireDampersSerie, SettingsDataSet) From {
            {eFireDampersSerie.EK_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 1.5434,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722
            }},
            {eFireDampersSerie.EK2_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 1.5434,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722
                            }},
            {eFireDampersSerie.EKA2_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 1.5434,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722
            }},
            {eFireDampersSerie.EK_JZ, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 12,
                .UpstreamVelocityDef = 1.5434,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722
            }},
            {eFireDampersSerie.FK_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 12,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722.2222
            }},
            {eFireDampersSerie.FK2_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 12,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722.2222
            }},
            {eFireDampersSerie.FK2_DV, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722.2222
            }},
            {eFireDampersSerie.FKA2_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 12,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722.2222
            }},
            {eFireDampersSerie.FK_EU_Airtransfer, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 12,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 139,
                .VolumeFlowMax = 9722.2222
                }},
            {eFireDampersSerie.FKR_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 12,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 55.5555,
                .VolumeFlowMax = 4166.6666
            }},
            {eFireDampersSerie.FKRS_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 14,
                .VolumeFlowMax = 416.6666
            }},
            {eFireDampersSerie.FV_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 14,
                .VolumeFlowMax = 416.6666
            }},
            {eFireDampersSerie.FVZ_K30, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 14,
                .VolumeFlowMax = 416.6666
            }},
            {eFireDampersSerie.FKRS_EU_Airtransfer, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 5,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 14,
                .VolumeFlowMax = 416.6666
            }},
            {eFireDampersSerie.FKS_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 10,
                .UpstreamVelocityDef = 2,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 27.7777,
                .VolumeFlowMax = 2083.3333
            }},
            {eFireDampersSerie.KA_EU, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 4,
                .UpstreamVelocityDef = 2,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 27.7777,
                .VolumeFlowMax = 480
            }},
            {eFireDampersSerie.KU_K30, New SettingsDataSet() With {
                .UpstreamVelocityMin = 0,
                .UpstreamVelocityMax = 4,
                .UpstreamVelocityDef = 2,
                .PressureDropMin = 0,
                .PressureDropMax = 60,
                .SoundPowerLevelMin = 0,
                .SoundPowerLevelMax = 60,
                .VolumeFlowMin = 27.7777,
                .VolumeFlowMax = 480
            }}
        }


    ''' <summary>
    ''' Returns copies of the default sets, so editing a set taken from here leaves the defaults
    ''' for every later load or reset unchanged.
    ''' </summary>
    Public Shared ReadOnly Property DefaultSettingsSets As System.Collections.Generic.IDictionary(Of eFireDampersSerie, SettingsDataSet)
        Get
            ' ToDictionary walks the stored pairs and builds a new Dictionary with the same series
            ' keys. Each value goes through SettingsData.CopySet instead of being passed on as the
            ' stored instance. Adding, removing or replacing entries in the result therefore never
            ' changes _DefaultSettingsSets. Each read allocates a new dictionary, so a caller that
            ' needs several series should read the property once and keep the result. A series
            ' with no entry in the initializer is also missing from the result, and indexing the
            ' result with it throws KeyNotFoundException. For example, reading ("KA_EU") from the
            ' result gives a set whose UpstreamVelocityMax is 4.
            Return _DefaultSettingsSets.ToDictionary(Function(s) s.Key, Function(s) SettingsData.CopySet(s.Value))
        End Get
    End Property

End Class
