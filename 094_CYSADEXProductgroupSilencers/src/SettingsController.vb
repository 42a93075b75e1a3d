' Supplies the silencer product group's settings to the shared settings framework by overriding
' its hooks: fixed name, title and version strings, factories for the data object and its editing
' control, a conversion hook, and a pass that fills unset values with defaults from
' SettingsValues. SetDefaultData works on the already-held _Data, so it has an effect only once
' that instance exists.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Silencers.Data

Public Class SettingsController
    Inherits AbstractSettingsController(Of SettingsData)

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Settings_Silencers"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle As String
        Get
            Return "Silencers"
        End Get
    End Property

    ''' <summary>
    ''' Reported schema version of these settings, fixed at 1.
    ''' </summary>
    Public Overrides ReadOnly Property SettingsVersion As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Ignores rawData and hands back the current _Data unchanged, whatever is passed in.
    ''' </summary>
    Public Overrides Function ConvertSettings(ByVal rawData As Object) As Object
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        ' With no data object yet, defaulting is skipped entirely.
        If _Data Is Nothing Then
            Return
        End If

        ' A numeric value of zero counts as unset, so an explicitly stored 0 is also replaced by
        ' its default.
        If _Data.AirPressureDrop = 0 Then _Data.AirPressureDrop = SettingsValues.DefaultAirPressureDrop
        If _Data.AirVelocity = 0 Then _Data.AirVelocity = SettingsValues.DefaultAirVelocity
        If _Data.SoundPowerLevel = 0 Then _Data.SoundPowerLevel = SettingsValues.DefaultSoundPowerLevel
        ' A False flag cannot be told apart from an unset one, so any False here takes the default
        ' value.
        If Not _Data.FixedHeight Then _Data.FixedHeight = SettingsValues.DefaultFixedHeight
        If Not _Data.FixedLength Then _Data.FixedLength = SettingsValues.DefaultFixedLength
        If Not _Data.FixedWidth Then _Data.FixedWidth = SettingsValues.DefaultFixedWidth
        If Not _Data.FixedDiameter Then _Data.FixedDiameter = SettingsValues.DefaultFixedDiameter
        If Not _Data.FixedCircularLength Then _Data.FixedCircularLength = SettingsValues.DefaultFixedCircularLength
        If Not _Data.SplitterAllOctavos Then _Data.SplitterAllOctavos = SettingsValues.DefaultSplitterAllOctavos
        If Not _Data.CircularAllOctavos Then _Data.CircularAllOctavos = SettingsValues.DefaultCircularAllOctavos
        If _Data.SplitterAttenuationAt250Hz = 0 Then _Data.SplitterAttenuationAt250Hz = SettingsValues.DefaultSplitterAttenuationAt250Hz
        If _Data.CircularAttenuationAt250Hz = 0 Then _Data.CircularAttenuationAt250Hz = SettingsValues.DefaultCircularAttenuationAt250Hz
        If _Data.NumberOfResults = 0 Then _Data.NumberOfResults = SettingsValues.DefaultNumberOfResults
    End Sub

    ''' <summary>
    ''' Each call builds a new SettingsUI control.
    ''' </summary>
    Protected Overrides Function CreateUI() As Control
        Return New SettingsUI()
    End Function

    Protected Overrides Function CreateData() As SettingsData
        Return New SettingsData()
    End Function

End Class
