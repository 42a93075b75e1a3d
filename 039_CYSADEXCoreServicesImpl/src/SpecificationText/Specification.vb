' Builds the parts of a product's specification text (description, materials, accessories,
' variants, finish and control component) from a specification XML document and the product's
' data. Specification keeps six subsection objects in a fixed order, and each public Text/Title
' property pair reads one entry of that list by index, so the order set up in InitData binds the
' two together. A subsection gets its text in one of three ways: from the XML element named in its
' base constructor and rewritten by Replace rules that test the product's order code, from an
' options DataTable built from the product data, or from conditional XML elements. Titles are
' translated through the service locator at construction and again after deserialization. The
' shared ProductInfoText property builds a standalone subsection that needs no product data.
Imports System.Runtime.Serialization
Imports System.Text
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.SpecificationText
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports Xdoc = System.Xml.Linq

Namespace SpecificationText

  ''' <summary>
  ''' Only _SubSections is marked DataMember, so data contract serialization does not carry the XML
  ''' document or the product data along with the list.
  ''' </summary>
  <Serializable()> _
  <DataContract()> _
  Public Class Specification
    Implements ISpecification, IDeserializationCallback

    ''' <summary>
    ''' GetText receives the document and product data on every call instead of storing them, so a
    ''' subsection keeps no per-product state apart from its title.
    ''' </summary>
    Public Interface ISubSection
      Function GetText(ByVal xml As Xml.XmlDocument, ByVal productData As IProductData) As String
      ReadOnly Property Title As String
    End Interface

    ''' <summary>
    ''' The positions are fixed: 0 description, 1 materials, 2 accessories, 3 variants, 4 finish, 5
    ''' control component. The properties at the end of the class read entries by these indexes.
    ''' </summary>
    <DataMember()>
    Private _SubSections As List(Of ISubSection)

    Private ReadOnly _XmlFile As Xml.XmlDocument
    Private ReadOnly _ProductData As IProductData

#Region " Constructors "

    ''' <summary>
    ''' InitData does not depend on the two fields, so it can run first. Every subsection
    ''' constructor resolves the translating service, so ServiceLocator.Current must already be
    ''' configured when a Specification is created.
    ''' </summary>
    Public Sub New(productData As IProductData, xmlDoc As Xml.XmlDocument)
      InitData()
      _ProductData = productData
      _XmlFile = xmlDoc
    End Sub

    ''' <summary>
    ''' The list is only built when it is Nothing. A list restored by deserialization is therefore
    ''' kept, and a missing one is rebuilt in the order that the indexed properties expect.
    ''' </summary>
    Private Sub InitData()
      If _SubSections Is Nothing Then
        _SubSections = New List(Of ISubSection)
        _SubSections.Add(New SubSectionDescription)
        _SubSections.Add(New SubSectionMaterials)
        _SubSections.Add(New SubSectionAccessories)
        _SubSections.Add(New SubSectionVariants)
        _SubSections.Add(New SubSectionFinish)
        _SubSections.Add(New SubSectionControlComponent)
      End If
    End Sub

    ''' <summary>
    ''' Called only from OnDeserialization below, and the context argument is not used.
    ''' </summary>
    Private Sub OnDeserializing(ByVal context As StreamingContext)
      InitData()
    End Sub

    ''' <summary>
    ''' IDeserializationCallback runs after the whole object graph has been deserialized, so the
    ''' subsection list can be rebuilt at that point if it is missing.
    ''' </summary>
    Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
      OnDeserializing(Nothing)
    End Sub

#End Region

#Region " SubSection classes "

    ''' <summary>
    ''' Holds the XML tag name a subsection searches for, its translated title and a prefix for each
    ''' output line, plus shared helpers for Replace rules and option tables.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private MustInherit Class SubSection
      Implements ISubSection

      ''' <summary>
      ''' Pads the order-code part left-aligned to nine characters. For example, "AB" becomes "AB"
      ''' followed by seven spaces; longer values are not cut.
      ''' </summary>
      Protected Const _ColumnFormat As String = "{0,-9}"

      <DataMember()>
      Protected LeadingSpace As String = ""

      ''' <summary>
      ''' Set only by the constructor and not a DataMember. Derived GetText methods use it as the
      ''' element name to look up.
      ''' </summary>
      Protected ReadOnly _Section As String

      <DataMember()>
      Protected _Title As String

      Public MustOverride Function GetText(ByVal xml As Xml.XmlDocument, ByVal productData As IProductData) As String Implements ISubSection.GetText

      Public Sub New(ByVal sectionName As String)
        _Section = sectionName
      End Sub

      Public ReadOnly Property Title As String Implements ISubSection.Title
        Get
          Return _Title
        End Get
      End Property

      ''' <summary>
      ''' The resolved ISpecificationTextService is cast to the concrete SpecificationTextService to
      ''' reach LoadXmlFile. If a different implementation is registered, the cast throws
      ''' InvalidCastException.
      ''' </summary>
      Protected Function LoadReferenceXML(ByVal referenceName As String) As Xml.XmlDocument
        Return CType(ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(), SpecificationTextService).LoadXmlFile(referenceName)
      End Function

      ''' <summary>
      ''' Rewrites text in place, using the first Replace descendant of element. Each "element"
      ''' child has one condition made of alternatives separated by "|". For every alternative that
      ''' matches the product's order code, all of that element's oldValue/newValue pairs are
      ''' applied. Reassigning the ByVal element parameter does not affect the caller.
      ''' </summary>
      Protected Shared Sub ReplaceSubText(ByVal productdata As IProductData, ByVal element As Xml.XmlElement, ByRef text As String)
        ' The XmlNodeList indexer gives Nothing when there is no match, so without a Replace
        ' element the method only trims the text.
        element = CType(element.GetElementsByTagName("Replace")(0), Xml.XmlElement)
        Dim elementNodes As Xml.XmlNodeList
        Dim oldValue, newValue, key As String

        If element IsNot Nothing Then
          elementNodes = element.GetElementsByTagName("element")
          For Each node As Xml.XmlNode In elementNodes
            element = CType(node, Xml.XmlElement)
            ' Each alternative is "key", "key:part" for the older order code, or
            ' "key:partName:optionName" for the newer IOrderCode.
            Dim conditions As String() = element.GetElementsByTagName("condition")(0).InnerText.Split("|"c)
            For i As Integer = 0 To conditions.Length - 1
              Dim conditionParts As String() = conditions(i).Split(":"c)
              key = conditionParts(0)
              ' The newer IOrderCode takes precedence. Only when it is absent does the code fall
              ' back to IOrdercodeBase.
              If productdata.Code.GetOriginalOrderCode(Of IOrderCode)() Is Nothing Then
                Dim orderCode As IOrdercodeBase = productdata.Code.GetOriginalOrderCode(Of IOrdercodeBase)()
                ' The first matching Case wins, so an OrdercodeAdapter never reaches the Query
                ' branch. If orderCode is Nothing, neither Case matches and nothing is replaced.
                Select Case True
                  Case TypeOf orderCode Is OrdercodeAdapter
                    ' Example: the order code string "A-B-C/XYZ" keeps "A-B-C" before the first
                    ' slash and splits it into A, B and C. A key of "B" matches, so the
                    ' replacements are applied.
                    If Array.IndexOf(orderCode.ToString.Split("/"c)(0).Split("-"c), key) > -1 Then
                      ' The oldValue and newValue pairs are matched by position and applied in
                      ' document order, so a later pair sees the output of the earlier ones.
                      For j As Integer = 0 To element.GetElementsByTagName("oldValue").Count - 1
                        oldValue = element.GetElementsByTagName("oldValue")(j).InnerText
                        newValue = element.GetElementsByTagName("newValue")(j).InnerText
                        text = text.Replace(oldValue, newValue)
                      Next
                    End If
                  Case TypeOf orderCode Is IOrdercodeBase
                    Dim part As eOrderCodePart
                    If conditionParts.Length > 1 Then
                      ' Enum.Parse ignores case here. An unknown part name throws
                      ' ArgumentException, which callers catch.
                      part = CType([Enum].Parse(GetType(eOrderCodePart), conditionParts(1), True), eOrderCodePart)
                    Else
                      ' Nothing assigned to an enum gives its zero value.
                      part = Nothing
                    End If
                    ' Or does not short-circuit, so Query is always evaluated. The "true" test
                    ' looks at the first alternative rather than the current one, so a condition
                    ' that starts with "true" lets every alternative pass.
                    If orderCode.Query(key, part) Or conditions(0).Equals("true", StringComparison.InvariantCultureIgnoreCase) Then
                      For j As Integer = 0 To element.GetElementsByTagName("oldValue").Count - 1
                        oldValue = element.GetElementsByTagName("oldValue")(j).InnerText
                        newValue = element.GetElementsByTagName("newValue")(j).InnerText
                        text = text.Replace(oldValue, newValue)
                      Next
                    End If
                End Select
              Else
                ' The alternative must have at least three colon-separated parts. It matches when
                ' the named option of the named part currently presents the key. For example,
                ' "7:P:O" matches when option O of part P presents "7".
                Dim newOrderCode As IOrderCode = productdata.Code.GetOriginalOrderCode(Of IOrderCode)()
                Dim partName As String = conditionParts(1)
                Dim optionName As String = conditionParts(2)
                If newOrderCode.GetPart(partName).GetOption(optionName).CurrentPresentation = key Then
                  For j As Integer = 0 To element.GetElementsByTagName("oldValue").Count - 1
                    oldValue = element.GetElementsByTagName("oldValue")(j).InnerText
                    newValue = element.GetElementsByTagName("newValue")(j).InnerText
                    text = text.Replace(oldValue, newValue)
                  Next
                End If
              End If
            Next
          Next
        End If

        ' Runs even when no Replace element exists, so callers always get text that is trimmed at
        ' both ends.
        text = text.Trim()
      End Sub

      ''' <summary>
      ''' Uses the customized table if the product data provides one, otherwise the standard options
      ''' table, otherwise an empty table with the same columns. The result is therefore never
      ''' Nothing.
      ''' </summary>
      Friend Shared Function CreateOptionTable(ByVal productData As IProductData) As DataTable
        Dim table As DataTable = Nothing
        Dim textProvider As ICustomizedTextProvider = TryCast(productData, ICustomizedTextProvider)
        If textProvider IsNot Nothing Then
          table = textProvider.CreateCustomizedOptionsTable()
        Else
          Dim productDataBase As IProductDataBase = TryCast(productData, IProductDataBase)
          If productDataBase IsNot Nothing Then
            table = productDataBase.CreateOptionsTable()
          End If
        End If

        If table Is Nothing Then
          table = EmptyOptionsTable()
        End If

        Return table
      End Function

      ''' <summary>
      ''' Column order matters: SubSectionFinish reads the columns by index, with 1 = Part, 2 = Text
      ''' and 3 = OrderCodePart.
      ''' </summary>
      Private Shared Function EmptyOptionsTable() As DataTable
        Dim table As New DataTable("OCOptionsTable")
        With table.Columns
          .Add("Titel", Type.GetType("System.String"))
          .Add("Part", Type.GetType("System.String"))
          .Add("Text", Type.GetType("System.String"))
          .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With
        Return table
      End Function
    End Class

    ''' <summary>
    ''' Not part of the _SubSections list; it is used only by the shared ProductInfoText property.
    ''' It returns the text of the "Info" element without any Replace rules.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionProductInfo
      Inherits SubSection
      Implements IDeserializationCallback

      Private _TranslationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

      Public Sub New()
        MyBase.New("Info")
        InitData()
      End Sub

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        _Title = _TranslationService.Translate("PRODUCT INFORMATION:")
        LeadingSpace = ""
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub


      ''' <summary>
      ''' Takes the InnerText of the first "Info" element anywhere in the document, which joins all
      ''' descendant text and drops the markup. Any exception is swallowed and leaves the text
      ''' empty. Spaces and newline characters are trimmed from both ends, and TrimStart also
      ''' removes leading tabs.
      ''' </summary>
      Public Overrides Function GetText(ByVal xml As Xml.XmlDocument, ByVal productdata As IProductData) As String
        Dim result As String = ""
        If xml IsNot Nothing Then
          Try
            Dim node As Xml.XmlNode = xml.GetElementsByTagName(_Section)(0)
            If node IsNot Nothing Then
              result = CType(node, Xml.XmlElement).InnerText
            End If
          Catch ex As Exception
          End Try
        End If

        Return String.Format("{0}{1}",
            LeadingSpace,
            result.Trim((" " & Environment.NewLine).ToCharArray()).TrimStart())
      End Function
    End Class

    ''' <summary>
    ''' Reads the Text child of its section and applies the section's own Replace rules, then the
    ''' document-wide Global rules. Materials and Accessories reuse this GetText through the
    ''' protected constructor.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionDescription
      Inherits SubSection
      Implements IDeserializationCallback

      Private _TranslationService As ITranslatingService

      Public Sub New()
        MyBase.New("Description")
        InitData()
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        _Title = _TranslationService.Translate("STANDARD DESCRIPTION:")
      End Sub


      ''' <summary>
      ''' Skips InitData so that a derived class can set its own title.
      ''' </summary>
      Protected Sub New(ByVal sectionName As String)
        MyBase.New(sectionName)
      End Sub

      ''' <summary>
      ''' element is always Nothing at the first check, so the search always starts from the
      ''' document root.
      ''' </summary>
      Public Overrides Function GetText(ByVal xml As Xml.XmlDocument, ByVal productdata As IProductData) As String
        Dim element As Xml.XmlElement = Nothing

        Dim subText As String = ""
        If xml IsNot Nothing Then
          If element Is Nothing Then
            element = xml.DocumentElement
          End If
          Try
            If element IsNot Nothing Then
              ' Takes the first element with the section name anywhere below the root. If there is
              ' none, the result is empty text.
              element = TryCast(element.GetElementsByTagName(_Section)(0), Xml.XmlElement)

              If element IsNot Nothing Then
                ' Tabs are removed, and each double space is collapsed a single time, not
                ' repeatedly. For example, four spaces become two.
                subText = element.GetElementsByTagName("Text")(0).InnerText.Replace(VBLang.ControlChars.Tab, "").Replace("  ", " ")

                ' Replace rules run only when the product has either kind of order code.
                ' productdata must not be Nothing at this point.
                If productdata.Code.GetOriginalOrderCode(Of IOrderCode) IsNot Nothing OrElse
                productdata.Code.GetOriginalOrderCode(Of IOrdercodeBase) IsNot Nothing Then
                  ' Section rules run first and Global rules second, so the global rules see text
                  ' that the section rules have already rewritten.
                  ReplaceSubText(productdata, element, subText)

                  element = TryCast(xml.GetElementsByTagName("Global")(0), Xml.XmlElement)

                  If element IsNot Nothing Then
                    ReplaceSubText(productdata, element, subText)
                  End If
                End If
              End If
            End If
          Catch ex As Exception
            ' Any failure, such as a missing Text child or an unknown enum name, returns this
            ' fixed message without the LeadingSpace prefix.
            Return "Text was not found"
          End Try
        End If

        Return String.Format("{0}{1}",
            LeadingSpace,
            subText.Trim((" " & Environment.NewLine).ToCharArray()))
      End Function
    End Class

    ''' <summary>
    ''' Inherits Description's GetText unchanged and reads the "Materials" element instead. Only the
    ''' title differs.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionMaterials
      Inherits SubSectionDescription
      Implements IDeserializationCallback

      Private _TranslationService As ITranslatingService

      Public Sub New()
        MyBase.New("Materials")
        InitData()
      End Sub

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        _Title = _TranslationService.Translate("MATERIALS:")
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub
    End Class

    ''' <summary>
    ''' Same as Materials, but reads the "Accessories" element.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionAccessories
      Inherits SubSectionDescription
      Implements IDeserializationCallback

      Private _TranslationService As ITranslatingService

      Public Sub New()
        MyBase.New("Accessories")
        InitData()
      End Sub

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ' ToUpper binds only to the colon literal, so the translated word keeps its own casing and
        ' a colon is appended.
        _Title = _TranslationService.Translate("Accessories") & ":".ToUpper
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub
    End Class

    ''' <summary>
    ''' Its GetText builds the text from the option table and does not use the section name.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionVariants
      Inherits SubSection
      Implements IDeserializationCallback

      Private _TranslationService As ITranslatingService

      Public Sub New()
        MyBase.New("Variants")
        InitData()
      End Sub

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        _Title = _TranslationService.Translate("VARIANTS:")
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub

      ''' <summary>
      ''' Each row whose OrderCodePart is not 4 becomes one line, and rows with a null OrderCodePart
      ''' are included. Example: Part "P", Titel "Size" and Text "DN50" give "P" plus eight spaces,
      ''' a tab, "Size: DN50" and a newline.
      ''' </summary>
      Public Overrides Function GetText(ByVal xml As Xml.XmlDocument, ByVal productdata As IProductData) As String
        Dim result As String = ""

        Dim table As DataTable = CreateOptionTable(productdata)

        If table Is Nothing Then
          Return ""
        Else
          Dim sbBuilder As New StringBuilder
          For Each Row As DataRow In table.Rows
            ' OrElse stops before CInt, so CInt never receives a DBNull value.
            If VBLang.IsDBNull(Row("OrderCodePart")) OrElse CInt(Row("OrderCodePart")) <> 4 Then
              sbBuilder.Append(LeadingSpace)
              sbBuilder.AppendFormat(_ColumnFormat, Row("Part").ToString())
              sbBuilder.Append(vbTab)
              ' The ": " separator appears only when both Titel and Text are non-empty. A Text
              ' with an empty Titel is printed on its own.
              If Not String.IsNullOrEmpty(Row("Titel").ToString) Then
                sbBuilder.Append(Row("Titel").ToString)
                If Not String.IsNullOrEmpty(Row("Text").ToString) Then
                  sbBuilder.Append(": ")
                End If
              End If
              sbBuilder.AppendLine(Row("Text").ToString)
            End If
          Next

          result = sbBuilder.ToString


          If xml IsNot Nothing Then
            Dim element As Xml.XmlElement = CType(xml.GetElementsByTagName("Global")(0), Xml.XmlElement)
            If element IsNot Nothing Then
              ' Only this path trims the result through ReplaceSubText. Without an order code or a
              ' Global element, the trailing newline of the last line stays.
              If productdata.Code.GetOriginalOrderCode(Of IOrderCode) IsNot Nothing OrElse
              productdata.Code.GetOriginalOrderCode(Of IOrdercodeBase) IsNot Nothing Then
                ReplaceSubText(productdata, element, result)
              End If
            End If
          End If

          Return result
        End If
      End Function
    End Class

    ''' <summary>
    ''' Uses the opposite filter to Variants: only rows whose OrderCodePart is 4 are printed.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionFinish
      Inherits SubSection
      Implements IDeserializationCallback

      Private _TranslationService As ITranslatingService

      Public Sub New()
        MyBase.New("Finish")
        InitData()
      End Sub

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        _Title = _TranslationService.Translate("FINISH:")
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub

      ''' <summary>
      ''' Reads the columns by position, so it relies on the column order of the options table.
      ''' Lines have no tab and no title, no Replace rules are applied, and the trailing newline is
      ''' kept.
      ''' </summary>
      Public Overrides Function GetText(ByVal xml As Xml.XmlDocument, ByVal productData As IProductData) As String
        Dim stringBuilder As New StringBuilder
        Dim table As DataTable = CreateOptionTable(productData)

        For Each row As DataRow In table.Rows
          If Not VBLang.IsDBNull(row(3)) AndAlso
            CInt(row(3)) = 4 Then
            stringBuilder.Append(LeadingSpace)
            stringBuilder.AppendFormat(_ColumnFormat, row(1).ToString())
            stringBuilder.AppendLine(row(2).ToString())
          End If
        Next
        Return stringBuilder.ToString
      End Function

    End Class

    ''' <summary>
    ''' The section either points to another XML file through a ReferenceName attribute or holds
    ''' conditional text elements that are tested against the newer IOrderCode.
    ''' </summary>
    <Serializable(), DataContract()> _
    Private Class SubSectionControlComponent
      Inherits SubSection
      Implements IDeserializationCallback

      Public Sub New()
        MyBase.New("ControlComponent")
        InitData()
      End Sub

      Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
      End Sub

      Public Overloads Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
      End Sub

      Private _TranslationService As ITranslatingService

      Private Sub InitData()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ' The concatenated translation, including the colon, is upper-cased as a whole.
        _Title = _TranslationService.TranslateConcat("Control component", ":").ToUpper
      End Sub

      ''' <summary>
      ''' Skips InitData so that a derived class can set its own title.
      ''' </summary>
      Protected Sub New(ByVal sectionName As String)
        MyBase.New(sectionName)
      End Sub

      Public Overrides Function GetText(ByVal xml As Xml.XmlDocument, ByVal productData As IProductData) As String
        Dim element As Xml.XmlElement = Nothing

        Dim subText As String = ""
        If xml IsNot Nothing Then
          If element Is Nothing Then
            element = xml.DocumentElement
          End If
          Try
            If element IsNot Nothing Then
              element = TryCast(element.GetElementsByTagName(_Section)(0), Xml.XmlElement)

              If element IsNot Nothing AndAlso
                Not String.IsNullOrEmpty(element.OuterXml) Then

                ' The reference name is upper-cased before loading. The recursive call searches
                ' the loaded document for the same section name and follows any ReferenceName
                ' found there in the same way.
                If element.HasAttribute("ReferenceName") Then
                  'If needed, load reference XML
                  subText = GetText(LoadReferenceXML(element.Attributes("ReferenceName").Value.ToUpper), productData)
                Else
                  ' OuterXml includes the section element itself, so after parsing it becomes the
                  ' root whose children HandleElement walks.
                  subText = ParseSectionInnerXML(element.OuterXml, productData)
                End If
              End If
            End If
          Catch ex As Exception
            ' ParseSectionInnerXML catches its own errors and returns empty text, so this message
            ' comes from failures outside it, such as loading the reference document.
            Return "Text was not found"
          End Try
        End If
        'final formatting
        Return String.Format("{0}{1}",
                             LeadingSpace,
                             subText.Trim((" " & Environment.NewLine).ToCharArray()))
      End Function

      ''' <summary>
      ''' Parses the inner XML of a specifiactions section and retunrs a string
      ''' </summary>
      ''' <param name="sectionXml">XML string representing the defined sections. This must always begin and end with '<'</param>
      ''' <param name="productData">The current product data object</param>
      ''' <returns>Filled string</returns>
      Private Function ParseSectionInnerXML(sectionXml As String, productData As IProductData) As String
        ' Any error while parsing or walking, including the "Expected new ordercode" exception,
        ' discards the partial output and returns an empty string.
        Dim resultString As String = String.Empty


        Dim resultBuilder As New StringBuilder
        Try
          Dim doc As Xdoc.XDocument = Xdoc.XDocument.Parse(sectionXml, Xdoc.LoadOptions.None)

          HandleElement(doc.Root, productData, resultBuilder)

          resultString = resultBuilder.ToString

        Catch ex As Exception
          resultString = String.Empty
        End Try

        Return resultString
      End Function


      ''' <summary>
      ''' Recursively handles the section xml elements. 
      ''' </summary>
      ''' <param name="element">The xml element to process</param>
      ''' <param name="productData">The current product data object</param>
      ''' <param name="builder">A string builder to add the current text to</param>
      Private Sub HandleElement(element As Xdoc.XElement, productData As IProductData, ByRef builder As StringBuilder)

        ' Parsing without preserving whitespace drops whitespace between elements. Any other
        ' non-element child, such as a comment or loose text, fails the cast, and the whole result
        ' becomes empty.
        For Each node In element.Nodes
          Dim subElement As Xdoc.XElement = CType(node, Xdoc.XElement)
          ' LocalName is compared, so namespace prefixes on these elements are ignored.
          Select Case subElement.Name.LocalName
            Case "ConditionalTextElement"
              Dim conditionFulfilled As Boolean = False

              'First, check all ConditionSignatures
              For Each cond In subElement.Elements("ConditionsOr").Elements("ConditionSignature")
                ' Attributes are read by position, not by name: first part, then option, then key.
                ' An element with fewer than three attributes throws, which empties the result.
                conditionFulfilled = CheckConditionSignature(cond.FirstAttribute.Value, cond.FirstAttribute.NextAttribute.Value, cond.FirstAttribute.NextAttribute.NextAttribute.Value, productData)
                If conditionFulfilled Then
                  Exit For
                End If
              Next

              'Second, check all ConditionSeries
              If Not conditionFulfilled Then
                For Each cond In subElement.Elements("ConditionsOr").Elements("ConditionSeries")
                  conditionFulfilled = CheckConditionSeries(cond.FirstAttribute.Value, productData)
                  If conditionFulfilled Then
                    Exit For
                  End If
                Next
              End If

              'If any condition (ConditionSignature or ConditionSeries) is fullfilled, .
              'continue with 'SubElements' and 'TextElement'
              If conditionFulfilled Then
                ' Each SubElements child is handled like a section root, so nesting can go to any
                ' depth. All levels append to the same builder in document order.
                For Each childNode In subElement.Elements("SubElements")
                  HandleElement(childNode, productData, builder)
                Next
              End If
            Case "TextElement"
              ' Value joins the text of the element and all its descendants with no separator. For
              ' example, TextElements with "A" and then "B" yield "AB".
              builder.Append(subElement.Value)
            Case Else
              'ignore unknown elements
          End Select
        Next
      End Sub

      ''' <summary>
      ''' Checks whether a ConditonSignature is fulfilled or not
      ''' </summary>
      Private Function CheckConditionSignature(ocPart As String, ocOption As String, ocKey As String, productData As IProductData) As Boolean
        ' Returns True only when the part exists and its access state is not Undefined, the option
        ' exists and its state is not Undefined, and the option's current signature key equals
        ' ocKey. It throws when the product has no IOrderCode.
        Dim returnValue As Boolean = False

        Dim originalOrderCode As IOrderCode = productData.Code.GetOriginalOrderCode(Of IOrderCode)

        If originalOrderCode IsNot Nothing Then
          Dim part As IOrderCodePart = originalOrderCode.GetPart(ocPart)

          If part IsNot Nothing Then
            If Not Model.Enumeration.AccessState.Undefined.Equals(part.AccessState) Then
              Dim option_ As IOrderCodeOption = part.GetOption(ocOption)

              If option_ IsNot Nothing Then
                If Not Model.Enumeration.AccessState.Undefined.Equals(option_.AccessState) Then
                  If option_.CurrentSignature.SignaturKey = ocKey Then
                    returnValue = True
                  End If
                End If
              End If
            End If
          End If
        Else
          Throw New Exception("Expected new ordercode.")
        End If

        Return returnValue
      End Function

      ''' <summary>
      ''' Checks whether the ConditionSeries is fulfilled or not
      ''' </summary>
      Private Function CheckConditionSeries(series As String, productData As IProductData) As Boolean
        ' The upper-cased series is compared with the attribute as written, so the attribute must
        ' be upper-case to match. For example, series "abc" matches "ABC" but never "abc". The
        ' cast throws if the order code is not an OrdercodeAdapter.
        Dim returnValue As Boolean = False

        Dim originalOrderCode As IOrderCode = productData.Code.GetOriginalOrderCode(Of IOrderCode)

        If originalOrderCode IsNot Nothing Then
          returnValue = (CType(originalOrderCode, OrdercodeAdapter).GetOrdercode.Serie.ToUpper = series)
        Else
          Throw New Exception("Expected new ordercode.")
        End If

        Return returnValue
      End Function
    End Class

#End Region

    ''' <summary>
    ''' Every Text getter calls GetText again with nothing cached, so each read queries the XML and
    ''' the product data afresh.
    ''' </summary>
    Public ReadOnly Property AccessoriesText As String Implements ISpecification.AccessoriesText
      Get
        Return _SubSections(2).GetText(_XmlFile, _ProductData)
      End Get
    End Property

    Public ReadOnly Property AccessoriesTitle As String Implements ISpecification.AccessoriesTitle
      Get
        Return _SubSections(2).Title
      End Get
    End Property

    Public ReadOnly Property DescriptionText As String Implements ISpecification.DescriptionText
      Get
        Return _SubSections(0).GetText(_XmlFile, _ProductData)
      End Get
    End Property

    Public ReadOnly Property DescriptionTitle As String Implements ISpecification.DescriptionTitle
      Get
        Return _SubSections(0).Title
      End Get
    End Property

    Public ReadOnly Property FinishText As String Implements ISpecification.FinishText
      Get
        Return _SubSections(4).GetText(_XmlFile, _ProductData)
      End Get
    End Property

    Public ReadOnly Property FinishTitle As String Implements ISpecification.FinishTitle
      Get
        Return _SubSections(4).Title
      End Get
    End Property

    Public ReadOnly Property MaterialsText As String Implements ISpecification.MaterialsText
      Get
        Return _SubSections(1).GetText(_XmlFile, _ProductData)
      End Get
    End Property

    Public ReadOnly Property MaterialsTitle As String Implements ISpecification.MaterialsTitle
      Get
        Return _SubSections(1).Title
      End Get
    End Property

    Public ReadOnly Property VariantsText As String Implements ISpecification.VariantsText
      Get
        Return _SubSections(3).GetText(_XmlFile, _ProductData)
      End Get
    End Property

    Public ReadOnly Property VariantsTitle As String Implements ISpecification.VariantsTitle
      Get
        Return _SubSections(3).Title
      End Get
    End Property

    Public ReadOnly Property ControlComponentText As String Implements ISpecification.ControlComponentText
      Get
        Return _SubSections(5).GetText(_XmlFile, _ProductData)
      End Get
    End Property

    Public ReadOnly Property ControlComponentTitle As String Implements ISpecification.ControlComponentTitle
      Get
        Return _SubSections(5).Title
      End Get
    End Property

    ''' <summary>
    ''' Creates a new subsection on each call. Passing Nothing for product data works because that
    ''' GetText never reads it.
    ''' </summary>
    Public Shared ReadOnly Property ProductInfoText(xmlDoc As Xml.XmlDocument) As String
      Get
        Return (New SubSectionProductInfo).GetText(xmlDoc, Nothing) 'Product data is not required for this section
      End Get
    End Property

  End Class
End Namespace
