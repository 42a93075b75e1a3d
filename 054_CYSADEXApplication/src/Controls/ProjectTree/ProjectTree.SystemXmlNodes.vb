' Builds a project's system XML, one project tree node per call: each node becomes an XML element
' that is appended under its parent's element inside ProjectElement. GetNodes depends on class
' fields that keep their values between calls. AddToXElement holds the parent element that
' receives the new element, and IsWizard and lastClassificationItemsWizard record whether the
' current nodes sit under a wizard. Parent elements are found in ProjectElement by their Guid
' attribute, so nodes must be passed parent before child, for example in a depth-first walk from
' the project root. Classification, wizard and product nodes become ClassificationItem,
' WizardItem, and ProductElement or SubProductElement elements.
Imports System.ComponentModel
Imports CYSADEX.Application.PdfService
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Common
Imports CYSADEX.Common.Enums
Imports CYSADEX.Common.Utils
Imports CYSADEX.Common.Utils.Extensions
Imports CYSADEX.Core
Imports CYSADEX.Core.Common
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.Model.Materials
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.MyFentario.API.Desktop.Services
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Accessories.Ordercode
Imports CYSADEX.Productgroup.LabControl.Accessories.Private.Data
Imports CYSADEX.Productgroup.LabControl.Wizards
Imports CYSADEX.Productgroup.JalleDor.Wizards
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Services.OrdercodeService
Imports CYSADEX.Application.Service.v1.DataContracts
Imports ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.SpecificationText
Imports Tools
Imports Tools.Interchange
Imports System.ServiceModel
Imports CYSADEX.Application.Service.v1.ServiceContracts
Imports CYSADEX.Application.Service.v1.ServiceContracts.CYSADEXWizard
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl.Accessories.Private.Business
Imports CYSADEX.Productgroup.LabControl.Wizards.Business
Imports CYSADEX.Productgroup.LabControl.Wizards.Client
Imports CYSADEX.Productgroup.JalleDor
Imports CYSADEX.Productgroup.XAirControl.ProductData
Imports CYSADEX.Productgroup.XAirControl.WizardPageAssignment
Imports CYSADEX.Productgroup.XAirControl.Wizards.Business
Imports NLog
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Common.Shared.Configuration.Groups
Imports CYSADEX.Common.Shared.Configuration
Imports CYSADEX.Core.Services.Prices.Helper
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Variant
Imports CYSADEX.Data
Imports CYSADEX.Model.Extensions

Namespace Controls.ProjectTree
Partial Public Class ProjectTree
    Inherits UserControl
    Implements IProjectDisplay

