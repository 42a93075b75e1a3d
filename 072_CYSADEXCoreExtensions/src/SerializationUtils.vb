Imports System.Runtime.Serialization
Imports System.Reflection

''' <summary>
''' Provides utility methods for serialization.
''' </summary>
Public Module SerializationUtils

    ''' <summary>
    ''' Instance properties only, both public and non-public. Static properties are never
    ''' walked.
    ''' </summary>
    Private _visibilityFlags As Integer = BindingFlags.Instance Or _
                                     BindingFlags.NonPublic Or _
                                     BindingFlags.Public

    ''' <summary>
    ''' Serializes an object by serializing all of its child objects.
    ''' </summary>
    ''' <param name="self">The object to serialize.</param>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub PreSerialize(ByVal self As Object)

        ' A fresh set for each top-level call, so each call walks the graph once.
        PreSerialize(self, New HashSet(Of Object)(New ReferenceComparer()))

    End Sub

    ''' <summary>
    ''' Serializes an object by serializing all of its child objects, while keeping track of the objects that have already been serialized.
    ''' </summary>
    ''' <param name="self">The object to serialize.</param>
    ''' <param name="visitedObjectsGraph">The set of objects that have already been serialized.</param>
    Private Sub PreSerialize(ByVal self As Object, ByVal visitedObjectsGraph As HashSet(Of Object))

        If self Is Nothing Then Exit Sub
        ' The set holds references, so an object already visited is skipped, and this is also
        ' what stops cycles.
        If visitedObjectsGraph.Contains(self) Then Exit Sub

        visitedObjectsGraph.Add(self)

        ' Callbacks run parent-first, before any child is visited.
        Serialization(self)

        ' Only follows properties whose type's full name contains "CYSADEX" or "Object", and
        ' skips anything marked IgnoreDataMember.
        Dim props = From p In self.[GetType]().GetProperties(_visibilityFlags)
                    Where ((p.PropertyType.FullName.Contains("CYSADEX") Or p.PropertyType.FullName.Contains("Object")) And
                          Not Attribute.IsDefined(p, GetType(IgnoreDataMemberAttribute)))

        For Each pi In props

            ' Read-only properties are skipped, except Key and Value of a KeyValuePair. Those
            ' are reached when walking dictionary entries.
            If pi.SetMethod Is Nothing And Not IsKeyValuePair(pi) Then Continue For
            If pi.GetIndexParameters().Length > 0 Then Continue For
            ' Sequences that are not an ICollection are skipped, so lazy queries are never
            ' enumerated here. HashSet(Of T) also lands here, since it does not implement the
            ' non-generic ICollection.
            If IsNonIterable(pi) Then Continue For

            If IsIterable(pi) Then

                ' Only the items are visited, so OnSerialization is never called on the
                ' collection object itself.
                Dim val = CType(pi.GetValue(self), System.Collections.IEnumerable)

                If val IsNot Nothing Then

                    For Each item In val

                        PreSerialize(item, visitedObjectsGraph)

                    Next

                End If

            Else

                PreSerialize(pi.GetValue(self), visitedObjectsGraph)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Calls the OnSerialization method of the given object, if it implements the ISerializationCallback interface.
    ''' </summary>
    ''' <param name="item">The object to serialize.</param>
    Private Sub Serialization(ByVal item As Object)

        ' Objects without ISerializationCallback pass through with no call.
        If TypeOf item Is ISerializationCallback Then

            Dim callback = DirectCast(item, ISerializationCallback)

            If callback IsNot Nothing Then
                callback.OnSerialization()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Determines whether the given property is iterable.
    ''' </summary>
    ''' <param name="prop">The property to check.</param>
    ''' <returns>True if the property is iterable, False otherwise.</returns>
    Private Function IsIterable(ByVal prop As PropertyInfo) As Boolean

        ' Both IEnumerable and the non-generic ICollection are required. Arrays, List(Of T)
        ' and Dictionary qualify, and a Dictionary yields KeyValuePair items.
        Return prop.PropertyType.GetInterfaces().Any(Function(i) i.Equals(GetType(System.Collections.IEnumerable))) And
                   prop.PropertyType.GetInterfaces().Any(Function(i) i.Equals(GetType(System.Collections.ICollection)))

    End Function

    ''' <summary>
    ''' Determines whether the given property is non-iterable.
    ''' </summary>
    ''' <param name="prop">The property to check.</param>
    ''' <returns>True if the property is non-iterable, False otherwise.</returns>
    Private Function IsNonIterable(ByVal prop As PropertyInfo) As Boolean

        Return prop.PropertyType.GetInterfaces().Any(Function(i) i.Equals(GetType(System.Collections.IEnumerable))) And
                   Not prop.PropertyType.GetInterfaces().Any(Function(i) i.Equals(GetType(System.Collections.ICollection)))

    End Function

    ''' <summary>
    ''' Determines whether the given property is a KeyValuePair.
    ''' </summary>
    ''' <param name="prop">The property to check.</param>
    ''' <returns>True if the property is a KeyValuePair, False otherwise.</returns>
    Private Function IsKeyValuePair(ByVal prop As PropertyInfo) As Boolean

        ' Tests the declaring type, so this is True only for properties defined on
        ' KeyValuePair(Of ,) itself.
        Return prop.DeclaringType.IsGenericType AndAlso
               prop.DeclaringType.GetGenericTypeDefinition() IsNot Nothing AndAlso
               prop.DeclaringType.GetGenericTypeDefinition() = GetType(KeyValuePair(Of ,))

    End Function

    Private Class ReferenceComparer
        Implements IEqualityComparer(Of Object)

        Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
            Return x Is y
        End Function

        Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
            Return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
        End Function
    End Class

End Module
