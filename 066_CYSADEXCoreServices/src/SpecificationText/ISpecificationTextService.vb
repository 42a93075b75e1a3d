Imports CYSADEX.Core.Model.Positions
Imports System.Xml

Namespace SpecificationText

    ''' <summary>
    ''' Contract for building specification texts from project data. TranslationService is settable,
    ''' so the translator can be swapped after the service is created.
    ''' </summary>
    Public Interface ISpecificationTextService

        Property TranslationService As ITranslatingService

        ''' <summary>
        ''' This overload takes product data plus an XmlDocument; the other GetSpecification
        ''' overload takes plain IData without XML.
        ''' </summary>
        Function GetSpecification(ByVal productData As IProductData, xmlDoc As XmlDocument) As ISpecification

        ''' <summary>
        ''' html defaults to False, so callers that omit it get the non-HTML form of the text.
        ''' </summary>
        Function GetSpecificationText(ByVal dataObject As IData, Optional ByVal html As Boolean = False) As String

        Function GetSpecification(ByVal productData As IData) As ISpecification

        Function GetPreliminaryText(ByVal config As String, ByVal prelimTextID As String) As String

        Function GetReportText(ByVal dataObject As IData) As String

        Function GetInfoTextBySerie(ByVal serie As String) As String

        Function GetInfoTextBySerieAndSection(ByVal serie As String, textSection As TextSectionEnum) As String

        ''' <summary>
        ''' Get info text for tooltip for a specific product 
        ''' for TextSection definitions. For Serie definition use
        ''' GetInfoTextBySerieAndSection.
        ''' </summary>
        Function GetInfoTextBySection(ByVal dataObject As IProductData, textSection As TextSectionEnum) As String

        Function GetManfacturerInfoText(ByVal dataObject As IData) As String

        Function GetDescriptionText(ByVal dataObject As IData) As String

        Function GetMaterialText(ByVal dataObject As IData) As String

        Function GetVariantsText(ByVal dataObject As IData) As String

        Function GetTabInfoText(dataObject As IData) As String

        Function GetControlComponentText(ByVal dataObject As IData) As String

        ''' <summary>
        ''' Shortcut to get the Language-Name from TranslationService 
        ''' </summary>
        ''' <remarks>Use this mainly for classes that cannot use TranlationService directly like UserComponents</remarks>
        Function GetLanguageName() As String

        ''' <summary>
        ''' All three parameters are String, so swapping their order still compiles; keep the order
        ''' specification, accODText, preliminary.
        ''' </summary>
        Function CreateGaebAll(ByVal specificationText As String, ByVal accODText As String, ByVal preliminaryText As String) As String

    End Interface

End Namespace
