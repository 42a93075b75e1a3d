' Defines a configuration section holding price-service URLs and a family of settings controllers,
' each owning one typed data object and, for most, an editing control created on demand.
' AbstractSettingsController(Of T) keeps the data in _Data and the control in _UI. Assigning Data
' replaces _Data, building and defaulting a fresh object when given Nothing, and pushes it into
' the control when that control implements ISettingsUI(Of T). Concrete controllers supply name,
' title, version, a new data object, defaults and usually a control. Some override
' SendSettingsChangedEvents to compare new and old data and publish messages through the
' INotificationService resolved from CommonServiceLocator; the prices controller also reads values
' from an XmlDocument and converts price lists whenever data is assigned.
#Region " Imports "

Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports CYSADEX.WindowsControls
Imports System.Configuration

Imports CYSADEX.Core
Imports CYSADEX.Core.Settings.Data

#End Region


''' <summary>
''' Configuration section exposing one required "Prices" element.
''' </summary>
Public Class CYSADEXConfigSection
    Inherits ConfigurationSection

    <ConfigurationProperty("Prices", IsRequired:=True)> _
    Public Property Prices() As PricesConfigurationElement
        Get
            ' The key passed to the indexer must match the name in the ConfigurationProperty
            ' attribute, or the lookup does not find the element.
            Return CType(Me("Prices"), PricesConfigurationElement)
        End Get
        Set(ByVal value As PricesConfigurationElement)
            Me("Prices") = value
        End Set
    End Property
    
End Class

''' <summary>
''' Configuration element with two URL strings, each stored and read under the key named in its
''' attribute.
''' </summary>
Public Class PricesConfigurationElement
    Inherits ConfigurationElement

    <ConfigurationProperty("MyFentarioUrl", DefaultValue:="https://shop.vendor.example/myaccount/account/new", IsRequired:=True)> _
    Public Property MyFentarioUrl() As String
        Get
            Return CStr(Me("MyFentarioUrl"))
        End Get
        Set(ByVal value As String)
            Me("MyFentarioUrl") = value
        End Set
    End Property

    ''' <summary>
    ''' This default is the same string as SettingsApplicationValues.DefaultURL, but the two are
    ''' kept separately, so changing one leaves the other as it is.
    ''' </summary>
    <ConfigurationProperty("PriceServiceUrl", DefaultValue:="https://prices.vendor.example/products/service.asmx", IsRequired:=True)> _
    Public Property PriceServiceUrl() As String
        Get
            Return CStr(Me("PriceServiceUrl"))
        End Get
        Set(ByVal value As String)
            Me("PriceServiceUrl") = value
        End Set
    End Property

End Class

''' <summary>
''' Base for controllers of one settings type T: holds the data object and its control, and keeps
''' the control's data in step with _Data.
''' </summary>
Public MustInherit Class AbstractSettingsController(Of T)
    Implements ISettingsController

    ''' <summary>
    ''' The single data object this controller owns; the Data setter replaces it rather than editing
    ''' it in place.
    ''' </summary>
    Protected _Data As T
    ''' <summary>
    ''' Created on first read of SettingsControl; stays Nothing until then, and for controllers
    ''' whose CreateUI returns Nothing.
    ''' </summary>
    Protected _UI As Control

    Public MustOverride ReadOnly Property SettingsName() As String Implements ISettingsController.SettingsName
    Public MustOverride ReadOnly Property SettingsTitle() As String Implements ISettingsController.SettingsTitle
    Public MustOverride ReadOnly Property SettingsVersion() As Int32 Implements ISettingsController.SettingsVersion

    ''' <summary>
    ''' Fills fields of _Data that are still unset; called only after a fresh object has been
    ''' created.
    ''' </summary>
    Protected MustOverride Sub SetDefaultData()
    Protected MustOverride Function CreateData() As T

    Public Overridable Property Data() As Object Implements ISettingsController.Data
        Get
            Return _Data
        End Get
        Set(ByVal value As Object)
            ' Nothing yields a new object that is then defaulted; any other value is cast to T and
            ' used as is, without defaults. A value of another type throws InvalidCastException
            ' before the assignment, so _Data keeps its old object.
            _Data = If(value Is Nothing, CreateData(), CType(value, T))
            If value Is Nothing Then
                SetDefaultData()
            End If
            ' The control is only updated if it already exists; otherwise SettingsControl hands it
            ' the current data when it creates it.
            If _UI IsNot Nothing AndAlso TypeOf _UI Is ISettingsUI(Of T) Then
                CType(_UI, ISettingsUI(Of T)).Data = _Data
            End If
        End Set
    End Property

    Public Overridable ReadOnly Property SettingsControl() As Control Implements ISettingsController.SettingsControl
        Get
            ' Lazy creation: the data is pushed once here, and later replacements reach the
            ' control through the Data setter.
            If _UI Is Nothing Then
                _UI = CreateUI()
                If TypeOf _UI Is ISettingsUI(Of T) Then
                    CType(_UI, ISettingsUI(Of T)).Data = _Data
                End If
            End If
            Return _UI
        End Get
    End Property

    ''' <summary>
    ''' Translation only reaches a control that has already been created; calling this before
    ''' SettingsControl is read has no effect.
    ''' </summary>
    Public Overridable Sub Translate(ByVal service As ITranslatingService) Implements ISettingsController.Translate
        If _UI IsNot Nothing AndAlso TypeOf _UI Is ISettingsUI(Of T) Then
            CType(_UI, ISettingsUI(Of T)).Translate(service)
        End If
    End Sub

    ''' <summary>
    ''' Publishes nothing by default; controllers that notify other parts of the program override
    ''' this.
    ''' </summary>
    Public Overridable Sub SendSettingsChangedEvents(ByVal newData As Object, ByVal oldData As Object) Implements ISettingsController.SendSettingsChangedEvents
    End Sub

    Public Overridable Sub ResetSettings() Implements ISettingsController.ResetSettings
        ' Going through the Data setter builds a fresh, defaulted object; in
        ' SettingsPricesController the overriding setter also converts its price lists.
        Data = Nothing
        If _UI IsNot Nothing AndAlso TypeOf _UI Is ISettingsUI(Of T) Then
            CType(_UI, ISettingsUI(Of T)).Data = _Data
        End If
    End Sub

    ''' <summary>
    ''' Nothing rawData resets to defaults; any other raw data is ignored and the current object is
    ''' returned. The overrides below return _Data without this reset.
    ''' </summary>
    Public Overridable Function ConvertSettings(ByVal rawData As Object) As Object Implements ISettingsController.ConvertSettings
        If rawData Is Nothing Then
            Data = Nothing
        End If
        Return _Data
    End Function

    ''' <summary>
    ''' Runs the Overridable Data setter and the abstract CreateData and SetDefaultData from the
    ''' base constructor, before a subclass's own constructor body. Because a non-Nothing object is
    ''' passed, the setter does not default it, so SetDefaultData is called explicitly afterwards.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        Data = CreateData()
        SetDefaultData()
    End Sub

    ''' <summary>
    ''' Default is no control; SettingsGlobalController keeps this, so its SettingsControl returns
    ''' Nothing and calls CreateUI again on each read.
    ''' </summary>
    Protected Overridable Function CreateUI() As Control
        Return Nothing
    End Function

End Class

''' <summary>
''' Controller for proxy settings with its own control.
''' </summary>
Public Class SettingsProxyController

    Inherits AbstractSettingsController(Of Data.SettingsProxyData)

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_Proxy"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return "Proxy"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Int32
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Returns the current data whatever rawData is, so a Nothing argument does not reset anything.
    ''' </summary>
    Public Overrides Function ConvertSettings(ByVal rawData As Object) As Object
        Return _Data
    End Function

    ''' <summary>
    ''' A field counts as unset when it is False, 0, Nothing, or, for Address, empty or whitespace.
    ''' For example Port 0 becomes DefaultPort, while a Username of "" is kept because only Nothing
    ''' is checked.
    ''' </summary>
    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If
        If Not _Data.UserDefinedProxy Then _Data.UserDefinedProxy = SettingsProxyValues.DefaultUserDefinedProxy
        If String.IsNullOrWhiteSpace(_Data.Address) Then _Data.Address = SettingsProxyValues.DefaultAddress
        If _Data.Port = 0 Then _Data.Port = SettingsProxyValues.DefaultPort
        If Not _Data.DNSResolve Then _Data.DNSResolve = SettingsProxyValues.DefaultDNSResolve
        If Not _Data.AuthenticateToProxy Then _Data.AuthenticateToProxy = SettingsProxyValues.DefaultAuthenticateToProxy
        If _Data.Username Is Nothing Then _Data.Username = SettingsProxyValues.DefaultUsername
        If _Data.Password Is Nothing Then _Data.Password = SettingsProxyValues.DefaultPassword
    End Sub

    Protected Overrides Function CreateUI() As Control
        Return New SettingsProxyUI
    End Function

    Protected Overrides Function CreateData() As Data.SettingsProxyData
        Return New Data.SettingsProxyData
    End Function

