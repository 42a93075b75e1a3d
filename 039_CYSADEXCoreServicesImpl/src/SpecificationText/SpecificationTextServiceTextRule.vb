' Produces specification texts by deserializing a TextRule with XmlSerializer and asking it for
' the wanted text, passing the product, an html flag and the TranslationService. Most text methods
' first look for a "TextSection" + series + ".xml" file in the application base directory. Without
' that file they read the series XML from the specification-text repository through
' LoadTextRuleObject, using the current language and falling back to "EN". GetReportText and
' GetInfoTextBySection read only from the repository. GetPreliminaryText instead parses the
' repository text into an XmlDocument and evaluates an XPath against it. The TranslationService is
' resolved in the constructor and is shared by all calls.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports CommonServiceLocator

Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Data.DataAccess.Interfaces

Imports NLog


Namespace SpecificationText
    ''' <summary>
    ''' A new TextRule is deserialized on every call; nothing is cached between calls.
    ''' </summary>
    Public Class SpecificationTextServiceTextRule
        Implements ISpecificationTextServiceTextRule

        Private Const DefaultLanguage As String = "EN"

        Public Property TranslationService As ITranslatingService Implements ISpecificationTextService.TranslationService

        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SpecificationTextServiceTextRule).FullName)
        Private Shared ReadOnly LogType As String = "SpecificationTextServiceTextRule"

        ''' <summary>
        ''' Resolving the translation service here means GetLanguageName, and every TextRule call,
        ''' use it rather than the settings language, provided the locator returns one.
        ''' </summary>
        Public Sub New()
            TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        End Sub

        Function GetSpecification(productData As IProductData, xmlDoc As XmlDocument) As ISpecification Implements ISpecificationTextServiceTextRule.GetSpecification
            Return New Specification(productData, xmlDoc)
        End Function

        ''' <summary>
        ''' A null or non-product object gives String.Empty. The local file, when present, takes
        ''' precedence over the repository and over any customized-text provider.
        ''' </summary>
        Function GetSpecificationText(dataObject As IData, Optional html As Boolean = False) As String Implements ISpecificationTextServiceTextRule.GetSpecificationText
            If dataObject Is Nothing Then Return String.Empty
            Dim productData As IProductData
            productData = TryCast(dataObject, IProductData)

            If productData Is Nothing Then Return String.Empty


            ' For example, series "X1" looks for "TextSectionX1.xml" beside the application. The
            ' series is used exactly as given, while the repository lookup upper-cases it.
            Dim pathName As String = "TextSection" & productData.Code.Serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)

                    ' This branch returns the rule's text exactly as rendered for the html flag;
                    ' no tags are stripped.
                    Return myTextRule.GetText(productData, html, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(productData.Code.Serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim customizedTextProvider As ICustomizedTextProvider
                customizedTextProvider = TryCast(dataObject, ICustomizedTextProvider)

                ' The provider gets the parsed series document. Its result wins only when it is
                ' non-empty; otherwise the text rule renders the text.
                If customizedTextProvider IsNot Nothing Then
                    Dim customXml As New XmlDocument
                    ' ReadToEnd consumes this reader, so the deserialization below fetches a new
                    ' reader instead of reusing it.
                    customXml.LoadXml(objTextReader.ReadToEnd)
                    If Not String.IsNullOrEmpty(customizedTextProvider.GetCustomizedSpecificationText(customXml)) Then
                        Return customizedTextProvider.GetCustomizedSpecificationText(customXml)
                    End If
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                ' Matches "<" directly followed by a non-whitespace character, lazily up to the
                ' nearest ">". So "<b>Steel</b>" becomes "Steel", while "a < b > c" is kept
                ' because a space follows "<".
                Dim htmlRegExp As String = "<\S.*?>"
                ' A second LoadTextRuleObject call supplies an unread reader for the serializer.
                ' All repository text therefore has tags removed, even when html is True.
                Dim htmlText As String = DirectCast(mySerializer.Deserialize(LoadTextRuleObject(productData.Code.Serie)), TextRule).GetText(productData, html, TranslationService)
                Return Regex.Replace(htmlText, htmlRegExp, "")
            End If
        End Function

        Public Function GetPreliminaryText(ByVal config As String, ByVal prelimTextID As String) As String Implements ISpecificationTextServiceTextRule.GetPreliminaryText
            Dim xmlDoc As XmlDocument

            If String.IsNullOrEmpty(config) Then
                Return ""
            End If

            ' prelimTextID is used as the series key. config is an XPath expression evaluated
            ' against that document; when it selects no node the result is empty.
            xmlDoc = LoadXmlFile(prelimTextID)
            ' The XPath is evaluated a second time to read the node's InnerXml. An empty document
            ' from LoadXmlFile selects nothing and falls through to String.Empty.
            If xmlDoc IsNot Nothing AndAlso xmlDoc.SelectSingleNode(config) IsNot Nothing Then
                Return xmlDoc.SelectSingleNode(config).InnerXml
            End If

            Return String.Empty
        End Function

        ''' <summary>
        ''' Reads only from the repository, never from a local TextSection file, and always renders
        ''' with html False.
        ''' </summary>
        Public Function GetReportText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetReportText
            Dim mySerializer As New XmlSerializer(GetType(TextRule))
            Dim positionData As IProductData = TryCast(dataObject, IProductData)
            If positionData Is Nothing Then
                Return String.Empty
            End If
            Dim objTextReader = LoadTextRuleObject(positionData.Code.Serie)
            If objTextReader Is Nothing Then
                Return String.Empty
            End If
            Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetReportText(positionData, False, TranslationService)
        End Function

        ''' <summary>
        ''' Only the series string is available here, so the rule renders the info text without
        ''' product data and with html False.
        ''' </summary>
        Public Function GetInfoTextBySerie(serie As String) As String Implements ISpecificationTextServiceTextRule.GetInfoTextBySerie

            Dim pathName As String
            pathName = "TextSection" & serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)

                    Return myTextRule.GetInfoText(False, TranslationService)
                End Using
            Else

                Dim objTextReader = LoadTextRuleObject(serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetInfoText(False, TranslationService)
            End If
        End Function

        ''' <summary>
        ''' From a local file the rule's full info text is returned. From the repository only the
        ''' requested section is returned, rendered with no product.
        ''' </summary>
        Public Function GetInfoTextBySerieAndSection(serie As String, textSection As TextSectionEnum) As String Implements ISpecificationTextServiceTextRule.GetInfoTextBySerieAndSection
            Dim pathName As String
            pathName = "TextSection" & serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)

                    Return myTextRule.GetInfoText(False, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetInfoTextBySection(False, TranslationService, textSection, Nothing)
            End If
        End Function

        ''' <summary>
        ''' Reads only from the repository. It passes the product, so the section text can use
        ''' product data.
        ''' </summary>
        Public Function GetInfoTextBySection(dataObject As IProductData, textSection As TextSectionEnum) As String Implements ISpecificationTextServiceTextRule.GetInfoTextBySection
            Dim objTextReader = LoadTextRuleObject(dataObject.Code.Serie)

            If objTextReader Is Nothing Then
                Return String.Empty
            End If

            Dim mySerializer As New XmlSerializer(GetType(TextRule))
            Return CType(mySerializer.Deserialize(objTextReader), TextRule).GetInfoTextBySection(False, TranslationService, textSection, dataObject)
        End Function

        ''' <summary>
        ''' A null object gives String.Empty, while a non-product object gives Nothing. The text
        ''' comes straight from the product.
        ''' </summary>
        Public Function GetManfacturerInfoText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetManfacturerInfoText
            If dataObject Is Nothing Then
                Return String.Empty
            End If
            Dim productData As IProductData = TryCast(dataObject, IProductData)
            If productData Is Nothing Then
                Return Nothing
            End If
            Return productData.ManufacturerInfoText
        End Function

        ''' <summary>
        ''' Always Nothing in this class. Only the overload taking an XmlDocument builds a
        ''' Specification.
        ''' </summary>
        Public Function GetSpecification(productData As IData) As ISpecification Implements ISpecificationTextServiceTextRule.GetSpecification
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns a StringReader over the stored XML text, or Nothing when neither the current
        ''' language nor "EN" has a record. The caller deserializes from the reader, which is read
        ''' once.
        ''' </summary>
        Private Function LoadTextRuleObject(serie As String) As TextReader

            Dim languageName As String = GetLanguageName()
            Dim specificationRepository As ISpecificationTextsRepository = ServiceLocator.Current.GetInstance(Of ISpecificationTextsRepository)()
            Dim legacySpecificationTexts = specificationRepository.GetSpecificationText(serie.ToUpper(), languageName.ToUpper())

            ' For example, language "fr" first queries ("SERIE", "FR"), then ("SERIE", "EN"). The
            ' comparison uses the un-upper-cased name, so it is case-sensitive.
            If legacySpecificationTexts Is Nothing AndAlso Not languageName.Equals(DefaultLanguage) Then
                legacySpecificationTexts = specificationRepository.GetSpecificationText(serie.ToUpper(), DefaultLanguage)
            End If

            If legacySpecificationTexts IsNot Nothing Then
                Return New StringReader(legacySpecificationTexts.XMLText)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Same language fallback as LoadTextRuleObject, but parsed into an XmlDocument, which is
        ''' empty when no record exists. LoadXml throws on malformed text. Within this class only
        ''' GetPreliminaryText uses it.
        ''' </summary>
        Private Function LoadXmlFile(serie As String) As XmlDocument
            Dim watch As New Stopwatch()
            watch.Start()
            Dim languageName As String = GetLanguageName()
            Dim specificationRepository As ISpecificationTextsRepository = ServiceLocator.Current.GetInstance(Of ISpecificationTextsRepository)()
            Dim xmlTextModel As New XmlDocument()
            Dim legacySpecificationTexts = specificationRepository.GetSpecificationText(serie.ToUpper(), languageName.ToUpper())

            If legacySpecificationTexts Is Nothing AndAlso Not languageName.Equals(DefaultLanguage) Then
                legacySpecificationTexts = specificationRepository.GetSpecificationText(serie.ToUpper(), DefaultLanguage)
            End If

            If legacySpecificationTexts IsNot Nothing Then
                xmlTextModel.LoadXml(legacySpecificationTexts.XMLText)
            End If

            ' Logs the lookup and parse time in milliseconds at info level.
            Log.Info("SpecificationTextServiceTextRule.LoadXmlFile {0} ms", watch.ElapsedMilliseconds)

            Return xmlTextModel
        End Function

        ''' <summary>
        ''' Same local-file-then-repository pattern as the other section getters below, always
        ''' rendered with html False. A missing repository record gives String.Empty.
        ''' </summary>
        Function GetDescriptionText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetDescriptionText
            If dataObject Is Nothing Then Return String.Empty
            Dim positionData As IProductData
            positionData = TryCast(dataObject, IProductData)

            If positionData Is Nothing Then Return String.Empty
            Dim pathName As String
            pathName = "TextSection" & positionData.Code.Serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)
                    Return myTextRule.GetDescriptionText(positionData, False, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(positionData.Code.Serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetDescriptionText(positionData, False, TranslationService)
            End If
        End Function
        ''' <summary>
        ''' Reads tab info text from the TextRule with html False. It returns String.Empty for null,
        ''' non-product or missing data.
        ''' </summary>
        Public Function GetTabInfoText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetTabInfoText
            If dataObject Is Nothing Then Return String.Empty
            Dim positionData As IProductData
            positionData = TryCast(dataObject, IProductData)

            If positionData Is Nothing Then Return String.Empty
            Dim pathName As String
            pathName = "TextSection" & positionData.Code.Serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)
                    Return myTextRule.GetTabInfoText(positionData, False, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(positionData.Code.Serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetTabInfoText(positionData, False, TranslationService)
            End If
        End Function
        ''' <summary>
        ''' Material text follows the same file-then-repository order. Only the TextRule member
        ''' called differs.
        ''' </summary>
        Public Function GetMaterialText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetMaterialText
            If dataObject Is Nothing Then Return String.Empty
            Dim positionData As IProductData
            positionData = TryCast(dataObject, IProductData)

            If positionData Is Nothing Then Return String.Empty
            Dim pathName As String
            pathName = "TextSection" & positionData.Code.Serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)
                    Return myTextRule.GetMaterialText(positionData, False, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(positionData.Code.Serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetMaterialText(positionData, False, TranslationService)
            End If
        End Function
        ''' <summary>
        ''' Variants text follows the same lookup order and html False rendering as the other
        ''' section getters.
        ''' </summary>
        Public Function GetVariantsText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetVariantsText
            If dataObject Is Nothing Then Return String.Empty
            Dim positionData As IProductData
            positionData = TryCast(dataObject, IProductData)

            If positionData Is Nothing Then Return String.Empty
            Dim pathName As String
            pathName = "TextSection" & positionData.Code.Serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)
                    Return myTextRule.GetVariantsText(positionData, False, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(positionData.Code.Serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetVariantsText(positionData, False, TranslationService)
            End If
        End Function
        ''' <summary>
        ''' Control component text follows the same lookup order; without a file or repository
        ''' record the result is String.Empty.
        ''' </summary>
        Public Function GetControlComponentText(dataObject As IData) As String Implements ISpecificationTextServiceTextRule.GetControlComponentText
            If dataObject Is Nothing Then Return String.Empty
            Dim positionData As IProductData
            positionData = TryCast(dataObject, IProductData)

            If positionData Is Nothing Then Return String.Empty
            Dim pathName As String
            pathName = "TextSection" & positionData.Code.Serie & ".xml"
            Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pathName)

            If File.Exists(fileName) Then
                Using myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Dim mySerializer As New XmlSerializer(GetType(TextRule))
                    Dim myTextRule = DirectCast(mySerializer.Deserialize(myFileStream), TextRule)
                    Return myTextRule.GetControlComponentText(positionData, False, TranslationService)
                End Using
            Else
                Dim objTextReader = LoadTextRuleObject(positionData.Code.Serie)

                If objTextReader Is Nothing Then
                    Return String.Empty
                End If

                Dim mySerializer As New XmlSerializer(GetType(TextRule))
                Return DirectCast(mySerializer.Deserialize(objTextReader), TextRule).GetControlComponentText(positionData, False, TranslationService)
            End If
        End Function

        ''' <summary>
        ''' The constructor sets TranslationService, so the settings fallback applies only when the
        ''' locator gave Nothing or a caller cleared the property.
        ''' </summary>
        Public Function GetLanguageName() As String Implements ISpecificationTextService.GetLanguageName
            If TranslationService Is Nothing Then
                Return SettingsTransporter.GetLanguage().ISO2Letter
            Else
                Return TranslationService.LanguageIso2L
            End If
        End Function

        ''' <summary>
        ''' Delegates entirely to SpecificationTextToGAEBConverter, just as the database-backed
        ''' service does.
        ''' </summary>
        Public Function CreateGaebAll(specificationText As String, accODText As String, preliminaryText As String) As String Implements ISpecificationTextServiceTextRule.CreateGaebAll
            Return SpecificationTextToGAEBConverter.CreateGaebAll(specificationText, accODText, preliminaryText)
        End Function
    End Class
End Namespace
