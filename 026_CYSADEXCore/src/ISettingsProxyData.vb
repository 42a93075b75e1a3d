''' <summary>
''' Proxy settings: user-defined switch, address, port, DNS resolution, authentication flag, and
''' username and password as byte arrays.
''' </summary>
Public Interface ISettingsProxyData

    Property UserDefinedProxy() As Boolean

#Region "Properties"
    Property Address() As String
    Property Port() As Integer
    Property DNSResolve() As Boolean
    Property AuthenticateToProxy() As Boolean
    Property Username As Byte()
    Property Password As Byte()
#End Region

End Interface
