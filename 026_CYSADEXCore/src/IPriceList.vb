Imports System.Collections.ObjectModel
''' <summary>
''' A price list for one market area and currency with a validity range. Only Company and
''' CompanyCountryIso2Letter can be set.
''' </summary>
Public Interface IPriceList
    ReadOnly Property Id As Guid
    ReadOnly Property InternalId() As String
    ReadOnly Property MarketArea As String
    ReadOnly Property ValidFrom As DateTime
    ReadOnly Property ValidTo As DateTime
    ReadOnly Property Year As Integer
    ReadOnly Property Sort As String
    ReadOnly Property DisplayName() As String
    ''' <summary>
    ''' Groups is read-only, so callers cannot add or remove groups through this interface.
    ''' </summary>
    ReadOnly Property Groups As ReadOnlyCollection(Of IPriceGroup)

    ''' <summary>
    ''' the company for which this price list is valid
    ''' </summary>
    Property Company As String
    ''' <summary>
    ''' the iso 2 letter country code of the pricelist
    ''' </summary>
    Property CompanyCountryIso2Letter As String
    ReadOnly Property CurrencyIso As String
    ''' <summary>
    ''' The list that applies when none has been chosen: one valid today.
    ''' </summary>
    ReadOnly Property IsDefault As Boolean
End Interface
