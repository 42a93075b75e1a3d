#Region "Usings"

Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.Prices.CYSADEXService
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports NLog
Imports System.ComponentModel
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml

#End Region ' Usings

Public Class WebCommunicationService
  Implements CYSADEX.Core.Services.Prices.IWebCommunicationService
  Implements IDisposable

#Region "Constants and declarations"

  Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(WebCommunicationService).FullName)
  Private Shared ReadOnly LogType As String = "WebCommunicationService"

  Private Shared ReadOnly SAVE_REQUESTS As Boolean = False
  ''' <summary>
  ''' These are resolved once, when the type is first used. The service locator must be configured
  ''' by then, and a changed PriceServiceUrl only applies after a restart.
  ''' </summary>
  Private Shared ReadOnly SERVICE_URL As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)().PriceServiceUrl
  Private Shared ReadOnly APP_VERSION As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().Version.ToString

  Private _WebService As CYSADEXService.zalneroWebService = Nothing
  Private _SettingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
  Private _NetworkService As INetworkService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.INetworkService)()
  Private _CryptoService As ICryptoService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ICryptoService)()

#End Region ' Constants and declarations

#Region "Private Functions"

  Private Function TryGetWebServiceProxyInstance(ByRef serviceProxy As CYSADEXService.zalneroWebService) As Boolean

    Dim res As Boolean = False
    serviceProxy = Nothing

    Try
      ' When offline, this returns False without creating the proxy. If an exception occurs,
      ' serviceProxy stays Nothing and False is returned.
      If _NetworkService.IsConnected Then

        ' The proxy object is created once and reused, and its URL is fixed at creation. The
        ' user-defined network proxy is reapplied on every call.
        If Me._WebService Is Nothing Then
          Me._WebService = New CYSADEXService.zalneroWebService()
          Me._WebService.Url = SERVICE_URL
        End If

        Dim p As WebProxy = Nothing
        If _NetworkService.TryGetUserdefinedProxy(p) Then
          Me._WebService.Proxy = p
        Else
          Me._WebService.Proxy = Nothing
        End If

        serviceProxy = Me._WebService
        res = True
      End If
    Catch ex As Exception
      HandleWebServiceProxyException(ex)
    End Try

    Return res

  End Function

  Private Shared Sub HandleWebServiceProxyException(ByVal serviceProxyException As Exception)

    ' The Static local in a Shared method is one lock for all instances. Exceptions are handled
    ' one at a time, so at most one warning dialog is open and the ShowPrices check and update
    ' never interleave.
    Static sync As New Object()
    SyncLock sync
      ' Errors raised while handling (translating, showing the dialog, saving) are logged and
      ' swallowed, so the handler never throws into the caller's catch block.
      Try

        'get the basic service exception corresponding to the failing method
        Log.Error(serviceProxyException)
        Dim webException As WebException = TryCast(serviceProxyException, WebException)
        If webException IsNot Nothing Then

          Select Case webException.Status
            Case WebExceptionStatus.ProtocolError
              ' process {Http} errors independently
              Dim errorResponse = TryCast(webException.Response, HttpWebResponse)
              If errorResponse IsNot Nothing Then

                Select Case errorResponse.StatusCode
                  ' Only HTTP 417 gets special handling, which asks the user whether to turn
                  ' prices off. All other statuses and exception types are only logged.
                  Case HttpStatusCode.ExpectationFailed
                    ' Request failed, but request is generally valid. Please check  _settingsService seetigns.
                    ' This error occurs when the prices license is expired.
                    ' Deactivate Pricefunction
                    Dim _settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
                    Dim _translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
                    Dim sd As SettingsPricesData = _settingsService.GetUnsavedSettings(Of SettingsPricesData)()
                    ' When prices are already off, no dialog is shown, so repeated 417 responses
                    ' do not prompt again until prices are turned back on.
                    If sd.ShowPrices Then

                      sd.ShowPrices = False
                      Dim sc As HttpStatusCode = errorResponse.StatusCode
                      Dim sc_Text = _translator.Translate("ERROR_EXPECTATIONFAILED_CAPTION")

                      Dim text As New StringBuilder
                      text.Append(_translator.Translate("ERROR_EXPECTATIONFAILED_TEXT"))
                      text.AppendLine.AppendLine()
                      ' Appends the status code and its name, e.g. "417: ExpectationFailed".
                      text.AppendFormat("{0}: {1}", CInt(sc), sc.ToString)
                      text.AppendLine.AppendLine()
                      text.Append(_translator.Translate("QUESTION_DEACTIVATE_PRICES"))

                      Dim ask_answer As Boolean = XtraMessageBox.Show(text.ToString, sc_Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.Yes
                      sd.ShowPrices = Not ask_answer

                      _settingsService.Save(Of SettingsPricesData)()
                    End If
                    sd = Nothing

                  Case Else
                    'nothing todo - perhaps none. 
                End Select

              End If

            Case Else
              'nothing todo - perhaps notying

          End Select

        End If


      Catch ex As Exception
        'in error case write  log-entry for error exeption
        Log.Error(ex)
      End Try
    End SyncLock

  End Sub

  Private Sub InitRequestMessage(Of T As RequestMessage)(ByRef request As T)

    ' Reads the unsaved settings, so credentials the user has entered but not yet saved are
    ' already sent.
    Dim sd As SettingsPricesData = _SettingsService.GetUnsavedSettings(Of SettingsPricesData)()

    With request

      ' Every request gets a new GUID and a UTC start time. The not-available results copy both
      ' so callers can match them to their request.
      .MessageId = Guid.NewGuid.ToString
      .RequestStart = DateTime.Now.ToUniversalTime
      .TROXNETUsername = sd.FentarioNetUser
      .TROXNETPassword = sd.FentarioNetPassword
      .CYSADEXVersion = APP_VERSION

    End With

    sd = Nothing

  End Sub

  Private Sub SaveRequestMessage(Of T As RequestMessage)(ByRef request As T)

    Try

      Dim directory As String = "D:\TEST\MESSAGES_DUMP"
      Dim filename As String = String.Format("{0}_{1}.xml", DateTime.Now.ToString("yyyyMMdd-HH.mm.ss.fffff"), request.GetType.Name)
      Dim filepath As String = IO.Path.Combine(directory, filename)

      Dim xws As New XmlWriterSettings With {.Indent = True, .IndentChars = "  ", .OmitXmlDeclaration = True}
      Dim dcs As New NetDataContractSerializer

      Using fs As New IO.FileStream(filepath, IO.FileMode.Create)
        Using xw As XmlWriter = XmlWriter.Create(fs, xws)
          dcs.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple

          dcs.WriteObject(xw, request)
        End Using
      End Using


    Catch ex As Exception
      If Log.IsErrorEnabled Then Log.Error(ex)
    End Try

  End Sub

#End Region ' Private Functions

#Region "IWebCommunication Members"

  ''' <summary>
  ''' Sends client version, OS and hashed machine details for the given market area. When the
  ''' server cannot be reached or the call throws, the result carries a NotAvailable or
  ''' GeneralServerError state.
  ''' </summary>
  Private Function GetStartUpInfos(marketArea As String) As CYSADEXService.StartUpInfosResult Implements IWebCommunicationService.GetStartUpInfos

    Dim res As CYSADEXService.StartUpInfosResult = Nothing
    Dim req As New CYSADEXService.StartUpInfosRequest With {.MarketArea = marketArea}
    Me.InitRequestMessage(req)

    Dim infos As New List(Of CYSADEXService.ServerStartUpInfo)
    Dim env As IEnvironmentService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IEnvironmentService)()

    ' Each group of entries has its own Try. A failing lookup drops only the remaining entries
    ' of its group, and the other groups are still sent.
    Try
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "Programm version", .Value = Assembly.GetEntryAssembly.GetName.Version.ToString})
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "Display version", .Value = env.DisplayVersionWithBuildDate})
    Catch ex As Exception
    End Try

    Try
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "OS-Fullname", .Value = My.Computer.Info.OSFullName})
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "OS-Platform", .Value = My.Computer.Info.OSPlatform})
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "OS-Version", .Value = My.Computer.Info.OSVersion.ToString})
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "Frameworkversion", .Value = Environment.Version.ToString})
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "InstalledUICulture", .Value = My.Computer.Info.InstalledUICulture.ToString})
      If Environment.Is64BitOperatingSystem Then
        infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "Architecture", .Value = "64bit"})
      Else
        infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "Architecture", .Value = "32bit"})
      End If
    Catch ex As Exception
    End Try

    Try
      ' Machine name and processor id leave the client only as hashes from the crypto service.
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "MachineName", .Value = _CryptoService.GenerateHashcode(Environment.MachineName)})
      infos.Add(New CYSADEXService.ServerStartUpInfo With {.Key = "ProcessorId", .Value = _CryptoService.GenerateHashcode(env.ProcessorId)})
    Catch ex As Exception
    End Try

    req.Infos = infos.ToArray

    Dim svc As zalneroWebService = Nothing
    If TryGetWebServiceProxyInstance(svc) Then
      Try

        res = svc.GetStartUpInfos(req)

      Catch ex As Exception
        'in error case write  log-entry for error exeption
        HandleWebServiceProxyException(ex)

        ' and return an emtpy result object indicating an error
        res = New CYSADEXService.StartUpInfosResult()
        res.State = CYSADEXService.MessageStates.GeneralServerError
        ' StateMessage becomes the enum name, here "GeneralServerError".
        res.StateMessage = System.Enum.GetName(GetType(CYSADEXService.MessageStates), res.State)

      End Try
    Else
      ' if proxy is not available, return an empty result object and set error message state
      res = New CYSADEXService.StartUpInfosResult()
      res.MessageId = req.MessageId
      res.RequestStart = req.RequestStart
      res.State = CYSADEXService.MessageStates.NotAvailable
      res.StateMessage = "Server not available!"

    End If

    Return res

  End Function

  Private Function CheckCredentials() As Boolean Implements IWebCommunicationService.CheckCredentials

    Dim res As Boolean = False

    Dim svc As CYSADEXService.zalneroWebService = Nothing
    If Me.TryGetWebServiceProxyInstance(svc) Then
      Dim sd As SettingsPricesData = _SettingsService.GetUnsavedSettings(Of SettingsPricesData)()
      ' Returns False without a server call when user or password is Nothing. Empty strings are
      ' still sent.
      If sd.FentarioNetUser IsNot Nothing AndAlso sd.FentarioNetPassword IsNot Nothing Then
        Try

          res = svc.CheckCredentials(sd.FentarioNetUser, sd.FentarioNetPassword)

        Catch ex As Exception
          'in error case write  log-entry for error exeption
          HandleWebServiceProxyException(ex)
        End Try
      End If
    End If

    Return res

  End Function

  Private Function GetPriceLists() As CYSADEXService.PriceListResult Implements IWebCommunicationService.GetPriceLists

    Dim res As CYSADEXService.PriceListResult = Nothing
    Dim req As New CYSADEXService.PriceListRequest With {.MarketArea = "Germany"}
    Me.InitRequestMessage(req)

    Dim svc As CYSADEXService.zalneroWebService = Nothing
    If Me.TryGetWebServiceProxyInstance(svc) Then
      Try

        res = svc.GetPriceListsNew(req)

      Catch ex As Exception
        'in error case write  log-entry for error exeption
        HandleWebServiceProxyException(ex)

        ' and return an emtpy result object indicating an error
        res = New CYSADEXService.PriceListResult()
        res.State = CYSADEXService.MessageStates.GeneralServerError
        res.StateMessage = System.Enum.GetName(GetType(CYSADEXService.MessageStates), res.State)

      End Try
    Else
      ' if proxy is not available, return an empty result object and set error message state
      res = New CYSADEXService.PriceListResult()
      res.MessageId = req.MessageId
      res.RequestStart = req.RequestStart
      res.State = CYSADEXService.MessageStates.NotAvailable
      res.StateMessage = "Server not available!"

    End If

    Return res

  End Function

  Private Function GetELNOLORServices(marketArea As String) As CYSADEXService.ELNOLORServicesResult Implements IWebCommunicationService.GetELNOLORServices

    Dim res As CYSADEXService.ELNOLORServicesResult = Nothing
    Dim req As New CYSADEXService.ELNOLORServicesRequest With {.MarketArea = marketArea}
    Me.InitRequestMessage(req)

    Dim svc As CYSADEXService.zalneroWebService = Nothing
    If Me.TryGetWebServiceProxyInstance(svc) Then
      Try

        res = svc.GetELNOLORServices(req)

      Catch ex As Exception
        'in error case write  log-entry for error exeption
        HandleWebServiceProxyException(ex)

        ' and return an emtpy result object indicating an error
        res = New CYSADEXService.ELNOLORServicesResult()
        res.State = CYSADEXService.MessageStates.GeneralServerError
        res.StateMessage = System.Enum.GetName(GetType(CYSADEXService.MessageStates), res.State)

      End Try
    Else
      ' if proxy is not available, return an empty result object and set error message state
      res = New CYSADEXService.ELNOLORServicesResult()
      res.MessageId = req.MessageId
      res.RequestStart = req.RequestStart
      res.State = CYSADEXService.MessageStates.NotAvailable
      res.StateMessage = "Server not available!"

    End If

    Return res

  End Function

  Private Function GetPrices(requests As List(Of CYSADEXService.PriceRequest), priceList As IPriceList) As CYSADEXService.PricesResultMessage Implements IWebCommunicationService.GetPrices

    ' res is created up front because a throwing call never assigns it. The catch branches write
    ' the error state into this empty instance.
    Dim res As CYSADEXService.PricesResultMessage = New CYSADEXService.PricesResultMessage
    ' requests and priceList must not be Nothing. They are read outside any Try, so the
    ' exception reaches the caller.
    Dim req As New CYSADEXService.PricesRequestMessage With {.Requests = requests.ToArray(), .PriceListId = priceList.Id}
    Me.InitRequestMessage(req)

    Dim svc As CYSADEXService.zalneroWebService = Nothing
    If Me.TryGetWebServiceProxyInstance(svc) Then
      Try

        res = svc.GetCurrentPrices(req)

      Catch ex As WebException
        ' handle exceptions in HandleWebServiceProxyException().
        ' Will sometime log error or deactivated prices in case 
        ' license is expired, and the CYSADEX Server responses a 
        ' 'WebExceptionStatus.ProtocolError  WebExceptionStatus 417'
        HandleWebServiceProxyException(ex)

        ' and set server error state
        res.State = CYSADEXService.MessageStates.GeneralServerError
        res.StateMessage = "Server not available!"

      Catch ex As Exception
        'in error case write  log-entry for error exeption
        HandleWebServiceProxyException(ex)

        ' and set server error state
        With res
          .State = CYSADEXService.MessageStates.GeneralServerError
          .StateMessage = System.Enum.GetName(GetType(CYSADEXService.MessageStates), .State)
        End With

      End Try
    Else
      ' if proxy is not available, return an empty result object and set error message state
      res.MessageId = req.MessageId
      res.RequestStart = req.RequestStart
      ' Here an unreachable server is reported as GeneralServerError, not NotAvailable as in
      ' GetStartUpInfos, GetPriceLists, GetELNOLORServices and GenerateQuote.
      res.State = CYSADEXService.MessageStates.GeneralServerError
      res.StateMessage = "Server not available!"

    End If

    Return res

  End Function

  Private Function GetStandardVariants(requests As List(Of CYSADEXService.PriceRequest), priceList As IPriceList) As CYSADEXService.StandardVariantResultMessage Implements IWebCommunicationService.GetStandardVariants

    ' Created up front for the same reason as in GetPrices: the catch branches fill in this
    ' instance.
    Dim res As CYSADEXService.StandardVariantResultMessage = New CYSADEXService.StandardVariantResultMessage
    ' requests and priceList must not be Nothing, since the exception would escape before the
    ' Try.
    Dim req As New CYSADEXService.PricesRequestMessage With {.Requests = requests.ToArray(), .PriceListId = priceList.Id}
    Me.InitRequestMessage(req)

    Dim svc As CYSADEXService.zalneroWebService = Nothing
    If Me.TryGetWebServiceProxyInstance(svc) Then
      Try

        res = svc.GetStandardVariants(req)

      Catch ex As WebException
        ' handle exceptions in HandleWebServiceProxyException().
        ' Will sometime log error or deactivated prices in case 
        ' license is expired, and the CYSADEX Server responses a 
        ' 'WebExceptionStatus.ProtocolError  WebExceptionStatus 417'
        HandleWebServiceProxyException(ex)

        ' and set server error state
        res.State = CYSADEXService.MessageStates.GeneralServerError
        res.StateMessage = "Server not available!"

      Catch ex As Exception
        'in error case write  log-entry for error exeption
        HandleWebServiceProxyException(ex)

        ' and set server error state
        With res
          .State = CYSADEXService.MessageStates.GeneralServerError
          .StateMessage = System.Enum.GetName(GetType(CYSADEXService.MessageStates), .State)
        End With

      End Try
    Else
      ' if proxy is not available, return an empty result object and set error message state
      res.MessageId = req.MessageId
      res.RequestStart = req.RequestStart
      ' As in GetPrices, an unreachable server gives GeneralServerError rather than
      ' NotAvailable.
      res.State = CYSADEXService.MessageStates.GeneralServerError
      res.StateMessage = "Server not available!"

    End If

    Return res

  End Function

  Private Function GenerateQuote(quoteNumber As String, quoteLines As List(Of CYSADEXService.QuoteRequestLine), quoteFootText As List(Of String)) As CYSADEXService.QuoteResultMessage Implements IWebCommunicationService.GenerateQuote

    Dim res As CYSADEXService.QuoteResultMessage = Nothing

    Dim req As New CYSADEXService.QuoteRequestMessage
    ' Called before the quote fields are set. InitRequestMessage writes only header fields, so
    ' this order does not overwrite them.
    Me.InitRequestMessage(req)
    With req
      .UseAutomaticNumbering = True
      .QuoteNumber = quoteNumber
      ' quoteLines and quoteFootText must not be Nothing, since the exception would escape
      ' before the Try.
      .QuoteLines = quoteLines.ToArray
      .QuoteFootText = quoteFootText.ToArray
    End With

    Dim svc As CYSADEXService.zalneroWebService = Nothing
    If Me.TryGetWebServiceProxyInstance(svc) Then
      Try

        res = svc.GenerateQuote(req)

      Catch ex As Exception
        'in error case write  log-entry for error exeption
        HandleWebServiceProxyException(ex)

        ' and return an emtpy result object indicating an error
        res = New CYSADEXService.QuoteResultMessage()
        res.State = CYSADEXService.MessageStates.GeneralServerError
        res.StateMessage = System.Enum.GetName(GetType(CYSADEXService.MessageStates), res.State)

      End Try
    Else
      ' if proxy is not available, return an empty result object and set error message state
      res = New CYSADEXService.QuoteResultMessage()
      res.MessageId = req.MessageId
      res.RequestStart = req.RequestStart
      res.State = CYSADEXService.MessageStates.NotAvailable
      res.StateMessage = "Server not available!"

    End If

    Return res

  End Function

#End Region ' IWebCommunication Members

#Region "IDisposable Support"

  Private disposedValue As Boolean

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not disposedValue Then
      If disposing Then
        ' dispose managed state (managed objects).
        If Me._WebService IsNot Nothing Then
          Me._WebService.Dispose()
        End If
        Me._WebService = Nothing
        Me._SettingsService = Nothing
        Me._NetworkService = Nothing
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
