Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.Linq

''' <summary>
''' Serializable Dictionary
''' </summary>
<XmlRoot("dictionary")>
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(dictionary As IDictionary(Of TKey, TValue))
        MyBase.New(dictionary)
    End Sub

    Public Sub New(comparer As IEqualityComparer(Of TKey))
        MyBase.New(comparer)
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

#Region "XMLSerialization Support"
    ''' <summary>
    ''' Without a "type" attribute the declared T is used. Type.GetType ignores case and throws
    ''' for an unknown name. A type not assignable to T, or not one that the program stores,
    ''' raises InvalidOperationException.
    ''' </summary>
    Private Function ReadXmlOne(Of T)(tag As String, reader As System.Xml.XmlReader) As T
        reader.MoveToContent()
        Dim typeStr = reader.GetAttribute("type")
        If String.IsNullOrEmpty(typeStr) Then
            typeStr = GetType(T).AssemblyQualifiedName
        End If

        Dim type = System.Type.GetType(typeStr, True, True)

        If Not GetType(T).IsAssignableFrom(type) Then
            Throw New InvalidOperationException(String.Format("Unable to assign {0} from {1}", GetType(T), type))
        End If
        If type IsNot GetType(T) AndAlso Not KnownTypesBinder.IsKnown(type) Then
            Throw New InvalidOperationException(String.Format("{0} is not a type that the program stores", type))
        End If

        reader.ReadStartElement(tag)
        ' A new XmlSerializer is built for every key and value.
        Dim keySerializer = New System.Xml.Serialization.XmlSerializer(type)
        Dim result As T = keySerializer.Deserialize(reader)
        reader.ReadEndElement()

        Return result
    End Function
    ''' <summary>
    ''' Reads the collection of key-value pairs from `XmlReader`. 
    ''' </summary>
    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' For an empty <dictionary/> the reader is moved past it and nothing is added.
        ' Otherwise the wrapper's end tag is consumed after the loop.
        Dim isEmptyElement As Boolean = reader.IsEmptyElement
        reader.Read()
        If isEmptyElement = True Then
            Return
        End If
        reader.MoveToContent()
        While Not (reader.NodeType = System.Xml.XmlNodeType.EndElement)
            reader.ReadStartElement("item")
            Dim key = ReadXmlOne(Of TKey)("key", reader)
            Dim value = ReadXmlOne(Of TValue)("value", reader)
            ' A duplicate key in the XML throws here from Dictionary.Add.
            Add(key, value)
            reader.ReadEndElement()
            reader.MoveToContent()
        End While
        reader.ReadEndElement()
    End Sub

    Private Sub WriteXmlOne(Of T)(tag As String, obj As T, writer As System.Xml.XmlWriter)
        ' The serializer follows the runtime type, so a subclass is written with its own
        ' members. A Nothing value is written as T, since it has no runtime type.
        Dim keyType As Type = If(obj Is Nothing, GetType(T), obj.GetType())
        Dim keySerializer = New System.Xml.Serialization.XmlSerializer(keyType)

        writer.WriteStartElement(tag)
        ' The attribute is written only when the runtime type differs from the declared one,
        ' which lets ReadXmlOne rebuild the subclass.
        If Not GetType(T).Equals(keyType) Then
            writer.WriteAttributeString("type", keyType.AssemblyQualifiedName)
        End If
        keySerializer.Serialize(writer, obj)
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes the collection of key-value pairs to `XmlWriter`.
    ''' </summary>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        ' Each pair is written as <item><key>...</key><value>...</value></item>. The enclosing
        ' element is written by the caller, not here.
        For Each kvp In Me
            writer.WriteStartElement("item")
            WriteXmlOne("key", kvp.Key, writer)
            WriteXmlOne("value", kvp.Value, writer)
            writer.WriteEndElement()
        Next
    End Sub
#End Region         'XMLSerialization Support

End Class
