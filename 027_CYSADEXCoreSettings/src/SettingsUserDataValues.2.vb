' Provides default values for the user data settings, and most of them are empty strings. Last
' name and company are read from the machine's registered owner and organization under the Windows
' NT CurrentVersion key in HKEY_LOCAL_MACHINE. One helper turns a missing key, a missing value or
' any exception into an empty string. Nothing is cached, so each read of those two properties
' queries the registry again.
Imports Microsoft.Win32

Public Class SettingsUserDataValues

    Private Const REGISTRY_SUBKEY As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
    Private Const REGISTRY_REGISTEREDOWNER As String = "RegisteredOwner"
    Private Const REGISTRY_REGISTEREDORGANIZATION As String = "RegisteredOrganization"
    'Delivery person is added with this value. Don't fill user
    Private Const REGISTRY_WRONGREGISTEREDOWNER As String = "Windows User"

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SettingsUserDataValues).FullName)
    Private Shared ReadOnly LogType As String = "SettingsUserDataValues"

    ''' <summary>
    ''' Returns the registry string value, when it exists
    ''' </summary>
    Private Shared Function GetRegistryValue(subKey As String, valueKey As String) As String
        ' Stays empty unless both the key and the value are found.
        Dim returnValue = String.Empty
        Try
            ' The 64-bit view reads the same key from a 32-bit or a 64-bit process, rather than
            ' the redirected WOW6432Node copy on 64-bit Windows.
            Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, RegistryView.Registry64)
                Using regKey As RegistryKey = baseKey.OpenSubKey(subKey)
                    If regKey IsNot Nothing Then
                        ' A missing value yields the empty default; a value of another type, such
                        ' as a DWORD, comes back as its ToString text.
                        returnValue = regKey.GetValue(valueKey, String.Empty).ToString
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Errors such as denied access are logged, and the empty default is returned instead
            ' of failing the caller.
            Log.Error(ex)
        End Try

        Return returnValue
    End Function

    Public Shared ReadOnly Property DefaultLastName As String
        Get
            ' Den Registry-Eintrag "RegisteredOwner" laden
            Dim retValue = GetRegistryValue(REGISTRY_SUBKEY, REGISTRY_REGISTEREDOWNER)

            'Delivery person is added with this value. Don't fill user
            If String.Compare(retValue, REGISTRY_WRONGREGISTEREDOWNER, StringComparison.InvariantCultureIgnoreCase) = 0 Then
                ' The match ignores case, so an owner of "WINDOWS USER" also gives an empty last
                ' name; any other owner is returned as read.
                Return String.Empty
            End If

            Return retValue
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFirstName As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Returns the organization as read, with no filtering, or an empty string when it cannot be
    ''' read.
    ''' </summary>
    Public Shared ReadOnly Property DefaultCompany As String
        Get
            ' Den Registry-Eintrag "RegisteredOrganization" laden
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
