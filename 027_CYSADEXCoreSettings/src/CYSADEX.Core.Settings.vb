''' <summary>
''' Keeps a set of settings controllers in step with a storage controller and answers cross-platform
''' settings requests from them. The storage-backed constructor loads each controller's Data from
''' storage and then reads two URLs from the entry assembly's configuration. Settings are looked up
''' by the exact runtime type of a controller's Data and, optionally, its SettingsName. A lookup may
''' match at most one controller. Save writes each controller's Data to storage and raises its
''' change events only when storage reports a save. Reset is left to each controller, while ResetAll
''' first clears storage.
''' </summary>
Public Class SettingsService
    Implements ISettingsService
    ''' <summary>
    ''' Storage used by Load, Save, GetRawData and ResetAll; it is keyed by each controller's
    ''' SettingsName.
    ''' </summary>
    Private _StorageController As IStorageController
    ''' <summary>
    ''' Controllers searched by FilterSettingsControllers; the public Save, Reload and Reset
    ''' overloads without a type act on all of them.
    ''' </summary>
    Private _SettingsControllers() As ISettingsController
    Private _MYTROX_URL As String
    Private _PRICESERVICE_URL As String

#Region "Logger"
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SettingsService).FullName)
    Private Shared ReadOnly LogTypeName As String = "SettingsService"
#End Region

    ''' <summary>
    ''' Chooses what GetSettings returns for the single matched controller: either its in-memory
    ''' Data or a value loaded from storage.
    ''' </summary>
    Private Delegate Function Fetcher(ByVal controller As ISettingsController) As Object

    Public Sub New()
        ' Each handler replies through the matching Provide method, using values from GetSettings,
        ' so replies reflect stored data rather than unsaved edits.
        AddHandler CrossPlatform.Transporters.SettingsTransporter.UnitsSystemRequested, AddressOf OnUnitsSystemRequested_Received
        AddHandler CrossPlatform.Transporters.SettingsTransporter.LanguageRequested, AddressOf OnLanguageRequested_Received
        AddHandler CrossPlatform.Transporters.SettingsTransporter.SystemOfUnitsShortCutRequested, AddressOf OnSystemOfUnitsShortCutRequested_Received
        AddHandler CrossPlatform.Transporters.SettingsTransporter.CountryRequested, AddressOf OnCountryRequested_Received

        ' The price provider is checked only once, here, so a provider registered later does not
        ' remove this handler.
        If Not CrossPlatform.Transporters.SettingsTransporter.IsPriceProviderExists Then
            AddHandler CrossPlatform.Transporters.SettingsTransporter.PricesRequested, AddressOf OnPricesRequested_Received
        End If
        AddHandler CrossPlatform.Transporters.SettingsTransporter.SettingsGlobalDataRequested, AddressOf OnSettingsGlobalDataRequested_Received
        AddHandler CrossPlatform.Transporters.SettingsTransporter.UseHtmlForSpecificationTextsRequested, AddressOf OnUseHtmlForSpecificationTextsRequested_Received
    End Sub

    Public Sub New(ByVal storageController As IStorageController, ByVal settingsControls() As ISettingsController)
        ' Handlers are subscribed before any settings are loaded.
        Me.New()
        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name : Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName)
        Dim watch = Stopwatch.StartNew

        _StorageController = storageController
        _SettingsControllers = settingsControls

        ' Needs both fields assigned first, because it loads each controller's Data from
        ' _StorageController.
        Reload()

        ' Any failure while reading the CYSADEXConfig section is logged. A default CYSADEXConfigSection is
        ' then used, so both URLs take its default values.
        Dim exeConfig As CYSADEXConfigSection = Nothing
        Try
            ' GetEntryAssembly can return Nothing, for example when the process was started from
            ' unmanaged code; the default section is then used.
            Dim entryAssembly = System.Reflection.Assembly.GetEntryAssembly()
            If entryAssembly IsNot Nothing Then
                Dim config = System.Configuration.ConfigurationManager.OpenExeConfiguration(entryAssembly.Location)
                Dim section = config.GetSection("CYSADEXConfig")
                ' TryCast gives Nothing when the section has another type, which also falls back
                ' to the default section.
                If section IsNot Nothing Then exeConfig = TryCast(section, CYSADEXConfigSection)
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
        If exeConfig Is Nothing Then exeConfig = New CYSADEXConfigSection
        _MYTROX_URL = exeConfig.Prices.MyFentarioUrl
        _PRICESERVICE_URL = exeConfig.Prices.PriceServiceUrl

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
    End Sub

#Region "Properties"
    Public ReadOnly Property SettingsControllers As ISettingsController() Implements ISettingsService.SettingsControllers
        Get
            Return _SettingsControllers
        End Get
    End Property

    Public ReadOnly Property MyFentarioUrl As String Implements ISettingsService.MyFentarioUrl
        Get
            Return _MYTROX_URL
        End Get
    End Property
    Public ReadOnly Property PriceServiceUrl As String Implements ISettingsService.PriceServiceUrl
        Get
            Return _PRICESERVICE_URL
        End Get
    End Property
#End Region

    Public Function GetUnsavedSettings(Of T)(Optional ByVal name As String = Nothing) As T Implements ISettingsService.GetUnsavedSettings
        ' Returns the controller's current Data without reading storage, so edits that were not
        ' saved are visible.
        Return GetSettings(Of T)(Function(i) i.Data, name)
    End Function

    Public Function GetSettings(Of T)(Optional ByVal name As String = Nothing) As T Implements ISettingsService.GetSettings
        ' Reads storage on each call and does not assign the result to the controller's Data.
        Return GetSettings(Of T)(Function(i) LoadSettingsData(i), name)
    End Function

    Public Sub Reload() Implements ISettingsService.Reload
        Reload(_SettingsControllers)
    End Sub
    Public Sub Reload(Of T)(Optional name As String = Nothing) Implements ISettingsService.Reload
        ' Acts only on controllers whose Data is exactly of type T and, if a name is given, whose
        ' SettingsName equals it.
        Reload(FilterSettingsControllers(GetType(T), name))
    End Sub

    Public Sub Save() Implements ISettingsService.Save
        Save(_SettingsControllers)
    End Sub
    Public Sub Save(Of T)(Optional name As String = Nothing) Implements ISettingsService.Save
        Save(FilterSettingsControllers(GetType(T), name))
    End Sub

    Public Sub Reset() Implements ISettingsService.Reset
        Reset(_SettingsControllers)
    End Sub
    Public Sub Reset(Of T)(Optional name As String = Nothing) Implements ISettingsService.Reset
        Reset(FilterSettingsControllers(GetType(T), name))
    End Sub

    Public Sub ResetAll() Implements ISettingsService.ResetAll
        ' Storage is cleared before the controllers reset, so the controllers do not reset against
        ' old stored values.
        _StorageController.ResetAll()
        Reset()
    End Sub

#Region "Private methods."
#Region "GetSettings"
    Private Function GetSettings(Of T)(ByVal f As Fetcher, Optional ByVal name As String = Nothing) As T
        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name : Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName)
        Dim watch = Stopwatch.StartNew

        ' Example: two controllers hold SettingsUnitsData under the names "A" and "B". A call with
        ' no name matches both and throws, and passing "A" matches one.
        Dim controllers = FilterSettingsControllers(GetType(T), name)

        ' With no match the result is Nothing, which is null for reference types and the default
        ' value for value types.
        If controllers.Count = 0 Then
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
            Return Nothing
        ElseIf controllers.Count = 1 Then
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
            ' The query is lazy, so both Count and the index run the filter again over the array.
            Return CType(f(controllers(0)), T)
        Else
            ' The exception is logged before it is thrown, so it is recorded even if the caller
            ' swallows it.
            Dim ex As New InvalidOperationException(String.Format("Found {0} controllers matching type {1} and name {2}. Expected 1.", controllers.Count, GetType(T).Name, name))
            Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, methodName)
            Throw ex
        End If
    End Function
#End Region

#Region "FilterSettingsControllers"
    Private Function FilterSettingsControllers(ByVal t As Type, ByVal n As String) As IEnumerable(Of ISettingsController)
        ' The type test uses Is on GetType, so instances of derived types do not match. A name of
        ' Nothing matches any SettingsName.
        Return _SettingsControllers.Where(Function(i) i.Data.GetType Is t AndAlso (n Is Nothing OrElse n = i.SettingsName))
    End Function
#End Region

#Region "Save"
    Private Sub Save(ByVal controllers As IEnumerable(Of ISettingsController))
        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name : Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName)
        Dim watch = Stopwatch.StartNew

        For Each ctrl In controllers
            ' The previous value is read with useCache set to False before the save, so the change
            ' events compare against what was in storage.
            Dim oldData As Object = _StorageController.Load(ctrl.SettingsName, False)
            Dim wasSaved As Boolean = _StorageController.Save(ctrl.SettingsName, ctrl.Data)
            ' If storage returns False, no events are sent; the controller's Data is passed as the
            ' new value.
            If wasSaved Then ctrl.SendSettingsChangedEvents(ctrl.Data, oldData)
        Next

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
    End Sub
#End Region

#Region "Reload"
    Private Sub Reload(ByVal controllers As IEnumerable(Of ISettingsController))
        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name : Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName)
        Dim watch = Stopwatch.StartNew

        For Each ctrl In controllers
            ' Replaces the in-memory Data and discards any unsaved edits held by the controller.
            ctrl.Data = LoadSettingsData(ctrl)
        Next

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
    End Sub
#End Region

#Region "Reset"
    Private Sub Reset(ByVal controllers As IEnumerable(Of ISettingsController))
        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name : Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName)
        Dim watch = Stopwatch.StartNew

        For Each ctrl In controllers
            ' Each controller decides how to reset; storage is not touched here.
            ctrl.ResetSettings()
        Next

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
    End Sub
#End Region

#Region "LoadSettingsData"
    Private Function LoadSettingsData(ByVal control As ISettingsController) As Object
        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name : Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName)
        Dim watch = Stopwatch.StartNew

        ' Uses the default useCache of True.
        Dim ret = _StorageController.Load(control.SettingsName)

        If ret Is Nothing Then
            ' If nothing is stored, the controller converts the raw stored data. The result is
            ' written back so the next Load returns it directly.
            ret = control.ConvertSettings(_StorageController.GetRawData(control.SettingsName))
            _StorageController.Save(control.SettingsName, ret)
        End If

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed)
        Return ret
    End Function
#End Region

#Region "Transporter requests"
    Private Sub OnUnitsSystemRequested_Received()
        CrossPlatform.Transporters.SettingsTransporter.ProvideUnitSystem(GetSettings(Of Data.SettingsUnitsData)().SystemOfUnitsEnum)
    End Sub

    Private Sub OnLanguageRequested_Received()
        CrossPlatform.Transporters.SettingsTransporter.ProvideLanguage(GetSettings(Of Data.SettingsUnitsData)().LanguageObject)
    End Sub

    Private Sub OnSystemOfUnitsShortCutRequested_Received()
        CrossPlatform.Transporters.SettingsTransporter.ProvideSystemOfUnitsShortCut(GetSettings(Of Data.SettingsUnitsData)().SystemOfUnitsShortCut)
    End Sub

    Private Sub OnCountryRequested_Received()
        CrossPlatform.Transporters.SettingsTransporter.ProvideCountry(GetSettings(Of Data.SettingsUnitsData)().CountryObject)
    End Sub

    Private Sub OnPricesRequested_Received()
        ' Subscribed only when no other price provider existed at construction.
        CrossPlatform.Transporters.SettingsTransporter.ProvidePrices(GetSettings(Of Data.SettingsPricesData)())
    End Sub

    Private Sub OnSettingsGlobalDataRequested_Received()
        CrossPlatform.Transporters.SettingsTransporter.ProvideSettingGlobalData(GetSettings(Of Data.SettingsGlobalData)())
    End Sub

    Private Sub OnUseHtmlForSpecificationTextsRequested_Received()
        ' Uses the stored application settings, not the in-memory copy.
        CrossPlatform.Transporters.SettingsTransporter.ProvideUseHtmlForSpecificationTexts(GetSettings(Of Data.SettingsApplicationData)().UseHtmlForSpecificationTexts)
    End Sub
#End Region

#End Region
End Class
