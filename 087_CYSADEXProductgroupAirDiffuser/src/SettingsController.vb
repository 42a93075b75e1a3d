' Supplies the name, title and version of the air diffuser settings, and creates the SettingsData
' object and its SettingsUI editor. It also fills unset fields of the loaded data with defaults
' from SettingsValues.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirDiffuser.Data

Public Class SettingsController
    Inherits AbstractSettingsController(Of SettingsData)

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Settings_AirDiffusers"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle As String
        Get
            Return "Air Diffusers"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' rawData is ignored and the current data is returned unchanged, so no conversion between
    ''' settings versions takes place.
    ''' </summary>
    Public Overrides Function ConvertSettings(rawData As Object) As Object
        Return _Data
    End Function

    ''' <summary>
    ''' A field counts as unset when it is 0 (RoomType when Nothing), so a stored 0 cannot survive.
    ''' For example, a saved RoomAirTemperature of 0 is replaced by DefaultRoomAirTemperature, while
    ''' a saved 21 stays. Nothing is filled when no data object exists yet.
    ''' </summary>
    Protected Overrides Sub SetDefaultData()
        If _Data IsNot Nothing Then
            If _Data.RoomHeight = 0 Then
                _Data.RoomHeight = SettingsValues.DefaultRoomHeight
            End If
            If _Data.RoomWidth = 0 Then
                _Data.RoomWidth = SettingsValues.DefaultRoomWidth
            End If
            If _Data.RoomLength = 0 Then
                _Data.RoomLength = SettingsValues.DefaultRoomLength
            End If
            If _Data.Raster = 0 Then
                _Data.Raster = SettingsValues.DefaultRaster
            End If
            If _Data.AirChangeRate = 0 Then
                _Data.AirChangeRate = SettingsValues.DefaultAirChangeRate
            End If
            If _Data.RoomAirTemperature = 0 Then
                _Data.RoomAirTemperature = SettingsValues.DefaultRoomAirTemperature
            End If
            If _Data.SupplyAirTemperature = 0 Then
                _Data.SupplyAirTemperature = SettingsValues.DefaultSupplyAirTemperature
            End If
            ' The Is Nothing test implies a reference or nullable type here, so only a missing
            ' RoomType is replaced.
            If _Data.RoomType Is Nothing Then
                _Data.RoomType = SettingsValues.DefaultRoomType
            End If
            If _Data.Norm = 0 Then
                _Data.Norm = SettingsValues.DefaultNorm
            End If
            If _Data.SoundPowerLevel = 0 Then
                _Data.SoundPowerLevel = SettingsValues.DefaultSoundPowerLevel
            End If
            If _Data.MaxAirVelocity = 0 Then
                _Data.MaxAirVelocity = SettingsValues.DefaultMaxAirVelocity
            End If
            If _Data.ResultCount = 0 Then
                _Data.ResultCount = SettingsValues.DefaultResultCount
            End If
        End If
    End Sub

    Protected Overrides Function CreateUI() As Control
        Return New SettingsUI()
    End Function

    Protected Overrides Function CreateData() As AirDiffuser.Data.SettingsData
        Return New SettingsData()
    End Function

End Class
