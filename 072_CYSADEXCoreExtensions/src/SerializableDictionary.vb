Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

''' <summary>
''' Represents a serializable generic hash table, whose keys and values are mapped to XML elements.
''' </summary>
''' <typeparam name="TKey">The type of the keys in the dictionary.</typeparam>
''' <typeparam name="TValue">The type of the values in the dictionary.</typeparam>
<XmlRoot("dictionary")>
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal dictionary As IDictionary(Of TKey, TValue))
        MyBase.New(dictionary)
    End Sub

    ''' <summary>
    ''' XmlSerializer builds instances through the parameterless constructor, so a custom
    ''' comparer is not restored after reading.
    ''' </summary>
    Public Sub New(ByVal comparer As IEqualityComparer(Of TKey))
        MyBase.New(comparer)
    End Sub

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Without a "type" attribute the element is read as T. Otherwise the named type must
    ''' resolve, be assignable to T and be one that the program stores, or this throws.
    ''' </summary>
    Private Function ReadXmlOne(Of T)(ByVal tag As String,
                                      ByVal reader As XmlReader) As T

        reader.MoveToContent()

        Dim attr = reader.GetAttribute("type")
        If String.IsNullOrEmpty(attr) Then _
            attr = GetType(T).AssemblyQualifiedName

        ' Resolution ignores case and throws when the name cannot be resolved.
        Dim itemType = Type.GetType(attr, True, True)

        If Not GetType(T).IsAssignableFrom(itemType) Then
            Throw New InvalidOperationException(
                      String.Format("Unable to assign {0} from {1}",
                                    GetType(T),
                                    itemType))
        End If

        If itemType IsNot GetType(T) AndAlso Not KnownTypesBinder.IsKnown(itemType) Then
            Throw New InvalidOperationException(
                      String.Format("{0} is not a type that the program stores", itemType))
        End If

        reader.ReadStartElement(tag)

        Dim serializer = New XmlSerializer(itemType)
        Dim value = CType(serializer.Deserialize(reader), T)

        ' Consumes the closing key or value tag so the reader sits on the next sibling.
        reader.ReadEndElement()

        Return value

    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml

        ' This must be read before Read moves past the start tag. A "<dictionary/>" yields no
        ' entries.
        Dim wasEmpty = reader.IsEmptyElement

        reader.Read()

        If wasEmpty Then Exit Sub

        reader.MoveToContent()

        ' Each entry must be an item holding key then value in that order, and the loop stops
        ' at the dictionary's end tag.
        While reader.NodeType <> XmlNodeType.EndElement

            reader.ReadStartElement("item")

            Dim key = ReadXmlOne(Of TKey)("key", reader)
            Dim value = ReadXmlOne(Of TValue)("value", reader)
            ' Add throws on a repeated key, and the entries read before it stay in the
            ' dictionary.
            Me.Add(key, value)

            reader.ReadEndElement()
            reader.MoveToContent()

        End While

        ' Consumes the dictionary's end tag so the caller's reader continues after it.
        reader.ReadEndElement()

    End Sub

    Private Sub WriteXmlOne(Of T)(ByVal tag As String,
                                 ByVal obj As T,
                                 ByVal writer As XmlWriter)

        ' A Nothing value is written as T, since it has no runtime type to pick the
        ' serializer.
        Dim itemType = If(obj Is Nothing, GetType(T), obj.GetType())

        Dim serializer = New XmlSerializer(itemType)
        writer.WriteStartElement(tag)

        ' The attribute is only written for subtypes, which matches the fallback to T in
        ' ReadXmlOne.
        If Not GetType(T).Equals(itemType) Then
            writer.WriteAttributeString("type",
                                        itemType.AssemblyQualifiedName)
        End If

        serializer.Serialize(writer, obj)
        writer.WriteEndElement()

    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml

        ' Entries are written in enumeration order, and no root element is written here.
        For Each entry In Me
            writer.WriteStartElement("item")
            WriteXmlOne("key", entry.Key, writer)
            WriteXmlOne("value", entry.Value, writer)
            writer.WriteEndElement()
        Next

    End Sub

End Class
