' Defines the XML message contracts exchanged with a price service: requests carry user context,
' credentials and product order codes, and results carry price lists, item prices, service
' catalogues, quote outcomes and start-up data. The abstract bases RequestMessage and
' ResultMessage hold the shared header fields and name their subtypes through XmlInclude, so
' XmlSerializer can write and read a derived message through a base-typed reference. Data types
' such as PriceRequest, PriceResult and ServerPriceList are nested inside these messages, either
' as single members or as arrays. The types hold only properties, so the XML shape comes entirely
' from property names, types and attributes, and renaming a property renames its element on the
' wire.
Imports CYSADEX.Core.Services.Web.Soap
Imports Tools
Imports Tools.Security
Imports Tools.DependencyInjection
Imports Tools.Xml


''' <summary>
''' Extends PriceListRequest with key/value entries, and RequestMessage lists it in XmlInclude so
''' the serializer accepts it as a polymorphic subtype.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class StartUpInfosRequest
    Inherits PriceListRequest

    ''' <summary>
    ''' An array rather than a dictionary, so duplicate keys and the sent order are kept. A Nothing
    ''' array leaves the element out of the XML.
    ''' </summary>
    Public Property Infos() As ServerStartUpInfo()

End Class


''' <summary>
''' This key/value shape is used by both StartUpInfosRequest.Infos and StartUpInfosResult.Infos, so
''' entries keep the same form in both directions.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class ServerStartUpInfo

    Public Property Key() As String

    Public Property Value() As String

End Class


''' <summary>
''' Sits in a different XML namespace from the other contracts and does not derive from
''' ResultMessage, so ResultMessage's XmlInclude list does not cover it and it is serialized as its
''' own root type.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://microsoft.com/webservices/")>
Public Class OfferResultMessage
    Public Property MessageId As String
    Public Property RequestStart As DateTime
    Public Property RequestEnd As DateTime
    ''' <summary>
    ''' State is plain text here, unlike the MessageStates enum on ResultMessage, so any value
    ''' deserializes without having to match an enum member.
    ''' </summary>
    Public Property State As String
    Public Property MarketArea As String

    ''' <summary>
    ''' Each Value property is written as base64 text. They match StartUpInfosResult.Value1 to
    ''' Value3 in name, type and encoding.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property Value1 As Byte()
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property Value2 As Byte()
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property Value3 As Byte()
End Class

''' <summary>
''' Shares the XML namespace of OfferResultMessage, and both carry MessageId, RequestStart and
''' MarketArea.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://microsoft.com/webservices/")>
Public Class OfferRequestMessage
    Public Property MessageId As String
    ''' <summary>
    ''' DateTime is not nullable, so the element is always written, and an unset value goes out as
    ''' DateTime.MinValue.
    ''' </summary>
    Public Property RequestStart As DateTime
    Public Property MarketArea As String
End Class

''' <summary>
''' One entry of StandardVariantResultMessage.Results. State and StateMessage give a per-item
''' outcome, separate from the message-level State.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class StandardVariantResult
    Public Property Ordercode As String
    Public Property StandardVariant As String
    Public Property ParentSeries As String
    Public Property ParentOrdercode As String
    Public Property State As String
    Public Property StateMessage As String
End Class


''' <summary>
''' Has the same Id, Position and Alternative members as QuoteResultPositionSuccess, plus
''' Specification and Reason. QuoteResultMessage keeps the failed and succeeded positions in two
''' separate arrays.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class QuoteResultPositionFail
    Public Property Id As System.Guid
    Public Property Position As String
    Public Property Alternative As String
    Public Property Specification As String
    Public Property Reason As String
End Class

<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class QuoteResultPositionSuccess
    Public Property Id As System.Guid
    Public Property Position As String
    Public Property Alternative As String
End Class

''' <summary>
''' One priced item in PricesResultMessage.Results. It repeats several lookup fields of PriceRequest
''' (MarketArea, Country, Ordercode, CacheOrderCode, Version, ParentSeries, ParentOrdercode) next to
''' the price figures.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class PriceResult

    Public Property MarketArea() As String

    Public Property Country() As String

    Public Property Currency() As String

    Public Property GeneralArticle() As String

    Public Property Ordercode() As String

    Public Property CacheOrderCode() As String

    Public Property PriceGroup() As String

    Public Property DisplayPriceGroup() As String

    Public Property State() As String

    Public Property StateMessage() As String

    Public Property Version() As String

    Public Property VersionYear() As String

    ''' <summary>
    ''' Bracketed because Date is a Visual Basic keyword, and the XML element is still named Date.
    ''' </summary>
    Public Property [Date]() As Date

    Public Property ParentSeries() As String

    Public Property ParentOrdercode() As String

    ''' <summary>
    ''' Price figures are Double, while ServerPriceGroup's surcharge and rebate and
    ''' QuoteRequestLine.Quantity are Decimal. Converting between them can round, since a value such
    ''' as 0.1 has no exact Double form.
    ''' </summary>
    Public Property PriceBaseProduct() As Double

    Public Property PriceAttachmentsOnly() As Double

    Public Property PriceAttachments1Only() As Double

    Public Property PriceAttachments2Only() As Double

    Public Property PriceAccessoriesOnly() As Double

    Public Property PriceComplete() As Double

    Public Property HasDoubleAttachments() As Boolean

End Class

''' <summary>
''' Has exactly the members of ELNOLORService but is a separate type, so each has its own XML type
''' name and a change to one leaves the other untouched.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class CommissioningService

    Public Property Type() As String

    Public Property Name() As String

    Public Property Signature() As String

    Public Property Description() As String

    Public Property AdditionalDescription() As String

    Public Property Price() As Double

    Public Property Factor() As Double

    Public Property Quantity() As Integer

    Public Property Offset() As Integer

