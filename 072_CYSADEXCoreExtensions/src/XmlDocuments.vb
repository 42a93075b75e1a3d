Imports System.Xml

Public Module XmlDocuments

    ''' <summary>
    ''' Parses the specified node into an XElement
    ''' </summary>
    ''' <param name="node">The node to parse.</param>
    ''' <returns>An XElement representing the specified node.</returns>
    Public Function GetXElement(ByVal node As XmlNode) As XElement
        Dim xdoc As XDocument = New XDocument

        ' The writer must be closed before Root is read, so that the written content is in
        ' xdoc.
        Using xmlWriter As XmlWriter = xdoc.CreateWriter
            node.WriteTo(xmlWriter)
        End Using

        ' The result belongs to a new XDocument and does not share nodes with the source.
        Return xdoc.Root
    End Function

    ''' <summary>
    ''' Parses the specified element into an XmlNode
    ''' </summary>
    ''' <param name="element">The element to parse.</param>
    ''' <returns>An XmlNode representing the specified element.</returns>
    Public Function GetXmlNode(ByVal element As XElement) As XmlNode
        ' Returns the whole XmlDocument typed as XmlNode, with the element as its root.
        Using xmlReader As XmlReader = element.CreateReader
            Dim xdoc As XmlDocument = New XmlDocument
            xdoc.Load(xmlReader)

            Return xdoc
        End Using
    End Function

    ''' <summary>
    ''' Converts an XmlDocument to XDocument
    ''' </summary>
    Public Function GetXDocument(document As XmlDocument) As XDocument
        Dim xdoc As XDocument = New XDocument

        Using xmlWriter As XmlWriter = xdoc.CreateWriter()
            document.WriteTo(xmlWriter)
        End Using
        ' The declaration is copied from the source so version, encoding and standalone are
        ' kept.
        Dim declaration As XmlDeclaration = document.ChildNodes.OfType(Of XmlDeclaration)().FirstOrDefault()
        If (declaration IsNot Nothing) Then
            xdoc.Declaration = New XDeclaration(declaration.Version, declaration.Encoding, declaration.Standalone)
        End If

        Return xdoc
    End Function

    ''' <summary>
    ''' Converts an XDocument to XmlDocument
    ''' </summary>
    Public Function GetXmlDocument(document As XDocument) As XmlDocument
        Using oReader As XmlReader = document.CreateReader()
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(oReader)
            If (document.Declaration IsNot Nothing) Then
                Dim declaration As XmlDeclaration = xmlDoc.CreateXmlDeclaration(document.Declaration.Version, document.Declaration.Encoding, document.Declaration.Standalone)
                ' Inserted before the first child because a declaration must come first in the
                ' document.
                xmlDoc.InsertBefore(declaration, xmlDoc.FirstChild)
            End If
            Return xmlDoc
        End Using
    End Function

    ''' <summary>
    ''' Gets an IEnumerable collection of sub elements in the given XElement by the specified name
    ''' </summary>
    ''' <param name="ocElement">The XElement to search for the matching sub elements.</param>
    ''' <param name="name">The name of the sub element to find. This will be treated as a local name and not a fully qualified name.</param>
    ''' <returns>An IEnumerable collection of XElements with the given path.</returns>
    Public Function GetSubElementsByName(ByVal ocElement As XElement, ByVal name As String) As IEnumerable(Of XElement)
        ' Only direct children are searched, case-sensitive by local name. The query is lazy,
        ' so changes to ocElement before enumeration show up.
        Dim elements = From el As XElement In ocElement.Elements() Where el.Name.LocalName.Equals(name)
        Return From el In elements Select el
    End Function

End Module
