' Builds service results for configured products and turns them into an XML products document.
' CreateServiceResultData fills an IServiceResult from IProductData in a fixed order. First come
' technical properties, VDI geometry and texts. For the generic adapter plug-in it then adds ERP
' pricing info and a PimWebId, followed by optional ventilation operating points, prices and
' recursively built sub-item results. ConvertToProductsXDocument and ConvertToProductXElement read
' such results, derive the attribute list through GetAttributes and a ventilation type code
' through GetTypeVentilation, and serialize attributes, ventilation curves, texts and geometry.
' Several of the filling steps catch and log their own exceptions, leaving parts of the result
' empty or setting an error state instead of aborting.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports CYSADEX.Application.Service.v1
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Application.Service.v1.liNear.Utils.General.Enums
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Common.Enums
Imports CYSADEX.Core
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.ProductGroup.Interfaces
Imports CYSADEX.Services.DataContracts
Imports CYSADEX.Services.FeatureList
Imports CYSADEX.Services.FeatureList.Parser
Imports CYSADEX.Services.OrdercodeService
Imports Tools.Interchange.OrderCode
Imports VDI
Imports TechnicalPropertyType = CYSADEX.Application.Service.v1.TechnicalPropertyType
Imports TechnicalPropertyTypeDiscriminator = CYSADEX.Application.Service.v1.TechnicalPropertyTypeDiscriminator
Imports TechnicalProperty = CYSADEX.Application.Service.v1.DataContracts.TechnicalProperty
Imports AccessState = CYSADEX.Core.Model.Enumeration.AccessState

Public Class CysadexServiceHelper

    ''' <summary>
    ''' Unit written on every exported ventilation setting unless ConvertToProductXElement selects
    ''' UNIT_PERCENT for the product; AddUnitAndValueIfApplicable also stores both units on
    ''' individual settings.
    ''' </summary>
    Private Const UNIT_DEGREE As String = "°"
    Private Const UNIT_PERCENT As String = "%"

    ''' <summary>
    ''' Shared NLog logger named after the full type name; the catch blocks in this class report
    ''' through it.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(CysadexServiceHelper).FullName)

    Private Shared ReadOnly LogType As String = "CysadexServiceHelper"


