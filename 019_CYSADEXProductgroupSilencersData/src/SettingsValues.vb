Option Strict On

''' <summary>
''' Fixed defaults, separate from the specification defaults used by the _MinMaxValue properties
''' in SettingsData. Changing one does not change the other.
''' </summary>
Public Class SettingsValues

    ''' <summary>
    ''' Standard values for the number of items per series. All values in the collection represent an option.
    ''' </summary>
    Public Shared ReadOnly Property NumbersPerSeries As String()
        Get
            ' A new array is built on every call, so a caller may modify it without affecting
            ' others. "unlimited" is not numeric and cannot be parsed as an Integer.
            Return {"1", "2", "5", "10", "unlimited"}
        End Get
    End Property

    ''' <summary>
    ''' A shared read-only auto-property, set once when the type is initialized and never
    ''' changed afterwards.
    ''' </summary>
    Public Shared ReadOnly Property DefaultAirPressureDrop As Double = 80.0R

    ''' <summary>
    ''' This is 20, whereas AirVelocity_MinMaxValue uses the specification maximum as its
    ''' default. The two need not match.
    ''' </summary>
    Public Shared ReadOnly Property DefaultAirVelocity As Double = 20.0R

    Public Shared ReadOnly Property DefaultSoundPowerLevel As Double = 65.0R

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultFixedHeight As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultFixedLength As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultFixedWidth As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultFixedDiameter As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultFixedCircularLength As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultSplitterAllOctavos As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultCircularAllOctavos As Boolean = False

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultSplitterAttenuationAt250Hz As Double = 30.0R

    ''' <summary>
    ''' Octavo-Felder entfernen
    ''' </summary>
    Public Shared ReadOnly Property DefaultCircularAttenuationAt250Hz As Double = 10.0R

    ''' <summary>
    ''' Number of output results defined by user for each series
    ''' </summary>
    Public Shared ReadOnly Property DefaultNumberOfResults As Integer = 5
End Class
