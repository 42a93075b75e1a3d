' Holds the price components of one order code for a market area and price list version, and turns
' them into numbers and display strings. Each component is a Double where NaN means "no value".
' GetPriceValue picks a component, and ApplyPriceModifications adds the price group's surcharge
' and then takes off its rebate. ApplyPriceDisplayFormat formats the result, or puts translated
' on-request text in its place. The price list and group come from the price settings through
' UpdatePriceListAndGroup, which the value constructors and OnDeserialization call because those
' references are not serialized. A second constructor merges several prices, weighted by quantity,
' into one combined price.
Imports CYSADEX.Core.Settings.Data
Imports System.Runtime.Serialization
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions

<Serializable(), DataContract()>
Public Class Price
  Implements IPrice
  Implements IDeserializationCallback
  Implements ISerializationCallback

#Region "Shared models"

#Region "Presentation"

  ''' <summary>
  ''' Groups thousands and always shows two decimals, so 1234.5 becomes "1,234.50", with the
  ''' separators taken from the current culture.
  ''' </summary>
  Public Shared ReadOnly DisplayFormat As String = "#,##0.00"
  ''' <summary>
  ''' These texts are passed to the translating service as keys and are not shown as they stand.
  ''' </summary>
  Public Shared ReadOnly DisplayInvalid As String = "on request"
  Public Shared ReadOnly DisplayInvalidShort As String = "on req."

  ''' <summary>
  ''' Builds a new instance on each read, with a NaN base price, zero components and EUR. Because it
  ''' goes through the full constructor, each read also queries the price settings.
  ''' </summary>
  Public Shared ReadOnly Property Empty As IPrice
    Get
      Dim p As New Price(String.Empty, String.Empty, String.Empty, String.Empty, "EUR", DateTime.Now, String.Empty, Double.NaN, 0, 0, 0, 0, 0, False, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
      Return p
    End Get
  End Property

#End Region

  ''' <summary>
  ''' The two flags are runtime state only. The group and list are looked up again by
  ''' UpdatePriceListAndGroup, so none of the four needs to travel with the data.
  ''' </summary>
  <NonSerialized()> Private _UseRebateTemporary As Boolean = False
  <NonSerialized()> Private _IsAccessory As Boolean = False
  <NonSerialized()> Private _PriceGroup As IPriceGroup
  <NonSerialized()> Private _PriceList As IPriceList

  <DataMember()> Private _Country As String = String.Empty
  <DataMember()> Private _Currency As String = "EUR"
  <DataMember()> Private _Date As DateTime = DateTime.MinValue
  <DataMember()> Private _MarketArea As String = String.Empty
  <DataMember()> Private _OrdercodeText As String = String.Empty
  ''' <summary>
  ''' NaN marks a missing component, and NaN spreads through any sum it takes part in. The code
  ''' relies on that to detect incomplete data.
  ''' </summary>
  <DataMember()> Private _PriceComplete As Double = Double.NaN
  ''' <summary>
  ''' Friend so the merging constructor can read these raw, unmodified fields on the other Price
  ''' instances.
  ''' </summary>
  <DataMember()> Friend _PriceBaseProduct As Double = Double.NaN
  <DataMember()> Friend _PriceAccessoriesOnly As Double = Double.NaN
  <DataMember()> Friend _PriceAttachementsOnly As Double = Double.NaN
  <DataMember()> Friend _PriceAttachements1Only As Double = Double.NaN
  <DataMember()> Friend _PriceAttachements2Only As Double = Double.NaN
  <DataMember()> Friend _HasDoubleAttachments As Boolean = False
  <Obsolete(), DataMember()> Private _PriceGroupInternalName As String = String.Empty
  <Obsolete(), DataMember()> Private _PriceGroupNumber As String = String.Empty
  <DataMember()> Private _State As String = String.Empty
  <DataMember()> Private _StateMessage As String = String.Empty
  <DataMember()> Private _Version As String = String.Empty
  <DataMember()> Private _VersionYear As String = String.Empty
  ''' <summary>
  ''' Not required, so payloads that lack these members still deserialize.
  ''' </summary>
  <DataMember(IsRequired:=False)> Private _PriceGroupName As String = String.Empty
  <DataMember(IsRequired:=False)> Private _ParentSeries As String = String.Empty
  <DataMember(IsRequired:=False)> Private _ParentOrdercode As String = String.Empty

