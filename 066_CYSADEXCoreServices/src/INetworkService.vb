''' <summary>
''' Connection state, proxy lookup, downloads and browser launch, behind one contract.
''' </summary>
Public Interface INetworkService

    ''' <summary>
    ''' Gibt den derzeitigen Status der Internetverbindung an.
    ''' </summary>
    ''' <returns>Die Statuskombination [Enumeration <see cref="T:CYSADEX.Core.Services.INetworkService.InternetStates"/>]</returns>
    Function GetInternetState() As InternetStates

    ''' <summary>
    ''' Gibt einen Wert zurück, der anzeigt, aus irgendeiner Sicht eine Verbindung zum Internet verfügbar ist (Wire oder Modem)
    ''' </summary>
    '''<returns>True, wenn irgend ein Modus als Verbindung existiert oder ein Proxy bzw. ProxyScript definiert ist, andernfalls false.</returns>
    Function IsConnected() As Boolean

    ''' <summary>
    ''' Öffnet den URL in einem Webbrowser.
    ''' </summary>
    ''' <param name="URL">Der zu öffnende URL</param>
    Sub OpenInDefaultBrowser(ByVal URL As String)

    ''' <returns>Der Pfad der Datei</returns>
    ''' <exception cref="T:System.Net.WebException">Ein error beim Zugriff auf die Resource. </exception>
    Function DownloadFile(ByVal source As Uri) As String

    ''' <returns>Der Inhalt der Resource als String.</returns>
    ''' <exception cref="T:System.Net.WebException">Ein error beim Zugriff auf die Resource.</exception>
    Function DownloadString(ByVal source As Uri) As String

    ''' <summary>
    ''' Gibt den augenblicklichen Proxy zurück.
    ''' </summary>
    ''' <returns>Den augenblicklichen Proxy</returns>
    ''' <remarks>Ein Proxy kann konfiguriert sein oder über ein erkanntes Proxyscript erkannt werden.</remarks>
    Function GetProxy() As Net.WebProxy

    ''' <summary>
    ''' Versucht einen konfigurierten Proxy zu ermitteln.
    ''' </summary>
    ''' <param name="proxy">Der Proxy.</param>
    ''' <returns>True, wenn ein konfigurierter Proxy ermittelt wurde, andernfalls False.</returns>
    ''' <remarks>Proxys die über Scripts ermittelt wurden, sind hier nicht Inbegriffen.</remarks>
    ''' <seealso cref="M:CYSADEX.Core.Services.INetworkService.GetProxy"/>
    Function TryGetUserdefinedProxy(ByRef proxy As Net.WebProxy) As Boolean

    ''' <summary>
    ''' Prüft für bekannte Webexceptions.
    ''' </summary>
    ''' <param name="exception">Die Exceptions.</param>
    Sub HandleException(ByVal exception As Exception)

    ''' <summary>
    ''' Stellt Statuswerte der Verbindung zum Internet zur Verfügung.
    ''' </summary>
    <Flags()> _
    Enum InternetStates
        ''' <summary>
        ''' Flag values are powers of two so they combine. Example: Lan Or Proxy = 6.
        ''' </summary>
        None = 0
        Modem = 1       'Internetverbindung existiert auf Modem-Basis
        Lan = 2         'Internetverbindung existiert auf Lan-Basis
        Proxy = 4       'URL für proxy definiert
        ''' <summary>
        ''' Obsolete with error set, so any use fails to compile. Value 8 stays reserved.
        ''' </summary>
        <Obsolete("No longer used.", True)>
        ModemBusy = 8   'Modem kann derzeit nicht (wieder) verwendet werden. z.B. Verbindung wird derzeit über das Modem hergestellt
        ''' <summary>
        ''' This is a flag like the others, tested with And, never by equality.
        ''' </summary>
        RASInstalled = 16
        Offline = 32
        Configured = 64
    End Enum

End Interface
