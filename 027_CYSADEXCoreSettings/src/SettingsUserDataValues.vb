' Supplies default values for the user contact fields. Last name and company are read from the
' Windows registry values RegisteredOwner and RegisteredOrganization under the 64-bit HKLM Windows
' NT CurrentVersion key, and every other field defaults to an empty string. All registry reads go
' through GetRegistryValue, which turns missing keys and errors into an empty string. Nothing is
' cached, so each property access reads the registry again.
Imports CYSADEX.Core.Utils
Imports Microsoft.Win32

Public Class SettingsUserDataValues
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SettingsUserDataValues).FullName)
    Private Shared ReadOnly LogType As String = "SettingsUserDataValues"

    Private Const REGISTRY_SUBKEY As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
    Private Const REGISTRY_REGISTEREDOWNER As String = "RegisteredOwner"
    Private Const REGISTRY_REGISTEREDORGANIZATION As String = "RegisteredOrganization"

    ''' <summary>
    ''' Owner name that DefaultLastName treats as no real name and replaces with an empty string.
    ''' </summary>
    Private Const REGISTRY_WRONGREGISTEREDOWNER As String = "Windows User"

    Private Shared Function GetRegistryValue(subKey As String, valueKey As String) As String
        Dim value As String = String.Empty
        Try
            ' The 64-bit view is requested explicitly so a 32-bit process reads the same key as a
            ' 64-bit one instead of being redirected.
            Using baseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                Using registry As Microsoft.Win32.RegistryKey = baseKey.OpenSubKey(subKey)
                    If registry IsNot Nothing Then
                        ' A missing value yields the String.Empty default; a present non-string
                        ' value is converted with ToString.
                        value = registry.GetValue(valueKey, String.Empty).ToString
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Failures such as denied access are logged and swallowed, leaving the empty string as
            ' the result.
            Log.Error(ex)
        End Try

        Return value

    End Function

    Public Shared ReadOnly Property DefaultLastName As String
        Get
            ' The whole RegisteredOwner string is used as the last name, without splitting it into
            ' first and last parts.
            Dim name As String = GetRegistryValue(REGISTRY_SUBKEY, REGISTRY_REGISTEREDOWNER)
            ' Case-insensitive, so "windows user" also yields an empty last name.
            If String.Compare(name, REGISTRY_WRONGREGISTEREDOWNER, StringComparison.InvariantCultureIgnoreCase) = 0 Then
                Return String.Empty
            Else
                Return name
            End If
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFirstName As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultCompany As String
        Get
            Return GetRegistryValue(REGISTRY_SUBKEY, REGISTRY_REGISTEREDORGANIZATION)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultDepartment As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAddress As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultZipCode As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultCity As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultCountry As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultState As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPhone As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFax As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultEmail As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultWebsite As String
        Get
            Return String.Empty
        End Get
    End Property

End Class
