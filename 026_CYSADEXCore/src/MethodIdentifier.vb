''' <summary>
''' Identifies a delegate by its method name plus a weak reference to its target, so holding an
''' identifier does not keep the target alive. The comparer matches two identifiers only while both
''' targets are alive, are equal, and share a method name ignoring case.
''' </summary>
Public Class MethodIdentifier
    Public MethodName As String
    Public ObjectPointer As WeakReference

    Public Sub New(ByVal methodpointer As [Delegate])
        Me.ObjectPointer = New WeakReference(methodpointer.Target)
        Me.MethodName = methodpointer.Method.Name
    End Sub
End Class

Public Class MethodIdentifierEqualityComparer : Implements IEqualityComparer(Of MethodIdentifier)


    Public Function Equals1(ByVal x As MethodIdentifier, ByVal y As MethodIdentifier) As Boolean Implements IEqualityComparer(Of MethodIdentifier).Equals
        If x IsNot Nothing AndAlso y IsNot Nothing Then
            ' A static method's delegate has no target, so IsAlive is False, and such an
            ' identifier never matches anything, not even itself.
            If Not x.ObjectPointer.IsAlive Then
                Return False
            End If
            Dim xobject = x.ObjectPointer.Target
            Dim xmethod = x.MethodName

            If Not y.ObjectPointer.IsAlive Then
                Return False
            End If
            Dim yobject = y.ObjectPointer.Target
            Dim ymethod = y.MethodName

            Dim equals = xobject IsNot Nothing AndAlso yobject IsNot Nothing AndAlso xobject.Equals(yobject)
            equals = equals AndAlso String.Compare(ymethod, xmethod, True) = 0
            Return equals
        Else
            Return False
        End If
    End Function

    Public Function GetHashCode1(ByVal obj As MethodIdentifier) As Integer Implements IEqualityComparer(Of MethodIdentifier).GetHashCode
        ' Every identifier gets the same hash, so hashed collections fall back to Equals for each
        ' lookup.
        Return 1
    End Function
End Class
