' Turns configured products into service results and then into XML product descriptions.
' CreateServiceResultData and CreateServiceResultDataNew fill an IServiceResult with code fields,
' technical properties, VDI geometry, texts, ERP pricing info and PIM web id. They can also add
' sampled ventilation operating points, prices, and a recursive child result per volatile
' sub-item, whose totals are summed into the parent. Both builders first call
' SetCountryAndMarketArea, which changes the shared rule parser and clears the order-code cache,
' so the country passed in governs the rule evaluations that follow. GetAttributes flattens a
' result into attribute records, and the ConvertTo methods wrap those records, ventilation data
' and geometry into product elements under a products root, using GetTypeVentilation, which throws
' for unmapped series.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports CYSADEX.Application.Service.v1
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Application.Service.v1.liNear.Utils.General.Enums
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Common.Enums
Imports CYSADEX.Core
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Services.FeatureList
Imports NLog
Imports CommonServiceLocator
Imports CYSADEX.NormeNex
Imports CYSADEX.Services.DataContracts
Imports CYSADEX.Services.FeatureList.Parser
Imports CYSADEX.Services.OrdercodeService
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Service
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.ProductGroup.Interfaces
Imports Tools.Interchange.OrderCode
Imports VDI
Imports CYSADEX.Core.GenericProduct
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.Constrain
Imports ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty
Imports TechnicalPropertyType = CYSADEX.Application.Service.v1.TechnicalPropertyType
Imports TechnicalPropertyTypeDiscriminator = CYSADEX.Application.Service.v1.TechnicalPropertyTypeDiscriminator
Imports TechnicalProperty = CYSADEX.Application.Service.v1.DataContracts.TechnicalProperty
Imports AccessState = CYSADEX.Core.Model.Enumeration.AccessState

Public Class CysadexServiceHelperNet

    ''' <summary>
    ''' Series IDs tested in GetRevitAttributeName and in the three-argument
    ''' ConvertToProductXElement. The two LVS IDs turn "25pct/50pct/75pct" attribute suffixes into
    ''' gap names and make setting units millimeters. ADT_SERIES_ID selects percent when option 04
    ''' of part 01 carries the key "AG".
    ''' </summary>
    Private Const LVS_SERIES_ID As Integer = 1246
    Private Const Z_LVS_SERIES_ID As Integer = 1249
    Private Const ADT_SERIES_ID As Integer = 1190

