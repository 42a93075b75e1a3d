Imports System.IO
Imports System.Xml.Serialization
Imports CYSADEX.Core.Extensions
Imports Xunit

Namespace Core

    ''' <summary>
    ''' A dictionary written to XML and read back through XmlSerializer, each value under the type
    ''' it has.
    ''' </summary>
    Public Class SerializableDictionaryTests

        ''' <summary>
        ''' A number held as an object comes back; a value of a type that the program does not
        ''' store, here a version, is refused when read.
        ''' </summary>
        <Fact>
        Public Sub AValueOfATypeTheProgramDoesNotStore_IsRefusedWhenRead()
            Dim serializer As New XmlSerializer(GetType(SerializableDictionary(Of String, Object)))
            Dim readBack = Function(values As SerializableDictionary(Of String, Object))
                               Dim written As New StringWriter()
                               serializer.Serialize(written, values)
                               Return DirectCast(serializer.Deserialize(New StringReader(written.ToString())), SerializableDictionary(Of String, Object))
                           End Function

            Assert.Equal(3.1, readBack(New SerializableDictionary(Of String, Object) From {{"Height", 3.1}})("Height"))
            Assert.Throws(Of InvalidOperationException)(Function() readBack(New SerializableDictionary(Of String, Object) From {{"Version", New Version(1, 2)}}))
        End Sub

    End Class

End Namespace