#Region "ERP Service"

    ''' <summary>
    ''' Builds one result for a product and, recursively, one for each volatile sub-item, nesting
    ''' them under Components. Order matters: SetVDIFor may replace the Success state set first with
    ''' a geometry error, and prices and components are filled only when ERP pricing info did not
    ''' throw. Sub-items are built with addOperatingPoints False, so only the top-level product gets
    ''' ventilation data, while sub-items still recurse into their own sub-items.
    ''' </summary>
    Friend Shared Function CreateServiceResultData(Of T As {IServiceResult, New})(product As IProductData, translatingService As ITranslatingService, addOperatingPoints As Boolean) As T
        Dim serviceResult As IServiceResult = New T()
        ' Starting state; SetVDIFor replaces it with VDI_GEO_ERROR or VDI_GEO_GEN_ERROR when
        ' geometry cannot be produced, and the component loop below can replace it with
        ' VDI_GEO_GEN_ERROR.
        serviceResult.State = ServiceResultState.Success
        serviceResult.Code = product.Code
        serviceResult.CYSADEXVersion = My.Application.Info.Version
        serviceResult.SerieId = product.Code.SerieId
        serviceResult.InternalSeries = product.Code.Serie
        serviceResult.DisplaySeries = product.Code.DisplaySerie
        ' The order code id and the displayed order code are the same string form of the code.
        serviceResult.OrdercodeId = product.Code.OrderCodeAsString
        serviceResult.DisplayOrdercode = product.Code.OrderCodeAsString
        SetTechnicalPropertiesFor(product, serviceResult)
        SetVDIFor(product, serviceResult)
        SetTextsFor(product, serviceResult, translatingService)
        Dim erpPricingInfoFailed As Boolean = False
        ' ERP pricing info and the PimWebId lookup apply only to products of the generic adapter
        ' plug-in; for other plug-ins neither is set here.
        If product.Code.PlugInName = "GENERIC_ADAPTER" Then
            Try
                GetErpPricingInfo(product, serviceResult)
            Catch ex As Exception
                Log.[Error](ex)
                ' A pricing failure is logged and remembered; it suppresses prices and sub-items
                ' below, but the PimWebId lookup still runs.
                erpPricingInfoFailed = True
            End Try
            ' This call is outside the Try, so an exception from the series lookup propagates to
            ' the caller.
            SetPimWebId(product.Code.Serie, serviceResult)
        End If
        If addOperatingPoints Then
            SetOperatingPoints(product, serviceResult, translatingService)
        End If
        If Not erpPricingInfoFailed Then
            If product.Price IsNot Nothing Then
                ' NaN or zero prices are not copied, so the result keeps whatever unit and total
                ' price it had. Both fields take the complete Total price; the total then grows by
                ' each sub-item's total in the loop below.
                If Not product.Price.PriceValueComplete(PriceModification.Total).IsNaNOrZero() Then
                    serviceResult.UnitPrice = product.Price.PriceValueComplete(PriceModification.Total)
                End If
                If Not product.Price.PriceValueComplete(PriceModification.Total).IsNaNOrZero() Then
                    serviceResult.TotalPrice = product.Price.PriceValueComplete(PriceModification.Total)
                End If
                serviceResult.Currency = product.Price.Currency
            End If

            Try
                ' Sub-items are read through the IData view of the product; a Nothing dictionary
                ' means the product has no components.
                Dim subItems As Dictionary(Of String, IProductData) = DirectCast(product, IData).GetCurrentVolatileProductSubItems()
                If subItems IsNot Nothing Then
                    For Each subItem In subItems
                        Dim orderCode As Tools.Interchange.OrderCode.IOrdercodeBase = subItem.Value.Code.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
                        ' Each sub-item is priced from the price cache by its own original order
                        ' code; an empty cache answer leaves its Price Nothing, so its result
                        ' carries no price.
                        Dim prices As List(Of IPrice) = ServiceLocator.Current.GetInstance(Of IPriceService)().GetPricesFromCache(New List(Of Tools.Interchange.OrderCode.IOrdercodeBase)({orderCode}))
                        subItem.Value.Price = prices.FirstOrDefault()

                        ' Recursive call: the sub-item result goes through the same steps,
                        ' including its own sub-items, but without operating points.
                        Dim subItemResult As IServiceResult = CreateServiceResultData(Of T)(subItem.Value, translatingService, False)
                        serviceResult.Components.Add(subItemResult)
                        ' Summing rule: once the parent total is NaN it stays NaN, and a NaN
                        ' component total turns it NaN. Example: parent 120 with components 30 and
                        ' 15 gives 165; components 30 and NaN give NaN.
                        If Not Double.IsNaN(serviceResult.TotalPrice) Then
                            If Not Double.IsNaN(subItemResult.TotalPrice) Then
                                serviceResult.TotalPrice += subItemResult.TotalPrice
                            Else
                                serviceResult.TotalPrice = Double.NaN
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any failure while pricing or building components marks the total as unknown and
                ' flags VDI_GEO_GEN_ERROR; components already added stay in the list.
                serviceResult.TotalPrice = Double.NaN
                serviceResult.State = ServiceResultState.VDI_GEO_GEN_ERROR
            End Try
        End If
        Return DirectCast(serviceResult, T)
    End Function


    ''' <summary>
    ''' Builds the flat attribute list exported per product: a fixed order code attribute, one
    ''' attribute per technical property, then specification text, documents URL (only with a series
    ''' id), feature list, order code state and PimWebId. The fixed attributes use constant GUIDs,
    ''' and ConvertToProductXElement recognizes the feature list and order code state attributes by
    ''' those same GUID strings, so both places must change together.
    ''' </summary>
    Public Shared Function GetAttributes(serviceResult As IServiceResult, translatingService As ITranslatingService) As List(Of Service.v1.Attribute)
        Dim result As New List(Of Service.v1.Attribute)

        result.Add(New Service.v1.Attribute With {
                   .Guid = Guid.Parse("0890411a-d6db-4c18-b816-0c0be4f2eb85").ToString(),
            .Name = GetRevitAttributeName("Ordercode"),
            .Value = CType(serviceResult.Code.OrderCodeAsString, XmlCData),
            .Unit = EUnit.None,
            .Group = EGroup.DEFAULT
        })

        For Each techProperty As TechnicalProperty In serviceResult.TechnicalProperties
            Dim attributeName = GetRevitAttributeName(techProperty)

            ' Units the target cannot represent become EUnit.Custom, and the original unit text is
            ' appended to the name in brackets, e.g. TX_Speed with the unsupported unit "m/s"
            ' becomes "TX_Speed [m/s]".
            Dim unit = EnumHelper.GetEUnit(techProperty.Unit)
            If Not EnumHelper.CheckSupportedbyRevit(unit) Then
                unit = EUnit.Custom
                attributeName = String.Format("{0} [{1}]", attributeName, techProperty.Unit)
            End If

            ' Property attributes get GUIDs derived from type and discriminator by GetGUID, so the
            ' same property kind keeps the same GUID across products.
            result.Add(New Service.v1.Attribute() With {
                       .Guid = GetGUID(techProperty.Type, techProperty.TypeDiscriminator).ToString(),
                       .Name = attributeName,
                       .Value = CType(techProperty.Val.ToString(CultureInfo.InvariantCulture.NumberFormat), XmlCData),
                       .Unit = unit,
                       .Type = If(techProperty.Type = TechnicalPropertyType.LenghtFEquivalent OrElse techProperty.Type = TechnicalPropertyType.VolumeFlowMin OrElse techProperty.Type = TechnicalPropertyType.VolumeFlowMax, ETypeRevit.Length, ETypeRevit.None),
                       .Group = EGroup.Parameters
            })
        Next

        result.Add(New Service.v1.Attribute With {
                   .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee5").ToString(),
            .Name = GetRevitAttributeName("Specification Text"),
            .Value = CType(serviceResult.SpecificationTextGaeb, XmlCData),
            .Unit = EUnit.None,
            .Group = EGroup.TextsCysadex
        })

        Dim docUrl As String = String.Empty
        ' The documents URL attribute is added only when the result has a series id; the link
        ' language is the settings language, lowercased.
        If serviceResult.SerieId.HasValue Then
            Dim lowerLanguage As String = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).TwoLetterISOLanguageName.ToLowerInvariant()
            DocumentsLinkHelper.TryCreateDocumentsUrl(lowerLanguage, serviceResult.SerieId.Value, docUrl, "")
            ' docUrl starts as an empty string, so a fixed fallback address is used only when
            ' TryCreateDocumentsUrl sets it to Nothing; German gets one address, every other
            ' language the other.
            If docUrl Is Nothing And Not lowerLanguage = "de" Then
                docUrl = "https://www.manufacturer.example/en"
            ElseIf docUrl Is Nothing And lowerLanguage = "de" Then
                docUrl = "https://www.manufacturer.example/"
            End If
            result.Add(New Service.v1.Attribute With {
                       .Guid = Guid.Parse("61bb9c7e-26ed-4824-b0c1-35e5f8aae615").ToString(),
                .Name = GetRevitAttributeName("Documents Url"),
                .Value = CType(docUrl, XmlCData),
                .Unit = EUnit.None,
                .Group = EGroup.TextsCysadex
            })
        End If

        ' The feature list is the pipe-separated string from GetStringFromPricingInfo, empty when
        ' there is no main pricing variant.
        result.Add(New Service.v1.Attribute With {
                   .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee6").ToString(),
            .Name = "FeatureList",
            .Value = CType(GetStringFromPricingInfo(serviceResult.ErpPricingInfo), XmlCData),
            .Unit = EUnit.None,
            .Group = EGroup.TextsCysadex
        })

        result.Add(New Service.v1.Attribute With {
                   .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee7").ToString(),
            .Name = "ocState",
            .Value = CType(GetStringOCState(serviceResult.Code), XmlCData),
            .Unit = EUnit.None,
            .Group = EGroup.TextsCysadex
        })

        result.Add(New Service.v1.Attribute With {
                   .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee0").ToString(),
            .Name = "pimWebId",
            .Value = CType(serviceResult.PimWebId, XmlCData),
            .Unit = EUnit.None,
            .Group = EGroup.TextsCysadex
        })


        Return result
    End Function

    ''' <summary>
    ''' Builds a stable GUID from a fixed prefix followed by type and discriminator as six-digit hex
    ''' numbers. Example: type 5 and discriminator 2 give the last group "000005000002". That group
    ''' must be exactly 12 hex digits, so both enum values have to lie between 0 and 0xFFFFFF;
    ''' larger or negative values produce more digits and Guid.Parse throws.
    ''' </summary>
    Public Shared Function GetGUID(type As TechnicalPropertyType, typeDiscriminator As TechnicalPropertyTypeDiscriminator) As Guid
        Dim id As String = CInt(type).ToString("X6")
        Dim typeDisc As String = CInt(typeDiscriminator).ToString("X6")
        Return Guid.Parse("1A50FC0D-D4E5-4110-85E2-" & id & typeDisc)
    End Function

    ''' <summary>
    ''' Prefixes TX_ and joins with underscores the pieces left after splitting on parentheses,
    ''' commas, semicolons and spaces, dropping empty pieces. Example: "Specification Text" becomes
    ''' "TX_Specification_Text" and "Pressure (Pa)" becomes "TX_Pressure_Pa".
    ''' </summary>
    Public Shared Function GetRevitAttributeName(name As String) As String
        Return "TX_" + String.Join("_", name.Split({"("c, ")"c, ","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' Three property types get fixed names; every other property is named from its display name
    ''' with the same split-and-join as the string overload.
    ''' </summary>
    Public Shared Function GetRevitAttributeName(propertie As TechnicalProperty) As String
        Dim result As String

        Select Case propertie.Type
            Case TechnicalPropertyType.VolumeFlowMin
                result = "Volumeflow_Min"
            Case TechnicalPropertyType.VolumeFlowMax
                result = "Volumeflow_Max"
            Case TechnicalPropertyType.Zeta
                result = "Zeta"
            Case Else
                result = String.Join("_", propertie.DisplayName.Split({"("c, ")"c, ","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries))
        End Select

        ' After prefixing, "_0deg" is removed and differential pressure names are shortened.
        ' Example: "Total differential pressure, 0deg" splits into
        ' "Total_differential_pressure_0deg", becomes "TX_Total_differential_pressure" and then
        ' "TX_Δpt". The total-pressure replacement works on substrings, so suffixes survive, while
        ' the two static names must match the whole string, ignoring case.
        result = "TX_" + result.Replace("_0deg", "")
        result = result.Replace("TX_Total_differential_pressure", "TX_Δpt")
        If result.Equals("TX_Static_differential_pressure", StringComparison.InvariantCultureIgnoreCase) Then
            result = "TX_Δpst"
        ElseIf result.Equals("TX_Static_differential_pressure_minimum", StringComparison.InvariantCultureIgnoreCase) Then
            result = "TX_Δpst_Min"
        End If
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Converts each result into a product element, followed by its components unless
    ''' ignoreComponents is set. ignoreMissingGeo is passed as False, so a result with VDI_GEO_ERROR
    ''' throws; the error is logged and the rest of that result's elements are skipped, while
    ''' elements already added remain.
    ''' </summary>
    Public Shared Function ConvertToProductsXDocument(serviceResults As List(Of IServiceResult), translatingService As ITranslatingService, Optional ignoreComponents As Boolean = False) As XDocument
        Dim elements As New List(Of XElement)()

        For Each serviceResult In serviceResults
            Try
                elements.Add(ConvertToProductXElement(serviceResult, translatingService, False))

                If Not ignoreComponents Then
                    For Each subItem In serviceResult.Components
                        elements.Add(ConvertToProductXElement(subItem, translatingService, False))
                    Next
                End If
            Catch e As Exception
                Log.[Error](e)
            End Try
        Next

        Return ConvertToProductsXDocument(elements)
    End Function

    Public Shared Function ConvertToProductsXDocument(elements As List(Of XElement)) As XDocument
        ' Wraps the elements in a single products root; an empty list gives an empty root element.
        Dim doc As New XDocument(New [XElement]("products", elements))
        Return doc
    End Function

    ''' <summary>
    ''' Serializes one result. Throws a translated exception when geometry is missing unless
    ''' ignoreMissingGeo is True. The ventilation type from GetTypeVentilation is computed first and
    ''' throws NotSupportedException for unmapped series, so every exported product needs a known
    ''' ventilation type.
    ''' </summary>
    Public Shared Function ConvertToProductXElement(serviceResult As IServiceResult, translatingService As ITranslatingService, ignoreMissingGeo As Boolean) As XElement
        If serviceResult.State = ServiceResultState.VDI_GEO_ERROR AndAlso Not ignoreMissingGeo Then
            Throw New CYSADEXServiceException(translatingService.Translate("EPFSERVICE_MISSING_GEO"))
        End If

        Dim type As String = GetTypeVentilation(serviceResult.Code)
        Dim attributesElement As XElement = New XElement("attributes")
        Dim attributes = GetAttributes(serviceResult, translatingService)

        For Each attributeItem As Service.v1.Attribute In attributes
            ' Feature list and order code state values are written as plain text rather than
            ' CDATA; attributes with an empty value are left out entirely.
            Dim isFeatureListOrOcState = attributeItem.Guid.Equals(Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee6").ToString()) Or attributeItem.Guid.Equals(Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee7").ToString())
            If Not String.IsNullOrEmpty(attributeItem.Value.ToString()) Then
                Dim value As Object
                If attributeItem.Value.IsCData And Not isFeatureListOrOcState Then
                    value = New XCData(CType(attributeItem.Value, String))
                Else
                    value = attributeItem.Value
                End If
                attributesElement.Add(New XElement("attribute", {
                    New XElement("guid", attributeItem.Guid),
                    New XElement("name", attributeItem.Name),
                    New XElement("value", value),
                    New XElement("unit", attributeItem.Unit),
                    If(attributeItem.Type <> 0, New XElement("type", attributeItem.Type), New XElement("type")),
                    New XElement("group", attributeItem.Group),
                    New XElement("isInstanceParameter", attributeItem.IsInstanceParameter)
                }))
            End If
        Next

        Dim ventilationDataElement As XElement = Nothing

        ' When set by SetOperatingPoints, ventilation data is either complete with its
        ' eleven-point operating range or Nothing, because that method clears it on any failure.
        If serviceResult.VentilationData IsNot Nothing Then

            ventilationDataElement = New XElement("ventilationData")
            ' The supply or extract air element is written only for a real air type.
            If serviceResult.VentilationData.AirType <> AirType.NO_TYPE Then
                ventilationDataElement.Add(New XElement("supplyAirExtractAir", serviceResult.VentilationData.AirType))
            End If
            ventilationDataElement.Add(New XElement("units", {
                                       New XElement("airflow", serviceResult.VentilationData.UnitAirflow),
                                       New XElement("pressureDiff", serviceResult.VentilationData.UnitPressureDiff),
                                       New XElement("soundLevel", serviceResult.VentilationData.UnitSoundLevel)
                                       }))

            ' The effective area is written only when it is a positive number, with its unit as an
            ' attribute.
            If Not Double.IsNaN(serviceResult.VentilationData.EffectiveArea) AndAlso
               serviceResult.VentilationData.EffectiveArea > 0 Then
                ventilationDataElement.Add(New XElement("effectiveCrossSectionalArea", New Object() {
                                                        New XAttribute("unit", serviceResult.VentilationData.UnitEffectiveArea),
                                                        serviceResult.VentilationData.EffectiveArea
                                                        }))
            End If
            ' Min and max are the first and last operating-range entries, e.g. a range from 50 to
            ' 170 gives "50;170".
            ventilationDataElement.Add(New XElement("airflowMinMax", String.Format("{0};{1}", serviceResult.VentilationData.OperatingRange.First(), serviceResult.VentilationData.OperatingRange.Last())))

            ' The same semicolon-joined range is the X axis of every curve of every setting.
            Dim timesString As String = String.Join(";", serviceResult.VentilationData.OperatingRange)
            Dim unit As String
            ' One setting unit for the whole product: percent for the L_GI ventilation type and
            ' for series id 1190 when option 04 of part 01 has signature AG, degrees otherwise.
            ' The per-setting Unit stored by AddUnitAndValueIfApplicable is not read here.
            If type = "L_GI" Then
                unit = UNIT_PERCENT
            ElseIf serviceResult.SerieId = 1190 AndAlso serviceResult.Code.GetOriginalOrderCode(Of IOrderCode)().GetOptionByReference("01", "04").CurrentSignature.SignaturKey.Equals("AG", StringComparison.InvariantCultureIgnoreCase) Then
                unit = UNIT_PERCENT
            Else
                unit = UNIT_DEGREE
            End If

            For Each setting In serviceResult.VentilationData.Settings
                Dim vSetting As XElement = New XElement("setting", New XAttribute("name", setting.Value.Name))
                vSetting.Add(New XAttribute("unit", unit))
                If setting.Value.Value IsNot Nothing Then
                    ' In percent products a stored value of 0 is exported as 100, e.g. a
                    ' DisplayAngle setting with value 0 is written as value="100"; settings
                    ' without a value get no value attribute.
                    If unit.Equals(UNIT_PERCENT, StringComparison.InvariantCultureIgnoreCase) AndAlso setting.Value.Value = 0 Then
                        vSetting.Add(New XAttribute("value", (100).ToString()))
                    Else
                        vSetting.Add(New XAttribute("value", setting.Value.Value.ToString()))
                    End If
                End If

                ' The pressure curve is written only with one point per operating-range entry;
                ' when SetOperatingPoints found no pressure property for a set, its list stays
                ' empty and the curve is omitted.
                If setting.Value.PressureDiffCurveY IsNot Nothing AndAlso
                    setting.Value.PressureDiffCurveY.Count = serviceResult.VentilationData.OperatingRange.Count Then

                    vSetting.Add(New XElement("pressureDiffCurveX", timesString))
                    vSetting.Add(New XElement("pressureDiffCurveY", String.Join(";", setting.Value.PressureDiffCurveY)))
                End If

                If setting.Value.SoundLevelCurveY IsNot Nothing Then
                    vSetting.Add(New XElement("soundLevelCurveX", timesString))

                    ' If NONE is the only key, one untagged curve is written; otherwise each band
                    ' gets its own curve tagged with its frequency, and a NONE entry is ignored.
                    If Not setting.Value.SoundLevelCurveY.Keys.Any(Function(k) k <> AcousticType.NONE) Then
                        vSetting.Add(New XElement("soundLevelCurveY", String.Join(";", setting.Value.SoundLevelCurveY(AcousticType.NONE))))
                    Else
                        For Each item In setting.Value.SoundLevelCurveY
                            If item.Key <> AcousticType.NONE Then
                                vSetting.Add(New XElement("soundLevelCurveY", New XAttribute("frequencyHz", AcousticTypeHelper.GetAttributeName(item.Key)), String.Join(";", item.Value)))
                            End If
                        Next
                    End If
                End If

                ' Attenuation curves share the operating-range X axis and are written per
                ' frequency band, skipping NONE.
                If setting.Value.AttenuationCurveY IsNot Nothing Then
                    vSetting.Add(New XElement("attenuationCurveX", timesString))

                    For Each item In setting.Value.AttenuationCurveY
                        If item.Key <> AcousticType.NONE Then
                            vSetting.Add(New XElement("attenuationCurveY", New XAttribute("frequencyHz", AcousticTypeHelper.GetAttributeName(item.Key)), String.Join(";", item.Value)))
                        End If
                    Next
                End If

                ventilationDataElement.Add(vSetting)
            Next
        End If

        Dim ventilationInstanceDataElement As XElement = Nothing
        ' The instance airflow is the first attribute tagged ETypeRevit.Length by GetAttributes,
        ' so it depends on the order of the technical properties.
        Dim instanceAirFlow = attributes.FirstOrDefault(Function(a) a.Type = ETypeRevit.Length)
        If instanceAirFlow IsNot Nothing Then
            ventilationInstanceDataElement = New XElement("ventilationInstanceData")
            ventilationInstanceDataElement.Add(New XElement("airflow", New Object() {New XAttribute("unit", instanceAirFlow.Unit), instanceAirFlow.Value}))
        End If

        Dim productElements As New List(Of XElement)()
        productElements.Add(New XElement("manufacturer", "Sample Manufacturer"))
        productElements.Add(New XElement("ordercode", serviceResult.DisplayOrdercode))
        productElements.Add(New XElement("internalSeries", serviceResult.InternalSeries))
        productElements.Add(New XElement("displaySeries", serviceResult.DisplaySeries))
        ' Only the ventilation type is filled; the other discipline types are written as empty
        ' elements.
        productElements.Add(New XElement("typeHeating", String.Empty))
        productElements.Add(New XElement("typePotableWater", String.Empty))
        productElements.Add(New XElement("typeWasteWater", String.Empty))
        productElements.Add(New XElement("typeVentilation", type))
        productElements.Add(New XElement("typeGas", String.Empty))
        productElements.Add(attributesElement)
        productElements.Add(ventilationDataElement)
        productElements.Add(ventilationInstanceDataElement)
        productElements.Add(New XElement("longDescription", New XCData(serviceResult.SpecificationText)))
        productElements.Add(New XElement("shortDescription", serviceResult.PositionTitle))
        ' The characters / : * ? " < > | are removed from the project path to form the target
        ' subdirectory; backslashes are kept, so nested folders survive.
        productElements.Add(New XElement("targetSubDir", {Regex.Replace(serviceResult.ProjectPath, "[\/:*?""<>|]", "")}))
        ' The image file name is the series with / \ : * ? , < > } | replaced by underscores,
        ' under docs with a png extension, e.g. "AB/C" becomes "docs\AB_C.png".
        productElements.Add(New XElement("imageFile", String.Format("docs\{0}.png", Regex.Replace(serviceResult.Code.Serie, "[/\\:*?,<>}|]", "_"))))

        ' Geometry and its index are written only when geometry was not reported missing; the
        ' lines are joined with the platform newline inside CDATA.
        If serviceResult.State <> ServiceResultState.VDI_GEO_ERROR Then
            productElements.Add(New XElement("cadGeometry", New XCData(String.Join(Environment.NewLine, serviceResult.VDIGeoData))))
            productElements.Add(New XElement("geoIndex", 0))
        End If

        Return New XElement("product", productElements)
    End Function

    ''' <summary>
    ''' Copies each core technical property into the service contract, converting both enums by
    ''' member name, so each core member needs a same-named member in the service enum. A conversion
    ''' failure stops the loop; properties added before it stay and the error is only logged.
    ''' </summary>
    Public Shared Sub SetTechnicalPropertiesFor(data As IProductData, ByRef result As IServiceResult)
        If data Is Nothing Then Return

        Try
            For Each techProperty As CYSADEX.Core.ITechnicalProperty In data.GetTechnicalProperties()
                Dim tpType As TechnicalPropertyType = CType(System.Enum.Parse(GetType(TechnicalPropertyType), techProperty.Type.ToString()), TechnicalPropertyType)
                Dim tpTd As TechnicalPropertyTypeDiscriminator = CType(System.Enum.Parse(GetType(TechnicalPropertyTypeDiscriminator), techProperty.TypeDiscriminator.ToString()), TechnicalPropertyTypeDiscriminator)

                result.TechnicalProperties.Add(New TechnicalProperty() With {
                                   .Type = tpType,
                                   .DisplayName = techProperty.Name,
                                   .Val = techProperty.Val,
                                   .Unit = techProperty.Unit,
                                   .TypeDiscriminator = tpTd
                               })
            Next
        Catch e As Exception
            Log.Error(e)
        End Try
    End Sub

    ''' <summary>
    ''' On normal completion assigns a fresh pricing info with empty bundle and cost lists. For
    ''' generic adapter products it builds parser input from the order code and the market area, and
    ''' sets Main only when ParserGeneric accepts the request; otherwise Main stays Nothing and
    ''' GetStringFromPricingInfo yields an empty string. Exceptions propagate;
    ''' CreateServiceResultData catches them.
    ''' </summary>
    Public Shared Sub GetErpPricingInfo(data As IProductData, ByRef result As IServiceResult)
        Dim pricingInfo As ErpPricingInfo = New ErpPricingInfo()
        pricingInfo.Bundles = New List(Of GenericArticleVariant)()
        pricingInfo.Cost = New List(Of StandardArticle)()

        If data.Code.PlugInName = "GENERIC_ADAPTER" Then
            Dim businessObject As IProduct = DirectCast(data, IBusinessAbstractData).Business
            Dim productData As GenericProductData = New GenericProductData(businessObject)
            Dim input As ParserInput = New ParserInput(DirectCast(productData, AbstractProductData).OrderCode)
            ' The project's market area wins; without one, the country's market area from the unit
            ' settings is used.
            Dim marketArea As String = ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem().MarketArea
            If marketArea Is Nothing Then
                marketArea = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country
            End If
            input.MarketArea = marketArea
            CType(input, IParserInput).MarketArea = marketArea
            Dim evaluateRequest As Boolean = ParserGeneric.EvaluateRequest(input)

            If evaluateRequest Then

                Dim article As String = ParserGeneric.GenerateArticle(input)
                Dim attributeDictionary As Dictionary(Of String, String) = ParserGeneric.Parse(input)
                pricingInfo.Main = New GenericArticleVariant() With {
                    .GenericArticle = article,
                    .Attributes = attributeDictionary
                }
            End If
        End If

        result.ErpPricingInfo = pricingInfo
    End Sub

    ''' <summary>
    ''' Builds "article|key=value|..." from the main variant and removes the trailing pipe. Example:
    ''' article "A1" with k1=v1 and k2=v2 gives "A1|k1=v1|k2=v2"; with no attributes it gives "A1".
    ''' Pairs follow the dictionary's enumeration order.
    ''' </summary>
    Public Shared Function GetStringFromPricingInfo(erpPriceInfo As ErpPricingInfo) As String
        If erpPriceInfo Is Nothing OrElse erpPriceInfo.Main Is Nothing Then Return String.Empty
        Dim genericArticle As String = erpPriceInfo.Main.GenericArticle
        Dim attributes As Dictionary(Of String, String) = erpPriceInfo.Main.Attributes
        Dim sb As StringBuilder = New StringBuilder()
        sb.Append(genericArticle).Append("|")

        For Each kv As KeyValuePair(Of String, String) In attributes
            sb.Append($"{kv.Key}={kv.Value}|")
        Next

        sb.Remove(sb.Length - 1, 1)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds "alias|part_option=signature|..." from the visible and relevant-but-not-changeable
    ''' parts of the original order code. Example: alias "X" with option 04 of part 01 on signature
    ''' AG gives "X|01_04=AG". Without an original order code the result is empty; with no parts the
    ''' alias alone remains.
    ''' </summary>
    Public Shared Function GetStringOCState(code As ICode) As String
        Dim originalOrderCode As IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        If originalOrderCode Is Nothing Then Return String.Empty
        Dim serieAlias As String = originalOrderCode.SerieAlias
        Dim sb As StringBuilder = New StringBuilder()
        sb.Append(serieAlias).Append("|")
        Dim orderCodeParts As List(Of IOrderCodePart) = originalOrderCode.GetParts(AccessState.VISIBLE, AccessState.RelevantNotChangeable)

        For Each orderCodePart As IOrderCodePart In orderCodeParts
            Dim partKey As String = orderCodePart.Key
            Dim orderCodeOptions As List(Of IOrderCodeOption) = orderCodePart.GetOptions()

            For Each orderCodeOption As IOrderCodeOption In orderCodeOptions
                Dim key As String = orderCodeOption.Key
                Dim valueName As String = orderCodeOption.CurrentSignature.SignaturKey
                sb.Append($"{partKey}_{key}={valueName}|")
            Next
        Next

        sb.Remove(sb.Length - 1, 1)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Looks up the series row by series name; no row clears PimWebId. SingleOrDefault throws if
    ''' more than one row matches, and nothing here catches that.
    ''' </summary>
    Public Shared Sub SetPimWebId(serie As String, ByRef result As IServiceResult)
        Dim serieItem = ServiceLocator.Current.GetInstance(Of ISerieRepository)().Where(New EqualCondition(SerieLegacy.Column.Serie, serie)).SingleOrDefault()
        If serieItem IsNot Nothing Then
            result.PimWebId = serieItem.PimWebId
        Else
            result.PimWebId = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Generates, then post-processes the geometry. Both helpers return Nothing on failure, FixGeo
    ''' also when given Nothing, because ToList throws inside its Try. A failed generation therefore
    ''' ends as VDI_GEO_ERROR, while VDI_GEO_GEN_ERROR arises only from exceptions outside them.
    ''' Success overwrites any earlier state.
    ''' </summary>
    Public Shared Sub SetVDIFor(data As IProductData, ByRef result As IServiceResult)
        If data Is Nothing Then Return

        Try
            Dim lines As String() = FixGeo(CreateVdiGeoAsArray(data))

            If lines IsNot Nothing AndAlso lines.Count > 0 Then
                result.VDIGeoData = New List(Of String)(lines)
                result.State = ServiceResultState.Success
            Else
                result.State = ServiceResultState.VDI_GEO_ERROR
            End If
        Catch e As Exception
            Log.[Error](e)
            result.State = ServiceResultState.VDI_GEO_GEN_ERROR
        End Try
    End Sub

    ''' <summary>
    ''' True only when IsNewOrderCode is True, a VDI-lite rule exists for the order code id and the
    ''' order code has VDI geometry. Trace: IsNewOrderCode False returns False at once; Nothing is
    ''' assigned again by the rule branch and fails the final HasValue check; True with a rule is
    ''' decided by HasVDIGeo.
    ''' </summary>
    Private Shared Function CheckIfVdiLight(productData As IProductData) As Boolean
        Dim isVdiLite As Boolean? = productData.Code.IsNewOrderCode
        If isVdiLite.HasValue AndAlso Not isVdiLite.Value Then
            isVdiLite = False
        ElseIf VdiLiteGenerator.HasVdiLiteRule(productData.Code.GetOriginalOrderCode(Of IOrderCode)().OrdercodeID) Then
            isVdiLite = productData.Code.IsNewOrderCode
        Else
            isVdiLite = False
        End If

        If (Not isVdiLite.HasValue OrElse isVdiLite.Value) AndAlso
            VDILite_Vars.HasVDIGeo(productData.Code.GetOriginalOrderCode(Of IOrderCode)()) AndAlso isVdiLite.HasValue Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Chooses the lite or full generator through CheckIfVdiLight; any exception, including one
    ''' from that check, is logged and yields Nothing.
    ''' </summary>
    Public Shared Function CreateVdiGeoAsArray(productData As IProductData) As String()
        Dim lines As String() = Nothing

        Try
            Dim vdiGeometry As VDI_Geometrie
            If CheckIfVdiLight(productData) Then
                vdiGeometry = VdiLiteGenerator.CreateVdiLiteGeo(productData, False)
            Else
                vdiGeometry = VdiGenerator.CreateVdiGeo(productData, False)
            End If
            ' Returns the geometry if no error occurs
            lines = vdiGeometry.Geo.ToArray()
        Catch ex As Exception
            Log.[Error](ex)
        End Try
        Return lines
    End Function

    ''' <summary>
    ''' Returns Nothing on any exception, including a Nothing input.
    ''' </summary>
    Public Shared Function FixGeo(lines As String()) As String()
        Dim fixed As String() = Nothing

        Try
            fixed = VDI.VdiGenerator.FixGeo(lines.ToList()).ToArray()
        Catch ex As Exception
            Log.[Error](ex)
        End Try
        Return fixed
    End Function

    ''' <summary>
    ''' Resolves the specification text service registered under the product's plug-in name. Both
    ''' branches fill info, specification and GAEB text the same way and differ only in the
    ''' preliminary text. It is cleared when the service is text-rule based and HTML texts are
    ''' enabled, and taken from the product otherwise. The GAEB text is derived from the
    ''' specification text, so the latter must be set first. A failure is logged and leaves later
    ''' texts unset.
    ''' </summary>
    Public Shared Sub SetTextsFor(data As IProductData, ByRef result As IServiceResult, translatingService As ITranslatingService)
        If data Is Nothing Then Return

        Try
            Dim textService = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(DirectCast(data, IData).PlugInName)
            If TypeOf textService Is ISpecificationTextServiceTextRule AndAlso SettingsTransporter.GetUseHtmlForSpecificationTexts() Then
                result.PreliminaryText = String.Empty
                result.InfoText = textService.GetInfoTextBySerie(data.Code.Serie)
                result.SpecificationText = textService.GetSpecificationText(DirectCast(data, IData), False)
                result.SpecificationTextGaeb = textService.CreateGaebAll(result.SpecificationText, Nothing, Nothing)
            Else
                If data.HasPreliminaryText Then
                    result.PreliminaryText = data.PreliminaryText
                Else
                    result.PreliminaryText = String.Empty
                End If
                result.InfoText = textService.GetInfoTextBySerie(data.Code.Serie)
                result.SpecificationText = textService.GetSpecificationText(DirectCast(data, IData), False)
                result.SpecificationTextGaeb = textService.CreateGaebAll(result.SpecificationText, Nothing, Nothing)
            End If
        Catch e As Exception
            Log.Error(e)
        End Try
    End Sub

    ''' <summary>
    ''' Builds ventilation data for business products: units, effective area, an eleven-point volume
    ''' flow range, and per setting the pressure, sound and attenuation curves at each point. It
    ''' works on a cloned product because it writes volume flow values into it. Any exception is
    ''' logged and sets VentilationData to Nothing, so no partial data remains.
    ''' </summary>
    Public Shared Sub SetOperatingPoints(data As IProductData, ByRef result As IServiceResult, translatingService As ITranslatingService)
        If data Is Nothing OrElse Not TypeOf data Is IBusinessAbstractData Then
            Return
        End If

        Try
            Const startVolumeFlowId As String = "ba195867-7ccc-4932-0002-000000000001"
            Const endVolumeFlowId As String = "2d99b5ea-09b1-4a6c-9086-50426ffee6cf"
            Const startStaticPressureDifferentialId As String = "79cd403b-3f03-4fcb-9c84-9045b45689bf"
            Const endStaticPressureDifferentialId As String = "665a22e2-5487-41cd-bea1-02b6f2b65ddf"
            Const effectiveAreaTpId As String = "ba195867-7ccc-4932-7777-000000000001"
            Const startSoundPressureLevelOutdoorId As String = "0fcf5914-820c-4bc9-a2f9-e86766919095"
            Const startSoundPressureLevelOutdoorUnit As String = "dB(A)"
            Const outputAcousticId As String = "99d7d709-2c82-4b31-b48b-f5fee61f3c54"
            Dim outputAcoustic As ITechnicalPropertySet
            Dim td As TechnicalPropertyTypeDiscriminator
            Dim businessObject As IProduct = DirectCast(data, IBusinessAbstractData).Business
            ' The point loop writes volume flows into this clone, not into the caller's product;
            ' air direction is read from the original.
            Dim clonedBusinessObject As IProduct = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetClonedProduct(businessObject)
            Dim airDirection As AirType = AirDirectionHelper.GetAirDirection(businessObject)

            result.VentilationData = New ServiceResultVentilationData() With {
                    .AirType = airDirection
                    }

            Dim endVolumeFlowTechnicalProperty As CYSADEX.Business.Product.Objects.ITechnicalProperty = Nothing

            ' The property found under the start volume-flow id supplies the airflow unit (only in
            ' MAX or RANGE mode) and the min and max of the operating range. If it is missing, the
            ' range calculation below throws and the catch clears all ventilation data.
            If clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(startVolumeFlowId), endVolumeFlowTechnicalProperty) Then
                If endVolumeFlowTechnicalProperty.Mode = TechnicalPropertyMode.MAX OrElse endVolumeFlowTechnicalProperty.Mode = TechnicalPropertyMode.RANGE Then
                    result.VentilationData.UnitAirflow = CInt(EnumHelper.GetEUnit(endVolumeFlowTechnicalProperty.DisplayUnit))
                End If
            End If

            Dim staticPressureDifferentialTechnicalProperty As CYSADEX.Business.Product.Objects.ITechnicalProperty = Nothing

            ' The first of the three ids found wins, in that order; the property supplies the
            ' pressure unit and is the fallback pressure source for sets without their own Δ
            ' property.
            If clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(endVolumeFlowId), staticPressureDifferentialTechnicalProperty) OrElse clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(startStaticPressureDifferentialId), staticPressureDifferentialTechnicalProperty) OrElse clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(endStaticPressureDifferentialId), staticPressureDifferentialTechnicalProperty) Then
                If staticPressureDifferentialTechnicalProperty.Mode = TechnicalPropertyMode.MAX OrElse staticPressureDifferentialTechnicalProperty.Mode = TechnicalPropertyMode.RANGE Then
                    result.VentilationData.UnitPressureDiff = CInt(EnumHelper.GetEUnit(staticPressureDifferentialTechnicalProperty.DisplayUnit))
                End If
            End If

            Dim soundPressureLevelOutdoorTechnicalProperty As CYSADEX.Business.Product.Objects.ITechnicalProperty = Nothing

            ' The sound level unit comes from the first of two ids found, otherwise from any
            ' property displayed in dB(A).
            If clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-2002-000000015938"), soundPressureLevelOutdoorTechnicalProperty) OrElse clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(startSoundPressureLevelOutdoorId), soundPressureLevelOutdoorTechnicalProperty) Then
                result.VentilationData.UnitSoundLevel = CInt(EnumHelper.GetEUnit(soundPressureLevelOutdoorTechnicalProperty.DisplayUnit))
            Else
                ' „Geräuscheintrag gesamt“-Punkt wird anders heißen, je nach KA, den Unit ist wichtig: dB(A).
                soundPressureLevelOutdoorTechnicalProperty = clonedBusinessObject.TechnicalPropertiesByIdDict.Values.FirstOrDefault(Function(tp) tp.DisplayUnit = startSoundPressureLevelOutdoorUnit)
                If soundPressureLevelOutdoorTechnicalProperty IsNot Nothing Then
                    result.VentilationData.UnitSoundLevel = CInt(EnumHelper.GetEUnit(soundPressureLevelOutdoorTechnicalProperty.DisplayUnit))
                End If
            End If

            Dim effectiveAreaTp As CYSADEX.Business.Product.Objects.ITechnicalProperty = Nothing

            If clonedBusinessObject.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(effectiveAreaTpId), effectiveAreaTp) Then
                result.VentilationData.UnitEffectiveArea = CInt(EnumHelper.GetEUnit(effectiveAreaTp.DisplayUnit))
                result.VentilationData.EffectiveArea = effectiveAreaTp.Value
            End If

            ' The step is a tenth of the span rounded to whole units; the points are min, nine
            ' intermediate steps and max, eleven values in all. Example: min 50, max 170 gives
            ' step 12 and 50, 62, ..., 158, 170. The last interval absorbs rounding: min 0, max
            ' 104 gives step 10 and the points 0 to 90, then 104.
            Dim vFlowRange As Double = System.Math.Round((endVolumeFlowTechnicalProperty.ValueMax - endVolumeFlowTechnicalProperty.ValueMin) / 10, 0)
            result.VentilationData.OperatingRange = New List(Of Integer)()
            ' First value
            result.VentilationData.OperatingRange.Add(CInt(endVolumeFlowTechnicalProperty.ValueMin))

            For i As Integer = 1 To 10 - 1
                result.VentilationData.OperatingRange.Add(CInt(endVolumeFlowTechnicalProperty.ValueMin + (i * vFlowRange)))
            Next

            result.VentilationData.OperatingRange.Add(CInt(endVolumeFlowTechnicalProperty.ValueMax))
            result.VentilationData.Settings = New Dictionary(Of Guid, ServiceResultSetting)()
            Dim outputAcoustics As New List(Of ITechnicalPropertySet)()
            Dim outputAcousticGuid As Guid = Guid.Parse(outputAcousticId)
            ' The output acoustic set, if present, is not itself a setting; its bands feed the
            ' attenuation curves of every setting.
            outputAcoustic = clonedBusinessObject.TechnicalPropertySetsOutputAcoustic.FirstOrDefault(Function(tps) tps.Id = outputAcousticGuid)

            For Each tps As ITechnicalPropertySet In clonedBusinessObject.TechnicalPropertySetsOutputAcoustic
                ' A set qualifies only if at least one property has a number and a mode other than
                ' STATIC or NaN.
                If Not tps.Properties.All(Function(p) Double.IsNaN(p.Value)) AndAlso Not tps.Properties.All(Function(p) Double.IsNaN(p.Value) OrElse p.Mode = TechnicalPropertyMode.STATIC OrElse p.Mode = TechnicalPropertyMode.NaN) Then
                    Dim addItem As Boolean = False

                    ' Ids are matched in lowercase; only listed ids with addItem True become
                    ' settings, each with a discriminator that picks its default value and unit.
                    ' Unlisted ids and listed ones with addItem False are skipped; td is read only
                    ' when addItem is True, so a value left over from an earlier set does not
                    ' matter.
                    Select Case tps.Id.ToString().ToLowerInvariant()
                        Case "4a605b9a-5d47-4e23-bbb4-fc35a13ea36b", "9a7e24b2-603d-422a-830c-46ef4f4a404f", "c2f33a32-3352-498a-afbb-a1f209b61159", "d0163f48-fddb-47fa-a053-378abbeff025"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "0e5e426e-e0f4-4634-a4c2-499c3bd6d623"
                            addItem = False
                            td = TechnicalPropertyTypeDiscriminator.GapNoInternet
                        Case "e3ae4be5-7790-41d7-9fc7-997cf85a80f4"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplaySizeType
                        Case "2c6b91a5-d6a3-4fbc-80e0-bd5c43058859"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayPositiv
                        Case "4f1fd707-6036-473f-881a-4ac71374cc03"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayPercent
                        Case "ba195867-7ccc-4932-a232-000000000011"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayPercent
                        Case "c11d05ee-d1f5-4fc2-90e0-eb722f769ac4"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayNegResistance
                        Case "8abaa201-f31c-4e14-b624-7c7d265b88d1"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayPosResistance
                        Case "565ad2fb-e0fe-4968-9797-29ec214e03af"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayRoundDiameter
                        Case "ba195867-7ccc-4932-a232-000000000012"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayRoundDiameter
                        Case "ba195867-7ccc-4932-a232-000000000010"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "d85d7435-34be-4303-8403-ad3695a88540"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "20dcfe9c-8caa-42af-b26e-d4fc57790e0d"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "f188ebb1-2ca3-4c95-8321-b63c8aa9deb0"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayRoundDiameter
                        Case "cd26fb9a-5261-4338-b20f-9df7f5e97d28"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "0e91081c-4615-4951-aa0c-0d2832e2e160"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "1c54c8be-6dd8-4af6-a6cd-cdbfccf651a6"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "690cd248-bd91-4291-8993-d43a79f42fad"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayAngle
                        Case "522ac97c-d7dc-44ae-b9bd-b46e6c3fd0a6"
                            addItem = True
                            td = TechnicalPropertyTypeDiscriminator.DisplayVolumeflow
                        Case "bc11e60c-aad1-4f1a-a413-c774119bdd0c"
                            addItem = False
                            td = TechnicalPropertyTypeDiscriminator.GapNoInternet
                        Case outputAcousticId
                            addItem = False
                            td = TechnicalPropertyTypeDiscriminator.NO_PROPERTY_SET
                        Case "0eda5750-f3c8-4338-9583-2015c462d67c"
                    End Select

                    If addItem Then
                        outputAcoustics.Add(tps)
                        Dim setting As New ServiceResultSetting() With {
                            .Name = translatingService.Translate(tps.Name.Replace(", sound power level", ""))
                        }
                        setting.PressureDiffCurveY = New List(Of Double)()
                        ' Every setting starts with empty lists for the eight bands from 63 Hz to
                        ' 8000 Hz; attenuation lists exist only when the output acoustic set has
                        ' properties, which the 63 Hz lookup in the point loop also requires.
                        setting.SoundLevelCurveY = New Dictionary(Of AcousticType, List(Of Double)) From {{AcousticType._63Hz, New List(Of Double)}, {AcousticType._125Hz, New List(Of Double)}, {AcousticType._250Hz, New List(Of Double)}, {AcousticType._500Hz, New List(Of Double)}, {AcousticType._1000Hz, New List(Of Double)}, {AcousticType._2000Hz, New List(Of Double)}, {AcousticType._4000Hz, New List(Of Double)}, {AcousticType._8000Hz, New List(Of Double)}}

                        If outputAcoustic IsNot Nothing AndAlso outputAcoustic.Properties.Count > 0 Then
                            setting.AttenuationCurveY = New Dictionary(Of AcousticType, List(Of Double)) From {{AcousticType._63Hz, New List(Of Double)}, {AcousticType._125Hz, New List(Of Double)}, {AcousticType._250Hz, New List(Of Double)}, {AcousticType._500Hz, New List(Of Double)}, {AcousticType._1000Hz, New List(Of Double)}, {AcousticType._2000Hz, New List(Of Double)}, {AcousticType._4000Hz, New List(Of Double)}, {AcousticType._8000Hz, New List(Of Double)}}
                        End If

                        AddUnitAndValueIfApplicable(td, setting)
                        ' Keyed by set id; a duplicate id makes Add throw, and the catch clears
                        ' all ventilation data.
                        result.VentilationData.Settings.Add(tps.Id, setting)
                    End If
                End If
            Next

            ' For each operating-range point the volume flow is written into the clone and every
            ' setting's values are read right after, so each curve gets one value per point in
            ' range order.
            For Each f As Integer In result.VentilationData.OperatingRange
                endVolumeFlowTechnicalProperty.Value = f

                For Each propertySet As ITechnicalPropertySet In outputAcoustics
                    If Not propertySet.Properties.All(Function(p) Double.IsNaN(p.Value)) AndAlso propertySet.Id <> outputAcousticGuid Then
                        Dim currentSetting As ServiceResultSetting = Nothing

                        If result.VentilationData.Settings.TryGetValue(propertySet.Id, currentSetting) Then
                            ' Pressure comes from the set's first property whose name contains Δ,
                            ' else from the static pressure property found earlier; values are
                            ' rounded to the property's precision.
                            Dim pressureDiffProperty As CYSADEX.Business.Product.Objects.ITechnicalProperty = If(propertySet.Properties.FirstOrDefault(Function(tp) tp.Name.Contains("Δ")), staticPressureDifferentialTechnicalProperty)

                            If pressureDiffProperty IsNot Nothing Then
                                currentSetting.PressureDiffCurveY.Add(System.Math.Round(pressureDiffProperty.Value, pressureDiffProperty.Precision))
                            End If

                            ' Exactly one property name in the set may contain "63", otherwise
                            ' Single throws and all ventilation data is cleared. The eight bands
                            ' are read as consecutive properties starting there and stored under
                            ' AcousticType values 1 to 8, so the set must list bands in ascending
                            ' order; e.g. 63 Hz at index 2 means indices 2 to 9.
                            Dim tpIndexc263Hz As Integer = propertySet.Properties.IndexOf(propertySet.Properties.Single(Function(tp) tp.Name.Contains("63")))

                            For ix As Integer = 0 To 8 - 1
                                currentSetting.SoundLevelCurveY(CType(ix + 1, AcousticType)).Add(System.Math.Round(propertySet.Properties((tpIndexc263Hz + ix)).Value, propertySet.Properties((tpIndexc263Hz + ix)).Precision))
                            Next
                        End If

                        ' Attenuation is read the same way from the output acoustic set, so every
                        ' setting receives the same attenuation values at a given point;
                        ' FirstOrDefault means a missing 63 Hz band just skips attenuation.
                        If outputAcoustic IsNot Nothing Then
                            Dim band63HzProperty As CYSADEX.Business.Product.Objects.ITechnicalProperty = outputAcoustic.Properties.FirstOrDefault(Function(tp) tp.Name.Contains("63"))

                            If band63HzProperty IsNot Nothing Then
                                Dim tpIndexc As Integer = outputAcoustic.Properties.IndexOf(band63HzProperty)

                                For ix As Integer = 0 To 8 - 1
                                    currentSetting.AttenuationCurveY(CType(ix + 1, AcousticType)).Add(System.Math.Round(outputAcoustic.Properties((tpIndexc + ix)).Value, outputAcoustic.Properties((tpIndexc + ix)).Precision))
                                Next
                            End If
                        End If
                    End If
                Next
            Next
        Catch e As Exception
            Log.Error(e)
            result.VentilationData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets the default value, and for some discriminators the unit, of a new setting.
    ''' DisplayPosResistance and discriminators not listed leave both unset, so such a setting gets
    ''' no value attribute in the export.
    ''' </summary>
    Private Shared Sub AddUnitAndValueIfApplicable(typeDiscriminator As TechnicalPropertyTypeDiscriminator, ByRef setting As ServiceResultSetting)
        Select Case typeDiscriminator
            Case TechnicalPropertyTypeDiscriminator.DisplayRoundDiameter
                setting.Value = 90
                Exit Select

            Case TechnicalPropertyTypeDiscriminator.DisplayPercent
                setting.Unit = UNIT_DEGREE
                setting.Value = 45
                Exit Select

            Case TechnicalPropertyTypeDiscriminator.DisplayAngle
                setting.Value = 0
                Exit Select

            Case TechnicalPropertyTypeDiscriminator.DisplaySizeBeamFixation
                setting.Value = 0
                Exit Select

            Case TechnicalPropertyTypeDiscriminator.DisplayPositiv
                setting.Unit = UNIT_PERCENT
                setting.Value = 25
                Exit Select

            Case TechnicalPropertyTypeDiscriminator.DisplayNegResistance
                setting.Unit = UNIT_PERCENT
                setting.Value = 50
                Exit Select

            Case TechnicalPropertyTypeDiscriminator.DisplayDegree
                setting.Value = 100

            Case TechnicalPropertyTypeDiscriminator.DisplayPosResistance
        End Select
    End Sub

    ''' <summary>
    ''' Returns the name of the first valid product in the current country's market area with the
    ''' given series, ignoring entries without a series and those whose plug-in name contains
    ''' "access" in any case. With no match, FirstOrDefault returns Nothing and reading Name throws.
    ''' </summary>
    Public Shared Function GetInternalName(series As String) As String
        Dim marketArea As String = SettingsTransporter.GetCountry().Marketarea4Country
        Dim products As IEnumerable(Of NodeDescriptionLegacy) = ServiceLocator.Current.GetInstance(Of INodeDescriptionByMarketAreaRepository)().GetValidProducts(marketArea)
        Return products.Where(Function(p) Not String.IsNullOrEmpty(p.Serie) AndAlso Not p.PlugInName.ToLower().Contains("access")).FirstOrDefault(Function(v) v.Serie = series).Name
    End Function

    ''' <summary>
    ''' Maps the product group type, and for some groups the series, to a ventilation type code. New
    ''' order codes are wrapped in an adapter so both kinds expose ProductType through
    ''' IOrdercodeBase. An empty outcome throws NotSupportedException naming the series and group.
    ''' </summary>
    Public Shared Function GetTypeVentilation(code As ICode) As String
        Dim result As String = String.Empty
        Dim orderCode As Tools.Interchange.OrderCode.IOrdercodeBase

        If code.IsNewOrderCode Then
            orderCode = New Tools.OrderCode.OrdercodeAdapter(code.GetOriginalOrderCode(Of IOrderCode)())
        Else
            orderCode = code.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
        End If

        ' "-2014" is removed for the group-based series checks; the NONE branch instead compares
        ' the original series, uppercased, including that suffix.
        Dim serie As String = code.Serie.Replace("-2014", "")

        Select Case orderCode.ProductType
            Case eProductGroupType.ClosureRegulatingElementsRound
                ' Series outside these lists leave the result empty and lead to the exception at
                ' the end.
                If {"WD", "RA"}.Contains(serie) Then
                    result = "L_DRDL"
                ElseIf {"HCF", "PASS", "PCD", "W"}.Contains(serie) Then
                    result = "L_DLDL"
                ElseIf {"HKS", "SB"}.Contains(serie) Then
                    result = "L_SDL"
                ElseIf serie.StartsWith("X-GRILLE") Then
                    result = "L_GI"
                End If
            Case eProductGroupType.ExhaustOrAirSupply, eProductGroupType.CharacteristicsTable
                result = "L_LWS"
            Case eProductGroupType.WallFeedthrough, eProductGroupType.WallFeedthroughNew
                result = "L_DLDL"
            Case eProductGroupType.Jet
                result = "L_QLDL"
            Case eProductGroupType.Heating
                result = "L_TV"
            Case eProductGroupType.InductionUnit, eProductGroupType.Diffusor, eProductGroupType.Box
                result = "L_DL"
            Case eProductGroupType.DifferentialPressureAirTerminalUnit, eProductGroupType.ConstantAirFlowAirTerminalUnit, eProductGroupType.VariableAirFlowAirTerminalUnit, eProductGroupType.ExtractAirTerminalUnit
                result = "L_FI"
            Case eProductGroupType.FireProtectionFlap, eProductGroupType.FireProtectionPanel, eProductGroupType.Grid, eProductGroupType.ControlComponents
                result = "L_BSK"
            Case eProductGroupType.VolumeFlowAirDiffusers
                result = "L_GI"
            Case eProductGroupType.DuctDamper
                result = "L_DRDL"
            Case eProductGroupType.AcousticCurve
                result = "L_WWD"
            Case eProductGroupType.VolumeFlowController
                ' Prefixes are checked in order, so a series starting with T or L is decided
                ' before AK, VFR and VM, and anything else falls back to L_VSRK. Example:
                ' "VM-2014" becomes "VM" and maps to L_VSR.
                If serie.StartsWith("T") OrElse serie.StartsWith("L") Then
                    result = "L_VSRV"
                ElseIf serie.StartsWith("AK") Then
                    result = "L_AKL"
                ElseIf serie.StartsWith("VFR") Then
                    result = "L_DRK"
                ElseIf serie.StartsWith("VM") Then
                    result = "L_VSR"
                Else
                    result = "L_VSRK"
                End If
            Case eProductGroupType.MultiLeafDamper
                result = "L_JKL"
            Case eProductGroupType.WeatherProtectionGrille
                result = "L_WWD"
            Case eProductGroupType.CircularFlexibleDuctSystem
                result = "L_RSD"
            Case eProductGroupType.SteelextractAirDuctSystem, eProductGroupType.HygeniaSupplyAirExtractAirDuctSystem
                result = "L_KSD"
            Case eProductGroupType.SteelextractAirDuctSystemMulti
                ' Prefix C wins over any K or S; a series with none of them throws here directly.
                If serie.StartsWith("C") Then
                    result = "L_RSD"
                ElseIf serie.Contains("K") Then
                    result = "L_KSD"
                ElseIf serie.Contains("S") Then
                    result = "L_KSD"
                Else
                    Throw New NotSupportedException()
                End If

            Case eProductGroupType.BlindAirLeadingWindOrFabricDuct
                result = "L_SD"
            Case eProductGroupType.SilencerFlexibleSilencerRound, eProductGroupType.SilencerFlexibleSilencerRectangular
                result = "L_SDL"
            Case eProductGroupType.SpiralDuctA485711
                result = "L_DRDL"
            Case eProductGroupType.TechnicalProperty
                result = "L_WSG"
            Case eProductGroupType.NONE
                ' Only these series are mapped for NONE; any other leaves the result empty and
                ' throws below.
                Select Case orderCode.Serie.ToUpperInvariant()
                    Case "ARK-2014"
                        result = "L_RSK"
                    Case "ARK2-2014"
                        result = "L_ESK"
                    Case "FBA-2014", "FBK-2014"
                        result = "L_FBDL"
                    Case "FV-EU-2014"
                        result = "L_BSTV"
                    Case "UL-2014"
                        result = "L_RJK"
                    Case "KUL-2014"
                        result = "L_RJK"

                    Case "SCHOOLAIR-B-2014",
                        "SCHOOLAIR-S-2014",
                        "SCHOOLAIR-V-2014",
                        "SCHOOLAIR-D-2014",
                        "FSL-B-ZAB/SEK-2014",
                        "FSL-B-ZAB+SEK-2014",
                        "FSL-U-ZAS-2014",
                        "FSL-V-ZAB/SEK-2014"
                        result = "L_LWS"
                End Select
        End Select

        If String.IsNullOrWhiteSpace(result) Then
            Throw New NotSupportedException($"Series '{code.Serie}' with product group type '{System.Enum.GetName(GetType(eProductGroupType), orderCode.ProductType)}' not yet supported!")
        End If

        Return result
    End Function

End Class
