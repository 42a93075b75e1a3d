' Defines the data contracts in which the user settings are stored: units and language, prices,
' shortcut hints, proxy and the user's contact details. Most members are plain stored properties.
' The units class adds read-only properties that turn the stored presentation texts back into an
' enum value, shortcuts and language or country objects, looked up in SettingsUnitsValues. The
' prices class looks up a price list or a group by market area, version and name.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.CYSADEXGlobalization

Namespace Settings.Data

    ''' <summary>
    ''' The user's units, country and language settings. SystemOfUnits, Country and Language hold
    ''' the presentation texts that the settings page shows; the *Object, *Enum and *ShortCut
    ''' properties give what those texts stand for.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class SettingsUnitsData

        <DataMember()> Public Property SystemOfUnits As String
        <DataMember()> Public Property Country As String
        <DataMember()> Public Property Language As String
        <DataMember()> Public Property Separator As String
        <DataMember()> Public Property StartValue As String
        <DataMember()> Public Property Increment As Integer
        <DataMember()> Public Property Digits As Integer
        <DataMember()> Public Property HorizontalLayout As Boolean
        ''' <summary>
        ''' These three flags are marked not required, so stored settings that lack them still load,
        ''' and the flags keep their default False.
        ''' </summary>
        <DataMember(IsRequired:=False)> Public Property LimitProjectPositions As Boolean
        <DataMember(IsRequired:=False)> Public Property OrdercodeChangeConfirmationIgnore As Boolean
        <DataMember(IsRequired:=False)> Public Property DeleteConfirmationIgnore As Boolean

        Public ReadOnly Property SystemOfUnitsEnum As CYSADEXSystemOfUnits
            Get
                ' Converts the stored presentation text on every read, so a change to
                ' SystemOfUnits shows here at once.
                Return CYSADEXGlobalization.SystemOfUnits.PresentationToEnum(SystemOfUnits)
            End Get
        End Property

        ''' <summary>The location that clsUnits takes: "DE_lps", "DE_m3ph" or "US".</summary>
        Public ReadOnly Property SystemOfUnitsShortCut As String
            Get
                Return CYSADEXGlobalization.SystemOfUnits.EnumAsShortcut(SystemOfUnitsEnum)
            End Get
        End Property

        Public ReadOnly Property LanguageObject As Language
            Get
                ' Finds the language whose text form equals the stored text. With no match, or an
                ' unset Language, this is Nothing, and LanguageShortCut below is then Nothing too.
                Return SettingsUnitsValues.Languages.FirstOrDefault(Function(l) l.ToString() = Language)
            End Get
        End Property

        Public ReadOnly Property LanguageShortCut As String
            Get
                Return LanguageObject?.ISO2Letter
            End Get
        End Property

        Public ReadOnly Property TwoLetterISOLanguageName As String
            Get
                ' Gives the same value as LanguageShortCut under a second name.
                Return LanguageShortCut
            End Get
        End Property

        Public ReadOnly Property CountryObject As Country
            Get
                ' Searches the values of the country collection in the same way. The first country
                ' whose text equals the stored one wins, and the result is Nothing if none does.
                Return SettingsUnitsValues.Countries.Values.FirstOrDefault(Function(c) c.ToString() = Country)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Holds the price display choices, the price server address and account, and the stored price
    ''' lists. The account fields are kept as byte arrays, not text.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class SettingsPricesData
        Implements ISettingsPricesData

        <DataMember()> Public Property ShowPrices As Boolean Implements ISettingsPricesData.ShowPrices
        <DataMember()> Public Property ApplySurcharge As Boolean Implements ISettingsPricesData.ApplySurcharge
        <DataMember()> Public Property ApplyRebate As Boolean Implements ISettingsPricesData.ApplyRebate
        <DataMember()> Public Property FentarioNetUrl As String Implements ISettingsPricesData.FentarioNetUrl
        <DataMember()> Public Property FentarioNetUser As Byte() Implements ISettingsPricesData.FentarioNetUser
        <DataMember()> Public Property FentarioNetPassword As Byte() Implements ISettingsPricesData.FentarioNetPassword
        <DataMember()> Public Property PriceLists As List(Of IPriceList) Implements ISettingsPricesData.PriceLists
        <DataMember()> Public Property RecentPriceListId As Guid Implements ISettingsPricesData.RecentPriceListId
        ''' <summary>
        ''' Nullable and not required, so settings saved without this member load with Nothing.
        ''' ConvertPriceLists then turns it to True.
        ''' </summary>
        <DataMember(IsRequired:=False)> Public Property PriceListsConverted As Boolean?

        ''' <summary>The price lists are held in their current form; this marks them converted.</summary>
        Public Sub ConvertPriceLists()
            PriceListsConverted = True
        End Sub

        ''' <summary>The price list of the market area whose InternalId is the given price version; Nothing if there is none.</summary>
        Public Function GetPriceList(marketArea As String, version As String) As IPriceList
            ' Both the market area and the InternalId must match. If several lists match, the
            ' first in stored order is returned, and an unset PriceLists gives Nothing instead of
            ' an error.
            Return PriceLists?.FirstOrDefault(Function(l) l.MarketArea = marketArea AndAlso l.InternalId = version)
        End Function

        ''' <summary>The group of that price list with the given name; Nothing if there is none.</summary>
        Public Function GetPriceGroup(marketArea As String, version As String, name As String) As IPriceGroup
            ' Each step is null-conditional, so a missing list, missing groups or an unknown name
            ' all end in Nothing. With duplicate names the first group wins.
            Return GetPriceList(marketArea, version)?.Groups?.FirstOrDefault(Function(g) g.Name = name)
        End Function

    End Class

    ''' <summary>Which shortcut hints the screens show; Nothing until the settings are loaded.</summary>
    <Serializable()>
    <DataContract()>
    Public Class SettingsShortCutsData

        <DataMember()> Public Property DisplayAccessoryButtonShortcuts As Boolean?
        <DataMember()> Public Property DisplayOCShortcuts As Boolean?
        <DataMember()> Public Property DisplayPlanCalShortcuts As Boolean?
        <DataMember()> Public Property DisplayPositionShortcuts As Boolean?
        <DataMember()> Public Property DisplayUndoRedoShortcuts As Boolean?

    End Class

    ''' <summary>
    ''' Holds the proxy choices as stored. The user name and password are kept as byte arrays rather
    ''' than strings.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class SettingsProxyData
        Implements ISettingsProxyData

        <DataMember()> Public Property UserDefinedProxy As Boolean Implements ISettingsProxyData.UserDefinedProxy
        <DataMember()> Public Property Address As String Implements ISettingsProxyData.Address
        <DataMember()> Public Property Port As Integer Implements ISettingsProxyData.Port
        <DataMember()> Public Property DNSResolve As Boolean Implements ISettingsProxyData.DNSResolve
        <DataMember()> Public Property AuthenticateToProxy As Boolean Implements ISettingsProxyData.AuthenticateToProxy
        <DataMember()> Public Property Username As Byte() Implements ISettingsProxyData.Username
        <DataMember()> Public Property Password As Byte() Implements ISettingsProxyData.Password

    End Class

    ''' <summary>
    ''' Holds the user's contact details as plain stored texts, with no checks on their content.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class SettingsUserDataData

        <DataMember()> Public Property LastName As String
        <DataMember()> Public Property FirstName As String
        <DataMember()> Public Property Company As String
        <DataMember()> Public Property Department As String
        <DataMember()> Public Property Address As String
        <DataMember()> Public Property ZipCode As String
        <DataMember()> Public Property City As String
        <DataMember()> Public Property Country As String
        <DataMember()> Public Property State As String
        <DataMember()> Public Property Phone As String
        <DataMember()> Public Property Fax As String
        <DataMember()> Public Property Email As String
        <DataMember()> Public Property Website As String

    End Class

End Namespace
