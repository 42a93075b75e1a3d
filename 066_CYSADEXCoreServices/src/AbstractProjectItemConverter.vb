Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Xml.Linq
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.OC

''' <summary>
''' Base class to convert legacy projects.
''' </summary>
Public MustInherit Class AbstractProjectItemConverter
    Implements IProjectItemConverter

#Region "Public enum for Conversion Events"

    Public Enum ConversionEventType
        [Error]
        Info
        Conversion
        Removed
        Failed = [Error]
        NoPossibleConversion = [Error]
        PositionCouldNotBeConverted = [Error]
        MismatchOver = [Error]
        Warning = Info
        Confirm = Info
        ConfirmwarningElnolor = Info
        InformationConverted = Info
        Converted = Conversion
        OrderCodeConverted = Conversion
        OrdercodeReplaced = Conversion
        OrderCodeChanged = Conversion
        differentOrdercode = Conversion
        PositionsConvertedWithDifferentsOrdercodeConverted = Conversion
        PositionRemmoved = Removed
        Information = Info
        ConversionNotPossible = [Error]
        Modified = Conversion
        NotConverted = Info
    End Enum

    ''' <summary>
    ''' Stores events that occured during sales document conversion
    ''' </summary>
    ''' <remarks>
    ''' <list type="table">
    '''    <listheader>
    '''        <term>Member</term>
    '''        <description>Content</description>
    '''    </listheader>
    '''     <item>
    '''        <term>eventType</term>
    '''        <description>Type of the event</description>
    '''    </item>
    '''     <item>
    '''        <term>id</term>
    '''        <description>Project item id</description>
    '''    </item>
    '''     <item>
    '''        <term>title</term>
    '''        <description>Ordercode title containing name/code</description>
    '''    </item>    
    '''     <item>
    '''        <term>originalOrdercode</term>
    '''        <description>Original ordercode before conversion</description>
    '''    </item>
    '''     <item>
    '''        <term>convertedOrdercode</term>
    '''        <description>Converted ordercode after conversion or nothing</description>
    '''    </item>   
    '''    <item>
    '''        <term>message</term>
    '''        <description>Descriptional text</description>
    '''    </item>
    ''' </list>
    ''' </remarks>
    Public Structure ConversionEvent
        Public eventType As ConversionEventType
        Public id As Guid
        Public title As String
        Public originalOrdercode As String
        Public convertedOrdercode As String
        Public message As String
    End Structure

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Gets or sets DataAssembly containing defined DataTypes
    ''' </summary>
    ''' <value>DataAssembly as string</value>
    ''' <returns>DataAssembly as string</returns>
    Public Property DataAssembly As String Implements IProjectItemConverter.DataAssembly

    ''' <summary>
    ''' Gets or sets DataTypes from DataAssembly to convert
    ''' </summary>
    ''' <value>String Array of full typenames</value>
    ''' <returns>String Array of full typenames</returns>
    Public Property DataTypes As String() Implements IProjectItemConverter.DataTypes

    ''' <summary>
    ''' Gets or sets Id of this converter
    ''' </summary>
    ''' <value>Id as string</value>
    ''' <returns>Id as string</returns>
    Public Property Id As String Implements IProjectItemConverter.Id

#End Region

#Region "Public Methods"

    Public MustOverride Sub ConvertProjectItems(projectItem As CYSADEX.Core.Model.Projects.ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument)) Implements IProjectItemConverter.ConvertProjectItems

#End Region

#Region "Protected Methods"

    Protected Delegate Sub ProjectItemVisitor(item As IItem, xmlDocument As XDocument)
    Private Class VisitorConverter
        Private _Visitor As ProjectItemVisitor
        Public Sub New(visitor As ProjectItemVisitor)
            _Visitor = visitor
        End Sub

        ''' <summary>
        ''' souvenirBag is accepted only to match the generic delegate and is never passed on.
        ''' </summary>
        Public Sub Visit(Of S)(item As IItem, xmlDocument As XDocument, souvenirBag As S)
            _Visitor.Invoke(item, xmlDocument)
        End Sub
    End Class

    Protected Sub VisitConvertibleProjectItems(currentItem As IItem, convertibleItems As IDictionary(Of Guid, XDocument), visitor As ProjectItemVisitor)
        ' Wraps the visitor without a bag so it can run through the generic walk. The bag is
        ' always Nothing and is ignored.
        VisitConvertibleProjectItems(Of Object)(currentItem, convertibleItems, AddressOf (New VisitorConverter(visitor)).Visit(Of Object), Nothing)
    End Sub

    Protected Delegate Sub ProjectItemVisitor(Of S)(item As IItem, xmlDocument As XDocument, souvenirBag As S)

    ''' <summary>
    ''' Visitor pattern to visit all ProjectItems below currentItem and if ProjectItem needs to be converted: Calls ProjectItemVisitor with Item und XmlDocument
    ''' </summary>
    Protected Sub VisitConvertibleProjectItems(Of S)(currentItem As IItem, convertibleItems As IDictionary(Of Guid, XDocument), visitor As ProjectItemVisitor(Of S), souvenirBag As S)

        ' Schauen, ob Projekt-Element in der Liste zu konvertierender Elemente
        If convertibleItems.ContainsKey(DirectCast(currentItem, IIdentifiable).Id) Then
            ' Items are visited before their children. DirectCast throws InvalidCastException for
            ' an item that does not implement IIdentifiable.
            visitor(currentItem, convertibleItems(DirectCast(currentItem, IIdentifiable).Id), souvenirBag)
        End If

        ' Rekursion durch Kind-Elemente
        Dim items As New List(Of Projects.AbstractItem)()
        ' Children are copied into a new list before recursing. Items the visitor adds or removes
        ' therefore do not disturb this loop. Every visited item must be an AbstractItem, or
        ' DirectCast throws.
        items.AddRange(DirectCast(currentItem, Projects.AbstractItem).Items)
        For Each childItem As IItem In items
            Me.VisitConvertibleProjectItems(Of S)(childItem, convertibleItems, visitor, souvenirBag)
        Next
    End Sub

    ''' <summary>
    ''' A Nothing signature leaves the option unchanged. An unknown key becomes a dynamic signature
    ''' whose value and presentation are both the given text. That signature must be an
    ''' OC.Signature, or the cast throws.
    ''' </summary>
    Protected Overridable Sub SetOption(ordercode As IOC.IOrderCode, partKey As String, optKey As String, signature As String)
        If signature Is Nothing Then
            Return
        Else
            Dim opt As IOC.IOrderCodeOption = ordercode.GetPart(partKey).GetOption(optKey)
            If opt.GetSignatures().Exists(signature) Then
                opt.SetCurrent(signature)
            Else
                Dim temp As IOC.ISignature = opt.CreateDynamicSignature()
                temp.SetValue(signature)
                DirectCast(temp, OC.Signature).SetPresentation(signature)
                opt.SetCurrent(temp)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing signature counts as success. Otherwise the result is True only if the option's
    ''' current key equals the requested text after setting it.
    ''' </summary>
    Protected Overridable Function TrySetOption(ordercode As IOC.IOrderCode, partKey As String, optKey As String, signature As String) As Boolean
        Dim returnValue = False
        If signature Is Nothing Then
            Return True
        Else

            Dim opt As IOC.IOrderCodeOption = ordercode.GetPart(partKey).GetOption(optKey)
            If opt.GetSignatures().Exists(signature) Then
                opt.SetCurrent(signature)
            Else
                Dim temp = opt.CreateDynamicSignature()
                temp.SetValue(signature)
                DirectCast(temp, OC.Signature).SetPresentation(signature)
                opt.SetCurrent(temp)
            End If
            returnValue = (opt.CurrentSignature.SignaturKey = signature)
            Return returnValue
        End If
    End Function

    Protected Overridable Function CheckOption(ordercode As IOC.IOrderCode, partKey As String, optKey As String, signature As String) As Boolean
        Return ordercode.GetPart(partKey).GetOption(optKey).CurrentSignature.SignaturKey = signature
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns the value of nodeNames if unique, else throws Exception
    ''' </remarks>
    Protected Function GetStringValue(doc As XDocument, ParamArray nodeNames As String()) As String
        Dim root As XElement = DirectCast(doc.Root, XElement)
        For Each nodeName As String In nodeNames
            ' Each name is searched among all descendants of the previous match, so nodeNames
            ' works as a path that narrows step by step. For ("A", "B"), B must be the only B
            ' anywhere below the only A. Single throws InvalidOperationException when a step has
            ' no match or more than one.
            root = root.Descendants().Where(Function(e) e.Name.LocalName = nodeName).Single
        Next
        Return root.Value
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns first valid value of nodeName
    ''' </remarks>
    Protected Function GetFirstValidStringValue(doc As XDocument, ParamArray nodeNames As String()) As String
        Dim root As XElement = DirectCast(doc.Root, XElement)
        For Each nodeName As String In nodeNames
            root = root.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = nodeName AndAlso x.Value IsNot String.Empty)

            If root Is Nothing Then
                ' value with specified node path not found
                Exit For
            End If
        Next

        ' Returns Nothing when any name along the path has no match.
        Return CStr(root?.Value)
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns the first value of nodeNames if unqiue or otherwise the first unique value in nodeNames 
    ''' </remarks>
    Protected Function GetFirstStringValue(doc As XDocument, ParamArray nodeNames As String()) As String
        Dim root As XElement = DirectCast(doc.Root, XElement)
        For Each nodeName As String In nodeNames
            ' Takes the first match in document order instead of requiring a unique one. The walk
            ' stops at the first name with no match, and the method then returns Nothing.
            root = root.Descendants().Where(Function(e) e.Name.LocalName = nodeName).FirstOrDefault

            If root Is Nothing Then
                ' value with specified node path not found
                Exit For
            End If
        Next

        ' Returns Nothing when any name along the path has no match.
        Return CStr(root?.Value)
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns value of nodeName converted to Double
    ''' </remarks>
    Protected Function GetDoubleValue(doc As XDocument, ParamArray nodeNames As String()) As Double
        Dim stringValue As String = GetStringValue(doc, nodeNames)
        Select Case stringValue
            ' These literal tokens are matched before parsing. Any other text must parse with
            ' invariant culture, so a decimal comma or an empty value throws FormatException.
            Case "-INF" : Return Double.NegativeInfinity
            Case "+INF" : Return Double.PositiveInfinity
            Case "NaN" : Return Double.NaN
            Case Else : Return Double.Parse(stringValue, NumberFormatInfo.InvariantInfo)
        End Select
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns value of nodeName converted to Double
    ''' </remarks>
    Protected Function GetFirstValidDoubleValue(doc As XDocument, ParamArray nodeNames As String()) As Double

        Dim stringValue As String = GetFirstValidStringValue(doc, nodeNames)
        Select Case stringValue
            Case "-INF" : Return Double.NegativeInfinity
            Case "+INF" : Return Double.PositiveInfinity
            ' An empty value maps to NaN here, while the other double readers throw on it.
            Case "NaN", "" : Return Double.NaN
            Case Else : Return Double.Parse(stringValue, NumberFormatInfo.InvariantInfo)

        End Select
    End Function

    Public Function GetDoubleValue(doc As XElement) As Double
        Dim stringValue As String = doc.Value
        Select Case stringValue
            Case "-INF" : Return Double.NegativeInfinity
            Case "+INF" : Return Double.PositiveInfinity
            Case "NaN" : Return Double.NaN
            Case Else : Return Double.Parse(stringValue, NumberFormatInfo.InvariantInfo)
        End Select
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns value of nodeName converted to Integer
    ''' </remarks>
    Protected Function GetIntegerValue(doc As XDocument, ParamArray nodeNames As String()) As Integer
        Dim stringValue As String = GetStringValue(doc, nodeNames)
        ' Throws FormatException on empty or non-numeric text and OverflowException beyond the
        ' Int32 range.
        Return Integer.Parse(stringValue, NumberFormatInfo.InvariantInfo)
    End Function

    ''' <summary>
    ''' XmlDocument.Root must exist
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeNames"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Returns value of nodeName converted to Boolean
    ''' </remarks>
    Protected Function GetBooleanValue(doc As XDocument, ParamArray nodeNames As String()) As Boolean
        Dim stringValue As String = GetStringValue(doc, nodeNames)
        ' Boolean.Parse accepts only "True" or "False" in any letter case, so "1" or "0" throws
        ' FormatException.
        Return Boolean.Parse(stringValue)
    End Function

    ''' <summary>
    ''' Returns ArrayValues of nodeName values converted to Double
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="nodeName"></param>
    ''' <returns></returns>
    ''' <remarks>All nodes defined by the nodeName will be used in the array. The caller has to take care of what to specify. Use full path to nodeName if needed</remarks>
    Protected Function GetDoubleArray(doc As XDocument, nodeName As String) As Double()
        ' Collects the child elements of every matching node, not the nodes themselves. Matches at
        ' any depth are concatenated in document order: <Values><d>1</d><d>2</d></Values> with
        ' nodeName "Values" gives {1, 2}.
        Dim nodeValues = doc.Root.Descendants().Where(Function(e) e.Name.LocalName = nodeName).Elements()
        Dim values As New List(Of Double)()
        For Each v In nodeValues
            Select Case v.Value
                Case "-INF" : values.Add(Double.NegativeInfinity)
                Case "+INF" : values.Add(Double.PositiveInfinity)
                Case "NaN" : values.Add(Double.NaN)
                Case Else : values.Add(Double.Parse(v.Value, NumberFormatInfo.InvariantInfo))
            End Select
        Next
        Return values.ToArray()
    End Function

#End Region

End Class
