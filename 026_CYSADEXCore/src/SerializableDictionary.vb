' Extends Dictionary with IXmlSerializable so XmlSerializer can store it as a sequence of item
' elements, each holding a key element and then a value element. Keys and values each go through
' their own XmlSerializer. A type attribute with the assembly-qualified name is written whenever
' the runtime type differs from the declared one, so ReadXml can rebuild derived or boxed values.
' WriteXml emits only the items; the enclosing element is written by the calling serializer.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

<XmlRoot("dictionary")>
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(dictionary As IDictionary(Of TKey, TValue))
        MyBase.New(dictionary)
    End Sub

    Public Sub New(keyComparer As IEqualityComparer(Of TKey))
        MyBase.New(keyComparer)
    End Sub

#End Region

#Region "IXmlSerializable Members"

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads one key or value element. Without a type attribute it falls back to T, and
    ''' Type.GetType throws when the name cannot be resolved.
    ''' </summary>
    Private Function ReadXmlOne(Of T)(tag As String, reader As XmlReader) As T
        Dim res As T = Nothing

        reader.MoveToContent()
        ' Read type attribute if exists, or take specified type
        Dim tname As String = reader.GetAttribute("type")

        If String.IsNullOrEmpty(tname) Then
            tname = GetType(T).AssemblyQualifiedName
        End If

        Dim ot As Type = Type.GetType(tname, True, True)

        If Not GetType(T).IsAssignableFrom(ot) Then
            Dim msg = String.Format("Unable to assign {0} from {1}", GetType(T), ot)
            Throw New InvalidOperationException(msg)
        End If
        reader.ReadStartElement(tag)

        Dim ser As XmlSerializer = New XmlSerializer(ot)
        res = CType(ser.Deserialize(reader), T)

        reader.ReadEndElement()

        Return res
    End Function

    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        ' An empty dictionary element has no end tag, so once Read moves past it there is nothing
        ' more to consume.
        Dim wasEmpty As Boolean = reader.IsEmptyElement

        reader.Read()

        If wasEmpty Then
            Return
        End If

        reader.MoveToContent()

        While reader.NodeType <> XmlNodeType.EndElement
            reader.ReadStartElement("item")

            Dim key As TKey = ReadXmlOne(Of TKey)("key", reader)
            Dim value As TValue = ReadXmlOne(Of TValue)("value", reader)

            ' Add throws on a key that appears twice in the XML.
            Me.Add(key, value)

            reader.ReadEndElement()
            reader.MoveToContent()
        End While

        reader.ReadEndElement()
    End Sub

    Private Sub WriteXmlOne(Of T)(tag As String, obj As T, writer As XmlWriter)
        ' A Nothing value is written as T, since it has no runtime type to pick the
        ' serializer.
        Dim objType = If(obj Is Nothing, GetType(T), obj.GetType())
        Dim ser As XmlSerializer = New XmlSerializer(objType)

        writer.WriteStartElement(tag)

        ' For example, a TValue of Object holding a String writes the String type name, while a
        ' value of exactly TValue writes no attribute.
        If Not GetType(T).Equals(objType) Then
            writer.WriteAttributeString("type", objType.AssemblyQualifiedName)
        End If

        ser.Serialize(writer, obj)
        writer.WriteEndElement()
    End Sub

    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        For Each kv As KeyValuePair(Of TKey, TValue) In Me
            writer.WriteStartElement("item")

            WriteXmlOne("key", kv.Key, writer)
            WriteXmlOne("value", kv.Value, writer)

            writer.WriteEndElement()
        Next
    End Sub

#End Region
End Class
