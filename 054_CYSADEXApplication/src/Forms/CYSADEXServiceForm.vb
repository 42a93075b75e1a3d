' Hosts a WCF service on a local named pipe so another process can read and change the
' application's country and language, list products, and let a user pick a product in the main
' form. The constructor reads the current settings into fields, builds the pipe address and opens
' a ServiceHost with this form as the single service instance. Host state changes appear as tray
' balloon tips. Calls run on WCF threads because UseSynchronizationContext is False, so product
' selection is marshalled onto the form's thread with Invoke. PerformSelectProduct re-applies the
' cached country and language, shows a fresh MainForm modally and turns its dialog result into a
' service result. Shutdown closes the host and then the form.
Imports System.ServiceModel
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Application.Service.v1
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.ProductGroup.Interfaces
Imports Tools
Imports CYSADEX.CysadexServiceHelper.Net
Imports CYSADEX.NormeNex

Namespace Forms

    <ServiceBehavior(IncludeExceptionDetailInFaults:=True, InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.[Single], UseSynchronizationContext:=False)>
    Friend Partial Class CysadexServiceForm
        Inherits Form
        Implements ICysadexService

        Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(CysadexServiceForm).FullName)
        Private Shared ReadOnly LogType As String = "CysadexServiceForm"
        Private ReadOnly _OrderCodeToSoundPowerLevel As New Dictionary(Of String, SoundPowerLevel)
        ''' <summary>
        ''' Milliseconds passed to ShowBalloonTip for every notification from ShowNotify.
        ''' </summary>
        Private ReadOnly _NotifyTimeOut As Integer = 1000
        Private ReadOnly _ServiceName As String = "CYSADEX service"
        ''' <summary>
        ''' Base pipe address; the constructor appends the environment's pipe extension as an extra
        ''' path segment when one is set.
        ''' </summary>
        Private ReadOnly _ServiceBaseAddress As String = "net.pipe://localhost/CYSADEXService"
        Private _MainFormCreator As CreateMainForm
        Private _ServiceUri As Uri = Nothing
        Private WithEvents _ServiceHost As ServiceHost = Nothing
        ''' <summary>
        ''' Country and language are cached when the form is built and changed only by SetCountry
        ''' and SetLanguage; UpdateSettings writes them back into the settings before products are
        ''' listed or selected.
        ''' </summary>
        Private _Country As String
        Private _CountryIso2L As String
        Private _Language As String
        ''' <summary>
        ''' Message used for every CYSADEXServiceException built from an unexpected error, so
        ''' clients get one translated text while the real exception goes only to the log.
        ''' </summary>
        Private _DEFAULT_ERROR_MESSAGE As String

        Friend Delegate Function CreateMainForm() As MainForm

        ''' <summary>
        ''' Runs first through Me.New, so the translating service must already be registered in the
        ''' ServiceLocator before any form is built.
        ''' </summary>
        Private Sub New()
            Me._DEFAULT_ERROR_MESSAGE = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("EPFSERVICE_DEFAULT_ERROR")

            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Order matters here: settings are cached and the notify icon is shown before the host
        ''' opens, because opening raises the Opening and Opened events, which show balloons through
        ''' ServiceNotify.
        ''' </summary>
        Friend Sub New(mainFormCreator As CreateMainForm, addMex As Boolean)
            Me.New()

            Log.Info("Create new ServiceForm.")
            Me._MainFormCreator = mainFormCreator

            Dim settingService As Settings.Data.SettingsUnitsData = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing)
            Me._Country = settingService.Country
            Me._Language = settingService.Language
            Me._CountryIso2L = settingService.CountryObject.Iso2LetterCode

            Me.ServiceNotify.Icon = Me.Icon
            Me.ServiceNotify.Visible = True

            Dim environmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
            If String.IsNullOrWhiteSpace(environmentService.ServicePipeExtension) Then
                Me._ServiceUri = New Uri(Me._ServiceBaseAddress)
            Else
                Me._ServiceUri = New Uri($"{Me._ServiceBaseAddress}/{environmentService.ServicePipeExtension}")
            End If

            Log.Info("ServiceHost Uri: {0}", Me._ServiceUri)
            ' Passing this instance instead of a type requires InstanceContextMode.Single from the
            ' class attribute, so all clients share this form and its cached fields, and
            ' ConcurrencyMode.Single handles one call at a time.
            Me._ServiceHost = New ServiceHost(Me, Me._ServiceUri)

            Log.Info("ServiceHost adding endpoint")
            ' The 12-hour send and receive timeouts leave room for selection calls, which do not
            ' return until the user closes the modal main form.
            Dim binding = New NetNamedPipeBinding(NetNamedPipeSecurityMode.Transport) With {
                .SendTimeout = TimeSpan.FromHours(12),
                .ReceiveTimeout = TimeSpan.FromHours(12)
            }
            ' An empty relative address places the endpoint directly at _ServiceUri.
            Me._ServiceHost.AddServiceEndpoint(GetType(ICysadexService), binding, "")
            Log.Info("ServiceHost added endpoint")

            Log.Info("ServiceHost opening")
            ' Any failure to open, such as the pipe address already being in use, is not caught
            ' here and propagates out of the constructor.
            Me._ServiceHost.Open()
            Log.Info("ServiceHost opened")

            Log.Info("Created new ServiceForm.")
        End Sub

        Private Sub ServiceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        End Sub

        Private Sub TsmiInfo_Click(sender As Object, e As EventArgs) Handles tsmiInfo.Click

            Try
                InfoScreen.ShowDialog(Me)
            Catch ex As Exception
                Log.Error(ex)
            End Try

        End Sub

        Private Sub TsmiCopyPathToClipboard_Click(sender As Object, e As EventArgs) Handles tsmiCopyPathToClipboard.Click

            ' Copies the full pipe address, including any extension, so a client can be configured
            ' with it.
            Clipboard.SetText(Me._ServiceUri.ToString)

        End Sub

        Private Sub TsmiClose_Click(sender As Object, e As EventArgs) Handles tsmiClose.Click

            Try
                ' Shutdown closes the host before the form, so pending clients are cut off first.
                Me.Shutdown()
            Catch ex As Exception
                Log.Error(ex)
            End Try

        End Sub

#Region "service host states"

        Private Sub _ServiceHost_Opening(sender As Object, e As EventArgs) Handles _ServiceHost.Opening

            Me.ShowNotify($"{Me._ServiceName} opening.", ToolTipIcon.Info)

        End Sub

        Private Sub _ServiceHost_Opened(sender As Object, e As EventArgs) Handles _ServiceHost.Opened

            Me.ShowNotify($"{Me._ServiceName} opened.", ToolTipIcon.Info)

        End Sub

        Private Sub _ServiceHost_Faulted(sender As Object, e As EventArgs) Handles _ServiceHost.Faulted

            Me.ShowNotify($"{Me._ServiceName} faulted.", ToolTipIcon.Error)

        End Sub

        ''' <summary>
        ''' String.Join over a one-element array yields just the message text.
        ''' </summary>
        Private Sub _ServiceHost_UnknownMessageReceived(sender As Object, e As UnknownMessageReceivedEventArgs) Handles _ServiceHost.UnknownMessageReceived

            Me.ShowNotify($"{Me._ServiceName} received an unknown message: {String.Join("/", {e.Message.ToString})}.", ToolTipIcon.Warning)

        End Sub

        Private Sub _ServiceHost_Closing(sender As Object, e As EventArgs) Handles _ServiceHost.Closing

            Me.ShowNotify($"{Me._ServiceName} closing.", ToolTipIcon.Info)

        End Sub

        Private Sub _ServiceHost_Closed(sender As Object, e As EventArgs) Handles _ServiceHost.Closed

            Me.ShowNotify($"{Me._ServiceName} closed.", ToolTipIcon.Info)

        End Sub