End Class

''' <summary>
''' Controller for shortcut display settings.
''' </summary>
Public Class SettingsShortCutsController

    Inherits AbstractSettingsController(Of Data.SettingsShortCutsData)

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_ShortCuts"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return "Settings/ShortCuts"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Int32
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Shortcut changes publish no messages.
    ''' </summary>
    Public Overrides Sub SendSettingsChangedEvents(ByVal newData As Object, ByVal oldData As Object)
    End Sub

    Public Overrides Function ConvertSettings(ByVal rawData As Object) As Object
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If
        ' The flags are nullable: only a missing value is set to False, and an explicit True or
        ' False is kept.
        If Not _Data.DisplayAccessoryButtonShortcuts.HasValue Then _Data.DisplayAccessoryButtonShortcuts = False
        If Not _Data.DisplayOCShortcuts.HasValue Then _Data.DisplayOCShortcuts = False
        If Not _Data.DisplayPlanCalShortcuts.HasValue Then _Data.DisplayPlanCalShortcuts = False
        If Not _Data.DisplayPositionShortcuts.HasValue Then _Data.DisplayPositionShortcuts = False
        If Not _Data.DisplayUndoRedoShortcuts.HasValue Then _Data.DisplayUndoRedoShortcuts = False
    End Sub

    Private Function FindObject(Of T)(ByVal representation As String, ByVal values As T()) As T
        For Each value As T In values
            If representation = value.ToString() Then Return value
        Next
        Return Nothing
    End Function

    Protected Overrides Function CreateUI() As Control
        Return New SettingsShortcutsUI
    End Function

    Protected Overrides Function CreateData() As Data.SettingsShortCutsData
        Return New Data.SettingsShortCutsData
    End Function