#Region "Create ServiceResult"
    ''' <summary>
    ''' Unit texts written into each setting's "unit" XML attribute and into
    ''' ServiceResultSetting.Unit by AddUnitAndValueIfApplicable; UNIT_PERCENT also triggers the
    ''' rule that a setting value of 0 is written as 100.
    ''' </summary>
    Private Const UNIT_DEGREE = "°"
    Private Const UNIT_PERCENT = "%"
    Private Const UNIT_MILLIMETER = "mm"

    ''' <summary>
    ''' Series IDs with special handling. For them, option 03 of part 01 set to "SE" turns operating
    ''' points off in CreateServiceResultData and makes GetAttributes drop every technical property
    ''' except pressure minimum, pressure maximum and zeta; SetOperatingPoints also picks their
    ''' airflow property by air direction. The element type is Integer? so a nullable SerieId can be
    ''' tested directly, and a SerieId of Nothing is simply not contained.
    ''' </summary>
    Private Shared ReadOnly IsSlotDiffuserWithSupplyAndExtractAir As HashSet(Of Integer?) = New HashSet(Of Integer?) From {1770, 1767, 1735}

    ''' <summary>
    ''' Resolves the market area for the two-letter country code and hands both, upper-cased, to the
    ''' shared RuleParser from the service locator. It then clears the OCService cache so order-code
    ''' data built under the previous market area is not reused. Both result builders call this
    ''' before touching the product's code, so later rule evaluations in that build run for the
    ''' requested country.
    ''' </summary>
    Public Shared Function SetCountryAndMarketArea(countryIso2L As String) As Object
        Dim marketArea As String = SettingsUnitsValues.GetMarketAreaForCountry(countryIso2L)
        ServiceLocator.Current.GetInstance(Of RuleParser)().SetMarketAreaAndCountry(marketArea.ToUpper(), countryIso2L.ToUpper())
        OCService.GetInstance().ClearCache()
    End Function

    ''' <summary>
    ''' Fills a new T from the product in a fixed order: code fields, technical properties, VDI
    ''' geometry, texts, ERP pricing info, PIM web id, optional operating points, then prices and
    ''' one recursive child result per volatile sub-item. The state starts as Ok, but SetVDIFor can
    ''' replace it, and a failure while processing sub-items sets UnknownError. A non-empty
    ''' translatedSpecificationText is used instead of the generated specification text and also
    ''' feeds SpecificationTextGaeb.
    ''' </summary>
    Public Shared Function CreateServiceResultData(Of T As {IServiceResult, New})(product As IProductData, translatingService As ITranslatingService, addOperatingPoints As Boolean, country As String, Optional translatedSpecificationText As String = Nothing) As T
        Dim serviceResult As New T
        serviceResult.State = ServiceResultState.Ok
        ' s is the same object as serviceResult, typed as the interface so it can be passed to the
        ' ByRef IServiceResult parameters of the helper subs below.
        Dim s = CType(serviceResult, IServiceResult)
        ' Must run before anything reads order codes or rules, because it switches the shared
        ' parser's market area and clears the order-code cache.
        SetCountryAndMarketArea(country)

        s.Code = product.Code
        s.SerieId = product.Code.SerieId
        s.InternalSeries = product.Code.Serie
        s.DisplaySeries = product.Code.DisplaySerie
        s.OrdercodeId = product.Code.OrderCodeAsString
        s.DisplayOrdercode = product.Code.OrderCodeAsString
        ' Check and Set Technical Properties
        SetTechnicalPropertiesFor(product, s)
        ' Check and Set VDI
        SetVDIFor(product, s)
        ' Check and Set Texts
        SetTextsFor(product, s, translatingService, translatedSpecificationText)

        ' Check and Set ERP-Pricing
        Dim erpPricingFailed = False
        Dim erpPricingError As Exception
        ' A failure here does not abort the build; it only sets erpPricingFailed. That skips the
        ' whole price and component block below, so UnitPrice, TotalPrice, Currency and Components
        ' keep what the new T started with.
        Try
            GetErpPricingInfo(product, s, country)
        Catch ex As Exception
            erpPricingError = ex
            erpPricingFailed = True
        End Try

        ' Check and Set PimWebId
        SetPimWebId(product.Code.Serie, s)

        ' For these series the caller's addOperatingPoints is overridden in both directions:
        ' points are added exactly when option 03 of part 01 is not "SE". With no original order
        ' code the null-conditional chain yields Nothing, which VB compares as an empty string, so
        ' the test is False and points are added.
        If IsSlotDiffuserWithSupplyAndExtractAir.Contains(s.Code.SerieId) Then
            Dim orderCode = product.Code.GetOriginalOrderCode(Of IOrderCode)()
            ' Check air type and compatibility with silent variant
            Dim silentTypeSelected = orderCode?.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SE"
            addOperatingPoints = Not silentTypeSelected
        End If

        ' SetOperatingPoints works on a cloned business product, so the airflow values it writes
        ' while sampling the curves do not reach the product passed in here.
        If addOperatingPoints Then
            ' Set Operational-Points
            SetOperatingPoints(product, s, translatingService)
        End If

        ' Prices are copied only when ERP pricing succeeded. A complete price that is NaN or zero
        ' is not copied, leaving UnitPrice and TotalPrice untouched; a complete price of 120.5
        ' sets both fields to 120.5. Currency is taken whenever a price object exists.
        If erpPricingFailed = False Then
            If product.Price IsNot Nothing Then
                If Not product.Price.PriceValueComplete().IsNaNOrZero() Then
                    s.UnitPrice = product.Price.PriceValueComplete()
                End If
                If Not product.Price.PriceValueComplete().IsNaNOrZero() Then
                    s.TotalPrice = product.Price.PriceValueComplete()
                End If
                s.Currency = product.Price.Currency
            End If

            Try
                ' Each volatile sub-item becomes its own service result through a recursive call
                ' with addOperatingPoints False and no translated text, so components carry no
                ' ventilation data; the same country is passed, keeping the market area unchanged.
                Dim volatileSubProducts = DirectCast(product, IData).GetCurrentVolatileProductSubItems()
                If volatileSubProducts IsNot Nothing Then
                    For Each volatileSubProduct In volatileSubProducts
                        Dim orderCode = volatileSubProduct.Value.Code.GetOriginalOrderCode(Of IOrdercodeBase)()
                        Dim tempService As IServiceResult = CreateServiceResultData(Of T)(volatileSubProduct.Value, translatingService, False, country)
                        s.Components.Add(tempService)
                        ' Component prices are summed into the parent: a parent total of 100 with
                        ' components of 20 and 30 becomes 150. A component with a NaN total makes
                        ' the parent NaN, and once it is NaN the outer check stops any further
                        ' additions, so NaN sticks.
                        If Not Double.IsNaN(s.TotalPrice) Then
                            If Not Double.IsNaN(tempService.TotalPrice) Then
                                s.TotalPrice += tempService.TotalPrice
                            Else
                                s.TotalPrice = Double.NaN
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                ' Any exception while building components marks the total as unknown and the state
                ' as UnknownError; components added before the failure stay in the list.
                s.TotalPrice = Double.NaN
                s.State = ServiceResultState.UnknownError
            End Try
        End If

        Return CType(s, T)
    End Function

    ''' <summary>
    ''' Builds the same result shape as CreateServiceResultData, but technical properties, VDI data,
    ''' PIM web id and ERP pricing info come from NormeNex.CysadexServiceHelper, and ProductItem is
    ''' set to the product. No operating points and no series-specific silent-type check are applied
    ''' here, and sub-items recurse into this method again.
    ''' </summary>
    Public Shared Function CreateServiceResultDataNew(Of T As {IServiceResult, New})(productData As IProductData, translatingService As ITranslatingService, addOperatingPoints As Boolean,
         country As String) As T
        Dim newResult As New T()
        newResult.State = ServiceResultState.Ok
        Dim result As IServiceResult = newResult
        Dim isVolumeFlowPropertyAdapted As Boolean = False
        Dim volumeFlowTechnicalProperty As ITechnicalProperty = Nothing
        ' For generic products the volume flow technical property is adapted first. The flag and
        ' the property returned here are handed to ResetVolumeFlowTechnicalPropertyValue at the
        ' end, so everything read in between, technical properties and prices included, sees the
        ' adapted value.
        Dim genericProduct = TryCast(productData, GenericProductDataBase)
        If genericProduct IsNot Nothing Then
            isVolumeFlowPropertyAdapted =
                GenericProductDataBase.AdaptVolumeFlowTechnicalPropertyValue(genericProduct.Business,
                    volumeFlowTechnicalProperty)
        End If

        SetCountryAndMarketArea(country)
        result.Code = productData.Code
        result.SerieId = productData.Code.SerieId
        result.InternalSeries = productData.Code.Serie
        result.DisplaySeries = productData.Code.DisplaySerie
        Dim orderCodeAsString As String = productData.Code.OrderCodeAsString
        result.OrdercodeId = orderCodeAsString
        result.DisplayOrdercode = orderCodeAsString
        result.TechnicalProperties.AddRange(NormeNex.CysadexServiceHelper.GetDataContractTechnicalPropertiesFrom(productData.GetTechnicalProperties()))
        ' GetVdiDataFrom reports its outcome through state, which replaces the Ok set at
        ' construction; a later sub-item failure can still overwrite it with UnknownError.
        Dim state As ServiceResultState

        result.VDIGeoData = NormeNex.CysadexServiceHelper.GetVdiDataFrom(productData, state)
        result.State = state
        SetTextsFor(productData, result, translatingService)
        result.PimWebId = NormeNex.CysadexServiceHelper.GetPimWebIdFrom(productData.Code.Serie)
        Dim erpPricingFailed As Boolean = False
        ' productData must implement IBusinessAbstractData and be a GenericProductDataBase;
        ' otherwise this cast or the implicit conversion two lines below throws before any pricing
        ' is attempted.
        Dim businessProductData = CType(productData, IBusinessAbstractData)
        Dim businessProduct = businessProductData.Business
        Dim genericProductData As GenericProductDataBase = productData
        result.ProductItem = genericProductData
        Dim erpPricingError As Exception
        Try
            ' Pricing failures are handled as in CreateServiceResultData: only the price and
            ' component block below is skipped.
            result.ErpPricingInfo = NormeNex.CysadexServiceHelper.GetErpPricingInfo(businessProduct, country)
        Catch ex As Exception
            erpPricingError = ex
            erpPricingFailed = True
        End Try

        If Not erpPricingFailed Then
            If productData.Price IsNot Nothing Then
                If Not productData.Price.PriceValueComplete.IsNaNOrZero() Then
                    result.UnitPrice = productData.Price.PriceValueComplete()
                End If

                If Not productData.Price.PriceValueComplete.IsNaNOrZero() Then
                    result.TotalPrice = productData.Price.PriceValueComplete()
                End If

                result.Currency = productData.Price.Currency
            End If

            Try
                Dim currentVolatileProductSubItems = CType(productData, IData).GetCurrentVolatileProductSubItems()
                If currentVolatileProductSubItems IsNot Nothing Then
                    For Each keyValuePair In currentVolatileProductSubItems
                        Dim value = keyValuePair.Value

                        Dim ocStr = value.Code.GetOriginalOrderCode(Of IOrdercodeBase)()
                        Dim componentResult As IServiceResult =
                                CreateServiceResultDataNew(Of T)(value, translatingService, False, country)
                        result.Components.Add(componentResult)
                        ' Summation and NaN propagation follow the same rules as in
                        ' CreateServiceResultData: 100 plus a component of 20 gives 120, and a NaN
                        ' component makes the total NaN for the rest of the loop.
                        If Not Double.IsNaN(result.TotalPrice) Then
                            If Not Double.IsNaN(componentResult.TotalPrice) Then
                                result.TotalPrice += componentResult.TotalPrice
                            Else
                                result.TotalPrice = Double.NaN
                            End If
                        End If
                    Next
                End If
            Catch ex2 As Exception
                result.TotalPrice = Double.NaN
                result.State = ServiceResultState.UnknownError
            End Try
        End If

        ' Undoes the adaption made at the start, using the flag and property captured there.
        GenericProductDataBase.ResetVolumeFlowTechnicalPropertyValue(isVolumeFlowPropertyAdapted,
            volumeFlowTechnicalProperty)
        Return CType(result, T)
    End Function

    ''' <summary>
    ''' Flattens a service result into Attribute records in a fixed order: order code, one record
    ''' per technical property that is not skipped, specification text, the two URL records when
    ''' SerieId has a value, then feature list, order-code state and PIM web id. The GUIDs of the
    ''' feature list and order-code state records are matched again in ConvertToProductXElement to
    ''' keep those values out of CDATA.
    ''' </summary>
    Public Shared Function GetAttributes(serviceResult As IServiceResult, translatingService As ITranslatingService) As List(Of Attribute)
        Dim attributes As New List(Of Attribute)
        Dim isSlotDiffuserWithSA As Boolean = False
        ' The original order code must exist here. When the flag is True, GetRevitAttributeName
        ' returns the skip marker for every property except pressure minimum, pressure maximum and
        ' zeta.
        If IsSlotDiffuserWithSupplyAndExtractAir.Contains(serviceResult.Code.SerieId) Then
            isSlotDiffuserWithSA = (serviceResult.Code.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("03").CurrentSignature.Presentation = "SE")
        End If

        ' Attribute "Ordercode"
        attributes.Add(New Attribute With {
            .Guid = Guid.Parse("0890411a-d6db-4c18-b816-0c0be4f2eb85").ToString(),
            .Name = GetRevitAttributeName("Ordercode"),
            .Value = CType(serviceResult.Code.OrderCodeAsString, XmlCData),
            .Unit = 1000001,
            .Group = -5000100
        })

        ' Attributes with TechnicalProperties
        For Each tp In serviceResult.TechnicalProperties

            ' Attribut Name and Value
            Dim rvName As String = GetRevitAttributeName(tp, serviceResult.SerieId, isSlotDiffuserWithSA)
            ' The skip marker from GetRevitAttributeName drops the property from the list
            ' entirely.
            If rvName = "SkipThisAttribute" Then
                Continue For
            End If

            ' Units EnumHelper reports as unsupported become Custom, and the raw unit text moves
            ' into the name, so TX_Zeta with an unsupported unit text U becomes "TX_Zeta [U]".
            ' Values use the invariant number format, giving a dot as decimal separator. Pressure,
            ' pressure minimum and pressure maximum records get Type 115, which the three-argument
            ' ConvertToProductXElement searches for to fill ventilationInstanceData.
            Dim unit As EUnit = EnumHelper.GetEUnit(tp.Unit)
            If Not EnumHelper.CheckSupportedbyRevit(unit) Then
                unit = EUnit.Custom
                rvName = $"{rvName} [{tp.Unit}]"
            End If

            ' Attribute
            attributes.Add(New Attribute With {
                .Guid = GetGUID(tp.Type, tp.TypeDiscriminator).ToString(),
                .Name = rvName,
                .Value = CType(tp.Val.ToString(CultureInfo.InvariantCulture.NumberFormat), XmlCData),
                .Unit = unit,
                .Type = If(tp.Type = TechnicalPropertyType.Pressure OrElse tp.Type = TechnicalPropertyType.PressureMinimum OrElse tp.Type = TechnicalPropertyType.PressureMaximum, 115, 0),
                .Group = -5000175
            })
        Next

        ' Attribute "Specification Text"
        attributes.Add(New Attribute With {
            .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee5").ToString(),
            .Name = GetRevitAttributeName("Specification Text"),
            .Value = CType(translatingService.Translate(serviceResult.SpecificationTextGaeb), XmlCData),
            .Unit = 1000001,
            .Group = -5000123
        })

        ' The two URL records are added only for results with a SerieId. TryCreateDocumentsUrl
        ' fills webUrl through its ByRef argument; when it leaves webUrl Nothing, a fixed home
        ' page for the language is used instead.
        Dim webUrl As String = String.Empty
        If serviceResult.SerieId.HasValue Then
            Dim language = translatingService.LanguageIso2L
            DocumentsLinkHelper.TryCreateDocumentsUrl(language, serviceResult.SerieId.Value, webUrl, "")

            ' url Documents
            Dim urlPrefix As String = String.Empty
            ' Any language other than "de", including Nothing, gets the English prefix and home
            ' page, so the ElseIf is always true when reached. The documents URL is the prefix
            ' followed by the series ID, e.g. the prefix plus "1246".
            If language <> "de" Then
                urlPrefix = "https://fentario-docs.example/r/en/"
                If webUrl Is Nothing Then
                    webUrl = "https://www.fentario.example/en"
                End If
            ElseIf language = "de" Then
                urlPrefix = "https://fentario-docs.example/r/de/"
                If webUrl Is Nothing Then
                    webUrl = "https://www.fentario.example/"
                End If
            End If

            ' Attribute "Product Web Url"
            attributes.Add(New Attribute With {
                .Guid = Guid.Parse("19825EE6-3A01-43B7-9825-A6D4A6647E89").ToString(),
                .Name = GetRevitAttributeName("Product Web Url"),
                .Value = CType(webUrl, XmlCData),
                .Unit = 1000001,
                .Type = 8,
                .Group = -5000123
            })

            ' Attribute "Documents Url"
            attributes.Add(New Attribute With {
                .Guid = Guid.Parse("D6BD5D05-C008-4E99-9325-851BB512E8A0").ToString(),
                .Name = GetRevitAttributeName("Documents Url"),
                .Value = CType(urlPrefix & serviceResult.SerieId.Value.ToString(), XmlCData),
                .Unit = 1000001,
                .Type = 8,
                .Group = -5000123
            })
        End If

        ' Attribute "FeatureList"
        attributes.Add(New Attribute With {
            .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee6").ToString(),
            .Name = "FeatureList",
            .Value = CType(GetStringFromPricingInfo(serviceResult.ErpPricingInfo), XmlCData),
            .Unit = 1000001,
            .Group = -5000123
        })

        ' Attribute "OCState"
        attributes.Add(New Attribute With {
            .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee7").ToString(),
            .Name = "ocState",
            .Value = CType(GetStringOCState(serviceResult.Code), XmlCData),
            .Unit = 1000001,
            .Group = -5000123
        })

        'attribute "pimWebId"
        attributes.Add(New Attribute With {
            .Guid = Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee0").ToString(),
            .Name = "pimWebId",
            .Value = CType(serviceResult.PimWebId, XmlCData),
            .Unit = 1000001,
            .Group = -5000123
        })

        ' The list order becomes the order of the attribute elements in the XML.
        Return attributes
    End Function

    ''' <summary>
    ''' Builds a stable GUID per property type: the first four groups are fixed, and the last 12 hex
    ''' digits are the type and the discriminator, each as six upper-case hex digits. Type 3 and
    ''' discriminator 10 give 1A50FC0D-D4E5-4110-85E2-00000300000A. A value above FFFFFF or below
    ''' zero yields more than six digits, so Guid.Parse throws a FormatException.
    ''' </summary>
    Public Shared Function GetGUID(type As TechnicalPropertyType,
                                   typeDiscriminator As TechnicalPropertyTypeDiscriminator) As Guid
        Dim fixGuid As String = "1A50FC0D-D4E5-4110-85E2-"
        Dim t As String = (CInt(type)).ToString("X6")
        Dim td As String = (CInt(typeDiscriminator)).ToString("X6")

        Return Guid.Parse($"{fixGuid}{t}{td}")
    End Function

    ''' <summary>
    ''' Splits on parentheses, commas, semicolons and spaces, drops empty pieces and joins the rest
    ''' with underscores behind "TX_". "Specification Text" becomes "TX_Specification_Text", and
    ''' "Level (63 Hz)" becomes "TX_Level_63_Hz".
    ''' </summary>
    Public Shared Function GetRevitAttributeName(name As String) As String
        Return "TX_" & String.Join("_", name.Split(New Char() {"("c, ")"c, ","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' Maps a technical property to an attribute name. Pressure minimum and maximum use fixed base
    ''' names and zeta uses "Zeta"; every other type is dropped when the skip flag is set, or else
    ''' named from DisplayName with the same splitting as the string overload. The renames below
    ''' then apply in order: "Total differential pressure (0deg)" becomes
    ''' "TX_Total_differential_pressure_0deg", loses "_0deg" and ends as "TX_Δpt".
    ''' </summary>
    Public Shared Function GetRevitAttributeName(propertie As TechnicalProperty, serieID As Integer?, skipAkustikAndpTAttributes As Boolean) As String
        Dim attNameBase As String

        Select Case propertie.Type
            Case TechnicalPropertyType.PressureMinimum
                attNameBase = "Volumeflow_Min"
            Case TechnicalPropertyType.PressureMaximum
                attNameBase = "Volumeflow_Max"
            Case TechnicalPropertyType.Zeta
                attNameBase = "Zeta"
            Case Else
                If skipAkustikAndpTAttributes Then
                    GetRevitAttributeName = "SkipThisAttribute"
                    Exit Function
                End If
                attNameBase = String.Join("_", propertie.DisplayName.Split(New Char() {"("c, ")"c, ","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries))
        End Select

        ' Replace works on substrings, so "_0deg" is removed wherever it occurs, and the next
        ' rename also turns "TX_Total_differential_pressure_minimum" into "TX_Δpt_minimum".
        Dim att As String = "TX_" & attNameBase.Replace("_0deg", "")

        att = att.Replace("TX_Total_differential_pressure", "TX_Δpt")

        ' Change P9 gap attributes
        If serieID.HasValue AndAlso (New Integer() {LVS_SERIES_ID, Z_LVS_SERIES_ID}).Contains(serieID.Value) AndAlso att.EndsWith("pct") Then
            ' Reached only for the two LVS series and names ending in "pct". "TX_Level_25pct"
            ' becomes "TX_Level_Gap_Min", and 50pct and 75pct map to Gap_Mid and Gap_Max; names
            ' with other percentages keep them.
            att = att.Replace("25pct", "Gap_Min")
            att = att.Replace("50pct", "Gap_Mid")
            att = att.Replace("75pct", "Gap_Max")
        End If

        ' These two are whole-name, case-insensitive matches, so unlike the substring rename
        ' above, a longer name such as "TX_Static_differential_pressure_maximum" is left
        ' unchanged.
        If att.Equals("TX_Static_differential_pressure", StringComparison.InvariantCultureIgnoreCase) Then
            att = "TX_Δpst"
        ElseIf att.Equals("TX_Static_differential_pressure_minimum", StringComparison.InvariantCultureIgnoreCase) Then
            att = "TX_Δpst_Min"
        End If

        GetRevitAttributeName = att
    End Function

    ''' <summary>
    ''' Each result contributes its own product element, followed by one per component unless
    ''' ignoreComponents is set. ignoreMissingGeo is False, so a result with MissingGeomData throws;
    ''' the error is logged and that result is skipped. Elements already added for it, such as the
    ''' parent before a failing component, remain.
    ''' </summary>
    Public Shared Function ConvertToProductsXDocument(serviceResults As List(Of IServiceResult), translatingService As ITranslatingService,
                                                      soundPowerLevel As SoundPowerLevel, Optional ignoreComponents As Boolean = False) As XDocument
        Dim products As New List(Of XElement)
        For Each serviceResult As IServiceResult In serviceResults
            Try
                products.Add(ConvertToProductXElement(serviceResult, translatingService, soundPowerLevel, False))
                If ignoreComponents = False Then
                    ' Componente
                    For Each component In serviceResult.Components
                        products.Add(ConvertToProductXElement(component, translatingService, soundPowerLevel, False))
                    Next
                End If
            Catch ex As Exception
                Log.Error(ex)
            End Try
        Next

        Return ConvertToProductsXDocument(products)
    End Function

    ''' <summary>
    ''' Wraps the elements under a single "products" root; an empty list gives an empty root.
    ''' </summary>
    Public Shared Function ConvertToProductsXDocument(elements As List(Of XElement)) As XDocument
        Return New XDocument(New XElement("products", elements))
    End Function

    ''' <summary>
    ''' Builds one product element whose ventilation data comes from the soundPowerLevel argument
    ''' through XbimXmlGenerator and whose long description passes through the translating service;
    ''' otherwise it matches the three-argument overload. A MissingGeomData result throws
    ''' CYSADEXServiceException unless ignoreMissingGeo is set, in which case the geometry elements
    ''' are left out.
    ''' </summary>
    Public Shared Function ConvertToProductXElement(serviceResult As IServiceResult, translatingService As ITranslatingService, soundPowerLevel As SoundPowerLevel, ignoreMissingGeo As Boolean) As XElement

        If serviceResult.State = ServiceResultState.MissingGeomData AndAlso Not ignoreMissingGeo Then
            'Insert error extra because vdi is missing
            Throw New CYSADEXServiceException(translatingService.Translate("EPFSERVICE_MISSING_GEO"))
        End If

        ' Computed first because GetTypeVentilation throws NotSupportedException for unmapped
        ' series, so no element is built for such a result.
        Dim typeVentilation As String = GetTypeVentilation(serviceResult.Code)

        ' Attributes
        Dim xAttribs As New XElement("attributes")

        For Each attributeItem In GetAttributes(serviceResult, translatingService)

            ' The feature list and order-code state records are matched by GUID string;
            ' GetAttributes formats its GUIDs the same way, so Equals compares like with like.
            ' Their values are added as they are, while the others go into CDATA sections.
            Dim isJson As Boolean = attributeItem.Guid.Equals(Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee6").ToString()) Or
                                    attributeItem.Guid.Equals(Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee7").ToString())

            ' Records with an empty value are left out entirely. A Type of 0 gives an empty type
            ' element.
            If Not String.IsNullOrEmpty(attributeItem.Value.ToString()) Then

                Dim value = If(attributeItem.Value.IsCData And Not isJson,
                               New XCData(CStr(attributeItem.Value)),
                               CObj(attributeItem.Value))

                xAttribs.Add(New XElement("attribute",
                             New XElement("guid", attributeItem.Guid),
                             New XElement("name", attributeItem.Name),
                             New XElement("value", value),
                             New XElement("unit", attributeItem.Unit),
                             If(attributeItem.Type = 0, New XElement("type"), New XElement("type", attributeItem.Type)),
                             New XElement("group", attributeItem.Group),
                             New XElement("isInstanceParameter", attributeItem.IsInstanceParameter)))
            End If
        Next

        ' Ventilation-Data
        Dim xVentData As XElement = XbimXmlGenerator.CreateVentilationDataXElementFrom(soundPowerLevel)

        ' Generate Xml-Element for each Instance
        Dim elementList As New List(Of XElement)
        ' The heating, water and gas type elements are written empty; only typeVentilation carries
        ' a value.
        elementList.Add(New XElement("manufacturer", "FENTARIO SE"))
        elementList.Add(New XElement("ordercode", serviceResult.DisplayOrdercode))
        elementList.Add(New XElement("internalSeries", serviceResult.InternalSeries))
        elementList.Add(New XElement("displaySeries", serviceResult.DisplaySeries))
        elementList.Add(New XElement("typeHeating", String.Empty))
        elementList.Add(New XElement("typePotableWater", String.Empty))
        elementList.Add(New XElement("typeWasteWater", String.Empty))
        elementList.Add(New XElement("typeVentilation", typeVentilation))
        elementList.Add(New XElement("typeGas", String.Empty))
        elementList.Add(xAttribs)
        elementList.Add(xVentData)
        elementList.Add(New XElement("longDescription", New XCData(translatingService.Translate(serviceResult.SpecificationText))))
        elementList.Add(New XElement("shortDescription", serviceResult.PositionTitle))
        ' The character class removes / : * ? " < > | from the project path but not the backslash,
        ' so nested subfolders survive. The image file name sanitises the series differently:
        ' "FSL-B-ZAB/SEK-2014" becomes "docs\FSL-B-ZAB_SEK-2014.png".
        elementList.Add(New XElement("targetSubDir", Regex.Replace(serviceResult.ProjectPath, "[\/:*?""<>|]", "")))
        elementList.Add(New XElement("imageFile", String.Format("docs\{0}.png", Regex.Replace(serviceResult.Code.Serie, "[/\\:*?,<>}|]", "_"))))
        ' Geometry is written only when it exists, which for MissingGeomData results requires
        ' ignoreMissingGeo. The VDI lines are joined by Environment.NewLine into one CDATA
        ' section, and geoIndex is fixed at 0.
        If Not serviceResult.State = ServiceResultState.MissingGeomData Then
            elementList.Add(New XElement("cadGeometry", New XCData(String.Join(Environment.NewLine, serviceResult.VDIGeoData))))
            elementList.Add(New XElement("geoIndex", 0))
        End If

        Dim xProduct As New XElement("product")
        xProduct.Add(elementList)
        Return xProduct
    End Function

    ''' <summary>
    ''' Builds one product element from the result's own VentilationData, as filled by
    ''' SetOperatingPoints, plus a ventilationInstanceData airflow element; unlike the four-argument
    ''' overload, the long description is written untranslated. The attribute list is kept in a
    ''' variable so the airflow record can be picked from it after the loop.
    ''' </summary>
    Public Shared Function ConvertToProductXElement(serviceResult As IServiceResult, translatingService As ITranslatingService, ignoreMissingGeo As Boolean) As XElement

        If serviceResult.State = ServiceResultState.MissingGeomData AndAlso Not ignoreMissingGeo Then
            'Insert error extra because vdi is missing
            Throw New CYSADEXServiceException(translatingService.Translate("EPFSERVICE_MISSING_GEO"))
        End If

        Dim typeVentilation As String = GetTypeVentilation(serviceResult.Code)

        ' Attributes
        Dim xAttribs As New XElement("attributes")

        Dim attributes As List(Of Attribute) = GetAttributes(serviceResult, translatingService)
        For Each attributeItem In attributes

            'Special handling for App "Product catalogue", some attributes have to remain Json
            Dim isJson As Boolean = attributeItem.Guid.Equals(Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee6").ToString()) Or
                                    attributeItem.Guid.Equals(Guid.Parse("8f49fefa-aa46-49a8-bb2c-299b37029ee7").ToString())

            If Not String.IsNullOrEmpty(attributeItem.Value.ToString()) Then

                Dim value = If(attributeItem.Value.IsCData And Not isJson,
                               New XCData(CStr(attributeItem.Value)),
                               CObj(attributeItem.Value))

                xAttribs.Add(New XElement("attribute",
                             New XElement("guid", attributeItem.Guid),
                             New XElement("name", attributeItem.Name),
                             New XElement("value", value),
                             New XElement("unit", attributeItem.Unit),
                             If(attributeItem.Type = 0, New XElement("type"), New XElement("type", attributeItem.Type)),
                             New XElement("group", attributeItem.Group),
                             New XElement("isInstanceParameter", attributeItem.IsInstanceParameter)))
            End If
        Next

        ' Ventilation-Data
        Dim xVentData As XElement = Nothing
        ' Without VentilationData, xVentData stays Nothing; LINQ to XML ignores null content, so
        ' adding it to the product below produces no element.
        If serviceResult.VentilationData IsNot Nothing Then
            xVentData = New XElement("ventilationData")

            ' An air type of 0 is omitted.
            If serviceResult.VentilationData.AirType <> 0 Then
                xVentData.Add(New XElement("supplyAirExtractAir", serviceResult.VentilationData.AirType))
            End If

            xVentData.Add(New XElement("units",
                                       New XElement("airflow", serviceResult.VentilationData.UnitAirflow),
                                       New XElement("pressureDiff", serviceResult.VentilationData.UnitPressureDiff),
                                       New XElement("soundLevel", serviceResult.VentilationData.UnitSoundLevel)))

            ' The effective area is written only when it is a real, positive number.
            If (Not Double.IsNaN(serviceResult.VentilationData.EffectiveArea)) AndAlso (serviceResult.VentilationData.EffectiveArea > 0) Then
                xVentData.Add(New XElement("effectiveCrossSectionalArea", New XAttribute("unit", serviceResult.VentilationData.UnitEffectiveArea), serviceResult.VentilationData.EffectiveArea))
            End If

            ' OperatingRange from SetOperatingPoints holds eleven airflow points, so this writes
            ' its first and last point, e.g. "50;500". The full range, joined by semicolons, is
            ' reused as the X values of every pressure, sound and attenuation curve.
            xVentData.Add(New XElement("airflowMinMax", String.Format("{0};{1}", serviceResult.VentilationData.OperatingRange.First(), serviceResult.VentilationData.OperatingRange.Last())))

            Dim pressureDiffCurveX As String = String.Join(";", serviceResult.VentilationData.OperatingRange)

            Dim serieId As Integer? = serviceResult.SerieId

            ' For EESwin: special definition for lamellas -> just in percent
            Dim unitString As String
            ' Chosen once for all settings, and the first match wins. The ventilation type L_GI or
            ' the ADT series with key "AG" gives percent, the two LVS series give millimeters, and
            ' everything else gives degrees. The LVS test reads serieId.Value, so reaching it
            ' requires a SerieId.
            If typeVentilation = "L_GI" Then
                unitString = UNIT_PERCENT
            ElseIf serieId = ADT_SERIES_ID AndAlso serviceResult.Code.GetOriginalOrderCode(Of IOrderCode)().GetOptionByReference("01", "04").CurrentSignature.SignaturKey.Equals("AG", StringComparison.InvariantCultureIgnoreCase) Then
                unitString = UNIT_PERCENT
            ElseIf (New Integer() {LVS_SERIES_ID, Z_LVS_SERIES_ID}).Contains(serieId.Value) Then
                unitString = UNIT_MILLIMETER
            Else
                unitString = UNIT_DEGREE
            End If

            For Each setting As KeyValuePair(Of Guid, ServiceResultSetting) In serviceResult.VentilationData.Settings
                Dim xsetting As New XElement("setting", New XAttribute("name", setting.Value.Name))
                xsetting.Add(New XAttribute("unit", unitString))
                If setting.Value.Value IsNot Nothing Then
                    ' In percent, a stored value of 0 is written as 100; in any other unit the
                    ' value is written as it is, and a setting without a value gets no value
                    ' attribute.
                    If unitString.Equals(UNIT_PERCENT, StringComparison.InvariantCultureIgnoreCase) AndAlso setting.Value.Value = 0 Then
                        xsetting.Add(New XAttribute("value", 100.ToString()))
                    Else
                        xsetting.Add(New XAttribute("value", setting.Value.Value.ToString()))
                    End If
                End If

                ' The pressure curve is written only when it has one Y value per operating point,
                ' eleven from SetOperatingPoints, so X and Y stay aligned.
                If setting.Value.PressureDiffCurveY IsNot Nothing AndAlso
                    setting.Value.PressureDiffCurveY.Count = serviceResult.VentilationData.OperatingRange.Count Then

                    xsetting.Add(New XElement("pressureDiffCurveX", pressureDiffCurveX))
                    xsetting.Add(New XElement("pressureDiffCurveY", String.Join(";", setting.Value.PressureDiffCurveY)))
                End If

                ' When the only key is WithoutSpectrum, a single untagged total curve is written;
                ' otherwise one curve per frequency band is written and WithoutSpectrum is
                ' skipped. SetOperatingPoints creates only the eight band keys, so its results
                ' take the per-band branch.
                If setting.Value.SoundLevelCurveY IsNot Nothing Then
                    xsetting.Add(New XElement("soundLevelCurveX", pressureDiffCurveX))
                    'Gesamtwerte
                    If Not setting.Value.SoundLevelCurveY.Keys.Any(Function(k) k <> AcousticType.WithoutSpectrum) Then
                        xsetting.Add(New XElement("soundLevelCurveY", String.Join(";", setting.Value.SoundLevelCurveY(AcousticType.WithoutSpectrum))))
                    Else
                        For Each spectrum In setting.Value.SoundLevelCurveY
                            If spectrum.Key = AcousticType.WithoutSpectrum Then
                                Continue For
                            End If
                            xsetting.Add(New XElement("soundLevelCurveY",
                                                      New XAttribute("frequencyHz", AcousticTypeHelper.GetAttributeName(spectrum.Key)),
                                                      String.Join(";", spectrum.Value)))
                        Next
                    End If
                End If

                ' Attenuation is written per frequency band only, with WithoutSpectrum skipped,
                ' and shares the operating range as X values.
                If setting.Value.AttenuationCurveY IsNot Nothing Then
                    xsetting.Add(New XElement("attenuationCurveX", pressureDiffCurveX))
                    For Each spectrum In setting.Value.AttenuationCurveY
                        If spectrum.Key = AcousticType.WithoutSpectrum Then
                            Continue For
                        End If
                        xsetting.Add(New XElement("attenuationCurveY",
                                                  New XAttribute("frequencyHz", AcousticTypeHelper.GetAttributeName(spectrum.Key)),
                                                  String.Join(";", spectrum.Value)))
                    Next
                End If
                xVentData.Add(xsetting)
            Next
        End If

        Dim xVentInstanceData As XElement = Nothing
        ' The first record with Type 115, which GetAttributes gives to pressure, pressure minimum
        ' and pressure maximum properties, supplies the airflow element with its unit and value;
        ' without such a record, no instance element is written.
        Dim airFlowAttribute As Attribute = attributes.FirstOrDefault(Function(a As Attribute) a.Type = 115)
        If airFlowAttribute IsNot Nothing Then
            xVentInstanceData = New XElement("ventilationInstanceData")
            xVentInstanceData.Add(New XElement("airflow", New XAttribute("unit", airFlowAttribute.Unit), airFlowAttribute.Value))
        End If

        ' Generate Xml-Element for each Instance
        Dim elementList As New List(Of XElement)
        elementList.Add(New XElement("manufacturer", "FENTARIO SE"))
        elementList.Add(New XElement("ordercode", serviceResult.DisplayOrdercode))
        elementList.Add(New XElement("internalSeries", serviceResult.InternalSeries))
        elementList.Add(New XElement("displaySeries", serviceResult.DisplaySeries))
        elementList.Add(New XElement("typeHeating", String.Empty))
        elementList.Add(New XElement("typePotableWater", String.Empty))
        elementList.Add(New XElement("typeWasteWater", String.Empty))
        elementList.Add(New XElement("typeVentilation", typeVentilation))
        elementList.Add(New XElement("typeGas", String.Empty))
        elementList.Add(xAttribs)
        elementList.Add(xVentData)
        elementList.Add(xVentInstanceData)
        ' The specification text is written as stored, without translation.
        elementList.Add(New XElement("longDescription", New XCData(serviceResult.SpecificationText)))
        elementList.Add(New XElement("shortDescription", serviceResult.PositionTitle))
        elementList.Add(New XElement("targetSubDir", Regex.Replace(serviceResult.ProjectPath, "[\/:*?""<>|]", "")))
        elementList.Add(New XElement("imageFile", String.Format("docs\{0}.png", Regex.Replace(serviceResult.Code.Serie, "[/\\:*?,<>}|]", "_"))))
        If Not serviceResult.State = ServiceResultState.MissingGeomData Then
            elementList.Add(New XElement("cadGeometry", New XCData(String.Join(Environment.NewLine, serviceResult.VDIGeoData))))
            elementList.Add(New XElement("geoIndex", 0))
        End If

        Dim xProduct As New XElement("product")
        xProduct.Add(elementList)
        Return xProduct
    End Function

#End Region


#Region "Create ServiceResult - Subroutines"

    ''' <summary>
    ''' Copies the product's technical properties into data-contract properties, mapping both enums
    ''' by member name rather than number. The volume flow adaption is applied around the loop, as
    ''' in CreateServiceResultDataNew. Errors are logged, not thrown, and properties added before an
    ''' error remain in the result; data of Nothing leaves the result unchanged.
    ''' </summary>
    Public Shared Sub SetTechnicalPropertiesFor(data As IProductData, ByRef result As IServiceResult)

        If data IsNot Nothing Then
            Try
                Dim genericProduct = TryCast(data, GenericProductDataBase)
                Dim isVolumeFlowPropertyAdapted As Boolean = False
                Dim volumeFlowTechnicalProperty As ITechnicalProperty = Nothing
                If genericProduct IsNot Nothing Then
                    isVolumeFlowPropertyAdapted = GenericProductDataBase.AdaptVolumeFlowTechnicalPropertyValue(genericProduct.Business, volumeFlowTechnicalProperty)
                End If
                For Each tp In data.GetTechnicalProperties
                    ' Enum.Parse on the source member's name requires the target enum to have a
                    ' member of the same name. A member called Pressure maps to the target's
                    ' Pressure even when the numbers differ, and a missing name throws
                    ' ArgumentException.
                    Dim type As TechnicalPropertyType = CInt(System.Enum.Parse(GetType(TechnicalPropertyType), tp.Type.ToString()))
                    Dim typeDiscriminator As TechnicalPropertyTypeDiscriminator = CInt(System.Enum.Parse(GetType(TechnicalPropertyTypeDiscriminator), tp.TypeDiscriminator.ToString()))
                    result.TechnicalProperties.Add(New TechnicalProperty With {.Type = type, .DisplayName = tp.Name, .Val = tp.Val, .Unit = tp.Unit, .TypeDiscriminator = typeDiscriminator})
                Next
                GenericProductDataBase.ResetVolumeFlowTechnicalPropertyValue(isVolumeFlowPropertyAdapted, volumeFlowTechnicalProperty)
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds ERP pricing info with empty Bundles and Cost lists and sets Main only when the
    ''' generic parser accepts the request. The business product is wrapped in a new
    ''' GenericProductDataBase to get an order code, and the parser input gets the country's market
    ''' area. data must implement IBusinessAbstractData; exceptions are not caught here but by the
    ''' callers, which then skip prices.
    ''' </summary>
    Public Shared Sub GetErpPricingInfo(data As IProductData, ByRef result As IServiceResult, country As String)
        ' ERP PricingInfo / Ersatzreason-Codetranslation
        Dim ErpPriceInfo As New ErpPricingInfo()
        ErpPriceInfo.Bundles = New List(Of GenericArticleVariant)
        ErpPriceInfo.Cost = New List(Of StandardArticle)
        Dim businessProduct As IProduct = CType(data, IBusinessAbstractData).Business
        Dim genericProduct As New GenericProductDataBase(businessProduct)
        Dim input = New ParserInput(genericProduct.OrderCode)
        input.MarketArea = GetMarketAresForCountry(country)
        If ParserGeneric.EvaluateRequest(input) Then
            ErpPriceInfo.Main = New GenericArticleVariant With {.GenericArticle = ParserGeneric.GenerateArticle(input), .Attributes = ParserGeneric.Parse(input)}
        End If

        result.ErpPricingInfo = ErpPriceInfo
    End Sub

    ''' <summary>
    ''' Looks the country up in the country-code repository; any failure, including a missing entry,
    ''' is logged, and an empty market area is returned instead of an exception.
    ''' </summary>
    Private Shared Function GetMarketAresForCountry(country As String) As String
        Try
            Return ServiceLocator.Current.GetInstance(Of ILaendercodesRepository)().GetByKey(country).Marketarea4Country

        Catch ex As Exception
            Log.Error($"Error while getting market area for {country}\n" &
                      $" Error: {ex.Message}")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Serialises the main article and its attributes as "article|key=value|...". For article A1
    ''' with attributes W=600 and H=300, the builder holds "A1|W=600|H=300|" and the final pipe is
    ''' removed. Without attributes only the article remains; without pricing info or a main
    ''' variant, the result is empty.
    ''' </summary>
    Public Shared Function GetStringFromPricingInfo(erpPriceInfo As ErpPricingInfo) As String
        If erpPriceInfo Is Nothing OrElse
           erpPriceInfo.Main Is Nothing Then
            Return String.Empty
        End If

        Dim article As String = erpPriceInfo.Main.GenericArticle
        Dim specAttributes As Dictionary(Of String, String) = erpPriceInfo.Main.Attributes

        Dim stringBuilder As New StringBuilder()
        stringBuilder.Append(article).Append("|")

        For Each keyValuePair As KeyValuePair(Of String, String) In specAttributes
            stringBuilder.Append(String.Format("{0}={1}|", keyValuePair.Key, keyValuePair.Value))
        Next
        stringBuilder.Remove(stringBuilder.Length - 1, 1)

        Return stringBuilder.ToString()
    End Function


    ''' <summary>
    ''' Serialises the series alias and the signature key of each option of each listed part, in
    ''' part and option order, for the ocState attribute. The code must have an original order code
    ''' of type IOrderCode.
    ''' </summary>
    Public Shared Function GetStringOCState(code As ICode) As String
        Dim orderCode = code.GetOriginalOrderCode(Of IOrderCode)()
        Dim serie = orderCode.SerieAlias
        Dim stringBuilder As New StringBuilder()
        stringBuilder.Append(serie).Append("|")
        ' Only parts in the Default or Visible state are listed. Example: alias "X" with part
        ' "01", option "03" set to "SE" gives "X|01_03=SE".
        Dim orderCodeParts As List(Of IOrderCodePart) = orderCode.GetParts(New AccessState() {AccessState.Default,
                                                                                              AccessState.Visible})
        For Each orderCodePart As IOrderCodePart In orderCodeParts
            Dim keyPart As String = orderCodePart.Key
            Dim orderCodeOptions As List(Of IOrderCodeOption) = orderCodePart.GetOptions()
            For Each orderCodeOption As IOrderCodeOption In orderCodeOptions
                Dim keyOption As String = orderCodeOption.Key

                Dim signaturKey As String = orderCodeOption.CurrentSignature.SignaturKey

                stringBuilder.Append(String.Format("{0}_{1}={2}|", keyPart, keyOption, signaturKey))
            Next
        Next
        ' Removes the trailing separator; with no listed parts this is the pipe after the alias,
        ' leaving the alias alone.
        stringBuilder.Remove(stringBuilder.Length - 1, 1)

        Return stringBuilder.ToString()
    End Function

    ''' <summary>
    ''' Looks up the legacy series row whose Serie equals the series name; without a match, PimWebId
    ''' is set to Nothing.
    ''' </summary>
    Public Shared Sub SetPimWebId(serie As String, ByRef result As IServiceResult)
        Dim serieLegacy As SerieLegacy = ServiceLocator.Current.GetInstance(Of ISerieRepository)().Where(New EqualCondition(SerieLegacy.Column.Serie, serie)).SingleOrDefault()
        result.PimWebId = If(serieLegacy Is Nothing, Nothing, serieLegacy.PimWebId)
    End Sub

    ''' <summary>
    ''' Only an Ok outcome from CreateVdiGeoAsArray stores geometry, and only the lite path produces
    ''' that outcome. The full generator path reports NotChecked or MissingGeomData without lines,
    ''' and that state is copied as is. data of Nothing leaves the result unchanged.
    ''' </summary>
    Public Shared Sub SetVDIFor(data As IProductData, ByRef result As IServiceResult)
        ' VDIGeoData
        If data IsNot Nothing Then
            Try
                Dim serviceResultState As ServiceResultState
                Dim rawVdiLines As String() = CreateVdiGeoAsArray(data, serviceResultState)
                If serviceResultState = ServiceResultState.Ok Then
                    ' If FixGeo fails it returns Nothing, the List constructor then throws, and
                    ' the catch below sets UnknownError.
                    Dim lines As String() = FixGeo(rawVdiLines)
                    result.VDIGeoData = New List(Of String)(lines)
                    result.State = ServiceResultState.Ok
                Else
                    result.State = serviceResultState
                End If
            Catch ex As Exception
                Log.Error(ex)
                result.State = ServiceResultState.UnknownError
            End Try
        End If
    End Sub

    ''' <summary>
    ''' True only for new-style order codes that have a lite rule for their order-code ID and for
    ''' which lite geometry exists; an IsNewOrderCode of Nothing counts as False.
    ''' </summary>
    Private Shared Function CheckIfVdiLight(productData As IProductData) As Boolean
        If productData.Code.IsNewOrderCode AndAlso VdiLiteGenerator.HasVdiLiteRule(productData.Code.GetOriginalOrderCode(Of IOrderCode)().OrdercodeID) AndAlso VDILite_Vars.HasVDIGeo(productData.Code.GetOriginalOrderCode(Of IOrderCode)()) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the geometry lines and reports the outcome through resultState. Lite geometry gives
    ''' Ok with lines. The full generator gives NotChecked if it produced geometry and
    ''' MissingGeomData if not, returning Nothing in both cases. An exception gives UnknownError and
    ''' Nothing.
    ''' </summary>
    Public Shared Function CreateVdiGeoAsArray(productData As IProductData, ByRef resultState As ServiceResultState) As String()
        Dim vdi_Geo As String() = Nothing

        Dim vdiGeo As VDI_Geometrie
        Try
            If CheckIfVdiLight(productData) Then
                vdiGeo = VdiLiteGenerator.CreateVdiLiteGeo(productData, False)
                resultState = ServiceResultState.Ok
            Else
                vdiGeo = VdiGenerator.CreateVdiGeo(productData, False)
                If vdiGeo IsNot Nothing Then
                    resultState = ServiceResultState.NotChecked
                Else
                    resultState = ServiceResultState.MissingGeomData
                End If
                Return vdi_Geo
            End If

            vdi_Geo = vdiGeo.Geo.ToArray()

        Catch ex As Exception
            Log.Error(ex)
            resultState = ServiceResultState.UnknownError
        End Try

        Return vdi_Geo
    End Function

    ''' <summary>
    ''' Runs the lines through VdiGenerator.FixGeo; on failure the error is logged and Nothing is
    ''' returned, which SetVDIFor turns into UnknownError.
    ''' </summary>
    Public Shared Function FixGeo(lines As String()) As String()
        Dim fixed As String() = Nothing
        Try
            fixed = VdiGenerator.FixGeo(lines.ToList()).ToArray()

        Catch ex As Exception
            Log.Error(ex)
        End Try
        Return fixed
    End Function

    ''' <summary>
    ''' Resolves the specification text service registered under the product's plug-in name and
    ''' gives it the translating service before any text is produced. The GAEB text is built from
    ''' the final specification text, so a translated override also reaches SpecificationTextGaeb.
    ''' Errors are logged, and fields set before an error keep their values.
    ''' </summary>
    Public Shared Sub SetTextsFor(data As IProductData, ByRef result As IServiceResult, translatingService As ITranslatingService, Optional translatedSpecificationText As String = Nothing)
        If data Is Nothing Then
            Exit Sub
        End If
        Try
            Dim specificationTextService As ISpecificationTextService = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(data.PlugInName)
            specificationTextService.TranslationService = translatingService
            result.InfoText = specificationTextService.GetInfoTextBySerie(data.Code.Serie)
            If String.IsNullOrEmpty(translatedSpecificationText) Then
                result.SpecificationText = specificationTextService.GetSpecificationText(data, False)
            Else
                result.SpecificationText = translatedSpecificationText
            End If

            result.SpecificationTextGaeb = specificationTextService.CreateGaebAll(result.SpecificationText, Nothing, Nothing)

            ' A text-rule service combined with the HTML setting gets an empty preliminary text;
            ' otherwise the product's own preliminary text is used when it has one.
            If TypeOf specificationTextService Is ISpecificationTextServiceTextRule AndAlso SettingsTransporter.GetUseHtmlForSpecificationTexts() Then
                result.PreliminaryText = String.Empty
            Else
                If data.HasPreliminaryText Then
                    result.PreliminaryText = data.PreliminaryText
                Else
                    result.PreliminaryText = String.Empty
                End If
            End If

        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills VentilationData for the operating points using a clone of the business product. It
    ''' reads units from known properties, builds an eleven-point airflow range and turns each
    ''' recognised acoustic property set into a setting. Then, for each airflow, it sets the clone's
    ''' airflow property and reads pressure, sound and attenuation values. Any exception, such as a
    ''' missing airflow property, an unsupported air direction or a set without exactly one "63"
    ''' property, leaves VentilationData Nothing.
    ''' </summary>
    Public Shared Sub SetOperatingPoints(data As IProductData, ByRef result As IServiceResult, translatingService As ITranslatingService)

        Const DIFF As String = "Δ"

        If data Is Nothing Then
            Exit Sub
        End If

        If Not TypeOf data Is IBusinessAbstractData Then
            Exit Sub
        End If

        Try
            Dim venDataOriginalProduct As IProduct = CType(data, IBusinessAbstractData).Business

            ' The clone is the object whose airflow Value is overwritten in the final loop; units
            ' and properties are read from the clone, and the air direction from the original.
            Dim venDataProduct As IProduct = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetClonedProduct(venDataOriginalProduct)

            Dim airType As AirType = AirDirectionHelper.GetAirDirection(venDataOriginalProduct)
            result.VentilationData = New ServiceResultVentilationData With {.AirType = airType}

            ' Airflow
            Dim itp As ITechnicalProperty = Nothing
            Dim airFlowId As Guid

            ' For these series the airflow property depends on the air direction; any other
            ' direction throws, and the catch clears VentilationData.
            If IsSlotDiffuserWithSupplyAndExtractAir.Contains(data.Code.SerieId) Then
                Select Case airType
                    Case AirType.SupplyAir
                        airFlowId = Guid.Parse("b1e7ae8e-67af-4f9e-b4b1-4d35ae68c71b") 'Zuluft
                    Case AirType.ExhaustAir
                        airFlowId = Guid.Parse("d9fbfef0-ee8e-4f50-94c0-19dcbcb1e9b1") 'Abluft
                    Case Else
                        Throw New InvalidOperationException(String.Format("Unsupported air type : {0}", airType))
                End Select
            Else
                airFlowId = Guid.Parse("ba195867-7ccc-4932-0002-000000000001")
            End If

            ' Units are taken only from computed or custom-input properties; otherwise UnitAirflow
            ' is not set here.
            If venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(airFlowId, itp) Then
                If itp.Mode = TechnicalPropertyMode.Computed OrElse itp.Mode = TechnicalPropertyMode.CustomInput Then
                    result.VentilationData.UnitAirflow = EnumHelper.GetEUnit(itp.DisplayUnit)
                End If
            End If

            ' Differential pressure 
            ' IF SERIE is LPZ-FM related to serie-id then the differential pressure id = 665a22e2-5487-41cd-bea1-02b6f2b65ddf
            Dim itpDifferentialPressure As ITechnicalProperty = Nothing

            ' The three IDs are tried in order, and the first one found wins. The found property
            ' also serves later as the pressure source for sets that have no property named with
            ' Δ.
            If (venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"), itpDifferentialPressure)) OrElse
                (venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"), itpDifferentialPressure)) OrElse
            (venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("665a22e2-5487-41cd-bea1-02b6f2b65ddf"), itpDifferentialPressure)) Then
                If itpDifferentialPressure.Mode = TechnicalPropertyMode.Computed OrElse itpDifferentialPressure.Mode = TechnicalPropertyMode.CustomInput Then
                    result.VentilationData.UnitPressureDiff = EnumHelper.GetEUnit(itpDifferentialPressure.DisplayUnit)
                End If
            End If

            ' Soundpresure
            Dim itpSoundPressure As ITechnicalProperty = Nothing

            ' Two known IDs are tried first; if both are missing, the first property shown in
            ' dB(A) supplies the sound unit.
            If venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-2002-000000015938"), itpSoundPressure) OrElse
               venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("0fcf5914-820c-4bc9-a2f9-e86766919095"), itpSoundPressure) Then

                result.VentilationData.UnitSoundLevel = EnumHelper.GetEUnit(itpSoundPressure.DisplayUnit)
            Else
                itpSoundPressure = venDataProduct.TechnicalPropertiesByIdDict.Values.FirstOrDefault(Function(tp) tp.DisplayUnit = "dB(A)")
                If itpSoundPressure IsNot Nothing Then
                    result.VentilationData.UnitSoundLevel = EnumHelper.GetEUnit(itpSoundPressure.DisplayUnit)
                End If
            End If

            Dim effectiveArea As ITechnicalProperty = Nothing

            If venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-7777-000000000001"), effectiveArea) Then
                result.VentilationData.UnitEffectiveArea = EnumHelper.GetEUnit(effectiveArea.DisplayUnit)
                result.VentilationData.EffectiveArea = effectiveArea.Value
            End If

            ' Airflow
            ' get the steps of value from the airflow data
            ' d = Operating range max - Operating range min
            Dim stepSize As Double = System.Math.Round((itp.ValueMax - itp.ValueMin) / 10, 0)

            ' The step is a tenth of the span, rounded to a whole number with Math.Round's default
            ' to-even rule: min 50 and max 500 give step 45 and points 50, 95, ..., 455, 500. The
            ' last point is always the maximum, so min 10 and max 47 give step 4 and a range
            ' ending 46, 47. If no airflow property was found, itp is Nothing and the handler
            ' clears VentilationData.
            result.VentilationData.OperatingRange = New List(Of Integer)
            result.VentilationData.OperatingRange.Add(CInt(itp.ValueMin))
            For I As Integer = 1 To 9
                result.VentilationData.OperatingRange.Add(CInt(itp.ValueMin + (I * stepSize)))
            Next
            result.VentilationData.OperatingRange.Add(CInt(itp.ValueMax))

            ' Data for each OperatingPoint 
            ' Possible settings
            result.VentilationData.Settings = New Dictionary(Of Guid, ServiceResultSetting)

            ' Collects, in iteration order, the sets that received a setting; only these are
            ' sampled in the airflow loop.
            Dim TechnicalPropertySets As New List(Of ITechnicalPropertySet)
            Dim outputAcousticId As Guid = Guid.Parse("99d7d709-2c82-4b31-b48b-f5fee61f3c54")
            ' This set supplies the attenuation values for every setting; its own Case below sets
            ' addDiffToRV False, so it never becomes a setting itself.
            Dim tpsOutputAcoustic As ITechnicalPropertySet = venDataProduct.TechnicalPropertySetsOutputAcoustic.FirstOrDefault(Function(tps As ITechnicalPropertySet) tps.Id = outputAcousticId)

            ' Sets whose values are all NaN, or only NaN and exit or width calculations, get no
            ' setting.
            For Each tps As ITechnicalPropertySet In venDataProduct.TechnicalPropertySetsOutputAcoustic
                ' Airflowrates only if not all values of NaN
                If Not tps.Properties.All(Function(p) Double.IsNaN(p.Value)) AndAlso
                    Not tps.Properties.All(Function(p) Double.IsNaN(p.Value) OrElse p.Mode = TechnicalPropertyMode.CalculatedExit OrElse p.Mode = TechnicalPropertyMode.CalculatedWidth) Then

                    'find matching diff value
                    Dim addDiffToRV As Boolean = False
                    Dim diffPropertySet As ITechnicalProperty = Nothing
                    Dim type As TechnicalPropertyTypeDiscriminator
                    ' The lower-cased set ID decides whether the set becomes a setting and which
                    ' discriminator AddUnitAndValueIfApplicable turns into its unit and value. IDs
                    ' not listed, like the empty tolerated case, keep addDiffToRV False and are
                    ' ignored.
                    Select Case tps.Id.ToString.ToLowerInvariant
                        Case "2863aa47-f895-4c9c-9c97-c6ff581657ff"
                            'alternativArustromung_i
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                            ' This changes the shared range, so an airflow minimum of 0 becomes 1
                            ' for every setting, for airflowMinMax and for the sampling loop.
                            If result.VentilationData.OperatingRange(0) = 0 Then
                                result.VentilationData.OperatingRange(0) = 1
                            End If
                        Case "4a605b9a-5d47-4e23-bbb4-fc35a13ea36b", "a3388cd9-0a5b-40f1-bdda-fc124ec58933" _
                            , "20dcfe9c-8caa-42af-b26e-d4fc57790e0d", "9a7e24b2-603d-422a-830c-46ef4f4a404f" _
                            , "c2f33a32-3352-498a-afbb-a1f209b61159", "d0163f48-fddb-47fa-a053-378abbeff025"
                            '63-300
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "0e5e426e-e0f4-4634-a4c2-499c3bd6d623"
                            'TVR and TVJ
                            addDiffToRV = False
                            type = TechnicalPropertyTypeDiscriminator.DifferentialPressure
                        Case "e3ae4be5-7790-41d7-9fc7-997cf85a80f4"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureG2
                        Case "2c6b91a5-d6a3-4fbc-80e0-bd5c43058859"
                            'TE3
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL3
                        Case "4f1fd707-6036-473f-881a-4ac71374cc03", "b359baee-0edd-4452-9e15-7b8148e43c8f" _
                            , "495534d5-889e-46d7-b0d4-e5f4e31f4910"
                            'TSA
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL2
                        Case "ba195867-7ccc-4932-a232-000000000011"
                            'TSB-Vollluftdüse
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL2
                        Case "c11d05ee-d1f5-4fc2-90e0-eb722f769ac4"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureG1
                        Case "8abaa201-f31c-4e14-b624-7c7d265b88d1"
                            'VDW-Wand and VDD-Decke
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL7
                        Case "565ad2fb-e0fe-4968-9797-29ec214e03af", "ba195867-7ccc-4932-a232-000000000012" _
                            , "0c1c6180-f063-418e-8438-705946c140ff", "b7d2b5b5-f993-4bf7-8a45-00fa4f87df04"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.ZetaValue
                        Case "ba195867-7ccc-4932-a232-000000000010"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "d85d7435-34be-4303-8403-ad3695a88540"
                            'tup
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "f188ebb1-2ca3-4c95-8321-b63c8aa9deb0"
                            'TER and TEK
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.ZetaValue
                        Case "cd26fb9a-5261-4338-b20f-9df7f5e97d28"
                            'Silent types
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "0e91081c-4615-4951-aa0c-0d2832e2e160"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "1c54c8be-6dd8-4af6-a6cd-cdbfccf651a6"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "690cd248-bd91-4291-8993-d43a79f42fad"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL1
                        Case "522ac97c-d7dc-44ae-b9bd-b46e6c3fd0a6"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL6
                        Case "bc11e60c-aad1-4f1a-a413-c774119bdd0c"
                            'Fünfkanalklappe ohne Drossel
                            addDiffToRV = False
                            type = TechnicalPropertyTypeDiscriminator.DifferentialPressure
                        Case "99d7d709-2c82-4b31-b48b-f5fee61f3c54"
                            'Zusatzeinbauten
                            addDiffToRV = False
                            type = TechnicalPropertyTypeDiscriminator.PressureL5
                        Case "0eda5750-f3c8-4338-9583-2015c462d67c"
                            'Tolerated for export
                        Case "fe8fc525-d925-4263-9c66-fb001a17e5cc"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL8
                            ' These three cases also look up a separate property whose value
                            ' AddUnitAndValueIfApplicable uses as the setting value; when it is
                            ' absent, diffPropertySet stays Nothing and Nothing is passed on.
                            venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("5e3108dc-2370-4bf4-b70a-2f25adcd992a"), diffPropertySet)
                        Case "edf6ba5d-b242-475d-83a1-6fdddb82e4b4"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL9
                            venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("334331ae-7099-4f13-a42b-faba5856ba6b"), diffPropertySet)
                        Case "cb05e887-73eb-4029-ab79-327302d8b34d"
                            addDiffToRV = True
                            type = TechnicalPropertyTypeDiscriminator.PressureL10
                            venDataProduct.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("2a989551-1e7e-4837-b671-a061dfa94c0c"), diffPropertySet)
                    End Select
                    If addDiffToRV Then

                        TechnicalPropertySets.Add(tps)

                        ' The setting name is the translated set name with ", sound power level"
                        ' removed. Sound curves start empty for the eight bands and are filled per
                        ' airflow below.
                        Dim t As New ServiceResultSetting With {
                            .Name = translatingService.Translate(tps.Name.Replace(", sound power level", "")),
                            .PressureDiffCurveY = New List(Of Double),
                            .SoundLevelCurveY = New Dictionary(Of AcousticType, List(Of Double)) From
                            {
                                {AcousticType.L63, New List(Of Double)},
                                {AcousticType.L125, New List(Of Double)},
                                {AcousticType.L250, New List(Of Double)},
                                {AcousticType.L500, New List(Of Double)},
                                {AcousticType.L1000, New List(Of Double)},
                                {AcousticType.L2000, New List(Of Double)},
                                {AcousticType.L4000, New List(Of Double)},
                                {AcousticType.L8000, New List(Of Double)}
                            }
                        }
                        ' Attenuation curves exist only when the output set is present with
                        ' properties, the same condition under which the airflow loop finds its
                        ' "63" property.
                        If tpsOutputAcoustic IsNot Nothing AndAlso tpsOutputAcoustic.Properties.Count > 0 Then
                            t.AttenuationCurveY = New Dictionary(Of AcousticType, List(Of Double)) From
                            {
                                {AcousticType.L63, New List(Of Double)},
                                {AcousticType.L125, New List(Of Double)},
                                {AcousticType.L250, New List(Of Double)},
                                {AcousticType.L500, New List(Of Double)},
                                {AcousticType.L1000, New List(Of Double)},
                                {AcousticType.L2000, New List(Of Double)},
                                {AcousticType.L4000, New List(Of Double)},
                                {AcousticType.L8000, New List(Of Double)}
                            }
                        End If
                        AddUnitAndValueIfApplicable(type, t, diffPropertySet?.Value)
                        ' Settings are keyed by set ID, which is how the airflow loop finds the
                        ' setting for each collected set.
                        result.VentilationData.Settings.Add(tps.Id, t)
                    End If
                End If
            Next

            ' Acousdata
            For Each airflow As Integer In result.VentilationData.OperatingRange
                ' The airflow is written into the clone's property first; the pressure and
                ' acoustic values below are read after it, giving one value per curve per airflow
                ' point.
                itp.Value = CDbl(airflow)

                ' The output acoustic set never reaches this list, and all-NaN sets are skipped
                ' here as well.
                For Each tps As ITechnicalPropertySet In TechnicalPropertySets
                    'No fields with no value or DifferentialPropertySet
                    If Not tps.Properties.All(Function(p) Double.IsNaN(p.Value)) AndAlso tps.Id <> outputAcousticId Then
                        Dim settData As ServiceResultSetting = Nothing
                        If result.VentilationData.Settings.TryGetValue(tps.Id, settData) Then

                            ' Pressure difference
                            Dim tp As ITechnicalProperty = tps.Properties.FirstOrDefault(Function(p) p.Name.Contains(DIFF))
                            ' Pressure comes from the set's first property whose name contains Δ,
                            ' or else from the product-level differential pressure found earlier,
                            ' rounded to the property's precision: 23.456 with precision 1 gives
                            ' 23.5.
                            If tp Is Nothing Then
                                tp = itpDifferentialPressure
                            End If

                            If tp IsNot Nothing Then
                                settData.PressureDiffCurveY.Add(System.Math.Round(tp.Value, tp.Precision))
                            End If

                            ' Sound level
                            Dim offset As Integer = tps.Properties.IndexOf(tps.Properties.Single(Function(p) p.Name.Contains("63")))
                            ' Exactly one property name may contain "63", otherwise Single throws.
                            ' That property and the next seven are the eight bands, stored under
                            ' AcousticType values 1 to 8, which must be the band keys created
                            ' above.
                            For i As Integer = 0 To 7
                                settData.SoundLevelCurveY(CType(i + 1, AcousticType)).Add(System.Math.Round(tps.Properties(offset + i).Value, tps.Properties(offset + i).Precision))
                            Next
                        End If

                        ' Attenuation
                        If tpsOutputAcoustic IsNot Nothing Then
                            ' The same output set is read for every setting, so all settings get
                            ' the same attenuation values at a given airflow; with FirstOrDefault,
                            ' a missing "63" property simply skips attenuation.
                            Dim offsetAttenuation = tpsOutputAcoustic.Properties.FirstOrDefault(Function(p) p.Name.Contains("63"))
                            If offsetAttenuation IsNot Nothing Then
                                Dim offsetCurve As Integer = tpsOutputAcoustic.Properties.IndexOf(offsetAttenuation)
                                For i As Integer = 0 To 7
                                    settData.AttenuationCurveY(CType(i + 1, AcousticType)).Add(System.Math.Round(tpsOutputAcoustic.Properties(offsetCurve + i).Value, tpsOutputAcoustic.Properties(offsetCurve + i).Precision))
                                Next
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            Log.Error(ex)
            ' Partial ventilation data is discarded on any failure, so the XML gets no
            ' ventilationData element for this result.
            result.VentilationData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Gives a setting a fixed unit and value by discriminator: ZetaValue gets 90 without a unit,
    ''' PressureL2 45 degrees, PressureL1 and PressureL4 0, PressureL3 25 percent, PressureG1 50
    ''' percent and PressureG3 100. PressureL8 to L10 get the passed property value as an integer
    ''' unless it is NaN. Other discriminators leave the setting untouched.
    ''' </summary>
    Private Shared Sub AddUnitAndValueIfApplicable(typeDiscriminator As TechnicalPropertyTypeDiscriminator, ByRef setting As ServiceResultSetting, value As Double?)
        Select Case typeDiscriminator

            Case TechnicalPropertyTypeDiscriminator.ZetaValue
                'Bei Zetawert kein Unit angeben
                setting.Value = 90
            Case TechnicalPropertyTypeDiscriminator.PressureL8,
                 TechnicalPropertyTypeDiscriminator.PressureL9,
                 TechnicalPropertyTypeDiscriminator.PressureL10
                ' CInt rounds halves to even, so a property value of 12.5 gives 12 and 13.5 gives
                ' 14.
                If Not Double.IsNaN(value) Then
                    setting.Value = CInt(value)
                End If

            Case TechnicalPropertyTypeDiscriminator.PressureL2
                setting.Unit = UNIT_DEGREE
                setting.Value = 45

            Case TechnicalPropertyTypeDiscriminator.PressureL1,
                 TechnicalPropertyTypeDiscriminator.PressureL4
                setting.Value = 0

            Case TechnicalPropertyTypeDiscriminator.PressureL3
                setting.Unit = UNIT_PERCENT
                setting.Value = 25

            Case TechnicalPropertyTypeDiscriminator.PressureG1
                setting.Unit = UNIT_PERCENT
                setting.Value = 50

            Case TechnicalPropertyTypeDiscriminator.PressureG3
                setting.Value = 100
        End Select
    End Sub

#End Region

#Region "Helper"

    ''' <summary>
    ''' NLog logger named after the full type name, used by the methods here for errors that are
    ''' logged and swallowed.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(CysadexServiceHelperNet).FullName)
    Private Shared ReadOnly LogType As String = "CysadexServiceHelperNet"

    ' Kanalsysteme dürfen nicht exportiert werden werden
    Public Shared Function GetInternalName(series As String) As String
        ' Reads the current country's market area from the settings and takes the valid products
        ' for it. Entries without a series, or whose plug-in name contains "access" in any case,
        ' are dropped, and the name of the first entry with exactly this series is returned. No
        ' match leaves FirstOrDefault at Nothing, and reading Name then throws.
        Dim GetServicephelperTypVentilationItem_lan As String = SettingsTransporter.GetCountry().Marketarea4Country
        Dim newexportall_series_Revit_lst = ServiceLocator.Current.GetInstance(Of INodeDescriptionByMarketAreaRepository)().GetValidProducts(GetServicephelperTypVentilationItem_lan)

        Return newexportall_series_Revit_lst.Where(Function(p) Not String.IsNullOrEmpty(p.Serie) AndAlso Not p.PlugInName.ToLower().Contains("access")).FirstOrDefault(Function(v) v.Serie = series).Name
    End Function

    ''' <summary>
    ''' Maps a product group and series alias to a ventilation type code, used as typeVentilation
    ''' and, for L_GI, as the trigger for percent setting units. New-style order codes are wrapped
    ''' in an OrdercodeAdapter to get the same base interface. Any combination left without a code
    ''' ends in NotSupportedException.
    ''' </summary>
    Public Shared Function GetTypeVentilation(code As ICode) As String
        Dim result As String = String.Empty

        Dim orderCode As IOrdercodeBase

        ' An IsNewOrderCode of Nothing counts as False and takes the old order-code path.
        If code.IsNewOrderCode.GetValueOrDefault Then
            orderCode = New Tools.OrderCode.OrdercodeAdapter(code.GetOriginalOrderCode(Of IOrderCode)())
        Else
            orderCode = code.GetOriginalOrderCode(Of IOrdercodeBase)()
        End If

        ' The alias drops "-2014" wherever it occurs, so "WD-2014" becomes "WD"; the table for
        ' NONE below still uses the untrimmed series.
        Dim alias_ As String = code.Serie.Replace("-2014", "")
        Select Case orderCode.ProductType
            Case eProductGroupType.DRDL 'Drall Drossel Luftdurchlass
                ' Aliases outside these lists leave the result empty, so the exception at the end
                ' is thrown.
                If alias_ = "WD" OrElse alias_ = "RA" Then
                    result = "L_DRDL"
                ElseIf alias_ = "HCF" OrElse alias_ = "PASS" OrElse alias_ = "PCD" OrElse alias_ = "W" Then
                    result = "L_DLDL"
                ElseIf alias_ = "HKS" OrElse alias_ = "SB" Then
                    result = "L_SDL"
                ElseIf alias_.StartsWith("X-GRILLE") Then
                    result = "L_GI"
                End If
            Case eProductGroupType.L_LSW, eProductGroupType.LWS 'Linien Luftdurchlass, Weitwurf 
                result = "L_LWS"
            Case eProductGroupType.DLDL, eProductGroupType.DLDL_EXT 'Drall Luftdurchlass
                result = "L_DLDL"
            Case eProductGroupType.QLDL 'Quadratischer Luftdurchlass
                result = "L_QLDL"
            Case eProductGroupType.TV 'Twisteline
                result = "L_TV"
            Case eProductGroupType.DL, eProductGroupType.DLK, eProductGroupType.DL_EXT 'Decken Luftdurchlass
                result = "L_DL"
            Case eProductGroupType.FI, eProductGroupType.FK, eProductGroupType.FR, eProductGroupType.FSK 'Feuerschutzklappen
                result = "L_FI"
            Case eProductGroupType.BSK, eProductGroupType.BSKE, eProductGroupType.BSK_EXT, eProductGroupType.BSK_K 'Brandschutzklappe
                result = "L_BSK"
            Case eProductGroupType.GR 'Gitter
                result = "L_GI"
            Case eProductGroupType.DRL 'Drall Drossel Luftdurchlass
                result = "L_DRDL"
            Case eProductGroupType.WWD 'Wanddurchlass
                result = "L_WWD"
            ' Prefixes are tested in order, so an alias beginning with T or L wins over the later
            ' checks; "VM-1" gives L_VSR, and any unmatched alias gives L_VSRK.
            Case eProductGroupType.LSK 'Luftschleier/Klimaschranktüren 
                'vorläufige Lösung für TVF Luftschleier
                If alias_.StartsWith("T") OrElse alias_.StartsWith("L") Then
                    result = "L_VSRV"
                ElseIf alias_.StartsWith("AK") Then
                    result = "L_AKL"
                ElseIf alias_.StartsWith("VFR") Then
                    result = "L_DRK"
                ElseIf alias_.StartsWith("VM") Then
                    result = "L_VSR"
                Else
                    result = "L_VSRK"
                End If
            Case eProductGroupType.JKL 'Gliederheizkörper 
                result = "L_JKL"
            Case eProductGroupType.WD 'Wanddurchlass 
                result = "L_WWD"
            Case eProductGroupType.R_SD 'Uebergangsstück (rund)
                result = "L_RSD"
            Case eProductGroupType.A_SD, eProductGroupType.B_SD 'Uebergangsstück (abgerundet)
                result = "L_KSD"
            Case eProductGroupType.SPC
                ' Order matters: "CS" gives L_RSD because the C test comes first, and an alias
                ' with neither a leading C nor a K or S throws at once.
                If alias_.StartsWith("C") Then
                    result = "L_RSD"
                ElseIf alias_.Contains("K") Then
                    result = "L_KSD"
                ElseIf alias_.Contains("S") Then
                    result = "L_KSD"
                Else
                    Throw New NotSupportedException()
                End If
            Case eProductGroupType.SD
                result = "L_SD"
            Case eProductGroupType.HA, eProductGroupType.LA 'Regelklappe 
                result = "L_SDL"
            Case eProductGroupType.LIN 'Luftdurchlass Linien 
                result = "L_DRDL"
            Case eProductGroupType.WSG 'Wandschlitzgitter
                result = "L_WSG"
            Case eProductGroupType.LEER 'Kein Produkt 
                result = "L_LEER"
            Case eProductGroupType.NONE 'Kein Produkt
                ' Keys are full upper-case series names including "-2014", looked up with the
                ' order code's series, not the trimmed alias; a series missing from the table
                ' throws KeyNotFoundException instead of NotSupportedException.
                Dim TypeItems As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
                     {"ARK-2014", "L_RSK"},
                     {"ARK2-2014", "L_ESK"},
                     {"CM-2014", "L_LEER"},
                     {"CP-2014", "L_LEER"},
                     {"EL-2014", "L_WT"},
                     {"FAM-2014", "L_LEER"},
                     {"FBA-2014", "L_FBDL"},
                     {"FBK-2014", "L_FBDL"},
                     {"FSL-B-ZAB/SEK-2014", "L_LWS"},
                     {"FSL-B-ZAB+SEK-2014", "L_LWS"},
                     {"FSL-U-ZAS-2014", "L_LWS"},
                     {"FSL-V-ZAB/SEK-2014", "L_LWS"},
                     {"FV-EU-2014", "L_BSTV"},
                     {"FVZ-K30-2014", "L_BSTV"},
                     {"KUL-2014", "L_RJK"},
                     {"NAK-2014", "L_AJK"},
                     {"SC-2014", "L_LEER"},
                     {"SCHOOLAIR-B-2014", "L_LWS"},
                     {"SCHOOLAIR-S-2014", "L_LWS"},
                     {"SCHOOLAIR-V-2014", "L_LWS"},
                     {"SCHOOLAIR-D-2014", "L_LWS"},
                     {"SPL-2014", "L_LEER"},
                     {"TAM-2014", "L_LEER"},
                     {"UL-2014", "L_RJK"},
                     {"WT-2014", "L_WT"}
                }
                result = TypeItems(orderCode.Serie.ToUpperInvariant())
            ' Only "FAM-X-2014" is mapped for the remaining groups; anything else falls through to
            ' the exception below.
            Case Else
                Select Case orderCode.Serie.ToUpperInvariant()
                    Case "FAM-X-2014"
                        result = "L_LEER"
                End Select
        End Select

        ' Any path that left the result empty ends here, and the message names both the series and
        ' the product group.
        If String.IsNullOrWhiteSpace(result) Then
            Dim productGroupName As String = System.Enum.GetName(GetType(eProductGroupType), orderCode.ProductType)
            Throw New NotSupportedException($"Series '{code.Serie}' with product group type '{productGroupName}' not yet supported!")
        End If
        Return result
    End Function
#End Region
End Class
