' Supplies the fire and smoke extract damper settings under a fixed name, title and version,
' creates an empty SettingsData and a SettingsUI editor for it, and fills in default settings sets
' when the data has none.
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.FireDampersEU.Data
Public Class SettingsControllerNew
    Inherits AbstractSettingsController(Of SettingsData)
    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_FireDampersEU"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return "Fire-/ Smoke extract dampers"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Ignores rawData and returns the data already held, unchanged.
    ''' </summary>
    Public Overrides Function ConvertSettings(rawData As Object) As Object
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        ' Defaults go only into existing data whose SettingsSets is missing; sets already present
        ' are kept, and null data is skipped.
        If Not _Data Is Nothing AndAlso _Data.SettingsSets Is Nothing Then
            _Data.SettingsSets = SettingsValues.DefaultSettingsSets
        End If
    End Sub

    Protected Overrides Function CreateUI() As System.Windows.Forms.Control
        Return New SettingsUI()
    End Function

    Protected Overrides Function CreateData() As SettingsData
        Return New SettingsData()
    End Function
End Class
