' Caches dimension definitions per ordercode id in a shared, thread-safe dictionary. Each id is
' loaded on its first request by fetching the repository record through the service locator and
' deserializing its XML. A missing record is cached as Nothing, so later requests for that id skip
' the repository. Definitions flagged OnlyTest stay in the cache but are hidden from callers.
Imports System.Collections.Concurrent
Imports System.Xml.Serialization
Imports System.IO
Imports CommonServiceLocator

Namespace Service
Public Class DimensionsFactory

    Shared _Store As New ConcurrentDictionary(Of Integer, Model.Dimensions.DimensionsDefinition)
    Shared _DataNamespaces As New XmlSerializerNamespaces()

    Shared Sub New()
        ' Registers an empty prefix for the empty namespace in the shared namespace set.
        _DataNamespaces.Add(String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Retrievs a <see cref="Model.Dimensions.DimensionsDefinition"/>. Returns Nothing when <see cref="Model.Dimensions.DimensionsDefinition.OnlyTest"/>=True
    ''' </summary>
    ''' <param name="ordercodeId">Primary key</param>
    Shared Function GetDimensionsDefinition(ordercodeId As Integer) As Model.Dimensions.DimensionsDefinition
        Dim item As Model.Dimensions.DimensionsDefinition = Nothing
        ' A hit returns the cached value, including a cached Nothing, without calling
        ' LoadOrDefault.
        If Not _Store.TryGetValue(ordercodeId, item) Then
            ' If another thread stored this id after the miss, the update delegate loads again and
            ' overwrites that entry. Either way, the returned item is the value this call stored.
            item = _Store.AddOrUpdate(ordercodeId, Function(key) LoadOrDefault(key), Function(key, oldValue) LoadOrDefault(key))
        End If
        If item IsNot Nothing AndAlso item.OnlyTest Then
            Return Nothing
        Else
            Return item

        End If
    End Function

    Private Shared Function LoadOrDefault(ordercodeId As Integer) As Model.Dimensions.DimensionsDefinition
        Dim repo = ServiceLocator.Current.GetInstance(Of Data.DataAccess.Interfaces.IDimensionsRepository)()
        ' SingleOrDefault throws InvalidOperationException when more than one record shares the
        ' id, so each ordercode id may have at most one dimensions record.
        Dim dimObj = repo.GetByOrderCodeId(ordercodeId).SingleOrDefault
        Dim result As Model.Dimensions.DimensionsDefinition
        If dimObj IsNot Nothing Then
            Dim reader As StringReader = Nothing
            Dim ser As XmlSerializer = Nothing
            Try
                reader = New StringReader(dimObj.XML)
                ser = New XmlSerializer(GetType(Model.Dimensions.DimensionsDefinition))
                result = ser.Deserialize(reader)
            Catch ex As Exception
                Throw ex
            Finally
                reader.Dispose()
                reader = Nothing
                ser = Nothing
            End Try
        Else
            result = Nothing
        End If
        Return result
    End Function


End Class
End Namespace