End Class

''' <summary>
''' Controller for the user's contact details.
''' </summary>
Public Class SettingsUserDataController

    Inherits AbstractSettingsController(Of Data.SettingsUserDataData)

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_User_Data"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return "User Data"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Int32
        Get
            Return 1
        End Get
    End Property

    Public Overrides Function ConvertSettings(ByVal rawData As Object) As Object
        Return _Data
    End Function

    ''' <summary>
    ''' Only Nothing counts as unset here, so empty strings are kept as they are.
    ''' </summary>
    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If
        If _Data.LastName Is Nothing Then _Data.LastName = SettingsUserDataValues.DefaultLastName
        If _Data.FirstName Is Nothing Then _Data.FirstName = SettingsUserDataValues.DefaultFirstName
        If _Data.Company Is Nothing Then _Data.Company = SettingsUserDataValues.DefaultCompany
        If _Data.Department Is Nothing Then _Data.Department = SettingsUserDataValues.DefaultDepartment
        If _Data.Address Is Nothing Then _Data.Address = SettingsUserDataValues.DefaultAddress
        If _Data.ZipCode Is Nothing Then _Data.ZipCode = SettingsUserDataValues.DefaultZipCode
        If _Data.City Is Nothing Then _Data.City = SettingsUserDataValues.DefaultCity
        If _Data.Country Is Nothing Then _Data.Country = SettingsUserDataValues.DefaultCountry
        If _Data.State Is Nothing Then _Data.State = SettingsUserDataValues.DefaultState
        If _Data.Phone Is Nothing Then _Data.Phone = SettingsUserDataValues.DefaultPhone
        If _Data.Fax Is Nothing Then _Data.Fax = SettingsUserDataValues.DefaultFax
        If _Data.Email Is Nothing Then _Data.Email = SettingsUserDataValues.DefaultEmail
        If _Data.Website Is Nothing Then _Data.Website = SettingsUserDataValues.DefaultWebsite
    End Sub

    Protected Overrides Function CreateUI() As Control
        Return New SettingsUserDataUI
    End Function

    Protected Overrides Function CreateData() As Data.SettingsUserDataData
        Return New Data.SettingsUserDataData
    End Function

