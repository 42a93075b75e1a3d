' Supplies the ERP settings to the shared controller base. It provides a fixed name that also
' serves as the title, version 1, and a factory for an empty data object. Conversion returns the
' held data without reading the raw input.
Imports CYSADEX.Core.Settings.Data

''' <summary>
''' Global settings.
''' </summary>
Public Class SettingsERPController
    Inherits AbstractSettingsController(Of SettingsERPData)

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

    Public Overrides Function ConvertSettings(rawData As Object) As Object
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        If _Data IsNot Nothing Then
            ' Only the two colors get defaults, and each is replaced only while it still equals
            ' its type's default value.
            If _Data.NewColor = Nothing Then
                _Data.NewColor = SettingsERPValues.DefaultNewColor
            End If

            If _Data.SavedColor = Nothing Then
                _Data.SavedColor = SettingsERPValues.DefaultSavedColor
            End If
        End If
    End Sub


    Protected Overrides Function CreateData() As SettingsERPData
        Return New SettingsERPData()
    End Function

End Class
