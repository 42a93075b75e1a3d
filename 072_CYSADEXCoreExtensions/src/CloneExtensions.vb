' Copies and serializes object graphs in memory. CloneBinary round-trips through a
' BinaryFormatter. The data-contract methods build a DataContractSerializer that ignores extension
' data and preserves object references, so shared and cyclic references come back as shared. When
' the caller passes no known types, the two shared delegates below supply them, and with no
' delegate set none are used. SerializationUtils.PreSerialize is run on the object before every
' write.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports CYSADEX.Core.Extensions.IEnumerableExtensions
Imports System.Runtime.CompilerServices

Public Module CloneExtensions
    ''' <summary>
    ''' Optional hook set by the caller: given the instance being written, it returns the extra
    ''' types the serializer must know. Used by CloneDataContract and SerializeDataContract.
    ''' </summary>
    Public KnownTypesNeeded As Func(Of Object, Type())

    ''' <summary>
    ''' Same role, keyed by the requested type, for DeserializeDataContract, where no instance
    ''' exists yet.
    ''' </summary>
    Public KnownTypesNeededByType As Func(Of Type, Type())

    <Extension()>
    Public Function CloneBinary(Of T As Class)(self As T) As T
        If self Is Nothing Then Return Nothing

        Dim fmted = New BinaryFormatter
        Dim stream = New System.IO.MemoryStream

        fmted.Serialize(stream, self)

        ' Rewinds so Deserialize reads from the start of what was just written.
        stream.Seek(0, SeekOrigin.Begin)

        Return fmted.Deserialize(stream)
    End Function

    <Extension()>
    Public Function CloneDataContract(Of T As Class)(self As T, ParamArray knownTypes As Type()) As T
        ' A call with no extra arguments passes an empty ParamArray, so it falls back to the
        ' delegate. The null-conditional leaves knownTypes Nothing when no delegate is set.
        If knownTypes Is Nothing OrElse knownTypes.IsEmpty Then
            knownTypes = KnownTypesNeeded?.Invoke(self)
        End If

        Dim settings = New System.Runtime.Serialization.DataContractSerializerSettings With {
            .KnownTypes = knownTypes,
            .IgnoreExtensionDataObject = True,
            .PreserveObjectReferences = True
        }

        Dim fmted = New Runtime.Serialization.DataContractSerializer(GetType(T), settings)
        Dim stream = New System.IO.MemoryStream()

        Using stream
            SerializationUtils.PreSerialize(self)

            fmted.WriteObject(stream, self)

            stream.Seek(0, SeekOrigin.Begin)

            Return fmted.ReadObject(stream)
        End Using
    End Function

    <Extension()>
    Public Function SerializeDataContract(Of T As Class)(self As T, ParamArray knownTypes As Type()) As Byte()
        If knownTypes Is Nothing OrElse knownTypes.IsEmpty Then
            knownTypes = KnownTypesNeeded?.Invoke(self)
        End If

        Dim settings = New System.Runtime.Serialization.DataContractSerializerSettings With {
            .KnownTypes = knownTypes,
            .IgnoreExtensionDataObject = True,
            .PreserveObjectReferences = True
        }

        ' Unlike CloneDataContract, the root contract is self's runtime type rather than T, so a
        ' derived instance is written under its own contract. A null self throws here.
        Dim fmted = New Runtime.Serialization.DataContractSerializer(self.GetType, settings)
        Dim stream = New System.IO.MemoryStream()

        Using stream
            ' The XML declaration is written ahead of the serializer output, so the returned bytes
            ' begin with it.
            Dim preamble() As Byte = System.Text.Encoding.Default.GetBytes("<?xml version=""1.0""?>")

            stream.Write(preamble, 0, preamble.Length)

            SerializationUtils.PreSerialize(self)

            fmted.WriteObject(stream, self)

            stream.Seek(0, SeekOrigin.Begin)

            Return stream.ToArray
        End Using
    End Function

    <Extension()>
    Public Function DeserializeDataContract(Of T As Class)(self() As Byte, ParamArray knownTypes As Type()) As T
        If knownTypes Is Nothing OrElse knownTypes.IsEmpty Then
            knownTypes = KnownTypesNeededByType?.Invoke(GetType(T))
        End If

        Dim settings = New System.Runtime.Serialization.DataContractSerializerSettings With {
            .KnownTypes = knownTypes,
            .IgnoreExtensionDataObject = True,
            .PreserveObjectReferences = True
        }

        Dim fmted = New Runtime.Serialization.DataContractSerializer(GetType(T), settings)
        ' The stream wraps the given array. It is expected to hold data written for the same root
        ' type T.
        Dim stream = New System.IO.MemoryStream(self)

        Using stream
            stream.Seek(0, SeekOrigin.Begin)

            Return fmted.ReadObject(stream)
        End Using
    End Function


End Module