#Region "Explicit implementation"
  ''' <summary>
  ''' IPrice is implemented mostly through Private members, so callers reach them only through the
  ''' interface.
  ''' </summary>
  Private ReadOnly Property Country As String Implements IPrice.Country
    Get
      Return _Country
    End Get
  End Property
  Private ReadOnly Property Currency As String Implements IPrice.Currency
    Get
      Return _Currency
    End Get
  End Property
  Private ReadOnly Property MarketArea As String Implements IPrice.MarketArea
    Get
      Return _MarketArea
    End Get
  End Property
  Private ReadOnly Property OrdercodeText As String Implements IPrice.OrdercodeText
    Get
      Return _OrdercodeText
    End Get
  End Property
  ''' <summary>
  ''' Returns a prices value per type, applying the modifications for discounts and surcharges given by the SettingsPricesData.
  ''' </summary>
  ''' <value>The value.</value>
  Private ReadOnly Property PriceComplete(Optional Modification As PriceModification = PriceModification.ApplySettings) As Double Implements IPrice.PriceValueComplete
    Get
      Return GetPriceValue(PriceType.PriceComplete, Modification)
    End Get
  End Property

  ''' <summary>
  ''' Returns a prices value per type, applying the modifications for discounts and surcharges given by the SettingsPricesData.
  ''' </summary>
  ''' <value>The value.</value>
  Private ReadOnly Property PriceAccessoriesOnly(Optional Modification As PriceModification = PriceModification.ApplySettings) As Double Implements IPrice.PriceValueAccessoriesOnly
    Get
      Return GetPriceValue(PriceType.PriceAccessoriesOnly, Modification)
    End Get
  End Property

  ''' <summary>
  ''' Returns a prices value per type, applying the modifications for discounts and surcharges given by the SettingsPricesData.
  ''' </summary>
  ''' <value>The value.</value>
  Private ReadOnly Property PriceAttachements1Only(Optional Modification As PriceModification = PriceModification.ApplySettings) As Double Implements IPrice.PriceValueAttachements1Only
    Get
      Return GetPriceValue(PriceType.PriceAttachements1Only, Modification)
    End Get
  End Property

  ''' <summary>
  ''' Returns a prices value per type, applying the modifications for discounts and surcharges given by the SettingsPricesData.
  ''' </summary>
  ''' <value>The value.</value>
  Private ReadOnly Property PriceAttachements2Only(Optional Modification As PriceModification = PriceModification.ApplySettings) As Double Implements IPrice.PriceValueAttachements2Only
    Get
      Return GetPriceValue(PriceType.PriceAttachements2Only, Modification)
    End Get
  End Property

  ''' <summary>
  ''' Returns a prices value per type, applying the modifications for discounts and surcharges given by the SettingsPricesData.
  ''' </summary>
  ''' <value>The value.</value>
  Private ReadOnly Property PriceAttachementsOnly(Optional Modification As PriceModification = PriceModification.ApplySettings) As Double Implements IPrice.PriceValueAttachementsOnly
    Get
      Return GetPriceValue(PriceType.PriceAttachementsOnly, Modification)
    End Get
  End Property

  Private ReadOnly Property PriceBaseProduct(Optional Modification As PriceModification = PriceModification.ApplySettings) As Double Implements IPrice.PriceValueBaseProduct
    Get
      Return GetPriceValue(PriceType.PriceBaseProduct, Modification)
    End Get
  End Property
  Private ReadOnly Property HasDoubleAttachments As Boolean Implements IPrice.HasDoubleAttachments
    Get
      Return _HasDoubleAttachments
    End Get
  End Property
  Private ReadOnly Property State As String Implements IPrice.State
    Get
      Return _State
    End Get
  End Property
  Private ReadOnly Property StateMessage As String Implements IPrice.StateMessage
    Get
      Return _StateMessage
    End Get
  End Property
  Private ReadOnly Property Version As String Implements IPrice.Version
    Get
      Return _Version
    End Get
  End Property
  Private ReadOnly Property VersionYear As String Implements IPrice.VersionYear
    Get
      Return _VersionYear
    End Get
  End Property
  Private ReadOnly Property [Date] As [DateTime] Implements IPrice.[Date]
    Get
      Return _Date
    End Get
  End Property
  Private ReadOnly Property IsCompositePrice As Boolean Implements IPrice.IsCompositePrice
    Get
      ' Any NaN component turns the whole sum into NaN, so this is True only when all five
      ' components hold numbers.
      Return Not Double.IsNaN(_PriceBaseProduct + _PriceAttachementsOnly + _PriceAttachements1Only + _PriceAttachements2Only + _PriceAccessoriesOnly)
    End Get
  End Property

  Private ReadOnly Property PriceGroupName As String Implements IPrice.PriceGroupName
    Get
      Return _PriceGroupName
    End Get
  End Property

  Private ReadOnly Property PriceGroupRebatePercent As Double Implements IPrice.PriceGroupRebatePercent
    Get
      ' Nothing converted to Double is 0, so a price without a group gets neither rebate nor
      ' surcharge.
      If _PriceGroup Is Nothing Then Return Nothing
      Return _PriceGroup.Rebate
    End Get
  End Property

  Private ReadOnly Property PriceGroupSurchargePercent As Double Implements IPrice.PriceGroupSurchargePercent
    Get
      If _PriceGroup Is Nothing Then Return Nothing
      Return _PriceGroup.Surcharge
    End Get
  End Property

  ''' <summary>
  ''' Read only by GetPriceInfoText and by the ApplySettingsWithTemporaryRebate modification.
  ''' </summary>
  Private Property UseRebateTemporary As Boolean Implements IPrice.UseRebateTemporary
    Get
      Return _UseRebateTemporary
    End Get
    Set
      _UseRebateTemporary = Value
    End Set
  End Property

  ''' <summary>
  ''' The merging constructor uses this flag to sort its inputs into accessories and attachments.
  ''' </summary>
  Private Property IsAccessory As Boolean Implements IPrice.IsAccessory
    Get
      Return _IsAccessory
    End Get
    Set
      _IsAccessory = Value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Stores each argument as given. The final call then resolves the price list and group from the
  ''' settings.
  ''' </summary>
  Sub New(state As String, stateMessage As String, country As String, marketArea As String, currency As String, [date] As System.DateTime, ordercode As String, priceBaseProduct As Double, priceAccessoriesOnly As Double, priceAttachmentsOnly As Double, priceAttachments1Only As Double, priceAttachments2Only As Double, priceComplete As Double, hasDoubleAttachments As Boolean, version As String, versionYear As String, priceGroupName As String, parentSeries As String, parentOrdercode As String)
    _State = state
    _StateMessage = stateMessage
    _Country = country
    _MarketArea = marketArea
    _Currency = currency
    _Date = [date]
    _OrdercodeText = ordercode
    _PriceBaseProduct = priceBaseProduct
    _PriceAccessoriesOnly = priceAccessoriesOnly
    _PriceAttachementsOnly = priceAttachmentsOnly
    _PriceAttachements1Only = priceAttachments1Only
    _PriceAttachements2Only = priceAttachments2Only
    _PriceComplete = priceComplete
    _HasDoubleAttachments = hasDoubleAttachments
    _Version = version
    _VersionYear = versionYear
    _PriceGroupName = priceGroupName
    _ParentOrdercode = parentOrdercode
    _ParentSeries = parentSeries
    ' Must run after market area, version and group name are assigned, because the lookup keys on
    ' them.
    UpdatePriceListAndGroup()
  End Sub

  ''' <summary>
  ''' Leaves every field at its default and does no settings lookup. Until UpdatePriceListAndGroup
  ''' runs, rebate and surcharge read as 0.
  ''' </summary>
  Sub New()
  End Sub

  ''' <summary>
  ''' Merges priced items into one price, weighting each by its dictionary value as a quantity.
  ''' Accessories count only with their complete price, and attachments count with their components.
  ''' </summary>
  Sub New(PricesWithAmount As Dictionary(Of IPrice, Integer), OrdercodeText As String)
    ' The keys are IPrice, so they are cast to Price to reach the Friend component fields.
    Dim Accessories As IEnumerable(Of KeyValuePair(Of Price, Integer)) = PricesWithAmount.Where(Function(pair) pair.Key.IsAccessory).Select(Function(pair) New KeyValuePair(Of Price, Integer)(TryCast(pair.Key, Price), pair.Value))
    Dim Attachments = PricesWithAmount.Where(Function(pair) Not pair.Key.IsAccessory).Select(Function(pair) New KeyValuePair(Of Price, Integer)(TryCast(pair.Key, Price), pair.Value))
    ' The descriptive data comes from the first attachment whose state is not "SUCCESS". If there
    ' is none, it comes from the first entry, so the dictionary must hold at least one entry or
    ' ElementAt throws.
    Dim IsNotSuccess As Price = (From pwa In Attachments Where Not pwa.Key.State = "SUCCESS").FirstOrDefault().Key
    If IsNotSuccess Is Nothing Then IsNotSuccess = TryCast(PricesWithAmount.ElementAt(0).Key, Price)
    _State = IsNotSuccess.State
    _StateMessage = IsNotSuccess.StateMessage
    _Country = IsNotSuccess.Country
    _MarketArea = IsNotSuccess.MarketArea
    _Currency = IsNotSuccess.Currency
    _Date = IsNotSuccess.Date
    _OrdercodeText = OrdercodeText
    _Version = IsNotSuccess.Version
    _VersionYear = IsNotSuccess.VersionYear
    _PriceGroupName = IsNotSuccess.PriceGroupName
    _ParentOrdercode = IsNotSuccess.ParentOrdercode
    _ParentSeries = IsNotSuccess.ParentSeries

    Dim baseHoldsComplete As Boolean = False
    If Attachments.Count > 0 Then
      ' Base price times quantity, summed. For example, 100 x 2 and 50 x 1 give 250. With no
      ' attachments the base stays at its NaN default.
      _PriceBaseProduct = (From pwa In Attachments Select pwa.Key._PriceBaseProduct * pwa.Value).Sum
      ' A single attachment without a base price makes the sum NaN. The base is then rebuilt from
      ' complete prices, which already include each attachment's extras.
      If Double.IsNaN(_PriceBaseProduct) Then
        _PriceBaseProduct = (From pwa In Attachments Select pwa.Key._PriceComplete * pwa.Value).Sum
        baseHoldsComplete = True
      End If
    End If
    If Accessories.Count > 0 Then
      ' Accessories contribute their complete price times quantity. With 30 x 2 this gives 60, and
      ' the complete price in the example above becomes 250 + 60 = 310.
      _PriceAccessoriesOnly = (From pwa In Accessories Select pwa.Key._PriceComplete * pwa.Value).Sum
      ' Once accessories are present, the attachment-only components are dropped and the totals
      ' rest only on base plus accessories.
      _PriceAttachementsOnly = Double.NaN : _PriceAttachements1Only = Double.NaN : _PriceAttachements2Only = Double.NaN
      _PriceComplete = _PriceBaseProduct + _PriceAccessoriesOnly
    Else
      ' Without accessories, each component is summed separately, weighted by quantity, so
      ' GetPriceValue can still report them one by one.
      _PriceAccessoriesOnly = (From pwa In Attachments Select pwa.Key._PriceAccessoriesOnly * pwa.Value).Sum
      _PriceAttachementsOnly = (From pwa In Attachments Select pwa.Key._PriceAttachementsOnly * pwa.Value).Sum
      _PriceAttachements1Only = (From pwa In Attachments Select pwa.Key._PriceAttachements1Only * pwa.Value).Sum
      _PriceAttachements2Only = (From pwa In Attachments Select pwa.Key._PriceAttachements2Only * pwa.Value).Sum
      ' A base built from complete prices already contains every component, so the components
      ' are cleared to keep them from being added again.
      If baseHoldsComplete Then
        _PriceAccessoriesOnly = Double.NaN : _PriceAttachementsOnly = Double.NaN : _PriceAttachements1Only = Double.NaN : _PriceAttachements2Only = Double.NaN
      End If
      ' Stored as the base only. GetPriceValue adds the non-NaN components back when PriceComplete
      ' is asked for.
      _PriceComplete = _PriceBaseProduct
    End If
    ' Taken from the same instance as the state, so the flag matches the reported descriptive
    ' data.
    _HasDoubleAttachments = IsNotSuccess.HasDoubleAttachments
    UpdatePriceListAndGroup()
  End Sub

  Public Sub UpdatePriceListAndGroup() Implements IPrice.UpdatePriceListAndGroup
    ' Settings are read again on each call, so a change to price lists or groups takes effect only
    ' after this runs again.
    Dim settingsPricesData = SettingsTransporter.GetPriceSettings()
    _PriceList = settingsPricesData.GetPriceList(_MarketArea, _Version)
    _PriceGroup = settingsPricesData.GetPriceGroup(_MarketArea, _Version, _PriceGroupName)
  End Sub

  Public Function GetPriceInfoText(Optional NoPriceGroup As Boolean = False, Optional NoPriceList As Boolean = False) As String Implements IPrice.GetPriceInfoText
    Dim settingsPrices = SettingsTransporter.GetPriceSettings
    Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
    Dim text As New Text.StringBuilder
    ' Without a permanent or temporary rebate, the text names the list and group. Otherwise, every
    ' price shown is net.
    If Not settingsPrices.ApplyRebate AndAlso Not _UseRebateTemporary Then
      If Not NoPriceList AndAlso _PriceList IsNot Nothing Then text.AppendFormat("{0} {1} {2} - ", t.Translate("Price List"), _PriceList.CompanyCountryIso2Letter, _PriceList.DisplayName)
      ' A group whose Name is "F" is labelled with the translated "net" instead of its display
      ' name.
      Dim groupname = If(_PriceGroup Is Nothing, String.Empty, If(_PriceGroup.Name = "F", t.Translate("net"), _PriceGroup.DisplayName))
      If Not NoPriceGroup AndAlso Not String.IsNullOrWhiteSpace(groupname) Then text.AppendFormat("{0} - ", groupname)
    Else
      text.AppendFormat("{0} - ", t.Translate("net"))
    End If
    text.Append(t.Translate("VAT excluded"))
    Return text.ToString
  End Function

  Public Shared Function ApplyPriceDisplayFormat(PriceValue As Double, Currency As String, State As String, Optional [Type] As PriceType = PriceType.PriceComplete, Optional WithCurrency As Boolean = True, Optional WithOnRequestAbbreviation As Boolean = False) As String
    Dim result As Text.StringBuilder

    ' A value counts as displayable when the state is "SUCCESS", in any letter case. Otherwise it
    ' must be a number that is nonzero, or any number when the type is not PriceComplete. So state
    ' "ERROR" with value 0 shows "on request" for PriceComplete but "0.00" for PriceBaseProduct.
    Dim isSuccessful = String.Compare(State, "SUCCESS", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse (Not Double.IsNaN(PriceValue) AndAlso (PriceValue <> 0 OrElse ([Type] <> PriceType.PriceComplete)))

    If isSuccessful Then
      result = New Text.StringBuilder(PriceValue.ToString(DisplayFormat))
    Else
      Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
      result = New Text.StringBuilder(If(WithOnRequestAbbreviation, t.Translate(DisplayInvalidShort), t.Translate(DisplayInvalid)))
    End If
    If WithCurrency Then
      If isSuccessful Then
        ' Concatenating with String.Empty turns a Nothing currency into "". The currency is
        ' appended only to a number, never to the on-request text.
        result.Append(" " & (Currency & String.Empty).Trim)
      End If
    End If
    Return result.ToString()
  End Function

  Public Function GetPriceDisplayString(Optional [Type] As PriceType = PriceType.PriceComplete, Optional Modification As PriceModification = PriceModification.ApplySettings, Optional WithCurrency As Boolean = True, Optional Quantity As Integer = 1, Optional WithOnRequestAbbreviation As Boolean = False) As String Implements IPrice.GetPriceDisplayString
    ' The value is fetched for one unit and then multiplied, so the quantity scales the already
    ' modified and rounded unit price.
    Return ApplyPriceDisplayFormat(GetPriceValue([Type], Modification, 1) * Quantity, Currency, State, [Type], WithCurrency, WithOnRequestAbbreviation)
  End Function

  Public Function GetPriceValue(Optional [Type] As PriceType = PriceType.PriceComplete, Optional Modification As PriceModification = PriceModification.ApplySettings, Optional Quantity As Integer = 1) As Double Implements IPrice.GetPriceValue
    Dim PriceValue As Double
    Select Case [Type]
      Case PriceType.PriceComplete
        'When the product is selected, complete price is the sum of pricebaseproduct and the attachment prices
        'in group cards the PriceComplete is the sum off all prices.
        PriceValue = _PriceBaseProduct + RetrieveProductSuplimentaryPrice()
        ' With no base price, the stored complete price is used, as in prices built from complete
        ' values only.
        If Double.IsNaN(PriceValue) Then PriceValue = _PriceComplete
      Case PriceType.PriceBaseProduct
        PriceValue = _PriceBaseProduct
      Case PriceType.PriceAccessoriesOnly
        PriceValue = _PriceAccessoriesOnly
      Case PriceType.PriceAttachementsOnly
        PriceValue = _PriceAttachementsOnly
      Case PriceType.PriceAttachements1Only
        PriceValue = _PriceAttachements1Only
      Case PriceType.PriceAttachements2Only
        PriceValue = _PriceAttachements2Only
      Case Else
        ' Any PriceType value outside the six handled ones is rejected.
        Throw New ArgumentException
    End Select
    ' The modification rounds per unit, and the quantity is applied afterwards. For example,
    ' 10.005 per unit after rebate rounds first and is then multiplied.
    PriceValue = ApplyPriceModifications(PriceValue, Modification) * Quantity
    Return PriceValue
  End Function

  Private Function ApplyPriceModifications(PriceValue As Double, Optional Modification As PriceModification = PriceModification.ApplySettings) As Double
    Dim newValue As Double = PriceValue
    Dim applyRebate, applySurcharge As Boolean

    Dim settingsPrices = SettingsTransporter.GetPriceSettings

    ' Only ApplySettings and ApplySettingsWithTemporaryRebate consult the settings. The other
    ' cases force each step on or off, and unknown values leave the price unchanged.
    Select Case Modification
      Case PriceModification.ApplySettings
        applyRebate = settingsPrices.ApplyRebate
        applySurcharge = settingsPrices.ApplySurcharge
      Case PriceModification.ApplySettingsWithTemporaryRebate
        applyRebate = settingsPrices.ApplyRebate OrElse UseRebateTemporary
        applySurcharge = settingsPrices.ApplySurcharge
      Case PriceModification.ApplyRebateAlways
        applyRebate = True 'Values: Rebate = 0% Surcharge=existing
        applySurcharge = False
      Case PriceModification.ApplySurchargeAlways
        applyRebate = False 'Values: Rebate =existing Surcharge=0%
        applySurcharge = True
      Case PriceModification.ApplySurchargeAlwaysAndRebateAlways
        applyRebate = True 'Values: Rebate = 0 Surcharge=0
        applySurcharge = True
      Case PriceModification.NoModification
        applyRebate = False 'Values: Rebate = existing Surcharge=existing
        applySurcharge = False
      Case Else
        applyRebate = False
        applySurcharge = False
    End Select
    ' The surcharge comes first, then the rebate, and only the rebate step rounds to cents. For
    ' example, 100 with a 10% surcharge and 20% rebate gives 100 x 1.1 = 110, then 110 x 0.8 =
    ' 88.00.
    If applySurcharge Then newValue = newValue * ((PriceGroupSurchargePercent + 100) / 100)
    If applyRebate Then newValue = Math.Round(newValue * ((100 - PriceGroupRebatePercent) / 100), 2)
    Return newValue
  End Function

  ''' <summary>
  ''' Sums the attachment and accessory components, treating NaN as zero. With no components it
  ''' returns 0.
  ''' </summary>
  Private Function RetrieveProductSuplimentaryPrice() As Double
    Dim result As Double = 0
    If Not Double.IsNaN(_PriceAttachementsOnly) Then
      result = result + _PriceAttachementsOnly
    End If
    If Not Double.IsNaN(_PriceAttachements1Only) Then
      result = result + _PriceAttachements1Only
    End If
    If Not Double.IsNaN(_PriceAttachements2Only) Then
      result = result + _PriceAttachements2Only
    End If
    If Not Double.IsNaN(_PriceAccessoriesOnly) Then
      result = result + _PriceAccessoriesOnly
    End If
    Return result
  End Function

  ''' <summary>
  ''' Holds reference to the product the price refers to if present.
  ''' </summary>
  ''' <value>The parent series.</value>
  Public ReadOnly Property ParentSeries As String Implements IPrice.ParentSeries
    Get
      Return _ParentSeries
    End Get
  End Property
  ''' <summary>
  ''' Holds reference to the product the price refers to if present.
  ''' </summary>
  ''' <value>The parent ordercode.</value>
  Public ReadOnly Property ParentOrdercode As String Implements IPrice.ParentOrdercode
    Get
      Return _ParentOrdercode
    End Get
  End Property

  ''' <summary>
  ''' Restores the non-serialized price list and group from the current settings, using the
  ''' deserialized market area, version and group name.
  ''' </summary>
  Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
    UpdatePriceListAndGroup()
  End Sub

  ''' <summary>
  ''' No preparation is needed before serialization. All persisted state is already held in the data
  ''' member fields.
  ''' </summary>
  Public Sub OnSerialization() Implements ISerializationCallback.OnSerialization
  End Sub

#End Region

End Class