End Class

''' <summary>
''' Controller for language, system of units, layout, country and number formatting.
''' </summary>
Public Class SettingsUnitsController

    Inherits AbstractSettingsController(Of Data.SettingsUnitsData)

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_Units"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return "Settings/Units"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Int32
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Each property is compared separately and gets its own message; with no old data, as on first
    ''' load, all four messages are published. Both arguments must be SettingsUnitsData or Nothing,
    ''' or the casts throw.
    ''' </summary>
    Public Overrides Sub SendSettingsChangedEvents(ByVal newData As Object, ByVal oldData As Object)
        Dim newSettings As Data.SettingsUnitsData = CType(newData, Data.SettingsUnitsData)
        Dim oldSettings As Data.SettingsUnitsData = CType(oldData, Data.SettingsUnitsData)
        ' The service is resolved on every call, so it must be registered with the locator before
        ' settings change.
        Dim nsi As INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()
        If oldSettings Is Nothing OrElse (newSettings.Language <> oldSettings.Language) Then
            ' The stored language is a string; FindObject maps it back to the matching entry of
            ' SettingsUnitsValues.Languages before publishing.
            nsi.Publish(Of LanguageChangedMessage)(New LanguageChangedMessage(Me.FindObject(newSettings.Language, SettingsUnitsValues.Languages)))
        End If
        If oldSettings Is Nothing OrElse (newSettings.SystemOfUnits <> oldSettings.SystemOfUnits) Then
            nsi.Publish(Of SystemOfUnitsChangedMessage)(New SystemOfUnitsChangedMessage(Me.FindObject(newSettings.SystemOfUnits, SettingsUnitsValues.SystemsOfUnits)))
        End If
        ' Xor on two Booleans is True exactly when they differ.
        If oldSettings Is Nothing OrElse (newSettings.HorizontalLayout Xor oldSettings.HorizontalLayout) Then
            nsi.Publish(Of ProductPageLayoutChangedMessage)(New ProductPageLayoutChangedMessage(newSettings.HorizontalLayout))
        End If
        If oldSettings Is Nothing OrElse (newSettings.Country <> oldSettings.Country) Then
            ' The market area and ISO code are taken from CountryObject, while the change test
            ' compares the Country values.
            nsi.Publish(Of MarketAreaChangedMessage)(New MarketAreaChangedMessage(newSettings.CountryObject.Marketarea4Country, newSettings.CountryObject.Iso2LetterCode))
        End If
    End Sub

    Public Overrides Function ConvertSettings(rawData As Object) As Object
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If
        ' SystemOfUnits, Country, Language, Separator and StartValue count as unset only when
        ' Nothing; Increment and Digits count as unset when 0.
        If _Data.SystemOfUnits Is Nothing Then _Data.SystemOfUnits = SettingsUnitsValues.DefaultSystemOfUnits
        If _Data.Country Is Nothing Then _Data.Country = SettingsUnitsValues.DefaultCountry
        If _Data.Language Is Nothing Then _Data.Language = SettingsUnitsValues.DefaultLanguage
        If _Data.Separator Is Nothing Then _Data.Separator = SettingsUnitsValues.DefaultSeparator
        If _Data.StartValue Is Nothing Then _Data.StartValue = SettingsUnitsValues.DefaultStartValue
        If _Data.Increment = 0 Then _Data.Increment = SettingsUnitsValues.DefaultIncrement
        If _Data.Digits = 0 Then _Data.Digits = SettingsUnitsValues.DefaultDigits
    End Sub

    ''' <summary>
    ''' Linear search returning the first value whose ToString equals the given text. For example,
    ''' with values whose ToString gives "a" and "b", "b" returns the second; no match returns the
    ''' default of T, Nothing for reference types.
    ''' </summary>
    Private Function FindObject(Of T)(ByVal representation As String, ByVal values As T()) As T
        For Each value As T In values
            If representation = value.ToString() Then Return value
        Next
        Return Nothing
    End Function

    Protected Overrides Function CreateUI() As Control
        Return New SettingsUnitsUI
    End Function

    Protected Overrides Function CreateData() As Data.SettingsUnitsData
        Return New Data.SettingsUnitsData
    End Function
End Class

''' <summary>
''' Controller for price display, surcharge and rebate flags, stored credentials and price lists.
''' </summary>
Public Class SettingsPricesController

    Inherits AbstractSettingsController(Of Data.SettingsPricesData)

    ''' <summary>
    ''' Logger named after the full type name, used for failures while reading XML data.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SettingsPricesController).FullName)
    Private Shared ReadOnly LogType As String = "SettingsPricesController"

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_Prices"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            Return "Prices"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Int32
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Same as the base setter, plus a price list conversion step on every assignment.
    ''' </summary>
    Public Overrides Property Data() As Object
        Get
            Return _Data
        End Get
        Set(ByVal value As Object)
            _Data = If(value Is Nothing, CreateData(), CType(value, Data.SettingsPricesData))
            If value Is Nothing Then
                SetDefaultData()
            End If
            ' A Nothing PriceListsConverted is treated as False, so conversion runs unless the
            ' flag is True.
            If Not If(_Data.PriceListsConverted, False) Then
                _Data.ConvertPriceLists()
            End If
            If _UI IsNot Nothing AndAlso TypeOf _UI Is ISettingsUI(Of Data.SettingsPricesData) Then
                CType(_UI, ISettingsUI(Of Data.SettingsPricesData)).Data = _Data
            End If
        End Set
    End Property

    ''' <summary>
    ''' rawData must be an XmlDocument. Fields are filled in order, so if an exception is logged,
    ''' the fields assigned before it keep their new values and the rest keep their old ones.
    ''' </summary>
    Public Overrides Function ConvertSettings(ByVal rawData As Object) As Object
        If Not rawData Is Nothing Then
            Try

                Dim doc As XmlDocument = CType(rawData, XmlDocument)

                ' A missing tag gives Nothing, which the converters turn into False, Nothing or
                ' Guid.Empty, so absent entries overwrite current values rather than leaving them.
                _Data.ShowPrices = Me.ConvertOrDefaultBoolean(Me.GetValue(doc, "_ShowPrices"))
                _Data.ApplySurcharge = Me.ConvertOrDefaultBoolean(Me.GetValue(doc, "_ApplySurcharge"))
                _Data.ApplyRebate = Me.ConvertOrDefaultBoolean(Me.GetValue(doc, "_ApplyRebate"))
                ' The credentials are stored as Base64 text and decoded to byte arrays.
                _Data.FentarioNetUser = Me.ConvertOrDefaultByteArray(Me.GetValue(doc, "_FentarioNetUser"))
                _Data.FentarioNetPassword = Me.ConvertOrDefaultByteArray(Me.GetValue(doc, "_FentarioNetPassword"))
                _Data.RecentPriceListId = Me.ConvertOrDefaultGuid(Me.GetValue(doc, "_RecentPriceListId"))

            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If
        Return _Data
    End Function

    ''' <summary>
    ''' GetElementsByTagName searches the whole document. The text of the first child is returned
    ''' only when exactly one element has the tag and it has children. For example a single
    ''' &lt;_ShowPrices&gt;true&lt;/_ShowPrices&gt; yields "true", while two such elements or an
    ''' empty one yield Nothing.
    ''' </summary>
    Private Function GetValue(ByVal document As XmlDocument, ByVal tag As String) As String
        Dim ret As String = Nothing
        If Not document Is Nothing AndAlso Not String.IsNullOrWhiteSpace(tag) Then
            Dim nodes As XmlNodeList = document.GetElementsByTagName(tag)
            If nodes.Count = 1 AndAlso nodes.Item(0).HasChildNodes Then
                ret = nodes.Item(0).FirstChild.Value
            End If
            nodes = Nothing
        End If
        Return ret
    End Function

    Private Function ConvertOrDefaultString(ByVal value As String) As String
        Dim ret As String = String.Empty
        If Not String.IsNullOrWhiteSpace(value) Then
            ret = value
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Boolean.TryParse accepts "True" or "false" in any case, ignoring surrounding whitespace;
    ''' "1", other text or Nothing give False.
    ''' </summary>
    Private Function ConvertOrDefaultBoolean(ByVal value As String) As Boolean
        Dim ret As Boolean = False
        If Not Boolean.TryParse(value, ret) Then
            ret = False
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Text that does not parse as a Guid, including Nothing, gives Guid.Empty.
    ''' </summary>
    Private Function ConvertOrDefaultGuid(ByVal value As String) As Guid
        Dim ret As Guid
        If Not Guid.TryParse(value, ret) Then
            ret = Guid.Empty
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Nothing, empty or whitespace input and text that is not valid Base64 all return Nothing;
    ''' decoding errors are discarded.
    ''' </summary>
    Private Function ConvertOrDefaultByteArray(ByVal value As String) As Byte()
        Dim ret As Byte() = Nothing
        If Not String.IsNullOrWhiteSpace(value) Then
            Try
                ret = Convert.FromBase64String(value)
            Catch ex As Exception
            End Try
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Publishes a single PriceSettingsChangedMessage when there is no old data or when any of the
    ''' flags, the recent list id or the price lists differ; the message also reports whether the
    ''' lists changed.
    ''' </summary>
    Public Overrides Sub SendSettingsChangedEvents(ByVal newData As Object, ByVal oldData As Object)
        Dim newSettings As Data.SettingsPricesData = CType(newData, Data.SettingsPricesData)
        Dim oldSettings As Data.SettingsPricesData = CType(oldData, Data.SettingsPricesData)
        ' Price lists are compared by their serialized XML, so identical content in the same order
        ' compares equal and a reordering counts as a change; a new RecentPriceListId also counts
        ' as a change to the lists.
        Dim priceListsChanged As Boolean = oldSettings Is Nothing _
                                           OrElse Me.Serialize(newSettings.PriceLists) <> Me.Serialize(oldSettings.PriceLists) _
                                           OrElse oldSettings.RecentPriceListId <> newSettings.RecentPriceListId
        If oldSettings Is Nothing _
           OrElse newSettings.ShowPrices <> oldSettings.ShowPrices _
           OrElse newSettings.ApplySurcharge <> oldSettings.ApplySurcharge _
           OrElse newSettings.ApplyRebate <> oldSettings.ApplyRebate _
           OrElse newSettings.RecentPriceListId <> oldSettings.RecentPriceListId _
           OrElse priceListsChanged Then
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of PriceSettingsChangedMessage)(New PriceSettingsChangedMessage(newSettings.ShowPrices,
                                                                                                                                                                    newSettings.ApplyRebate,
                                                                                                                                                                    newSettings.ApplySurcharge,
                                                                                                                                                                    priceListsChanged))
        End If
    End Sub

    ''' <summary>
    ''' Serializes the list to an XML string with NetDataContractSerializer, which records type
    ''' information; the Simple assembly style leaves assembly versions out of that text.
    ''' </summary>
    Private Function Serialize(ByVal priceLists As List(Of IPriceList)) As String
        Dim ret As String
        Dim sb As New System.Text.StringBuilder()
        Dim formatter As New System.Runtime.Serialization.NetDataContractSerializer()
        Dim writerSettings As New XmlWriterSettings() With {.CloseOutput = True, .OmitXmlDeclaration = True}
        Using xmlOut As XmlWriter = XmlWriter.Create(sb, writerSettings)
            formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            formatter.WriteObject(xmlOut, priceLists)
            ' Flushing before reading the StringBuilder makes sure buffered output is in the
            ' returned text, since the writer is not yet disposed here.
            xmlOut.Flush()
            ret = sb.ToString()
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Boolean flags count as unset when False, the byte arrays and list when Nothing, and the
    ''' recent id when Guid.Empty.
    ''' </summary>
    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If
        If Not _Data.ShowPrices Then _Data.ShowPrices = SettingsPricesValues.DefaultShowPrices
        If Not _Data.ApplySurcharge Then _Data.ApplySurcharge = SettingsPricesValues.DefaultApplySurcharge
        If Not _Data.ApplyRebate Then _Data.ApplyRebate = SettingsPricesValues.DefaultApplyRebate
        If _Data.FentarioNetUser Is Nothing Then _Data.FentarioNetUser = SettingsPricesValues.DefaultFentarioNetUser
        If _Data.FentarioNetPassword Is Nothing Then _Data.FentarioNetPassword = SettingsPricesValues.DefaultFentarioNetPassword
        If _Data.PriceLists Is Nothing Then _Data.PriceLists = SettingsPricesValues.DefaultPriceLists
        If _Data.RecentPriceListId = Guid.Empty Then _Data.RecentPriceListId = SettingsPricesValues.DefaultRecentPriceListId
    End Sub

    Protected Overrides Function CreateUI() As Control
        Return New SettingsPricesUI
    End Function

    Protected Overrides Function CreateData() As Data.SettingsPricesData
        Return New Data.SettingsPricesData
    End Function

End Class

''' <summary>
''' Controller for program-wide mode flags; it has no control of its own.
''' </summary>
Public Class SettingsGlobalController
    Inherits AbstractSettingsController(Of Data.SettingsGlobalData)

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Settings_Global"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            ' The title is the same text as the name.
            Return SettingsName
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion() As Int32
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other controllers, all three flags are overwritten unconditionally rather than
    ''' filled only when unset.
    ''' </summary>
    Protected Overrides Sub SetDefaultData()
        If _Data Is Nothing Then
            Return
        End If
        _Data.IsInHouseMode = SettingsGlobalValues.IsInhouseMode
        _Data.IsBaanAccessible = SettingsGlobalValues.IsBaanAccessible
        _Data.AreDebugFeaturesEnabled = SettingsGlobalValues.AreDebugFeaturesEnabled
    End Sub

    Protected Overrides Function CreateData() As Data.SettingsGlobalData
        Return New Data.SettingsGlobalData()
    End Function

