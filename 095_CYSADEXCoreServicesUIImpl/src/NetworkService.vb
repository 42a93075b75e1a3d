' Wraps connectivity checks, browser launching, HTTP downloads and proxy configuration behind
' INetworkService. Connectivity comes from the Windows wininet connected-state call, which also
' gates OpenInDefaultBrowser. The browser is tried first through the registry's HTTP open command
' and then through Process.Start, with translated message boxes when both fail. Both download
' methods bypass the cache and apply the user-defined proxy that TryGetUserdefinedProxy builds
' from the proxy settings, decrypting credentials with the crypto service. Failures are swallowed
' and surface as False, Nothing, state 0 or an empty string rather than as exceptions.
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Runtime.InteropServices
Imports System.Text
Imports CommonServiceLocator

Public Class NetworkService
    Implements INetworkService
    Implements IDisposable

    ''' <summary>
    ''' Declares InternetGetConnectedState, which returns whether a connection exists and writes
    ''' connection flags into description; the second argument is passed as 0.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetGetConnectedState", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetInternetState(ByRef description As Integer, ByVal reservedValue As Integer) As Boolean
    End Function

    Private _SettingsService As ISettingsService
    Private _CryptoService As ICryptoService
    Private _TranslationService As ITranslatingService

    ''' <summary>
    ''' The settings, crypto and translation services are resolved once here and held until Dispose
    ''' clears them.
    ''' </summary>
    Public Sub New()
        _SettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        _CryptoService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.ICryptoService)()
        _TranslationService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
    End Sub

    Public Function IsConnected() As Boolean Implements INetworkService.IsConnected
        ' Any failure other than a missing DLL leaves the result False.
        Dim result As Boolean = False
        Dim description As Integer = Nothing
        Try
            result = GetInternetState(description, 0)
        Catch ex As DllNotFoundException
            ' Without wininet (Mono), a network interface that is up counts as a connection.
            result = Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
        Catch ex As Exception

        End Try
        Return result
    End Function

    Public Function GetInternetState() As INetworkService.InternetStates Implements INetworkService.GetInternetState
        Dim description As Integer = Nothing
        Dim state As INetworkService.InternetStates = 0
        Try
            GetInternetState(description, 0)
            ' The flags written by the native call are parsed by their decimal text into
            ' InternetStates, so a combined value parses to that number even when no single member
            ' has it. The call's Boolean result is ignored, and any failure returns state 0.
            state = [Enum].Parse(GetType(INetworkService.InternetStates), description.ToString)
        Catch ex As Exception

        End Try
        Return state
    End Function

    Private Function OpenWithApplication(ByVal url As String) As Boolean
        Dim result As Boolean = False
        Dim defaultBrowserPath As String
        Try
            defaultBrowserPath = String.Empty
            Using key = My.Computer.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)
                ' Reads the default value of HKCR\HTTP\shell\open\command, lowercased and with
                ' quotes removed, so "C:\B\b.exe" -- "%1" becomes c:\b\b.exe -- %1.
                defaultBrowserPath = key.GetValue(Nothing).ToString.ToLower.Replace("""", "")
                If Not defaultBrowserPath.EndsWith("exe") Then
                    ' Cuts everything after the last ".exe" to drop the arguments, turning the
                    ' example into c:\b\b.exe.
                    defaultBrowserPath = defaultBrowserPath.Substring(0, defaultBrowserPath.LastIndexOf(".exe") + 4)
                End If
            End Using
            If Not String.IsNullOrWhiteSpace(defaultBrowserPath) Then

                ' The URL is passed as the only argument to the browser executable; any failure,
                ' including a missing registry key, makes this return False so the caller falls
                ' back to OpenWithProcess.
                Process.Start(defaultBrowserPath, url)
                result = True
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    Private Function OpenWithProcess(ByVal url As String) As Boolean
        Dim result As Boolean = False
        Try
            ' Hands the URL itself to Process.Start and leaves the choice of handler to the
            ' system.
            Process.Start(url)
            result = True

        Catch ex As Exception
        End Try
        Return result
    End Function

    Public Sub OpenInDefaultBrowser(url As String) Implements INetworkService.OpenInDefaultBrowser
        ' Without a connection nothing is opened and a warning explains why; with one, the
        ' exclamation box appears only when both launch methods fail.
        If IsConnected() Then

            If Not OpenWithApplication(url) Then
                If Not OpenWithProcess(url) Then
                    Dim msg As String = String.Format(_TranslationService.Translate("An error occured while opening the web page {0}"), url)
                    Dim header As String = _TranslationService.Translate("Open web page")
                    DevExpress.XtraEditors.XtraMessageBox.Show(msg, header, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    Return
                End If
            End If
        Else
            Dim sb As New StringBuilder
            sb.AppendFormat(_TranslationService.Translate("An error occured while opening the web page {0}"), url)
            sb.AppendLine()
            sb.AppendLine(_TranslationService.Translate("There is no internet connection available."))
            Dim header As String = _TranslationService.Translate("Open web page")
            DevExpress.XtraEditors.XtraMessageBox.Show(sb.ToString, _TranslationService.Translate(header), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
        End If
    End Sub

    Public Function DownloadFile(source As System.Uri) As String Implements INetworkService.DownloadFile
        Dim result As String = String.Empty
        Dim request As System.Net.WebRequest = Nothing
        Dim response As System.Net.WebResponse = Nothing
        Try
            request = System.Net.WebRequest.Create(source)
            ' BypassCache makes every download fetch a fresh copy from the server.
            request.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.BypassCache)
            Dim proxy As System.Net.WebProxy = Nothing
            If TryGetUserdefinedProxy(proxy) Then
                request.Proxy = proxy
            End If
            response = request.GetResponse()

            ' The reader detects the text encoding from byte order marks, so the result is the
            ' decoded body.
            Using reader As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream, True)
                result = reader.ReadToEnd
            End Using
        Catch ex As Exception
            ' Errors go to HandleException, and the method then returns an empty string.
            HandleException(ex)
        Finally
            If request IsNot Nothing Then
                request = Nothing
            End If
            If response IsNot Nothing Then
                ' Closing the response releases the connection whether reading succeeded or not.
                response.Close()
                response = Nothing
            End If
        End Try
        Return result
    End Function

    Public Function DownloadString(source As System.Uri) As String Implements INetworkService.DownloadString
        Dim result As String = String.Empty
        Dim webClient As System.Net.WebClient = Nothing
        Try
            webClient = New System.Net.WebClient()
            webClient.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.BypassCache)
            Dim proxy As System.Net.WebProxy = Nothing
            If TryGetUserdefinedProxy(proxy) Then
                webClient.Proxy = proxy
            End If
            ' Returns from inside Try; the Finally block still disposes the client.
            Return webClient.DownloadString(source)
        Catch ex As Exception
            HandleException(ex)
        Finally
            If webClient IsNot Nothing Then
                webClient.Dispose()
                webClient = Nothing
            End If
        End Try

        ' Reached only after a failure, so the result here is the empty string.
        Return result
    End Function

    Public Function GetProxy() As System.Net.WebProxy Implements INetworkService.GetProxy
        Dim proxy As System.Net.WebProxy = Nothing

        ' Nothing means no user-defined proxy is enabled or it could not be built.
        If TryGetUserdefinedProxy(proxy) Then
            Return proxy
        Else
            Return Nothing
        End If
    End Function

    Private Function TryGetUserdefinedProxy(ByRef proxy As System.Net.WebProxy) As Boolean Implements INetworkService.TryGetUserdefinedProxy
        Dim result As Boolean = False
        proxy = Nothing
        Try
            Dim proxyConfig As SettingsProxyData = _SettingsService.GetUnsavedSettings(Of SettingsProxyData)()
            ' A proxy is built only when the settings enable a user-defined proxy; otherwise the
            ' method returns False.
            If proxyConfig.UserDefinedProxy = True Then
                Dim proxyAddress As String = String.Empty
                Dim ipAddress As System.Net.IPAddress = Nothing
                ' With DNSResolve on, a host name is resolved and the first address in the DNS
                ' list is used; a literal IP, DNSResolve off or a failed lookup keeps the
                ' configured address unchanged.
                If Not System.Net.IPAddress.TryParse(proxyConfig.Address, ipAddress) AndAlso proxyConfig.DNSResolve Then
                    Try
                        proxyAddress = System.Net.Dns.GetHostEntry(proxyConfig.Address).AddressList(0).ToString
                    Catch ex As Exception
                        proxyAddress = proxyConfig.Address
                    End Try
                Else
                    proxyAddress = proxyConfig.Address
                End If
                proxy = New System.Net.WebProxy(proxyAddress, proxyConfig.Port)
                ' Default credentials are used unless proxy authentication is enabled, in which
                ' case the stored user name and password are decrypted and set explicitly.
                proxy.UseDefaultCredentials = Not proxyConfig.AuthenticateToProxy
                If proxy.UseDefaultCredentials = False Then
                    proxy.Credentials = New System.Net.NetworkCredential(_CryptoService.Decrypt(proxyConfig.Username), _CryptoService.Decrypt(proxyConfig.Password))
                End If
                result = True
            End If
        Catch ex As Exception
            ' Any error, such as a failed decryption, yields False and no proxy.
            result = False
            proxy = Nothing
        End Try
        Return result
    End Function

    Private Sub HandleException(exception As System.Exception) Implements INetworkService.HandleException

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' So deckt zu redundante Aufrufe ab.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call with disposing True releases the service references; later calls
        ' change nothing.
        If Not Me.disposedValue Then
            If disposing Then
                _SettingsService = Nothing
                _CryptoService = Nothing
                _TranslationService = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
        Dispose(True)
        ' Tells the runtime not to finalize this instance once Dispose has run.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
