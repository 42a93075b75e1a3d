' Describes a price for an order code in a country, currency and market area. It gives component
' values for base product, accessories, attachments, attachments 1 and 2, and the complete price,
' each adjusted by a PriceModification. GetPriceValue and GetPriceDisplayString choose the
' component through PriceType and scale by quantity. Price group surcharge and rebate percents,
' UseRebateTemporary and state fields accompany the value.
Imports CYSADEX.Core.SpreadSheet
Public Interface IPrice
    ReadOnly Property Country As String
    ReadOnly Property Currency As String
    ReadOnly Property MarketArea As String
    ReadOnly Property OrdercodeText As String
    ''' <summary>
    ''' Every value property defaults to PriceModification.Default. ApplySettings, CompletePrice,
    ''' Total and several other names are aliases of Default, so passing any of them behaves exactly
    ''' like omitting the argument.
    ''' </summary>
    ReadOnly Property PriceValueAccessoriesOnly(Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default) As Double
    ReadOnly Property PriceValueAttachementsOnly(Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default) As Double
    ReadOnly Property PriceValueAttachements1Only(Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default) As Double
    ReadOnly Property PriceValueAttachements2Only(Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default) As Double
    ReadOnly Property PriceValueBaseProduct(Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default) As Double
    ReadOnly Property PriceValueComplete(Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default) As Double
    ReadOnly Property HasDoubleAttachments As Boolean
    ReadOnly Property State As String
    ReadOnly Property StateMessage As String
    Property UseRebateTemporary As Boolean
    ReadOnly Property Version As String
    ReadOnly Property VersionYear As String
    ReadOnly Property [Date] As Date
    ''' <summary>
    ''' PriceType aliases also collapse. TotalPrice, SalesPrice, ClientPrice and Undefined all equal
    ''' Complete, so each selects the same complete price as the default Type.
    ''' </summary>
    Function GetPriceDisplayString(Optional Type As PriceType = PriceType.Complete, Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default, Optional WithCurrency As Boolean = True, Optional Quantity As Integer = 1, Optional WithOnRequestAbbreviation As Boolean = False) As String
    Function GetPriceValue(Optional Type As PriceType = PriceType.Complete, Optional Modification As PriceModification = CYSADEX.Core.PriceModification.Default, Optional Quantity As Integer = 1) As Double
    Function GetPriceInfoText(Optional ByVal NoPriceGroup As Boolean = False, Optional ByVal NoPriceList As Boolean = False) As String
    Property IsAccessory As Boolean
    ReadOnly Property IsCompositePrice As Boolean
    ReadOnly Property PriceGroupName As String
    ReadOnly Property PriceGroupSurchargePercent As Double
    ReadOnly Property PriceGroupRebatePercent As Double
    ReadOnly Property ParentSeries As String
    ReadOnly Property ParentOrdercode As String
    Sub UpdatePriceListAndGroup()
End Interface