End Class

''' <summary>
''' Shared default values for application settings.
''' </summary>
Public Class SettingsApplicationValues

    Public Shared ReadOnly Property DefaultDataFolder() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property DefaultDescriptionsVisible() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPriceRefreshTimeout() As Int32
        Get
            Return 90
        End Get
    End Property

    Public Shared ReadOnly Property DefaultOkColor() As Color
        Get
            ' Uses the system Window color, so the default follows the current color scheme.
            Return Color.FromKnownColor(KnownColor.Window)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultWarningColor() As Color
        Get
            Return Color.Red
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAllowPrintAndExportFilename() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared ReadOnly Property DefaultURL() As String
        Get
            Return "https://prices.vendor.example/products/service.asmx"
        End Get
    End Property

    ''' <summary>
    ''' A new Hashtable is returned on each read, so a caller changing it does not affect defaults
    ''' handed to others.
    ''' </summary>
    Public Shared ReadOnly Property DefaultMessageCheckStates() As Hashtable
        Get
            Return New Hashtable()
        End Get
    End Property

    ''' <summary>
    ''' A new list is returned on each read, for the same reason.
    ''' </summary>
    Public Shared ReadOnly Property DefaultHiddenNodes() As List(Of String)
        Get
            Return New List(Of String)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPreferSingleSelection() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