#Region "new"

    ''' <summary>
    ''' Appends the XML for a single node and returns nothing. The caller must already have added
    ''' the node's parent to ProjectElement, because the target element is looked up by the parent's
    ''' Id. node.Parent is read without a check, so only the node itself may be Nothing.
    ''' </summary>
    Public Sub GetNodes(node As AbstractItem, translationService As ITranslatingService, nodeDescriptionRepository As INodeDescriptionRepository)

        ' A Nothing node adds nothing and leaves the shared fields unchanged.
        If node Is Nothing Then
            Return
        End If

        Dim type = ""
        Dim shortProductInfo = String.Empty
        Dim descriptionGroup = String.Empty
        Dim description = String.Empty
        ' _ProductType is a field, so it is cleared on every call. Only accessory products and
        ' generic products with a Business object fill it later; every other product writes an
        ' empty ProductType.
        _ProductType = String.Empty

        ' A node directly under the project root (parent TypeCode 1) goes straight under
        ' ProjectElement and ends any wizard context left over from earlier calls.
        If node.Parent.TypeCode = 1 Then
            AddToXElement = ProjectElement
            IsWizard = False
        End If

        ' A wizard (4) inside a classification (2) starts a wizard context. The classification is
        ' remembered so that a later sibling that is not a wizard can end the context.
        If node.TypeCode = 4 And node.Parent.TypeCode = 2 Then
            lastClassificationItemsWizard = node.Parent
            IsWizard = True
        End If

        ' The context ends at the first non-wizard child of the remembered classification. Nodes
        ' below the wizard keep IsWizard True because their parents are not that classification.
        If node.Parent.Equals(lastClassificationItemsWizard) And node.TypeCode <> 4 Then
            IsWizard = False
            lastClassificationItemsWizard = Nothing
        End If

        If node.TypeCode = 3 Then
            type = "ProductElement"
        End If

        If node.TypeCode = 5 Then
            type = "SubProductElement"
        End If

        If node.TypeCode = 5 And IsWizard = True Then
            type = "ProductElement"
        End If

        If node.TypeCode = 5 And IsWizard = False Then
            type = "ProductElement"
        End If

        If node.TypeCode = 5 And node.Parent.TypeCode = 3 And IsWizard = False Then
            type = "SubProductElement"
        End If

        If node.Parent.TypeCode = 5 And node.TypeCode = 5 And IsWizard = True Then
            type = "SubProductElement"
        End If

        If node.Parent.TypeCode = 5 And node.TypeCode = 5 And IsWizard = False Then
            type = "SubProductElement"
        End If

        If Not lastClassificationItemsWizard Is Nothing Then
            If node.TypeCode = 4 And node.Parent.TypeCode = 2 And lastClassificationItemsWizard.Equals(node.Parent) Then
                AddToXElement = ProjectElement.Descendants("ClassificationItem").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = lastClassificationItemsWizard.Id)
            End If
        End If

        If node.TypeCode = 2 And node.Parent.TypeCode = 2 Then
            AddToXElement = ProjectElement.Descendants("ClassificationItem").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        If node.TypeCode = 3 And node.Parent.TypeCode = 2 Then
            AddToXElement = ProjectElement.Descendants("ClassificationItem").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        If node.TypeCode = 3 And node.Parent.TypeCode = 1 Then
            AddToXElement = ProjectElement
        End If

        If node.TypeCode = 2 And node.Parent.TypeCode = 4 Then
            AddToXElement = ProjectElement.Descendants("WizardItem").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        If node.TypeCode = 4 And node.Parent.TypeCode = 4 Then
            AddToXElement = ProjectElement.Descendants("WizardItem").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        If node.TypeCode = 5 And node.Parent.TypeCode = 3 Then
            AddToXElement = ProjectElement.Descendants("ProductElement").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        ' A sub product's parent may be a wizard, a group or a product: its element is found by its
        ' Guid attribute, whatever its kind.
        If node.TypeCode = 5 And IsWizard = True Then
            AddToXElement = ProjectElement.Descendants().FirstOrDefault(Function(a As XElement) a.Attribute("Guid") IsNot Nothing AndAlso CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        If node.TypeCode = 5 And IsWizard = False Then
            AddToXElement = ProjectElement.Descendants().FirstOrDefault(Function(a As XElement) a.Attribute("Guid") IsNot Nothing AndAlso CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If

        If node.TypeCode = 5 And node.Parent.TypeCode = 3 And IsWizard = False Then
            AddToXElement = ProjectElement.Descendants("ProductElement").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)
        End If


        ' The parent is searched only among elements named "ProductElement". If no element
        ' matches, AddToXElement becomes Nothing.
        If node.TypeCode = 5 And node.Parent.TypeCode = 5 And IsWizard = True Then
            AddToXElement = ProjectElement.Descendants("ProductElement").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)

        End If

        If node.TypeCode = 5 And node.Parent.TypeCode = 5 And IsWizard = False Then
            AddToXElement = ProjectElement.Descendants("ProductElement").Select(Function(xml2) xml2).FirstOrDefault(Function(a As XElement) CType(a.Attribute("Guid"), Guid) = node.Parent.Id)

        End If

        ' The Guid attribute is what later children match on. The Guid child element carries the
        ' same value as element content.
        If node.TypeCode = 2 Then
            ClassificationElement = New XElement("ClassificationItem")
            ClassificationElement.SetAttributeValue("Guid", node.Id)
            ClassificationElement.Add(New XElement("Guid", node.Id))
            ClassificationElement.Add(New XElement("Title", node.Title))
            AddToXElement.Add(ClassificationElement)
        End If

        ' The wizard's item and its typed wizard data are both fetched by the node's Id. The item
        ' is needed to synchronize the wizard data with the project.
        If node.TypeCode = 4 Then
            Dim project As AbstractItem

            project = ProjectService.GetItemById(node.Id)
            Dim prj As IWizardData = ProjectService.GetDataById(Of IWizardData)(node.Id)

            If (TypeOf prj Is MainWizardData) Then
                Dim prjdata = DirectCast(prj, MainWizardData)

                ClassificationElement = New XElement("WizardItem")
                ClassificationElement.SetAttributeValue("Guid", node.Id)
                ClassificationElement.Add(New XElement("Guid", node.Id))
                ' The WizardType text tells the wizard kinds apart in the XML. The structure is
                ' otherwise the same for all three kinds.
                ClassificationElement.Add(New XElement("WizardType", "JALLEDORWIZARD"))
                ClassificationElement.Add(New XElement("Title", node.Title))
                CommissiomningElement = New XElement(prjdata.SystemXMLCamosCommissioning)

            End If

            If (TypeOf prj Is XAirControlWizardData) Then
                Dim prjdata = DirectCast(prj, XAirControlWizardData)

                ClassificationElement = New XElement("WizardItem")
                ClassificationElement.SetAttributeValue("Guid", node.Id)
                ClassificationElement.Add(New XElement("Guid", node.Id))
                ClassificationElement.Add(New XElement("WizardType", "X-AIRCONTROLWIZARD"))
                ClassificationElement.Add(New XElement("Title", node.Title))
                ' The data is synchronized before SystemXMLCamosCommissioning is read, so the
                ' commissioning XML comes from data that matches the project item.
                prjdata.SynchronizeWithProject(project)
                CommissiomningElement = New XElement(prjdata.SystemXMLCamosCommissioning)

            End If

#If PRODUCTGROUP_LABCONTROL_WIZARDS Then
            If (TypeOf prj Is LabControlWizardData) Then
                Dim prjdata = DirectCast(prj, LabControlWizardData)

                ClassificationElement = New XElement("WizardItem")
                ClassificationElement.SetAttributeValue("Guid", node.Id)
                ClassificationElement.Add(New XElement("Guid", node.Id))
                ClassificationElement.Add(New XElement("WizardType", "LABCONTROLWIZARD"))
                ClassificationElement.Add(New XElement("Title", node.Title))

                ' This wizard synchronizes only once. After synchronizing, the updated data is
                ' passed to ReplaceWizardItem before its commissioning XML is read.
                If Not prjdata.IsSynchronizedWithProject Then
                    prjdata.SynchronizeWithProject(project)
                    ReplaceWizardItem(prjdata)
                End If
                CommissiomningElement = New XElement(prjdata.SystemXMLCamosCommissioning)
            End If
#End If

            ' The commissioning XML is nested inside the WizardItem, and the WizardItem is then
            ' attached to the target element chosen above.
            ClassificationElement.Add(CommissiomningElement)
            AddToXElement.Add(ClassificationElement)
        End If

        ' Products (3) and sub products (5) share one path. Their data object is fetched by Id,
        ' and the element name comes from the type worked out at the top.
        If node.TypeCode = 3 Or node.TypeCode = 5 Then

            Dim mainForm = FindForm()
            Dim product As IData = ProjectService.GetDataById(Of IData)(node.Id)

            If node.TypeCode = 3 Then
                ProductElement = New XElement(type)
                Dim productItem = CType(node, ProductItem)

                Dim quantity As Integer = CType(node, ProductItem).Quantity
            Else
                ProductElement = New XElement(type)
                Dim productitem = CType(node, ProductSubItem)

                Dim quantity As Integer = CType(node, ProductSubItem).Quantity
            End If

            ' For lab control accessories, the description group comes from part "01", option 0 of
            ' the new order code. The short product info comes from option "01" of the same part.
            ' A non-empty short info later marks the series as having different products.
            If (TypeOf product Is LabControlAccessoriesData) Then

                Dim prjdata = CType(product, LabControlAccessoriesData)
                descriptionGroup = prjdata.NewOrdercode.GetPart("01").GetOption(0).CurrentSignature.Description
                description = translationService.Translate(descriptionGroup)

                ' The order code is cast to the core OrderCode type to read its ProductType.
                _ProductType = CType(CType(product, LabControlAccessoriesData).NewOrdercode, CYSADEX.Core.Model.OC.OrderCode).ProductType

                shortProductInfo = translationService.Translate(prjdata.NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.Title)

            End If

            ' For a generic product, ProductType is read only when Business exists. Otherwise it
            ' stays empty.
            If TypeOf product Is GenericProductData Then
                Dim prjdata = CType(product, GenericProductData)

                If prjdata.Business IsNot Nothing Then
                    _ProductType = prjdata.Business.Ordercode.ProductType
                End If
            End If

            ' The specification text service is resolved from the service locator using the
            ' product's plug-in name as the key. It is used later only for generic adapter
            ' products.
            specificationTextService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(product.PlugInName)

            ' serviceResultData is a field. It supplies the series, plug-in name, prices,
            ' specification text and state data for the rest of this element.
            serviceResultData = CysadexServiceHelper.CreateServiceResultData(Of ServiceResult)(product, translationService, True)

            ' "Freetextposition" is the fallback title, used when the lookup below fails.
            Dim productGroupTitle As String = "Freetextposition"

            ' Accessories take the title of the node description whose Serie equals the code's
            ' series. Other products take that description's Parent name and translate the title
            ' of the description with that Name. Single throws when zero or several rows match,
            ' and the empty Catch then keeps the fallback title.
            Try
                If TypeOf product Is LabControlAccessoriesData Then
                    productGroupTitle = translationService.Translate(nodeDescriptionRepository.Where(New EqualCondition(NodeDescriptionLegacy.Column.Serie, serviceResultData.Code.Serie)).Single.Titel)
                Else
                    Dim productGroupparent As String = nodeDescriptionRepository.Where(New EqualCondition(NodeDescriptionLegacy.Column.Serie, serviceResultData.Code.Serie)).Single.Parent
                    productGroupTitle = translationService.Translate(nodeDescriptionRepository.Where(New EqualCondition(NodeDescriptionLegacy.Column.Name, productGroupparent)).Single.Titel)
                End If
            Catch ex As Exception

            End Try


            ' The Guid attribute makes this element findable as the parent of later sub products.
            ProductElement.SetAttributeValue("Guid", node.Id)
            ProductElement.Add(New XElement("Guid", node.Id))
            ProductElement.Add(New XElement("Title", node.Title))

            ' Inside a wizard, products and sub products get the same children, with OrderCode as
            ' a child element. Outside a wizard, products (325) also use a child element, but sub
            ' products (347) carry OrderCode as an attribute.
            If IsWizard = True Then

                If node.TypeCode = 3 Then
                    ProductElement.Add(New XElement("OrderCode", CType(node, ProductItem).OrderCode))
                ElseIf node.TypeCode = 5 Then
                    ProductElement.Add(New XElement("OrderCode", CType(node, ProductSubItem).OrderCode))
                End If

                ProductElement.Add(New XElement("PluginName", serviceResultData.Code.PlugInName))
                ProductElement.Add(New XElement("ProductType", _ProductType))
                ProductElement.Add(New XElement("Serie", serviceResultData.DisplaySeries))
                ProductElement.Add(New XElement("ProductGroup", productGroupTitle))
                ' "True" only when shortProductInfo was filled, which happens in the accessory
                ' branch alone.
                ProductElement.Add(New XElement("SeriesWithDifferentProducts", If((shortProductInfo = String.Empty) = True, "False", "True")))
                ProductElement.Add(New XElement("SeriesWithDifferentProductsGroup", descriptionGroup))
                ProductElement.Add(New XElement("ShortProductInfo", shortProductInfo))

                ' Two X-Air series get a fixed commissioning effort: 1.0 hours for "X-AIR-ZMAS"
                ' and 0.5 for "X-AIR-ZMO". The local CommissiomningElement shadows the field of
                ' the same name, so the field is not changed here.
                If serviceResultData.DisplaySeries = "X-AIR-ZMAS" Then
                    Dim CommissiomningElement = New XElement("CommissioningElement")
                    CommissiomningElement.Add(New XElement("EffortHours", 1.0))
                    ProductElement.Add(CommissiomningElement)
                End If

                If serviceResultData.DisplaySeries = "X-AIR-ZMO" Then
                    Dim CommissiomningElement = New XElement("CommissioningElement")
                    CommissiomningElement.Add(New XElement("EffortHours", 0.5))
                    ProductElement.Add(CommissiomningElement)
                End If

            ElseIf node.TypeCode = 3 Then
                ' The children match the wizard branch, so the XML has the same shape whether or
                ' not the product sits in a wizard.
                ProductElement.Add(New XElement("OrderCode", CType(node, ProductItem).OrderCode))
                ProductElement.Add(New XElement("PluginName", serviceResultData.Code.PlugInName))
                ProductElement.Add(New XElement("ProductType", _ProductType))
                ProductElement.Add(New XElement("Serie", serviceResultData.DisplaySeries))
                ProductElement.Add(New XElement("ProductGroup", productGroupTitle))
                ProductElement.Add(New XElement("SeriesWithDifferentProducts", If((shortProductInfo = String.Empty) = True, "False", "True")))
                ProductElement.Add(New XElement("SeriesWithDifferentProductsGroup", descriptionGroup))
                ProductElement.Add(New XElement("ShortProductInfo", shortProductInfo))

                If serviceResultData.DisplaySeries = "X-AIR-ZMAS" Then
                    Dim CommissiomningElement = New XElement("CommissioningElement")
                    CommissiomningElement.Add(New XElement("EffortHours", 1.0))
                    ProductElement.Add(CommissiomningElement)
                End If

                If serviceResultData.DisplaySeries = "X-AIR-ZMO" Then
                    Dim CommissiomningElement = New XElement("CommissioningElement")
                    CommissiomningElement.Add(New XElement("EffortHours", 0.5))
                    ProductElement.Add(CommissiomningElement)
                End If

            Else
                ' Only sub products outside a wizard reach this branch, so the CType to
                ' ProductSubItem matches the node's TypeCode 5.
                ProductElement.SetAttributeValue("OrderCode", CType(node, ProductSubItem).OrderCode)
                ProductElement.Add(New XElement("PluginName", serviceResultData.Code.PlugInName))
                ProductElement.Add(New XElement("ProductType", _ProductType))
                ProductElement.Add(New XElement("Serie", serviceResultData.DisplaySeries))
                ProductElement.Add(New XElement("ProductGroup", productGroupTitle))
                ProductElement.Add(New XElement("SeriesWithDifferentProducts", If((shortProductInfo = String.Empty) = True, "False", "True")))
                ProductElement.Add(New XElement("SeriesWithDifferentProductsGroup", descriptionGroup))
                ProductElement.Add(New XElement("ShortProductInfo", shortProductInfo))
                If serviceResultData.DisplaySeries = "X-AIR-ZMAS" Then
                    Dim CommissiomningElement = New XElement("CommissioningElement")
                    CommissiomningElement.Add(New XElement("EffortHours", 1.0))
                    ProductElement.Add(CommissiomningElement)
                End If

                If serviceResultData.DisplaySeries = "X-AIR-ZMO" Then
                    Dim CommissiomningElement = New XElement("CommissioningElement")
                    CommissiomningElement.Add(New XElement("EffortHours", 0.5))
                    ProductElement.Add(CommissiomningElement)
                End If
            End If

            ProductElement.Add(New XElement("Title", node.Title))

            ' Product holds the order code again, next to the node's quantity.
            If node.TypeCode = 3 Then
                ProductElement.Add(New XElement("Product", CType(node, ProductItem).OrderCode))
                ProductElement.Add(New XElement("Quantity", CType(node, ProductItem).Quantity))
            End If

            If node.TypeCode = 5 Then
                ProductElement.Add(New XElement("Product", CType(node, ProductSubItem).OrderCode))
                ' IsAccessory is True only for the "LabControlAccessories" plug-in. Sub products
                ' from any other plug-in write False.
                If serviceResultData.Code.PlugInName = "LabControlAccessories" Then
                    ProductElement.Add(New XElement("IsAccessory", True))
                Else
                    ProductElement.Add(New XElement("IsAccessory", False))
                End If
                ProductElement.Add(New XElement("Quantity", CType(node, ProductSubItem).Quantity))
            End If
            ' Both branches write TotalPrice, or UnitPrice when TotalPrice is NaN. For example,
            ' UnitPrice 12.5 with TotalPrice NaN writes 12.5. When both are NaN, NaN is written.
            If Double.IsNaN(serviceResultData.UnitPrice) Then
                ProductElement.Add(New XElement("Price", If(Double.IsNaN(serviceResultData.TotalPrice), serviceResultData.UnitPrice, serviceResultData.TotalPrice)))
            Else
                ProductElement.Add(New XElement("Price", If(Double.IsNaN(serviceResultData.TotalPrice), serviceResultData.UnitPrice, serviceResultData.TotalPrice)))
            End If

            ' Products that are not free product data are cast to IErpData. A product without that
            ' interface makes CType throw InvalidCastException.
            If TypeOf product Is CYSADEX.Core.ProductData.FreeProductData Then
                ProductElement.Add(New XElement("PriceGroup", CType(product, CYSADEX.Core.ProductData.FreeProductData).PriceGroup))
            Else
                ProductElement.Add(New XElement("PriceGroup", CType(product, IErpData).PriceGroupInternalName))
            End If
            Dim specificationText = New XElement("SpecificationText")
            ' For generic adapter products, Variant is the full specification text with the
            ' description text removed. Given "A, B" and description "A", Variant becomes ", B".
            ' An empty specification text gives an empty Variant.
            If product.PlugInName = "GENERIC_ADAPTER" Then
                specificationText.Add(New XElement("StandardDescription", specificationTextService.GetDescriptionText(product)))
                specificationText.Add(New XElement("Variant", If(specificationTextService.GetSpecificationText(product, False).ToString = String.Empty, String.Empty, specificationTextService.GetSpecificationText(product, False).ToString.Replace(specificationTextService.GetDescriptionText(product), ""))))

                ProductElement.Add(specificationText)
            ElseIf product.PlugInName = "Free" Then

                ' Free positions take their description from the empty product data, and their
                ' Variant is always empty.
                specificationText.Add(New XElement("StandardDescription", CType(product, CYSADEX.Core.ProductData.Services.EmptyProductData).Description))
                specificationText.Add(New XElement("Variant", String.Empty))
                ProductElement.Add(specificationText)
            Else
                ' description is filled only for accessories, so other plug-ins write an empty
                ' StandardDescription next to the service result's specification text.
                specificationText.Add(New XElement("StandardDescription", description))
                specificationText.Add(New XElement("Variant", serviceResultData.SpecificationText))
                ProductElement.Add(specificationText)
            End If


            ' Input and output properties marked Technical are collected into one list. The
            ' TechnicalProperties element is added only when the list is not empty.
            If product.PlugInName = "GENERIC_ADAPTER" Then
                Dim technicalPropertiesList As List(Of ITechnicalProperty) = New List(Of ITechnicalProperty)
                technicalPropertiesList.AddRange(CType(product, GenericProductData).Business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Technical))
                technicalPropertiesList.AddRange(CType(product, GenericProductData).Business.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.Technical))

                If technicalPropertiesList.Count > 0 Then
                    Dim technicalProperties = New XElement("TechnicalProperties")
                    For Each technicalProperty As ITechnicalProperty In technicalPropertiesList
                        Dim technicalPropertiesItem = New XElement("TechnicalPropertyItem")

                        ' Only the property name is translated. Value and unit are written as
                        ' their display strings.
                        Dim displayName As String = translationService.Translate(technicalProperty.Name)
                        technicalPropertiesItem.Add(New XElement("DisplayName", displayName))
                        technicalPropertiesItem.Add(New XElement("Value", technicalProperty.DisplayValue))
                        technicalPropertiesItem.Add(New XElement("Unit", technicalProperty.DisplayUnit))
                        technicalProperties.Add(technicalPropertiesItem)
                    Next

                    ProductElement.Add(technicalProperties)
                End If
            End If

            ' The pricing features and the order code state are turned into strings by
            ' CysadexServiceHelper.
            ProductElement.Add(New XElement("featureList", CysadexServiceHelper.GetStringFromPricingInfo(serviceResultData.ErpPricingInfo)))
            ProductElement.Add(New XElement("ocState", CysadexServiceHelper.GetStringOCState(serviceResultData.Code)))
            ProductElement.Add(New XElement("pimWebId", serviceResultData.PimWebId))

            ' The finished element is attached last, to the target chosen at the top of this
            ' method, so a Nothing target fails only here.
            AddToXElement.Add(ProductElement)
        End If

    End Sub
#End Region

End Class

End Namespace
