' Supplies fixed default values for the air-diffuser settings as shared read-only properties. Each
' MinMaxValue property builds a new instance on every read, so a caller that changes the returned
' object does not affect later reads. DefaultRaster is derived from the width and length defaults
' rather than stored. Every other property returns a literal or an enum member.
Imports Tools.Interchange
Imports Tools.Zalnero
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirDiffuser.Lib

Public Class SettingsValues


#Region "Fields"

    ''' <summary>
    ''' The enum defaults in this class come from the members declared in the AirDiffuser library.
    ''' </summary>
    Public Shared ReadOnly Property DefaultAirDirection() As eAirDirection
        Get
            Return eAirDirection.FreeAir
        End Get
    End Property

    ''' <summary>
    ''' A new object is created on every call, so callers may modify the result freely.
    ''' </summary>
    Public Shared ReadOnly Property DefaultAirVolumeFlowDiffuser() As MinMaxValue
        Get
            Return New MinMaxValue(138.88888888888889, 10, 1666.6666666666665)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAirVolumeFlowSlotDiffuser() As MinMaxValue
        Get
            Return New MinMaxValue(27.77777777777778, 10, 111.11111111111111)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFrontface() As eFrontFaceDesign
        Get
            Return eFrontFaceDesign.Inperf
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSoundPowerlevel() As MinMaxValue
        Get
            Return New MinMaxValue(40, 25, 60)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSpigot() As eSpigotPosition
        Get
            Return eSpigotPosition.M
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSpigotDiameter() As eSpigotDiameter
        Get
            Return eSpigotDiameter.M
        End Get
    End Property


    ''' <summary>
    ''' Uses the four-argument MinMaxValue constructor with Double.NaN in the third position, as
    ''' DefaultB does.
    ''' </summary>
    Public Shared ReadOnly Property DefaultA() As MinMaxValue
        Get
            Return New MinMaxValue(1.8, 0.7, Double.NaN, 1.8)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultActiveL() As MinMaxValue
        Get
            ' Uses the parameterless constructor, as DefaultNumberOfSlots does, so whatever
            ' MinMaxValue sets by default applies.
            Return New MinMaxValue()
        End Get
    End Property


    ''' <summary>
    ''' The four-argument form here repeats the first value as the last argument, like the
    ''' temperature and target-value defaults below.
    ''' </summary>
    Public Shared ReadOnly Property DefaultAirChangeRateForChange() As MinMaxValue
        Get
            Return New MinMaxValue(3, 1, 35, 3)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAirVelocityTargetValueForChange() As MinMaxValue
        Get
            Return New MinMaxValue(0.21, 0.15, 0.21, 0.21)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultAutomaticArrangement() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Shared ReadOnly Property DefaultB() As MinMaxValue
        Get
            Return New MinMaxValue(3.6, 2, Double.NaN, 3.6)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultBlowOutDirection() As eBlowOutDirection
        Get
            Return eBlowOutDirection.BzD
        End Get
    End Property


    Public Shared ReadOnly Property DefaultDiffuserType() As OrderCode.eProductGroupType
        Get
            Return OrderCode.eProductGroupType.DrallDiffusor
        End Get
    End Property

    Public Shared ReadOnly Property DefaultEN15251() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returned as a display string rather than an enum value.
    ''' </summary>
    Public Shared ReadOnly Property DefaultEN15251_Category() As String
        Get
            Return "EN15251 Category II"
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFilterMethode() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Shared ReadOnly Property DefaultHeightForChange() As MinMaxValue
        Get
            Return New MinMaxValue(2.8, 2.6, 3.8)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultLengthForChange() As MinMaxValue
        Get
            Return New MinMaxValue(12, 3, 50)
        End Get
    End Property

    ''' <summary>
    ''' Returned as a String, while DefaultNumbersOfDiffusers returns the Integer 2.
    ''' </summary>
    Public Shared ReadOnly Property DefaultNumberOfResults() As String
        Get
            Return "2"
        End Get
    End Property

    Public Shared ReadOnly Property DefaultNumberOfSlots() As MinMaxValue
        Get
            Return New MinMaxValue()
        End Get
    End Property

    Public Shared ReadOnly Property DefaultNumbersOfDiffusers() As Integer
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' Computed on each call from the Value of DefaultWidthForChange and DefaultLengthForChange, so
    ''' editing either of those defaults changes this raster as well.
    ''' </summary>
    Public Shared ReadOnly Property DefaultRaster() As RasterClass
        Get
            Return New RasterClass(eRaster.Standard, DefaultWidthForChange.Value, DefaultLengthForChange.Value)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultRoomAirTemperatureForChange() As MinMaxValue
        Get
            Return New MinMaxValue(24, 19, 27, 24)
        End Get
    End Property


    ''' <summary>
    ''' A plain Double, not a MinMaxValue, so no range is attached to this default.
    ''' </summary>
    Public Shared ReadOnly Property DefaultRoomabsorbation() As Double
        Get
            Return 5
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSortColumn() As String
        Get
            Return "0"
        End Get
    End Property

    ''' <summary>
    ''' (0).ToString yields "0", the same text as DefaultSortColumn.
    ''' </summary>
    Public Shared ReadOnly Property DefaultSortColumnOrder() As String
        Get
            Return (0).ToString
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSoundPowerLevelTargetValueForChange() As MinMaxValue
        Get
            Return New MinMaxValue(46, 41, 51, 46)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultSupplyAirTemperatureForChange() As MinMaxValue
        Get
            Return New MinMaxValue(16, 14, 28, 16)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultSymmetricalArrangement() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A slash-separated category path returned as plain text.
    ''' </summary>
    Public Shared ReadOnly Property DefaultTypeOfSpace() As String
        Get
            Return "Offices/Landscaped offices"
        End Get
    End Property

    Public Shared ReadOnly Property DefaultWidthForChange() As MinMaxValue
        Get
            Return New MinMaxValue(7, 1.2, 50)
        End Get
    End Property

    ''' <summary>
    ''' An Integer 0, matching DefaultFilterMethode.
    ''' </summary>
    Public Shared ReadOnly Property DefaultWizardMethode() As Integer
        Get
            Return 0
        End Get
    End Property

#End Region ' Fields

End Class
