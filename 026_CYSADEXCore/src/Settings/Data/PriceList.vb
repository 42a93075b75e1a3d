' Holds one price list as the settings store it: identity, market area, company, validity period,
' year, sort text, display name, currency and its price groups. The data contract sits on the
' private fields, so serialization writes and restores the fields directly, and the properties
' only read them. Only Company and CompanyCountryIso2Letter can be changed after construction.
' IsDefault is worked out from the validity period each time it is read.
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization

Namespace Settings.Data

    ''' <summary>
    ''' A price list of the price server as the settings keep it, with its groups. Stored through
    ''' the data contract on the private fields, like PriceGroup.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class PriceList
        Implements IPriceList

        ''' <summary>
        ''' The field names, through their DataMember attributes, make up the stored shape, so
        ''' renaming a field changes which stored values map onto it.
        ''' </summary>
        <DataMember()> Private _Id As Guid
        <DataMember()> Private _InternalId As String
        <DataMember()> Private _MarketArea As String
        <DataMember()> Private _Company As String
        <DataMember()> Private _CompanyCountryIso2Letter As String
        <DataMember()> Private _ValidFrom As DateTime
        <DataMember()> Private _ValidTo As DateTime
        <DataMember()> Private _Year As Integer
        <DataMember()> Private _Sort As String
        <DataMember()> Private _DisplayName As String
        <DataMember()> Private _Groups As List(Of IPriceGroup)
        <DataMember()> Private _CurrencyIso As String

        Public Sub New(ByVal id As Guid, ByVal internalId As String, ByVal marketArea As String, ByVal company As String, ByVal companyCountryIso2Letter As String,
                       ByVal validFrom As DateTime, ByVal validTo As DateTime, ByVal year As Integer, ByVal sort As String, ByVal displayName As String,
                       ByVal groups As List(Of IPriceGroup), ByVal currencyIso As String)
            _Id = id
            _InternalId = internalId
            _MarketArea = marketArea
            _Company = company
            _CompanyCountryIso2Letter = companyCountryIso2Letter
            _ValidFrom = validFrom
            _ValidTo = validTo
            _Year = year
            _Sort = sort
            _DisplayName = displayName
            ' A missing group list becomes an empty one, so a list built without groups reports
            ' zero groups instead of failing.
            _Groups = If(groups, New List(Of IPriceGroup))
            _CurrencyIso = currencyIso
        End Sub

        Public ReadOnly Property Id As Guid Implements IPriceList.Id
            Get
                Return _Id
            End Get
        End Property

        Public ReadOnly Property InternalId As String Implements IPriceList.InternalId
            Get
                Return _InternalId
            End Get
        End Property

        Public ReadOnly Property MarketArea As String Implements IPriceList.MarketArea
            Get
                Return _MarketArea
            End Get
        End Property

        Public ReadOnly Property ValidFrom As DateTime Implements IPriceList.ValidFrom
            Get
                Return _ValidFrom
            End Get
        End Property

        Public ReadOnly Property ValidTo As DateTime Implements IPriceList.ValidTo
            Get
                Return _ValidTo
            End Get
        End Property

        Public ReadOnly Property Year As Integer Implements IPriceList.Year
            Get
                Return _Year
            End Get
        End Property

        Public ReadOnly Property Sort As String Implements IPriceList.Sort
            Get
                Return _Sort
            End Get
        End Property

        Public ReadOnly Property DisplayName As String Implements IPriceList.DisplayName
            Get
                Return _DisplayName
            End Get
        End Property

        Public ReadOnly Property Groups As ReadOnlyCollection(Of IPriceGroup) Implements IPriceList.Groups
            Get
                ' Returns a read-only view over the held list. Callers cannot add or remove
                ' groups, but later changes to the underlying list show through.
                Return _Groups.AsReadOnly()
            End Get
        End Property

        Public Property Company As String Implements IPriceList.Company
            Get
                Return _Company
            End Get
            Set(value As String)
                _Company = value
            End Set
        End Property

        Public Property CompanyCountryIso2Letter As String Implements IPriceList.CompanyCountryIso2Letter
            Get
                Return _CompanyCountryIso2Letter
            End Get
            Set(value As String)
                _CompanyCountryIso2Letter = value
            End Set
        End Property

        Public ReadOnly Property CurrencyIso As String Implements IPriceList.CurrencyIso
            Get
                Return _CurrencyIso
            End Get
        End Property

        Public ReadOnly Property IsDefault As Boolean Implements IPriceList.IsDefault
            Get
                ' Compares whole date-times against today's midnight, and both ends are inclusive.
                ' A ValidTo of today at 00:00 still counts as current, while a ValidFrom of today
                ' at 08:00 does not count yet.
                Return _ValidFrom <= Date.Today AndAlso Date.Today <= _ValidTo
            End Get
        End Property

        ''' <summary>
        ''' Names the list, so that a text made of it (such as a cache key) differs from list to list.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Joins the Guid, the InternalId and the display name with single spaces, so two lists
            ' with the same display name still give different texts when their ids differ.
            Return String.Format("{0} {1} {2}", _Id, _InternalId, _DisplayName)
        End Function

    End Class

End Namespace
