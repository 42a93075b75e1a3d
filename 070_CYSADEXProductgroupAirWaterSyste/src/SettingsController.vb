' Supplies the air and water systems settings under a fixed name and version 1, creating a new
' AirWaterSystemsSettingsData only when ConvertSettings receives Nothing.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirWaterSystems.Data

''' <summary>
''' Controller for settings.
''' </summary>
''' <remarks></remarks>
Public Class SettingsController
    Inherits CYSADEX.Core.Settings.AbstractSettingsController(Of AirWaterSystemsSettingsData)

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SettingsController).FullName)
    Private Shared ReadOnly LogTypeName As String = "SettingsController"

    ''' <summary>
    ''' Also returned as the settings title.
    ''' </summary>
    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_AirWaterSystems"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return SettingsName
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Integer
        Get
            Return 1
        End Get
    End Property


    ''' <summary>
    ''' rawData is read only for the Nothing test; otherwise the current _Data is returned as is. If
    ''' CreateData throws, the error is logged and _Data is returned without change.
    ''' </summary>
    Public Overrides Function ConvertSettings(rawData As Object) As Object
        ' There are no settings yet, so lets use the default settings
        If rawData Is Nothing Then
            Try
                Data = CreateData()
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        ' This method is called when ConvertSettings return NULL and nothing could be loaded

        If _Data Is Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' No settings control is supplied.
    ''' </summary>
    Protected Overrides Function CreateUI() As Control
        Return Nothing
    End Function

    Protected Overrides Function CreateData() As AirWaterSystemsSettingsData
        Return New AirWaterSystemsSettingsData
    End Function

End Class