End Class

<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class ELNOLORService

    Public Property Type() As String

    Public Property Name() As String

    Public Property Signature() As String

    Public Property Description() As String

    Public Property AdditionalDescription() As String

    Public Property Price() As Double

    Public Property Factor() As Double

    Public Property Quantity() As Integer

    Public Property Offset() As Integer

End Class


''' <summary>
''' An entry of ServerPriceList.Groups. UserSurcharge and UserRebate are Decimal and stay 0 when
''' their elements are absent.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class ServerPriceGroup

    Public Property Id() As Guid

    Public Property LegacyId() As String

    Public Property Sort() As String

    Public Property Name() As String

    Public Property DisplayName() As String
    Public Property UserSurcharge As Decimal

    Public Property UserRebate As Decimal

    Public Property UserComment As String

End Class

''' <summary>
''' One price list inside PriceListResult.PriceLists, carrying its validity range, year, currency
''' and its nested groups.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class ServerPriceList

    Public Property Id() As Guid

    Public Property InternalId() As String

    Public Property InternalCountryPrefix() As String

    Public Property InternalErpCompany() As Integer

    Public Property DisplayName() As String

    Public Property Company() As String

    Public Property MarketArea() As String

    Public Property CountryShort() As String

    ''' <summary>
    ''' ValidFrom and ValidTo are not nullable, so an open end cannot be sent as a missing value,
    ''' and an absent element reads back as DateTime.MinValue.
    ''' </summary>
    Public Property ValidFrom() As DateTime

    Public Property ValidTo() As DateTime

    Public Property Year() As Integer

    Public Property Sort() As String

    Public Property Groups() As ServerPriceGroup()

    Public Property Level() As InformationLevel

    Public Property CurrencyIsoCode() As String

End Class

''' <summary>
''' The abstract header shared by all result messages. Each subtype that may be serialized through a
''' ResultMessage reference must appear in this XmlInclude list, or XmlSerializer throws when it
''' meets the unlisted derived type.
''' </summary>
<System.Serializable(),
 System.Xml.Serialization.XmlInclude(GetType(StandardVariantResultMessage)),
 System.Xml.Serialization.XmlInclude(GetType(QuoteResultMessage)),
 System.Xml.Serialization.XmlInclude(GetType(PricesResultMessage)),
 System.Xml.Serialization.XmlInclude(GetType(CommissioningServiceResult)),
 System.Xml.Serialization.XmlInclude(GetType(ELNOLORServicesResult)),
 System.Xml.Serialization.XmlInclude(GetType(PriceListResult)),
 System.Xml.Serialization.XmlInclude(GetType(StartUpInfosResult)),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public MustInherit Class ResultMessage
    Public Property MessageId() As String

    Public Property RequestStart() As Date

    Public Property RequestEnd() As Date

    ''' <summary>
    ''' An enum, unlike the string State members on the nested item types. A received value that
    ''' matches no MessageStates member fails deserialization.
    ''' </summary>
    Public Property State() As MessageStates

    Public Property StateMessage() As String

End Class

''' <summary>
''' Pairs an array of standard-variant entries with the Guid of the price list they refer to.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class StandardVariantResultMessage
    Inherits ResultMessage

    Public Property Results() As StandardVariantResult()

    Public Property PriceListId() As Guid

End Class

''' <summary>
''' Splits a quote's outcome into succeeded and failed position arrays under one QuoteNumber.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class QuoteResultMessage
    Inherits ResultMessage

    Public Property QuoteNumber As String

    Public Property PositionsSucceeded As QuoteResultPositionSuccess()

    Public Property PositionsFailed As QuoteResultPositionFail()

End Class

''' <summary>
''' Has the same shape as StandardVariantResultMessage, with Results and PriceListId, but holds
''' PriceResult items.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class PricesResultMessage
    Inherits ResultMessage

    Public Property Results() As PriceResult()

    Public Property PriceListId() As Guid

