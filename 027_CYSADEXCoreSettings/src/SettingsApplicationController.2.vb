' Supplies the application-wide settings to the shared controller base. It provides a fixed name
' that also serves as the title, version 1, and a factory for an empty data object. A defaults
' pass fills each member that is still unset.
Imports CYSADEX.Core.Settings.Data

''' <summary>
''' Global settings.
''' </summary>
Public Class SettingsApplicationController
    Inherits AbstractSettingsController(Of SettingsApplicationData)

    Public Overrides ReadOnly Property SettingsName As String
        Get
            ' The title below returns this name, so changing it changes both.
            Return "Settings_Application"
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
        ' rawData is not read; the data object already held is returned as it is.
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        ' Each check replaces only a member still at its unset value, so loaded values are kept;
        ' with no data object, nothing changes.
        If _Data IsNot Nothing Then
            If _Data.DataFolder Is Nothing Then
                _Data.DataFolder = SettingsApplicationValues.DefaultDataFolder
            End If

            ' A timeout of 0 counts as unset, so a stored 0 is always replaced by the default.
            If _Data.PriceRefreshTimeout = 0 Then
                _Data.PriceRefreshTimeout = SettingsApplicationValues.DefaultPriceRefreshTimeout
            End If

            ' Comparing with Nothing matches the default value of the member's type, not only a
            ' null reference.
            If _Data.OkColor = Nothing Then
                _Data.OkColor = SettingsApplicationValues.DefaultOkColor
            End If

            If _Data.WarningColor = Nothing Then
                _Data.WarningColor = SettingsApplicationValues.DefaultWarningColor
            End If

            ' False counts as unset, so the value changes only when the default is True, and a
            ' stored False is then never kept.
            If Not _Data.AllowPrintAndExportFilename Then
                _Data.AllowPrintAndExportFilename = SettingsApplicationValues.DefaultAllowPrintAndExportFilename
            End If

            If _Data.MessageCheckStates Is Nothing Then
                _Data.MessageCheckStates = SettingsApplicationValues.DefaultMessageCheckStates
            End If

            If _Data.HiddenNodes Is Nothing Then
                _Data.HiddenNodes = SettingsApplicationValues.DefaultHiddenNodes
            End If

        End If
    End Sub


    Protected Overrides Function CreateData() As SettingsApplicationData
        ' Returns a new object with members at their type defaults, which SetDefaultData can then
        ' fill.
        Return New SettingsApplicationData()
    End Function

End Class
