' Runs a WCF service over a named pipe from a tray-icon form, giving clients access to the country
' and language settings, the list of selectable products and an interactive product selection. The
' constructor builds the pipe URI, hosts this form instance as the service object and opens the
' host, whose lifecycle events show balloon tips. The selection calls marshal onto the UI thread,
' build a fresh main form through the stored delegate, show it modally and turn its dialog result
' into a service result. The fields _Country and _Language hold the service's own country and
' language, and UpdateSettings writes them back into the settings before products are listed or
' selected.
Imports DevExpress.XtraEditors.Filtering.Templates
Imports CYSADEX.Application.Service.v1
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataAccess.Repositories
Imports CYSADEX.Productgroup
Imports NLog
Imports Tools
Imports Tools.Interchange
Imports System.ServiceModel
Imports System.Threading

Namespace Forms
    Partial Friend Class CysadexServiceForm
        Implements ICysadexService

        ''' <summary>
        ''' Shared logger named after the class's full name, used by every handler and service
        ''' method below.
        ''' </summary>
        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(CysadexServiceForm).FullName)

        ' DEFAULT_ERROR_MESSAGE ermitteln, damit jederzeit auf den Wert zugegriffen werden kann.
        Private _DEFAULT_ERROR_MESSAGE As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("EPFSERVICE_DEFAULT_ERROR")

        ''' <summary>
        ''' Designer constructor, reachable only through Me.New in the Friend constructor, so
        ''' designer components exist before any service setup.
        ''' </summary>
        Private Sub New()
            'Diese Anrufung ist für den Designer erforderlich.
            InitializeComponent()

            'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        End Sub

        ''' <summary>
        ''' Order matters: country and language are captured first, then the tray icon is shown,
        ''' then the host is built and opened, so the service answers calls as soon as the
        ''' constructor returns; an exception from Open leaves the constructor.
        ''' </summary>
        Friend Sub New(ByVal mainFormCreator As CreateMainForm, ByVal addMex As Boolean)
            Me.New()

            Log.Info("Create new ServiceForm.")

            _MainFormCreator = mainFormCreator

            ' Snapshot of the current country and language; UpdateSettings later restores these
            ' values into the settings when they have changed since.
            Dim settingService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
            Dim currentCountryAndLanguage As SettingsUnitsData = settingService.GetUnsavedSettings(Of SettingsUnitsData)
            _Country = currentCountryAndLanguage.Country
            _Language = currentCountryAndLanguage.Language()

            ServiceNotify.Icon = Me.Icon
            ServiceNotify.Visible = True

            ' Service-Host aufsetzen


            Dim envService As IEnvironmentService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)
            ' A null, empty or whitespace extension uses the base address alone; otherwise the
            ' extension becomes an extra path segment, e.g. extension "x" gives "<base>/x".
            If String.IsNullOrWhiteSpace(envService.ServicePipeExtension) Then
                _ServiceUri = New Uri(_ServiceBaseAddress)
            Else
                _ServiceUri = New Uri($"{_ServiceBaseAddress}/{envService.ServicePipeExtension}")
            End If
            Log.Info("ServiceHost Uri: {0}", _ServiceUri)
            ' The host is given this form instance, so each incoming operation runs on this
            ' object, and the Handles clauses below receive the host's events.
            _ServiceHost = New ServiceHost(Me, _ServiceUri)

            Log.Info("ServiceHost adding endpoint")
            ' Transport security on the pipe; the 12-hour send and receive timeouts leave room for
            ' selection calls that block until the user closes the modal window.
            Dim netPipeBinding As NetNamedPipeBinding = New NetNamedPipeBinding(NetNamedPipeSecurityMode.Transport)
            netPipeBinding.SendTimeout = TimeSpan.FromHours(12)
            netPipeBinding.ReceiveTimeout = TimeSpan.FromHours(12)
            ' An empty relative address places the endpoint directly at _ServiceUri.
            _ServiceHost.AddServiceEndpoint(GetType(ICysadexService), netPipeBinding, "")
            Log.Info("ServiceHost added endpoint")

            Log.Info("ServiceHost opening")
            ' Open raises Opening and Opened, which show their balloon tips through ShowNotify.
            _ServiceHost.Open()
            Log.Info("ServiceHost opened")

            Log.Info("Created new ServiceForm.")
        End Sub

        Private Sub ServiceForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        End Sub

        ''' <summary>
        ''' Failures of the info dialog are only logged, so the tray menu keeps working.
        ''' </summary>
        Private Sub TsmiInfo_Click(sender As Object, e As EventArgs) Handles tsmiInfo.Click
            Try
                Call InfoScreen.ShowDialog(Me)
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Puts the pipe URI on the clipboard so it can be pasted into a client's configuration.
        ''' </summary>
        Private Sub TsmiCopyPathToClipboard_Click(sender As Object, e As EventArgs) Handles tsmiCopyPathToClipboard.Click
            Clipboard.SetText(_ServiceUri.ToString)
        End Sub

        ''' <summary>
        ''' Closing from the tray menu takes the same path as the remote Shutdown operation, minus
        ''' the delay.
        ''' </summary>
        Private Sub TsmiClose_Click(sender As Object, e As EventArgs) Handles tsmiClose.Click
            Try
                Call Shutdown()
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Each host lifecycle handler funnels into ShowNotify, so every state change is both shown
        ''' as a balloon and logged.
        ''' </summary>
        Private Sub _ServiceHost_Opening(sender As Object, e As EventArgs) Handles _ServiceHost.Opening
            Call ShowNotify($"{_ServiceName} opening.", ToolTipIcon.Info)
        End Sub

        Private Sub _ServiceHost_Opened(sender As Object, e As EventArgs) Handles _ServiceHost.Opened
            Call ShowNotify($"{_ServiceName} opened.", ToolTipIcon.Info)
        End Sub

        Private Sub _ServiceHost_Faulted(sender As Object, e As EventArgs) Handles _ServiceHost.Faulted
            Call ShowNotify($"{_ServiceName} faulted.", ToolTipIcon.Error)
        End Sub

        Private Sub _ServiceHost_UnknownMessageReceived(sender As Object, e As UnknownMessageReceivedEventArgs) Handles _ServiceHost.UnknownMessageReceived
            ' String.Join over a one-element array yields just the message text.
            Call ShowNotify($"{_ServiceName} received an unknown message: {String.Join("/", {e.Message.ToString})}.", ToolTipIcon.Warning)
        End Sub

        Private Sub _ServiceHost_Closing(sender As Object, e As EventArgs) Handles _ServiceHost.Closing
            Call ShowNotify($"{_ServiceName} closing.", ToolTipIcon.Info)
        End Sub

        Private Sub _ServiceHost_Closed(sender As Object, e As EventArgs) Handles _ServiceHost.Closed
            Call ShowNotify($"{_ServiceName} closed.", ToolTipIcon.Info)
        End Sub

        ''' <summary>
        ''' Shows the balloon for _NotifyTimeOut and writes the same text to the log at Info level.
        ''' </summary>
        Private Sub ShowNotify(text As String, icon As ToolTipIcon)
            Call ServiceNotify.ShowBalloonTip(_NotifyTimeOut, _ServiceName, text, icon)
            Call Log.Info(text)
        End Sub

        ''' <summary>
        ''' The host is closed first so no new calls arrive, then the form is closed on its own
        ''' thread; Shutdown can come from a background task, hence the InvokeRequired check.
        ''' </summary>
        Private Sub Shutdown()
            _ServiceHost.Close()
            _ServiceHost = Nothing

            'NOTE: Invoke main form to run on ui thread (else CYSADEX crashes as a service)
            If Me.InvokeRequired Then
                ' Invoke blocks until the UI thread has run Close.
                Me.Invoke(Sub()
                              Me.Close()
                          End Sub)
            Else
                Me.Close()
            End If
        End Sub

        ''' <summary>
        ''' Must run on the UI thread, which is why every caller goes through Invoke. T is created
        ''' with New for cancel and unknown outcomes; OK and Yes go to CreateServiceResultData.
        ''' Exceptions never reach the caller: they are logged and become an Unknown result.
        ''' </summary>
        Private Function PerformSelectProduct(Of T As {New, IServiceResult})(series As String,
                                                                             withReport As Boolean,
                                                                             addOperatingPoints As Boolean) As T
            Dim mainForm As MainForm = Nothing
            Dim settingService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
            Try
                ' Each call gets a new main form from the delegate; it is disposed in Finally.
                mainForm = _MainFormCreator.Invoke
                mainForm.ExportToClientWithReport = withReport
                ' Show creates the window before language and product node are set; ShowDialog
                ' later needs a hidden form, since it throws on a visible one.
                mainForm.Show()
                ' Puts this service's own country and language back into the settings, in case
                ' they were changed in the meantime, before the window takes its language from
                ' them. It saves only when something differs.
                UpdateSettings(settingService)
                Dim currentCountryAndLanguage As SettingsUnitsData = settingService.GetUnsavedSettings(Of SettingsUnitsData)

                ' SingleOrDefault gives Nothing when no language has this Presentation and throws
                ' when several do, which lands in the Catch below.
                Dim serviceLanguageWithResultPictures As Language = SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = currentCountryAndLanguage.Language)
                Threading.Thread.CurrentThread.CurrentUICulture = Culture.GetLanguageCultureInfo(serviceLanguageWithResultPictures)
                Call mainForm.OnLanguageChanged(New LanguageChangedMessage(currentCountryAndLanguage.LanguageObject))

                ' An empty or whitespace series opens at the root node; otherwise the series is
                ' mapped to its internal name and that node is activated.
                If Not String.IsNullOrWhiteSpace(series) Then
                    mainForm.tvwProduct.ActivateNode(CysadexServiceHelper.GetInternalName(series))
                Else
                    mainForm.tvwProduct.ActivateRootNode()
                End If

                mainForm.BringToFront()

                ' Erst mit Hide final anzeigen
                mainForm.Hide()

                ' ShowDialog blocks here until the user closes the window, which is why the client
                ' call stays open for so long.
                Dim dr As DialogResult = mainForm.ShowDialog()
                Select Case dr
                    ' Only OK and Yes yield data, read from the product panel's DataObject;
                    ' addOperatingPoints is passed on unchanged.
                    Case DialogResult.OK, DialogResult.Yes
                        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
                        Return CysadexServiceHelper.CreateServiceResultData(Of T)(mainForm.productPanel.DataObject, translatingService, addOperatingPoints)
                    ' Cancel, Abort and Retry all count as Cancel; any other result, e.g. None,
                    ' Ignore or No, gives Unknown.
                    Case DialogResult.Cancel, DialogResult.Abort, DialogResult.Retry
                        Dim result As T = New T
                        result.State = ServiceResultState.Cancel
                        Return result
                    Case Else
                        Dim result As T = New T
                        result.State = ServiceResultState.Unknown
                        Return result
                End Select
            Catch ex As Exception
                ' Any failure while showing or reading the form is turned into an Unknown result
                ' instead of a fault to the client.
                Log.Error(ex)
                Dim result As T = New T
                result.State = ServiceResultState.Unknown
                Return result
            Finally
                ' Finally runs after each Return as well, so the form is disposed on every path.
                If mainForm IsNot Nothing Then
                    mainForm.Dispose()
                    mainForm = Nothing
                End If

                ' Flag löschen, sonst kann das selecten nicht nochmals ausgeführt werden.
                EnvironmentHelper.IsClosing = False
            End Try
        End Function

        ''' <summary>
        ''' Restores the service's country and language into the unsaved settings. Example: settings
        ''' hold country A while _Country holds B; Country becomes B and Save runs once, even if the
        ''' language also differed. When both match, nothing is saved.
        ''' </summary>
        Private Sub UpdateSettings(settingService As ISettingsService)
            Dim settingsChanged As Boolean = False
            Dim currentCountryAndLanguage As SettingsUnitsData = settingService.GetUnsavedSettings(Of SettingsUnitsData)
            If currentCountryAndLanguage.Country <> _Country Then
                ' Kein Laden, weil das bereist auf Startup und TestMode gemacht wird
                currentCountryAndLanguage.Country = _Country
                settingsChanged = True
            End If
            If currentCountryAndLanguage.Language <> _Language Then
                ' Kein Laden, weil das bereist auf Startup und TestMode gemacht wird
                currentCountryAndLanguage.Language = _Language
                settingsChanged = True
            End If
            If settingsChanged Then
                Call settingService.Save(Of SettingsUnitsData)()
            End If
        End Sub

