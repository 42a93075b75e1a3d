Imports System.Configuration

''' <summary>
''' Global switches, read from the appSettings of the program's configuration file; a key that
''' is missing or not "true" counts as off.
''' </summary>
Public Class SettingsGlobalValues

    Public Shared ReadOnly Property IsInhouseMode As Boolean
        Get
            Return IsSet("IsInhouseMode")
        End Get
    End Property

    Public Shared ReadOnly Property IsBaanAccessible As Boolean
        Get
            Return IsSet("IsBaanAccessible")
        End Get
    End Property

    Public Shared ReadOnly Property AreDebugFeaturesEnabled As Boolean
        Get
            Return IsSet("AreDebugFeaturesEnabled")
        End Get
    End Property

    Private Shared Function IsSet(key As String) As Boolean
        Dim value As Boolean
        Return Boolean.TryParse(ConfigurationManager.AppSettings(key), value) AndAlso value
    End Function

End Class

''' <summary>
''' Defaults of the proxy settings: no proxy of the user's own.
''' </summary>
Public Class SettingsProxyValues

    Public Shared ReadOnly Property DefaultUserDefinedProxy As Boolean = False
    Public Shared ReadOnly Property DefaultAddress As String = String.Empty
    Public Shared ReadOnly Property DefaultPort As Integer = 8080
    Public Shared ReadOnly Property DefaultDNSResolve As Boolean = False
    Public Shared ReadOnly Property DefaultAuthenticateToProxy As Boolean = False
    Public Shared ReadOnly Property DefaultUsername As Byte() = Nothing
    Public Shared ReadOnly Property DefaultPassword As Byte() = Nothing

End Class
