' Builds product specification texts from a per-series XML document that is fetched through a
' specification-text repository resolved from the service locator. Most text requests cast the
' data object to IProductData and load its series document with LoadXmlFile, using the current
' language and falling back to "EN". They then wrap the document and the product in a
' Specification and read the section they need from it. GetSpecificationText either passes the raw
' document to the object's own customized-text provider, or joins the assembled section text with
' the manufacturer text. Every LoadXmlFile call queries the repository again.
Imports System.Xml
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Data.DataAccess.Interfaces
Imports NLog
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions

Namespace SpecificationText

    ''' <summary>
    ''' Apart from the optional TranslationService, the class keeps no state. Nothing in this class
    ''' assigns that property, so GetLanguageName falls back to the settings language unless a
    ''' caller sets it.
    ''' </summary>
    Public Class SpecificationTextService
        Implements ISpecificationTextService

        ''' <summary>
        ''' Language code for the second repository lookup in LoadXmlFile. It is compared
        ''' case-sensitively with the current language name as returned, not upper-cased.
        ''' </summary>
        Private Const DefaultLanguage As String = "EN"

        Public Property TranslationService As ITranslatingService Implements ISpecificationTextService.TranslationService

        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SpecificationTextService).FullName)
        Private Shared ReadOnly LogType As String = "SpecificationTextService"

        ''' <summary>
        ''' Wraps a document the caller already holds, so no repository lookup takes place.
        ''' </summary>
        Public Function GetSpecification(ByVal productData As IProductData, ByVal xmlDoc As XmlDocument) As ISpecification Implements ISpecificationTextService.GetSpecification
            Return New Specification(productData, xmlDoc)
        End Function

        ''' <summary>
        ''' A null object gives an empty string, but an object that is not IProductData gives
        ''' Nothing, so callers must handle both results.
        ''' </summary>
        Public Function GetSpecificationText(dataObject As IData, Optional html As Boolean = False) As String Implements ISpecificationTextService.GetSpecificationText
            If dataObject Is Nothing Then
                Return ""
            End If

            Dim productData As IProductData = TryCast(dataObject, IProductData)

            If productData Is Nothing Then
                Return Nothing
            End If

            Dim customizedTextProvider = TryCast(dataObject, ICustomizedTextProvider)
            Dim specificationXml As XmlDocument
            ' A data object that supplies its own text gets the whole series document, and its
            ' result is returned as it is, without the manufacturer text.
            If customizedTextProvider IsNot Nothing Then
                specificationXml = LoadXmlFile(productData.Code.Serie)
                Return customizedTextProvider.GetCustomizedSpecificationText(specificationXml)
            Else
                ' For example, main text "Description\nSteel frame" and manufacturer text "Made by
                ' X" give "Description\nSteel frame" + newline + "Made by X".
                Return GetSpecificationMainText(dataObject) + Environment.NewLine + GetManfacturerInfoText(dataObject)
            End If
        End Function

        Public Function GetPreliminaryText(ByVal config As String, ByVal prelimTextID As String) As String Implements ISpecificationTextService.GetPreliminaryText
            Dim xmlDoc As XmlDocument

            If String.IsNullOrEmpty(config) Then
                Return ""
            End If

            ' config is an XPath expression evaluated against the document loaded for
            ' prelimTextID; when it selects no node the result is empty.
            xmlDoc = LoadXmlFile(prelimTextID)
            If xmlDoc IsNot Nothing Then
                Dim node As XmlNode = xmlDoc.SelectSingleNode(config)
                If node IsNot Nothing Then
                    Return node.InnerXml
                End If
            End If

            Return ""
        End Function

        Function GetReportText(dataObject As IData) As String Implements ISpecificationTextService.GetReportText
            Return String.Empty
        End Function


        ''' <summary>
        ''' The text depends only on the series document loaded for the current language, as read by
        ''' Specification.ProductInfoText.
        ''' </summary>
        Public Function GetInfoTextBySerie(serie As String) As String Implements ISpecificationTextService.GetInfoTextBySerie
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Return Specification.ProductInfoText(specificationXml)
        End Function

        Public Function GetInfoTextBySerieAndSection(serie As String, textSection As TextSectionEnum) As String Implements ISpecificationTextService.GetInfoTextBySerieAndSection
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Return Specification.ProductInfoText(specificationXml)
        End Function

        Public Function GetInfoTextBySection(dataObject As IProductData, textSection As TextSectionEnum) As String Implements ISpecificationTextService.GetInfoTextBySection
            Dim specificationXml As XmlDocument = LoadXmlFile(dataObject.Code.Serie)
            Return Specification.ProductInfoText(specificationXml)
        End Function

        ''' <summary>
        ''' A null object gives an empty string, while a non-product object gives Nothing. The text
        ''' comes straight from the product, with no XML lookup.
        ''' </summary>
        Public Function GetManfacturerInfoText(dataObject As IData) As String Implements ISpecificationTextService.GetManfacturerInfoText
            If dataObject Is Nothing Then
                Return ""
            End If
            Dim productData As IProductData = TryCast(dataObject, IProductData)
            If productData Is Nothing Then
                Return Nothing
            End If
            Return productData.ManufacturerInfoText
        End Function

        ''' <summary>
        ''' The series comes from the product code. A document missing in both languages still
        ''' yields a Specification, built over an empty XmlDocument.
        ''' </summary>
        Public Function GetSpecification(productData As IData) As ISpecification Implements ISpecificationTextService.GetSpecification
            Dim positionData As IProductData = TryCast(productData, IProductData)
            If positionData Is Nothing Then
                Return Nothing
            End If
            Dim serie As String = positionData.Code.Serie
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Return New Specification(positionData, specificationXml)
        End Function

        ''' <summary>
        ''' Assembles the sections in a fixed order: description, materials, accessories, variants,
        ''' control component, finish. A section whose text is blank after trimming is left out
        ''' together with its title. The method is overridable, so subclasses can change the layout
        ''' while GetSpecificationText keeps appending the manufacturer text.
        ''' </summary>
        Protected Overridable Function GetSpecificationMainText(productData As IData) As String

            Dim positionData As IProductData = TryCast(productData, IProductData)
            If positionData Is Nothing Then
                Return Nothing
            End If
            Dim serie As String = positionData.Code.Serie

            If productData Is Nothing Then Return ""

            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Dim spec As New Specification(positionData, specificationXml)

            Dim returnString As String = ""
            Dim sectionText As String

            ' For example, description title "Description" with text "Steel frame" adds
            ' "Description\nSteel frame\n\n". If every other section is blank, that string is the
            ' whole result.
            sectionText = spec.DescriptionText
            If Not String.IsNullOrEmpty(sectionText.Trim) Then
                returnString = returnString & spec.DescriptionTitle & Environment.NewLine
                returnString = returnString & sectionText & Environment.NewLine & Environment.NewLine
            End If

            sectionText = spec.MaterialsText
            If Not String.IsNullOrEmpty(sectionText.Trim) Then
                returnString = returnString & spec.MaterialsTitle & Environment.NewLine
                returnString = returnString & sectionText & Environment.NewLine & Environment.NewLine
            End If

            sectionText = spec.AccessoriesText
            If Not String.IsNullOrEmpty(sectionText.Trim) Then
                returnString = returnString & spec.AccessoriesTitle & Environment.NewLine
                returnString = returnString & sectionText & Environment.NewLine & Environment.NewLine
            End If

            sectionText = spec.VariantsText
            If Not String.IsNullOrEmpty(sectionText.Trim) Then
                returnString = returnString & spec.VariantsTitle & Environment.NewLine
                returnString = returnString & sectionText & Environment.NewLine & Environment.NewLine
            End If

            sectionText = spec.ControlComponentText
            If Not String.IsNullOrEmpty(sectionText.Trim) Then
                returnString = returnString & spec.ControlComponentTitle & Environment.NewLine
                returnString = returnString & sectionText & Environment.NewLine & Environment.NewLine
            End If

            ' Finish comes last and gets a single trailing newline instead of a blank line.
            ' GetSpecificationText then adds another newline before the manufacturer text.
            sectionText = spec.FinishText
            If Not String.IsNullOrEmpty(sectionText.Trim) Then
                returnString = returnString & spec.FinishTitle & Environment.NewLine
                returnString = returnString & sectionText & Environment.NewLine
            End If

            Return returnString
        End Function


        ''' <summary>
        ''' Looks the series up in upper case, first in the current language and then in "EN".
        ''' Friend Overridable lets code in the same assembly substitute the source of the document.
        ''' </summary>
        Friend Overridable Function LoadXmlFile(serie As String) As XmlDocument
            Dim watch As Stopwatch = New Stopwatch()
            watch.Start()
            Dim languageName As String = GetLanguageName()
            ' The repository is resolved on every call instead of being held in a field.
            Dim specificationRepository As ISpecificationTextsRepository = ServiceLocator.Current.GetInstance(Of ISpecificationTextsRepository)()
            Dim xmlTextModel As New XmlDocument()
            Dim legacySpecificationTexts = specificationRepository.GetSpecificationText(serie.ToUpper(), languageName.ToUpper())

            ' For example, language "de" queries ("SERIE", "DE") first. If nothing is found, "de"
            ' is not equal to "EN", so ("SERIE", "EN") is queried next.
            If legacySpecificationTexts Is Nothing AndAlso Not languageName.Equals(DefaultLanguage) Then
                legacySpecificationTexts = specificationRepository.GetSpecificationText(serie.ToUpper(), DefaultLanguage)
            End If

            ' When both lookups fail, the document stays empty with no root, so XPath queries on
            ' it select nothing. LoadXml throws if the stored text is not well-formed XML.
            If legacySpecificationTexts IsNot Nothing Then
                xmlTextModel.LoadXml(legacySpecificationTexts.XMLText)
            End If

            ' Logs the elapsed milliseconds of the lookup and parse at info level.
            Log.Info("SpecificationTextDatabaseService.LoadXmlFile {0} ms", watch.ElapsedMilliseconds)


            Return xmlTextModel
        End Function

        ''' <summary>
        ''' A non-product object gives String.Empty here, and the same holds for the other section
        ''' getters below. Each call reloads the series document.
        ''' </summary>
        Public Function GetDescriptionText(dataObject As IData) As String Implements ISpecificationTextService.GetDescriptionText
            Dim positionData As IProductData = TryCast(dataObject, IProductData)
            If positionData Is Nothing Then
                Return String.Empty
            End If
            Dim serie As String = positionData.Code.Serie
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Dim spec As New Specification(positionData, specificationXml)
            Return spec.DescriptionText
        End Function

        Public Function GetMaterialText(dataObject As IData) As String Implements ISpecificationTextService.GetMaterialText
            Dim positionData As IProductData = TryCast(dataObject, IProductData)
            If positionData Is Nothing Then
                Return String.Empty
            End If
            Dim serie As String = positionData.Code.Serie
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Dim spec As New Specification(positionData, specificationXml)
            Return spec.MaterialsText
        End Function

        Public Function GetVariantsText(dataObject As IData) As String Implements ISpecificationTextService.GetVariantsText
            Dim positionData As IProductData = TryCast(dataObject, IProductData)
            If positionData Is Nothing Then
                Return String.Empty
            End If
            Dim serie As String = positionData.Code.Serie
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Dim spec As New Specification(positionData, specificationXml)
            Return spec.VariantsText
        End Function

        Public Function GetControlComponentText(dataObject As IData) As String Implements ISpecificationTextService.GetControlComponentText
            Dim positionData As IProductData = TryCast(dataObject, IProductData)
            If positionData Is Nothing Then
                Return String.Empty
            End If
            Dim serie As String = positionData.Code.Serie
            Dim specificationXml As XmlDocument = LoadXmlFile(serie)
            Dim spec As New Specification(positionData, specificationXml)
            Return spec.ControlComponentText
        End Function

        Public Function GetTabInfoText(dataObject As IData) As String Implements ISpecificationTextService.GetTabInfoText
            Return String.Empty
        End Function

        ''' <summary>
        ''' A set TranslationService takes precedence; otherwise the language comes from the
        ''' application settings. The result drives both repository lookups in LoadXmlFile.
        ''' </summary>
        Public Function GetLanguageName() As String Implements ISpecificationTextService.GetLanguageName
            If TranslationService Is Nothing Then
                Return SettingsTransporter.GetLanguage().ISO2Letter
            Else
                Return TranslationService.LanguageIso2L
            End If
        End Function

        ''' <summary>
        ''' Delegates entirely to SpecificationTextToGAEBConverter with the three texts unchanged.
        ''' </summary>
        Public Function CreateGaebAll(specificationText As String, accODText As String, preliminaryText As String) As String Implements ISpecificationTextService.CreateGaebAll
            Return SpecificationTextToGAEBConverter.CreateGaebAll(specificationText, accODText, preliminaryText)
        End Function
    End Class
End Namespace
