Imports System.Globalization
Imports System.Xml

''' <summary>
''' HideModuleName lets callers use these members without the module name in front.
''' </summary>
<System.Runtime.CompilerServices.Extension>
<HideModuleName()>
Public Module XmlDocumentExtensions

    ''' <summary>
    ''' Converts an XmlDocument to XDocument
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToXDocument(ByVal self As XmlDocument) As XDocument
        ' With LoadOptions.None, no base URI or line information is kept on the result.
        Return self.ToXDocument(LoadOptions.None)
    End Function

    ''' <summary>
    ''' Converts an XmlDocument to XDocument
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToXDocument(ByVal self As XmlDocument, ByVal options As LoadOptions) As XDocument

        Dim xdoc As XDocument = Nothing
        ' XDocument.Load reads the whole node tree, so the reader can be disposed as soon as
        ' it returns.
        Using xnr As New XmlNodeReader(self)
            xdoc = XDocument.Load(xnr, options)
        End Using
        Return xdoc
    End Function

    ''' <summary>
    ''' Gets a string value from a sub node. Throws an exception if no node or more than one node is found.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetStringValue(doc As XDocument, ParamArray nodeNames As String()) As String
        Dim xe As XElement = doc.Root
        For Each nodeName In nodeNames
            ' Each name is searched among all descendants of the previous match, not just its
            ' children, and compared by local name only. Single throws on zero or several
            ' matches. With no names, the root's value is returned.
            xe = (From x As XElement In xe.Descendants() Where x.Name.LocalName = nodeName).Single
        Next

        ' Value joins the text of all descendants, not only this element's own text.
        Return xe.Value
    End Function

    ''' <summary>
    ''' Gets a double value from a sub node. Throws an exception if no node or more than one node is found. Handles the special dbl values
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetDoubleValue(doc As XDocument, ParamArray nodeNames As String()) As Double
        Dim strVal As String = GetStringValue(doc, nodeNames)
        ' The tokens match exactly and are case-sensitive. Any other spelling goes to
        ' Double.Parse.
        Select Case strVal
            Case "-INF"
                Return Double.NegativeInfinity
            Case "+INF"
                Return Double.PositiveInfinity
            Case "NaN"
                Return Double.NaN
            Case Else
                ' The invariant culture means "1.5" parses the same on every machine, and
                ' "1,5" fails.
                Return Double.Parse(strVal, NumberFormatInfo.InvariantInfo)
        End Select
    End Function


    ''' <summary>
    ''' Gets an integer value from a sub node. Throws an exception if no node or more than one node is found.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetIntegerValue(doc As XDocument, ParamArray nodeNames As String()) As Integer
        Return Integer.Parse(GetStringValue(doc, nodeNames), NumberFormatInfo.InvariantInfo)
    End Function

    ''' <summary>
    ''' Gets a boolean value from a sub node. Throws an exception if no node or more than one node is found.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetBooleanValue(doc As XDocument, ParamArray nodeNames As String()) As Boolean
        ' Boolean.Parse accepts "true" or "false" in any case, but not "1" or "0".
        Return Boolean.Parse(GetStringValue(doc, nodeNames))
    End Function

    ''' <summary>
    ''' Gets an array of double values from a sub node with the given name
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetDoubleArray(doc As XDocument, ByVal nodeName As String) As Double()
        ' Values come from the child elements of every matching node, in document order. For
        ' example, <V><d>1.5</d><d>-INF</d></V> gives {1.5, -Infinity}. With no match, the
        ' array is empty.
        Dim xelements = (From e As XElement In doc.Root.Descendants() Where e.Name.LocalName = nodeName).Elements()

        Dim result As New List(Of Double)
        For Each xe As XElement In xelements
            Select Case xe.Value
                Case "-INF"
                    result.Add(Double.NegativeInfinity)
                Case "+INF"
                    result.Add(Double.PositiveInfinity)
                Case "NaN"
                    result.Add(Double.NaN)
                Case Else
                    result.Add(Double.Parse(xe.Value, NumberFormatInfo.InvariantInfo))
            End Select
        Next

        Return result.ToArray()

    End Function

    ''' <summary>
    ''' Gets a collection of KeyValuePairs from a sub node with the given name
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetKeyValuePairs(doc As XDocument, ByVal nodeName As String) As Dictionary(Of String, Object)
        Dim xelements = (From e As XElement In doc.Root.Descendants() Where e.Name.LocalName = nodeName).Elements()
        Dim result As New Dictionary(Of String, Object)
        ' The name must be exactly "KeyValuePairs" with no namespace, and the element must
        ' have children.
        For Each xelement As XElement In (From e As XElement In xelements Where e.HasElements And e.Name = "KeyValuePairs")
            ' This collects the children of each item.
            ' <KeyValuePairs><Item><Key>a</Key><Value>b</Value></Item></KeyValuePairs> yields
            ' Key and Value, giving the pair "a" → "b".
            For Each item As XElement In xelement.Elements()
                Dim elements = item.Elements()
                ' Groups without exactly two elements are skipped silently.
                If elements.Count = 2 Then
                    ' The value is stored as a String. A repeated key makes Add throw.
                    result.Add(elements.ElementAtOrDefault(0).Value, elements.ElementAtOrDefault(1).Value)
                End If
            Next
        Next

        Return result

    End Function

    ''' <summary>
    ''' Determines whether an element with the given name follows any node of the document
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ContainsNode(doc As XDocument, ByVal nodeName As String) As Boolean
        For Each xn As XNode In doc.DescendantNodes
            For Each xe As XElement In xn.ElementsAfterSelf
                ' Compares local names, case-sensitive and ignoring namespaces. It stops at
                ' the first match.
                If xe.Name.LocalName.Equals(nodeName) Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

End Module
