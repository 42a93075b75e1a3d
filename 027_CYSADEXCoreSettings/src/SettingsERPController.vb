' Configures the ERP settings section for the shared settings controller base, naming it
' "Settings_ERP" at version 1 and filling the NewColor and SavedColor fields of SettingsERPData
' from SettingsERPValues when they are unset. Stored data passes through ConvertSettings
' untouched.
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Utils
Imports SkiaSharp

Public Class SettingsERPController
    Inherits AbstractSettingsController(Of SettingsERPData)

#Region "Properties"

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Settings_ERP"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle As String
        Get
            Return SettingsName
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion As Integer
        Get
            Return 1
        End Get
    End Property

#End Region

#Region "Methods"

    Public Overrides Function ConvertSettings(rawData As Object) As Object
        ' before Versionr. 1 no converting was done
        Return _Data

    End Function

    ''' <summary>
    ''' Sets the values to default, if they were not available
    ''' </summary>
    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If

        ' = Nothing matches the type's default value, so a color equal to that default is treated
        ' as missing; unlike the application controller, these defaults are assigned without
        ' conversion.
        If _Data.NewColor = Nothing Then _Data.NewColor = SettingsERPValues.DefaultNewColor
        If _Data.SavedColor = Nothing Then _Data.SavedColor = SettingsERPValues.DefaultSavedColor

    End Sub

#End Region

    Protected Overrides Function CreateData() As SettingsERPData
        Return New SettingsERPData
    End Function
End Class
