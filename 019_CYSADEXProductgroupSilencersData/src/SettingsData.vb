' Serializable holder of the silencer selection settings: stored numbers and flags, plus read-only
' *_MinMaxValue properties that wrap a value together with limits. The values for air pressure
' drop, air velocity, sound power level and splitter attenuation come from the Rectangular
' specification of SilencersDataProvider. Circular attenuation uses the Circular specification,
' and the other octave bands use fixed constants.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Data.Models

''' <summary>
''' Only the auto-property backing fields are serialized; the computed MinMaxValue properties have
''' none and are rebuilt on each read.
''' </summary>
<Serializable()>
Public Class SettingsData
    Public Property AirPressureDrop As Double
    Public Property AirVelocity As Double
    Public Property SoundPowerLevel As Double

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property FixedHeight As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property FixedLength As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property FixedWidth As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property FixedDiameter As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property FixedCircularLength As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property SplitterAllOctavos As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property CircularAllOctavos As Boolean

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property SplitterAttenuationAt250Hz As Double

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Property CircularAttenuationAt250Hz As Double

    ''' <summary>
    ''' Number of output results defined by user for each series
    ''' </summary>
    Public Property NumberOfResults As Integer

    Public ReadOnly Property AirPressureDrop_MinMaxValue As MinMaxValue
        Get
            ' The specification is fetched on every read and not cached here, so each access
            ' reflects the provider's current data.
            Dim spec As SIL_SpecificationsLegacy = SilencersDataProvider.GetSIL_SpecificationsByType(AttenuatorType.Rectangular)
            ' The 0 and positive infinity arguments are fixed here; only DefAirPressureDrop comes
            ' from the specification.
            Return New MinMaxValue(AirPressureDrop, 0, Double.PositiveInfinity, spec.DefAirPressureDrop)
        End Get
    End Property

    Public ReadOnly Property AirVelocity_MinMaxValue As MinMaxValue
        Get
            Dim spec As SIL_SpecificationsLegacy = SilencersDataProvider.GetSIL_SpecificationsByType(AttenuatorType.Rectangular)
            ' spec.MaxAirVelocity is passed as both the third and the fourth argument;
            ' SoundPowerLevel below follows the same pattern.
            Return New MinMaxValue(AirVelocity, spec.MinAirVelocity, spec.MaxAirVelocity, spec.MaxAirVelocity)
        End Get
    End Property

    Public ReadOnly Property SoundPowerLevel_MinMaxValue As MinMaxValue
        Get
            Dim spec As SIL_SpecificationsLegacy = SilencersDataProvider.GetSIL_SpecificationsByType(AttenuatorType.Rectangular)
            Return New MinMaxValue(SoundPowerLevel, spec.MinSoundPowerLevel, spec.MaxSoundPowerLevel, spec.MaxSoundPowerLevel)
        End Get
    End Property

    Public ReadOnly Property AttenuationAt63Hz_MinMaxValue As MinMaxValue
        Get
            ' Not backed by any stored setting: every read returns a new MinMaxValue built from 0,
            ' 0, 50, 0, as do the 125 Hz band and the 500 Hz to 8 kHz bands.
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

    Public ReadOnly Property AttenuationAt125Hz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

    Public ReadOnly Property SplitterAttenuationAt250Hz_MinMaxValue As MinMaxValue
        Get
            ' Splitter attenuation takes its fourth argument from the Rectangular specification,
            ' whereas circular attenuation below uses the Circular one. Both keep 0 and 50 as the
            ' second and third arguments.
            Return New MinMaxValue(SplitterAttenuationAt250Hz, 0, 50, SilencersDataProvider.GetSIL_SpecificationsByType(AttenuatorType.Rectangular).DefAttenuationAt250Hz)

        End Get
    End Property

    Public ReadOnly Property CircularAttenuationAt250Hz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(CircularAttenuationAt250Hz, 0, 50, SilencersDataProvider.GetSIL_SpecificationsByType(AttenuatorType.Circular).DefAttenuationAt250Hz)

        End Get
    End Property

    Public ReadOnly Property AttenuationAt500Hz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

    Public ReadOnly Property AttenuationAt1kHz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

    Public ReadOnly Property AttenuationAt2kHz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

    Public ReadOnly Property AttenuationAt4kHz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

    Public ReadOnly Property AttenuationAt8kHz_MinMaxValue As MinMaxValue
        Get
            Return New MinMaxValue(0, 0, 50, 0)
        End Get
    End Property

End Class
