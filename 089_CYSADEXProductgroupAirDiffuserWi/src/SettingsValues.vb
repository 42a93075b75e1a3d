Imports Tools.Interchange
Imports Tools.Zalnero
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirDiffuser.Lib

''' <summary>
''' Factory defaults and allowed ranges for the wizard settings. Every getter builds a new value, so
''' changes made by callers never affect later reads.
''' </summary>
Public Class SettingsValues


#Region "Fields"

    Public Shared ReadOnly Property DefaultAirDirection() As eAirDirection
        Get
            Return eAirDirection.FreeAir
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAirVolumeFlowDiffuser() As MinMaxValue
        Get
            ' The values are stored as full-precision quotients. For example, 138.888… is 500 /
            ' 3.6, and 1666.666… is 6000 / 3.6.
            Return New MinMaxValue(location:=138.88888888888889, min:=10, max:=1666.6666666666665)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAirVolumeFlowSlotDiffuser() As MinMaxValue
        Get
            ' Same form as the diffuser defaults: 27.777… is 100 / 3.6, and 111.111… is 400 / 3.6.
            Return New MinMaxValue(location:=27.77777777777778, min:=10, max:=111.11111111111111)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFrontface() As eFrontFaceDesign
        Get
            Return eFrontFaceDesign.Inperf
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSoundPowerlevel() As MinMaxValue
        Get
            Return New MinMaxValue(location:=40, min:=25, max:=60)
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


    Public Shared ReadOnly Property DefaultA() As MinMaxValue
        Get
            ' The maximum is NaN, so any ordered comparison against it is False. Code that checks
            ' this range must handle NaN.
            Return New MinMaxValue(location:=1.8, min:=0.7, max:=Double.NaN, resetValue:=1.8)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultActiveL() As MinMaxValue
        Get
            Return New MinMaxValue()
        End Get
    End Property


    Public Shared ReadOnly Property DefaultAirChangeRateForChange() As MinMaxValue
        Get
            Return New MinMaxValue(location:=3, min:=1, max:=35, resetValue:=3)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAirVelocityTargetValueForChange() As MinMaxValue
        Get
            ' The default sits at the upper end of the range, 0.21 within 0.15 to 0.21.
            Return New MinMaxValue(location:=0.21, min:=0.15, max:=0.21, resetValue:=0.21)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultAutomaticArrangement() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Shared ReadOnly Property DefaultB() As MinMaxValue
        Get
            ' The maximum is NaN here as well. The default 3.6 is exactly twice DefaultA's 1.8.
            Return New MinMaxValue(location:=3.6, min:=2, max:=Double.NaN, resetValue:=3.6)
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
            Return New MinMaxValue(location:=2.8, min:=2.6, max:=3.8)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultLengthForChange() As MinMaxValue
        Get
            Return New MinMaxValue(location:=12, min:=3, max:=50)
        End Get
    End Property

    ''' <summary>
    ''' Numeric defaults are returned as strings. Callers must parse them.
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

    Public Shared ReadOnly Property DefaultRaster() As RasterClass
        Get
            ' The raster is built from the width and length defaults, 7 and 12, so changing those
            ' defaults changes this one too.
            Return New RasterClass(eRaster.Standard, DefaultWidthForChange.Value, DefaultLengthForChange.Value)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultRoomAirTemperatureForChange() As MinMaxValue
        Get
            Return New MinMaxValue(location:=24, min:=19, max:=27, resetValue:=24)
        End Get
    End Property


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

    Public Shared ReadOnly Property DefaultSortColumnOrder() As String
        Get
            ' This yields the same string "0" as DefaultSortColumn.
            Return (0).ToString
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSoundPowerLevelTargetValueForChange() As MinMaxValue
        Get
            Return New MinMaxValue(location:=46, min:=41, max:=51, resetValue:=46)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultSupplyAirTemperatureForChange() As MinMaxValue
        Get
            Return New MinMaxValue(location:=16, min:=14, max:=28, resetValue:=16)
        End Get
    End Property


    Public Shared ReadOnly Property DefaultSymmetricalArrangement() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property DefaultTypeOfSpace() As String
        Get
            Return "Offices/Landscaped offices"
        End Get
    End Property

    Public Shared ReadOnly Property DefaultWidthForChange() As MinMaxValue
        Get
            Return New MinMaxValue(location:=7, min:=1.2, max:=50)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultWizardMethode() As Integer
        Get
            Return 0
        End Get
    End Property

#End Region ' Fields

End Class
