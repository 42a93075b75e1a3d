''' <summary>
''' Serializable room and comfort settings, covering geometry, temperatures, air change rate, room
''' type, norm, sound power level, maximum air velocity and result count. Norm holds a NormCategory
''' as an Integer, from Undefined = 0 to CategoryIV = 4, in the same order as
''' SettingsValues.NormValues, where "none" is index 0. AirVelocityTargetValue just returns
''' MaxAirVelocity. The bounds start at 0.1–0.5, 25–60 and 0–20, and no property here checks values
''' against them.
''' </summary>
<Serializable()>
Public Class SettingsData

    Public Enum NormCategory As Integer
        Undefined
        CategoryI
        CategoryII
        CategoryIII
        CategoryIV
    End Enum

    Public Property RoomHeight As Double
    Public Property RoomWidth As Double
    Public Property RoomLength As Double
    Public Property Raster As Double
    Public Property AirChangeRate As Double
    Public Property RoomAirTemperature As Double
    Public Property SupplyAirTemperature As Double
    Public Property RoomType As String
    Public Property Norm As Integer
    Public Property SoundPowerLevel As Double
    Public Property MaxAirVelocity As Double
    Public Property ResultCount As Double

    ''' <summary>
    ''' The room wizard's target air velocity is the maximum air velocity; the ranges below bound
    ''' its comfort inputs.
    ''' </summary>
    Public ReadOnly Property AirVelocityTargetValue As Double
        Get
            Return MaxAirVelocity
        End Get
    End Property
    Public Property AirVelocityMinValue As Double = 0.1
    Public Property AirVelocityMaxValue As Double = 0.5
    Public Property SoundPowerLevelMinValue As Double = 25
    Public Property SoundPowerLevelMaxValue As Double = 60
    Public Property RoomAttenuationMinValue As Double = 0
    Public Property RoomAttenuationMaxValue As Double = 20
End Class