End Class

''' <summary>
''' Returns the CommissioningService catalogue for one MarketArea.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class CommissioningServiceResult
    Inherits ResultMessage

    Public Property MarketArea() As String

    Public Property Services() As CommissioningService()

End Class

''' <summary>
''' Returns the ELNOLORService catalogue for one MarketArea, parallel to CommissioningServiceResult.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class ELNOLORServicesResult
    Inherits ResultMessage

    Public Property MarketArea() As String

    Public Property Services() As ELNOLORService()

End Class

''' <summary>
''' Also names StartUpInfosResult in XmlInclude, so a member typed as PriceListResult can carry
''' start-up results. ResultMessage lists it as well.
''' </summary>
<System.Serializable(),
 System.Xml.Serialization.XmlInclude(GetType(StartUpInfosResult)),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class PriceListResult
    Inherits ResultMessage

    Public Property MarketArea() As String

    Public Property RequestDate() As Date

    Public Property PriceLists() As ServerPriceList()

    ''' <summary>
    ''' Both rights flags are Boolean and are False when their elements are absent.
    ''' </summary>
    Public Property HasQuotationRights() As Boolean

    Public Property HasInternalRights() As Boolean

End Class

''' <summary>
''' Adds start-up data to a price-list result. PriceListState and OfferInfosState report two parts
''' of the answer separately from the inherited State.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class StartUpInfosResult
    Inherits PriceListResult

    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property Value1 As Byte()
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property Value2 As Byte()
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property Value3 As Byte()
    ''' <summary>
    ''' These are MessageStates values like the inherited State, so all three states use the same
    ''' enum.
    ''' </summary>
    Public Property PriceListState As MessageStates
    Public Property OfferInfosState As MessageStates
    Public Property Infos As ServerStartUpInfo()

End Class

''' <summary>
''' One quote line. It wraps a complete PriceRequest in Item together with a quantity, a price and a
''' flag marking it as an alternative.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class QuoteRequestLine
    Public Property Id As Guid
    Public Property Title As String
    ''' <summary>
    ''' Quantity is Decimal while Price is Double, so multiplying them needs an explicit conversion
    ''' in Visual Basic with Option Strict on.
    ''' </summary>
    Public Property Quantity As Decimal
    Public Property Item As PriceRequest
    Public Property IsAlternative As Boolean
    Public Property Price As Double

End Class

''' <summary>
''' The item description sent for pricing, used on its own or nested as QuoteRequestLine.Item.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class PriceRequest

    Public Property MarketArea() As String

    Public Property Country() As String

    Public Property Ordercode() As String

    ''' <summary>
    ''' OrdercodePartNames and OrdercodeParts are separate string arrays, and this type does not tie
    ''' their lengths together.
    ''' </summary>
    Public Property OrdercodePartNames() As String()

    Public Property OrdercodeParts As String()

    Public Property CacheOrderCode() As String

    Public Property ProductGroup() As String

    Public Property ProductType() As String

    Public Property Serie() As String

    Public Property Version() As String

    Public Property AppVersion() As String

    Public Property ParentSeries() As String

    Public Property ParentOrdercode() As String

End Class



''' <summary>
''' The abstract header shared by all request messages. As with ResultMessage, every subtype sent
''' through a RequestMessage reference has to be listed in XmlInclude.
''' </summary>
<System.Serializable(),
 System.Xml.Serialization.XmlInclude(GetType(QuoteRequestMessage)),
 System.Xml.Serialization.XmlInclude(GetType(PricesRequestMessage)),
 System.Xml.Serialization.XmlInclude(GetType(CommissioningServiceRequest)),
 System.Xml.Serialization.XmlInclude(GetType(ELNOLORServicesRequest)),
 System.Xml.Serialization.XmlInclude(GetType(PriceListRequest)),
 System.Xml.Serialization.XmlInclude(GetType(StartUpInfosRequest)),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public MustInherit Class RequestMessage
    Public Property MessageId() As String

    Public Property RequestStart() As Date
    ''' <summary>
    ''' The password and username are byte arrays written as base64 text. This type passes the bytes
    ''' through as given and does not show how they are produced or read.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property TROXNETPassword() As Byte()
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property TROXNETUsername() As Byte()
    Public Property UserGroup() As String

    ''' <summary>
    ''' A free-text version string, with no format checked by this type.
    ''' </summary>
    Public Property CYSADEXVersion() As String

End Class