#Region "Version 1"

#Region "Properties"


#End Region

#Region "Methods"

#Region "Country/Language"

        ''' <summary>
        ''' Country names, filtered by whether the environment grants internal rights; SetCountry
        ''' validates against this same list.
        ''' </summary>
        Private Function GetSupportedCountries() As List(Of String) Implements ICysadexService.GetSupportedCountries
            Dim result As List(Of String) = Nothing
            Try
                result = SettingsUnitsValues.GetSupportedCountries(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService).HasUserInternalRights).Select(Function(c) c.CountryName).ToList
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Reads the unsaved settings, so a value set but not yet saved is returned.
        ''' </summary>
        Private Function GetCountry() As String Implements ICysadexService.GetCountry
            Dim result As String = Nothing
            Try
                result = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of SettingsUnitsData).Country
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' The support check is outside the Try so its specific message reaches the client rather
        ''' than the default error message.
        ''' </summary>
        Private Function SetCountry(country As String) As Boolean Implements ICysadexService.SetCountry
            Dim result = False
            If Not GetSupportedCountries().Contains(country) Then
                Throw New CYSADEXServiceException($"Country '{country}' is not supported!")
            End If
            Try
                Dim service As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
                service.GetUnsavedSettings(Of SettingsUnitsData).Country = country
                service.Save(Of SettingsUnitsData)()
                ' Updating _Country as well keeps UpdateSettings from reverting this choice on the
                ' next listing or selection.
                _Country = country
                result = True
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Language presentations, the same strings SetLanguage checks and PerformSelectProduct
        ''' matches against.
        ''' </summary>
        Private Function GetSupportedLanguages() As List(Of String) Implements ICysadexService.GetSupportedLanguages
            Dim result As List(Of String) = Nothing
            Try
                result = SettingsUnitsValues.Languages.Select(Function(l) l.Presentation).ToList
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        Private Function GetLanguage() As String Implements ICysadexService.GetLanguage
            Dim result As String = Nothing
            Try
                result = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of SettingsUnitsData).Language
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Same pattern as SetCountry: validate outside the Try, save, then update _Language so
        ''' UpdateSettings keeps the new value.
        ''' </summary>
        Private Function SetLanguage(language As String) As Boolean Implements ICysadexService.SetLanguage
            Dim result = False
            If Not GetSupportedLanguages().Contains(language) Then
                Throw New CYSADEXServiceException($"Language '{language}' is not supported!")
            End If
            Try
                Dim service As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
                service.GetUnsavedSettings(Of SettingsUnitsData).Language = language
                service.Save(Of SettingsUnitsData)()
                _Language = language
                result = True
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

#End Region

        ''' <summary>
        ''' The version is set before the Try, but any failure below throws instead of returning a
        ''' partial list. The market area comes from the country after UpdateSettings has restored
        ''' it.
        ''' </summary>
        Public Function GetSupportedProducts() As ServiceProductList Implements ICysadexService.GetSupportedProducts
            Dim result As New ServiceProductList() With {
                .CYSADEXVersion = My.Application.Info.Version
            }
            Try
                Dim settingService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
                UpdateSettings(settingService)
                Dim countryLanguage As String = settingService.GetSettings(Of SettingsUnitsData)().CountryObject.Marketarea4Country
                Dim productRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INodeDescriptionByMarketAreaRepository)()
                Dim currentTranslator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Dim products = productRepository.GetValidProducts(countryLanguage)
                ' Drops products without a series and those whose plug-in name contains "access"
                ' in any casing; a Nothing PlugInName would throw and end in the default error.
                Dim productsFilter = products.Where(Function(p) Not String.IsNullOrEmpty(p.Serie) AndAlso
                    Not p.PlugInName.ToLower.Contains("access"))
                productsFilter = productsFilter.Where(Function(n) Not n.OnlyTest)

                ' Outside in-house mode, titles ending with "*" are hidden as well.
                If Not settingService.GetSettings(Of SettingsGlobalData)().IsInHouseMode Then
                    productsFilter = productsFilter.Where(Function(n) Not n.Titel.EndsWith("*"))
                End If

                For Each productEntry In productsFilter.OrderBy(Function(p) p.SerieAlias.Coalesce(p.Serie))
                    ' Several entries can share a series; only the first in sort order is added.
                    If Not result.Entries.Any(Function(e) e.InternalSeries = productEntry.Serie) Then
                        Dim entryDisplayName As String
                        ' QuickList series show alias plus title, e.g. alias "A" and translated
                        ' title "T" give "A (T)"; all others show the translated title alone.
                        If productEntry.Serie.StartsWith("QL-") Then
                            ' Ausnahme für QuickList
                            entryDisplayName = $"{productEntry.SerieAlias} ({currentTranslator.Translate(productEntry.Titel)})"
                        Else
                            entryDisplayName = currentTranslator.Translate(productEntry.Titel)
                        End If

                        result.Entries.Add(New ServiceProductListEntry With {
                                                                   .InternalSeries = productEntry.Serie,
                                                                   .DisplaySeries = entryDisplayName
                                                                   })
                    End If
                Next
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' WCF calls arrive off the UI thread, so Invoke runs the selection on it and blocks until
        ''' the modal window closes.
        ''' </summary>
        Private Function SelectProduct(parentHandle As IntPtr, series As String) As ServiceResult Implements ICysadexService.SelectProduct
            Try
                Return CType(Invoke(Function() PerformSelectProduct(Of ServiceResult)(series, False, False)), ServiceResult)
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try

        End Function

        Public Function SelectProductWithReport(parentHandle As IntPtr, series As String) As ServiceResultWithReport Implements ICysadexService.SelectProductWithReport
            Try
                ' Same flow as SelectProduct, but the main form is told to export with a report.
                Return CType(Invoke(Function() PerformSelectProduct(Of ServiceResultWithReport)(series, True, False)), ServiceResultWithReport)
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
        End Function

        ''' <summary>
        ''' Selects with operating points, wraps the single result in a list for the XML converter,
        ''' and writes a type value of 0 as an empty element.
        ''' </summary>
        Public Function SelectProductXml(parentHandle As IntPtr, series As String) As String Implements ICysadexService.SelectProductXml
            Dim result As String
            Try
                Dim res As New List(Of IServiceResult)
                res.Add(CType(Invoke(Function() PerformSelectProduct(Of ServiceResult)(series, False, True)), ServiceResult))
                Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
                result = CysadexServiceHelper.ConvertToProductsXDocument(res, translatingService, False).ToString.Replace("<type>0</type>", "<type/>")
            Catch ex As CYSADEXServiceException
                Throw
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(_DEFAULT_ERROR_MESSAGE)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns at once and closes two seconds later on a background task, giving the reply time
        ''' to leave before the host closes. The Catch covers only starting the task, not failures
        ''' inside it.
        ''' </summary>
        Private Sub ShutdownService() Implements ICysadexService.Shutdown
            Try
                Task.Factory.StartNew(
                    Sub()
                        Thread.Sleep(2000)
                        Call Me.Shutdown()
                    End Sub
                )
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException("Shutdown")
            End Try
        End Sub

#End Region

#End Region

        ''' <summary>
        ''' Factory for the main form; PerformSelectProduct calls it once per selection.
        ''' </summary>
        Friend Delegate Function CreateMainForm() As MainForm

    End Class
End Namespace
