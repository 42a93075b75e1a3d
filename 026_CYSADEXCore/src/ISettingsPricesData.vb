''' <summary>
''' Interface for all Prices Informations
''' </summary>
''' <remarks></remarks>
Public Interface ISettingsPricesData

#Region "Properties"

    ''' <summary>
    ''' Show or no Prices
    ''' </summary>
    Property ShowPrices As Boolean

    Property ApplySurcharge As Boolean
    Property ApplyRebate As Boolean

    Property FentarioNetUrl As String
    ''' <summary>
    ''' The user name and password are held as byte arrays, not strings.
    ''' </summary>
    Property FentarioNetUser As Byte()
    Property FentarioNetPassword As Byte()

    Property PriceLists As List(Of IPriceList)
    Property RecentPriceListId As Guid
#End Region

End Interface