#End Region

        ''' <summary>
        ''' Each host state change is both shown as a tray balloon and written to the log at Info
        ''' level.
        ''' </summary>
        Private Sub ShowNotify(text As String, icon As ToolTipIcon)

            Me.ServiceNotify.ShowBalloonTip(Me._NotifyTimeOut, Me._ServiceName, text, icon)
            Log.Info(text)

        End Sub

        ''' <summary>
        ''' Can be reached from the tray menu on the UI thread or from the background task started
        ''' by the Shutdown operation, so Close is marshalled with Invoke when needed.
        ''' </summary>
        Private Sub Shutdown()

            Me._ServiceHost.Close()
            Me._ServiceHost = Nothing

            If Me.InvokeRequired Then
                Invoke(CType(Sub() Close(), MethodInvoker))
            Else
                Close()
            End If

        End Sub

        ''' <summary>
        ''' Must run on the form's thread; the callers reach it through Me.Invoke. T needs a
        ''' parameterless constructor so aborted and failed results can be created with only State
        ''' set. withReport is passed on to the main form, and addOperatingPoints chooses how the
        ''' result is built.
        ''' </summary>
        Private Function PerformSelectProduct(Of T As {New, IServiceResult})(series As String, withReport As Boolean, addOperatingPoints As Boolean) As T
            Dim result As T = Nothing
            Dim mainForm As MainForm = Nothing
            Dim settingService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()

            Try
                ' A new main form is created for each call and always disposed in the Finally
                ' block, so no product state carries over between calls.
                mainForm = _MainFormCreator()
                mainForm.ExportToClientWithReport = withReport
                ' The form is shown before the language and tree node are set, then hidden before
                ' ShowDialog, because WinForms refuses to show an already visible form modally.
                mainForm.Show()

                ' Makes the stored country and language match the values this service holds before
                ' the main form reads them.
                UpdateSettings(settingService)
                Dim settingsUnits = settingService.GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing)
                ' SingleOrDefault gives Nothing when no language matches and throws when several
                ' match; a throw lands in the Catch and yields UnknownEnumeration.
                Dim language = SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = settingsUnits.Language)

                System.Threading.Thread.CurrentThread.CurrentUICulture = CYSADEXGlobalization.Culture.GetLanguageCultureInfo(language)
                mainForm.OnLanguageChanged(New LanguageChangedMessage(settingsUnits.LanguageObject))

                ' A series name is mapped to its internal name and that tree node is activated; a
                ' blank or Nothing series opens the tree at its root.
                If Not String.IsNullOrWhiteSpace(series) Then
                    mainForm.tvwProduct.ActivateNode(CysadexServiceHelper.GetInternalName(series))
                Else
                    mainForm.tvwProduct.ActivateRootNode()
                End If

                mainForm.BringToFront()
                mainForm.Hide()

                ' Blocks here until the user closes the dialog, which holds the WCF call open for
                ' that whole time.
                Dim res = mainForm.ShowDialog()

                ' OK or Yes builds a result from the chosen product; Cancel, Abort or Retry mean
                ' Aborted; any other result, such as No or Ignore, gives UnknownEnumeration.
                Select Case res
                    Case DialogResult.OK, DialogResult.Yes
                        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                        Dim productData = mainForm.productPanel.DataObject

                        ' Only SelectProductXml passes True here; ShouldCalculateNew then chooses
                        ' between the newer helper, which also takes the two-letter country code,
                        ' and the older one.
                        If addOperatingPoints Then

                            If ShouldCalculateNew(productData.Code.SerieId).CalculateNew Then
                                result = CysadexServiceHelperNet.CreateServiceResultDataNew(Of T)(productData, translatingService, addOperatingPoints, Me._CountryIso2L)
                            Else
                                result = CysadexServiceHelper.CreateServiceResultData(Of T)(productData, translatingService, addOperatingPoints)
                            End If

                            ' Generic adapter products are kept on the result so SelectProductXml
                            ' can pass the same product data to ShouldCalculateNew.
                            If productData.PlugInName = "GENERIC_ADAPTER" Then
                                result.ProductItem = CType(productData, GenericProductDataBase)
                            End If

                        Else
                            result = CysadexServiceHelper.CreateServiceResultData(Of T)(productData, translatingService, addOperatingPoints)
                        End If

                    Case DialogResult.Cancel, DialogResult.Abort, DialogResult.Retry
                        result = New T With {.State = ServiceResultState.Aborted}
                    Case Else
                        result = New T With {.State = ServiceResultState.UnknownEnumeration}
                End Select

            Catch ex As Exception
                ' Errors do not fault the call here; the client receives a result with state
                ' UnknownEnumeration instead.
                Log.Error(ex)
                result = New T With {.State = ServiceResultState.UnknownEnumeration}
            Finally
                If mainForm IsNot Nothing Then
                    mainForm.Dispose()
                    mainForm = Nothing
                End If
                ' Reset after every selection, whether it succeeded, was aborted or failed.
                EnvironmentHelper.IsClosing = False
            End Try

            Return result

        End Function

        ''' <summary>
        ''' Saves only when something differs: with cached country "A" and stored country "B", the
        ''' stored value becomes "A" and one Save runs; when both already match, nothing is written.
        ''' </summary>
        Private Sub UpdateSettings(settingService As Settings.ISettingsService)

            Dim settingsChanged As Boolean = False
            Dim settingUnits = settingService.GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing)

            If settingUnits.Country <> Me._Country Then
                settingUnits.Country = Me._Country
                settingsChanged = True
            End If

            If settingUnits.Language <> Me._Language Then
                settingUnits.Language = Me._Language
                settingsChanged = True
            End If

            If settingsChanged Then
                settingService.Save(Of Settings.Data.SettingsUnitsData)(Nothing)
            End If

        End Sub

        ''' <summary>
        ''' The list depends on whether the current user has internal rights, and SetCountry accepts
        ''' only names from this list.
        ''' </summary>
        Private Function GetSupportedCountries() As List(Of String) Implements ICysadexService.GetSupportedCountries

            Dim result As List(Of String) = Nothing

            Try
                result = SettingsUnitsValues.GetSupportedCountries(ServiceLocator.Current.GetInstance(Of IEnvironmentService).HasUserInternalRights).Select(Function(c) c.CountryName).ToList
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return result

        End Function

        Private Function ICysadexService_GetCountry() As String Implements ICysadexService.GetCountry

            Dim result As String = Nothing

            Try
                result = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing).Country
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return result

        End Function

        Private Function ICysadexService_SetCountry(country As String) As Boolean Implements ICysadexService.SetCountry

            Dim isSet As Boolean = False

            ' Checked outside the Try so the client sees the specific "not supported" message and
            ' not the default error text.
            If Not Me.GetSupportedCountries.Contains(country) Then
                Throw New CYSADEXServiceException($"Country '{country}' is not supported!")
            End If

            Try
                Dim settingService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)
                Dim settingUnits = settingService.GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing)
                settingUnits.Country = country
                settingService.Save(Of Settings.Data.SettingsUnitsData)(Nothing)
                ' The cache is updated only after Save succeeds; if Save throws, _Country keeps
                ' its old value.
                Me._Country = country
                isSet = True
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return isSet

        End Function

        Private Function GetSupportedLanguages() As List(Of String) Implements ICysadexService.GetSupportedLanguages

            Dim result As List(Of String) = Nothing

            Try
                result = SettingsUnitsValues.Languages.Select(Function(l) l.Presentation).ToList
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return result

        End Function

        Private Function ICysadexService_GetLanguage() As String Implements ICysadexService.GetLanguage

            Dim result As String = Nothing

            Try
                result = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing).Language
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return result

        End Function

        Private Function ICysadexService_SetLanguage(language As String) As Boolean Implements ICysadexService.SetLanguage

            Dim isSet As Boolean = False

            ' Same pattern as SetCountry: the check sits outside the Try, and the cached language
            ' changes only after a successful Save.
            If Not Me.GetSupportedLanguages.Contains(language) Then
                Throw New CYSADEXServiceException($"Language '{language}' is not supported!")
            End If

            Try
                Dim settingService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)
                Dim settingUnits = settingService.GetUnsavedSettings(Of Settings.Data.SettingsUnitsData)(Nothing)
                settingUnits.Language = language
                settingService.Save(Of Settings.Data.SettingsUnitsData)(Nothing)
                Me._Language = language
                isSet = True
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return isSet

        End Function

        Public Function GetSupportedProducts() As ServiceProductList Implements ICysadexService.GetSupportedProducts
            ' The application version is set on the list before any filtering, so it is returned
            ' alongside the entries.
            Dim result As New ServiceProductList With {.CYSADEXVersion = My.Application.Info.Version}

            Try
                Dim settingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
                ' Re-applies the cached country before the market area is read from the saved
                ' settings.
                UpdateSettings(settingsService)
                Dim marketAreaId As String = settingsService.GetSettings(Of Settings.Data.SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country
                Dim nodeDescriptionMarketAreaRepository As INodeDescriptionByMarketAreaRepository = ServiceLocator.Current.GetInstance(Of INodeDescriptionByMarketAreaRepository)()
                Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                ' Drops products with an empty series, any plug-in whose name contains "access" in
                ' any letter case, and test-only products; titles ending in "*" are also hidden
                ' unless in-house mode is on.
                Dim products = nodeDescriptionMarketAreaRepository.GetValidProducts(marketAreaId).Where(Function(p) Not String.IsNullOrEmpty(p.Serie) AndAlso Not p.PlugInName.ToLower.Contains("access"))
                products = products.Where(Function(n) Not n.OnlyTest)
                If Not settingsService.GetSettings(Of Settings.Data.SettingsGlobalData)(Nothing).IsInHouseMode Then
                    products = products.Where(Function(n) Not n.Titel.EndsWith("*"))
                End If

                For Each product In products.OrderBy(Function(p) p.SerieAlias.Coalesce(p.Serie))

                    ' Products can share a series, so only the first one per series in the sorted
                    ' order becomes an entry.
                    If Not result.Entries.Any(Function(e) e.InternalSeries = product.Serie) Then
                        Dim displaySeries As String
                        ' For series "QL-1" with alias "Q1" and title key "T", the display text is
                        ' "Q1 (translated T)"; other series show only the translated title.
                        If product.Serie.StartsWith("QL-") Then
                            displaySeries = $"{product.SerieAlias} ({translatingService.Translate(product.Titel)})"
                        Else
                            displaySeries = translatingService.Translate(product.Titel)
                        End If
                        result.Entries.Add(New ServiceProductListEntry With {.InternalSeries = product.Serie, .DisplaySeries = displaySeries})
                    End If
                Next
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Invoke moves the work onto the form's thread, and this call waits until the user closes
        ''' the dialog; with ConcurrencyMode.Single, other client calls queue behind it.
        ''' </summary>
        Private Function ICysadexService_SelectProduct(parentHandle As IntPtr, series As String) As ServiceResult Implements ICysadexService.SelectProduct

            Try
                Return Me.Invoke(Function() PerformSelectProduct(Of ServiceResult)(series, False, False))
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

        End Function

        Public Function SelectProductWithReport(parentHandle As IntPtr, series As String) As ServiceResultWithReport Implements ICysadexService.SelectProductWithReport

            Try
                Return Me.Invoke(Function() PerformSelectProduct(Of ServiceResultWithReport)(series, True, False))
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

        End Function

        Public Function SelectProductXml(parentHandle As IntPtr, series As String) As String Implements ICysadexService.SelectProductXml
            Try
                ' Uses the product-data result type with operating points enabled, which is the
                ' only path where PerformSelectProduct may call the newer helper.
                Dim serviceResult As ServiceResultWithProductData = Me.Invoke(Function() PerformSelectProduct(Of ServiceResultWithProductData)(series, False, True))
                Dim serviceResultList = New List(Of IServiceResult) From {
                        serviceResult
                    }

                Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Dim doc As System.Xml.Linq.XDocument
                ' When the selection stored a generic adapter product, the decision uses that
                ' product's data; otherwise it goes by the series id.
                Dim calculation As (CalculateNew As Boolean, Product As IProduct) = ShouldCalculateNew(serviceResult.SerieId, serviceResultList.FirstOrDefault.ProductItem)
                If calculation.CalculateNew Then
                    ' The newer conversion also receives sound power level data computed from the
                    ' same product.
                    doc = CysadexServiceHelperNet.ConvertToProductsXDocument(serviceResultList, translatingService, CalculateVdiData(calculation.Product), False)
                Else
                    doc = CysadexServiceHelper.ConvertToProductsXDocument(serviceResultList, translatingService, False)
                End If

                ' Any "<type>0</type>" element in the serialized text becomes the empty element
                ' "<type/>".
                Return doc.ToString.Replace("<type>0</type>", "<type/>")
            Catch ex As CYSADEXServiceException
                Throw
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException(Me._DEFAULT_ERROR_MESSAGE)
            End Try

        End Function

        ''' <summary>
        ''' Builds an IProduct with the default system of units and returns it together with its
        ''' XBimCalculateSteps flag; a missing series id becomes 0 and a missing flag becomes False.
        ''' </summary>
        Private Function ShouldCalculateNew(seriesId As Integer?, Optional selectedProduct As GenericProductDataBase = Nothing) As (CalculateNew As Boolean, Product As IProduct)
            Dim productFactory As IProductFactory = ServiceLocator.Current.GetInstance(Of IProductFactory)
            Dim product As IProduct
            If selectedProduct IsNot Nothing Then
                product = productFactory.GetProduct(selectedProduct.GetData, Nothing, CYSADEXGlobalization.CYSADEXSystemOfUnits.[Default])
            Else
                product = productFactory.GetProduct(seriesId.GetValueOrDefault, Nothing, CYSADEXGlobalization.CYSADEXSystemOfUnits.[Default])
            End If

            Return (product.Ordercode.XBimCalculateSteps.GetValueOrDefault, product)
        End Function

        ''' <summary>
        ''' Uses three separate SoundPowerLevel instances: one lists the sorted calculator item
        ''' keys, one builds a calculator from them, and one produces the returned result.
        ''' </summary>
        Private Function CalculateVdiData(product As IProduct) As SoundPowerLevel
            Dim calculatorItemKeys = (New SoundPowerLevel).GetSortedCalculatorItems
            Dim calculator = (New SoundPowerLevel).InitCalculator(product, calculatorItemKeys)

            Return (New SoundPowerLevel).Init2(product, calculator, 10)
        End Function

        ''' <summary>
        ''' The two-second delay on a background task lets this operation send its reply before the
        ''' host is closed. The Try covers only starting the task; errors thrown later inside
        ''' Shutdown are not caught here.
        ''' </summary>
        Private Sub ICysadexService_Shutdown() Implements ICysadexService.Shutdown
            Try
                Task.Factory.StartNew(Sub()
                                          Threading.Thread.Sleep(2000)
                                          Me.Shutdown()
                                      End Sub)
            Catch ex As Exception
                Log.Error(ex)
                Throw New CYSADEXServiceException("Shutdown")
            End Try
        End Sub

    End Class

End Namespace
