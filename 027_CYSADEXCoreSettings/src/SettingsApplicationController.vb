' Configures the application settings section for the shared settings controller base: it names
' the section, reports version 1, and fills unset fields of the loaded SettingsApplicationData
' with defaults from SettingsApplicationValues. Default colors are turned into SkiaSharp SKColor
' values before they are assigned.
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Utils
Imports SkiaSharp

Public Class SettingsApplicationController
    Inherits AbstractSettingsController(Of SettingsApplicationData)

#Region "Properties"

    Public Overrides ReadOnly Property SettingsName As String
        Get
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

#End Region

#Region "Methods"

    ''' <summary>
    ''' Ignores rawData and returns the current _Data unchanged, so stored data passes through as
    ''' is.
    ''' </summary>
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

        If _Data.DataFolder Is Nothing Then _Data.DataFolder = SettingsApplicationValues.DefaultDataFolder
        ' For value-type fields, = Nothing compares against the type's default value, so a stored
        ' zero or default color counts as unset and is replaced.
        If _Data.PriceRefreshTimeout = Nothing Then _Data.PriceRefreshTimeout = SettingsApplicationValues.DefaultPriceRefreshTimeout
        If _Data.OkColor = Nothing Then _Data.OkColor = ConvertColorToSKColor(SettingsApplicationValues.DefaultOkColor)
        If _Data.WarningColor = Nothing Then _Data.WarningColor = ConvertColorToSKColor(SettingsApplicationValues.DefaultWarningColor)
        ' A stored False cannot be told apart from an unset value here, so it is always
        ' overwritten with the default.
        If _Data.AllowPrintAndExportFilename = False Then _Data.AllowPrintAndExportFilename = SettingsApplicationValues.DefaultAllowPrintAndExportFilename
        If _Data.MessageCheckStates Is Nothing Then _Data.MessageCheckStates = SettingsApplicationValues.DefaultMessageCheckStates
        If _Data.HiddenNodes Is Nothing Then _Data.HiddenNodes = SettingsApplicationValues.DefaultHiddenNodes

    End Sub

    Public Function ConvertColorToSKColor(color As Color) As SKColor
        ' Copies each channel straight across, e.g. R=255, G=128, B=0, A=255 gives an opaque
        ' SKColor with those same channels.
        Dim skColor As New SKColor(color.R, color.G, color.B, color.A)
        Return skColor
    End Function
#End Region

    Protected Overrides Function CreateData() As SettingsApplicationData
        Return New SettingsApplicationData
    End Function
End Class
