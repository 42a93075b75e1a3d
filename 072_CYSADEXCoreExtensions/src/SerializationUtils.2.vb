' Walks an object graph by reflection before serialization and calls OnSerialization on each
' object that implements ISerializationCallback. The public PreSerialize creates a visited set
' that compares by reference and hands it to the private recursion. The recursion marks the
' object, runs its callback, then follows selected properties, stepping into collection properties
' item by item. Each parent's callback runs before its children's callbacks, and every object
' reached runs its callback only once.
Imports System.Reflection
Imports System.Runtime.Serialization

Public Module SerializationUtils

    ''' <summary>
    ''' Public and non-public instance properties are inspected; static properties are not.
    ''' </summary>
    Private _visibilityFlags As Integer = BindingFlags.Public Or BindingFlags.NonPublic _
                        Or BindingFlags.Instance

    Public Sub PreSerialize(self As Object)
        ' Objects are tracked by reference, which stops cycles.
        Dim visitedObjectsGraph As New HashSet(Of Object)(New ReferenceComparer())
        PreSerialize(self, visitedObjectsGraph)
    End Sub

    Private Sub PreSerialize(self As Object, visitedObjectsGraph As HashSet(Of Object))
        If self Is Nothing Then Return
        ' The visited check stops cycles, and because it compares by reference, objects that are
        ' merely Equal are still each visited.
        If visitedObjectsGraph.Contains(self) Then Return

        visitedObjectsGraph.Add(self)
        Serialization(self)

        Dim properties = self.GetType.GetProperties(_visibilityFlags)

        ' Only properties whose type name contains "CYSADEX" or "Object" are followed, and
        ' those marked IgnoreDataMember are skipped. Read-only properties are skipped too,
        ' except on KeyValuePair, whose Key and Value have no setter.
        For Each prop In properties.Where(Function(s) (s.PropertyType.FullName.Contains("CYSADEX") Or s.PropertyType.FullName.Contains("Object")) And Not Attribute.IsDefined(s, GetType(IgnoreDataMemberAttribute)))
            If prop.SetMethod Is Nothing And Not IsKeyValuePair(prop) Then Continue For
            ' Indexers are skipped because GetValue would need index arguments.
            If prop.GetIndexParameters().Length > 0 Then Continue For
            ' A property that is enumerable but not an ICollection, such as a lazy sequence, is
            ' not walked at all, so enumerating it cannot run its query.
            If IsNonIterable(prop) Then Continue For

            ' ICollection properties are entered item by item; other property values are recursed
            ' into directly.
            If IsIterable(prop) Then
                Dim list = CType(prop.GetValue(self), System.Collections.IEnumerable)
                If list IsNot Nothing Then
                    For Each value In list
                        PreSerialize(value, visitedObjectsGraph)
                    Next
                End If
            Else
                PreSerialize(prop.GetValue(self), visitedObjectsGraph)
            End If
        Next

    End Sub

    Private Sub Serialization(item As Object)
        ' Objects without the callback interface are passed through with no effect.
        If GetType(ISerializationCallback).IsAssignableFrom(item.GetType) Then
            Dim obj = TryCast(item, ISerializationCallback)
            If obj Is Nothing Then Return

            obj.OnSerialization()
        End If
    End Sub

    Private Function IsIterable(prop As PropertyInfo) As Boolean
        Return prop.PropertyType.GetInterfaces.Any(Function(i) i.Equals(GetType(System.Collections.IEnumerable))) And
               prop.PropertyType.GetInterfaces.Any(Function(i) i.Equals(GetType(System.Collections.ICollection)))
    End Function

    Private Function IsNonIterable(prop As PropertyInfo) As Boolean
        Return prop.PropertyType.GetInterfaces.Any(Function(i) i.Equals(GetType(System.Collections.IEnumerable))) And
               Not prop.PropertyType.GetInterfaces.Any(Function(i) i.Equals(GetType(System.Collections.ICollection)))
    End Function

    Private Function IsKeyValuePair(prop As PropertyInfo) As Boolean
        ' The check uses the property's declaring type, so Key and Value of any KeyValuePair(Of ,)
        ' qualify even without a setter.
        If prop.DeclaringType.IsGenericType Then
            If prop.DeclaringType.GetGenericTypeDefinition Is Nothing Then Return False
            Return prop.DeclaringType.GetGenericTypeDefinition() = GetType(KeyValuePair(Of ,))
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Equality is identity, and the hash is RuntimeHelpers.GetHashCode, so overrides of Equals or
    ''' GetHashCode on walked objects play no part.
    ''' </summary>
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
