Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions

''' <summary>
''' Lets a serializer that takes its types from the data it reads (NetDataContractSerializer,
''' BinaryFormatter, a type named in XML) build only the types that the program itself stores:
''' its own (namespaces CYSADEX and Tools) and the primitives, enums, pairs, tables, generic
''' collections and culture data that these hold. Any other type that the data names is refused.
''' </summary>
Public Class KnownTypesBinder
    Inherits SerializationBinder

    Private Shared ReadOnly OwnNamespaces As New Regex("^(CYSADEX|TOOLS)", RegexOptions.IgnoreCase)

    Private Shared ReadOnly FrameworkTypes As Type() = {GetType(Object), GetType(String), GetType(Decimal), GetType(Date),
        GetType(DateTimeOffset), GetType(TimeSpan), GetType(Guid), GetType(Nullable(Of )), GetType(Tuple(Of ,)), GetType(DataTable)}

    Private Shared ReadOnly FrameworkNamespaces As String() = {"System.Collections.Generic", "System.Collections.ObjectModel", "System.Globalization"}

    ''' <summary>
    ''' NetDataContractSerializer names mscorlib "0". A type that is not known throws, so the
    ''' serializer builds nothing of it.
    ''' </summary>
    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        Dim source = If(assemblyName = "0", GetType(Object).Assembly, Assembly.Load(assemblyName))
        Dim result = source.GetType(typeName, True)
        If Not IsKnown(result) Then
            Throw New SerializationException(String.Format("The type {0} is not one that the program stores.", typeName))
        End If
        Return result
    End Function

    ''' <summary>
    ''' An array or a generic type is known when its element type, or its definition and each of
    ''' its arguments, are.
    ''' </summary>
    Public Shared Function IsKnown(type As Type) As Boolean
        If type.IsArray Then Return IsKnown(type.GetElementType())
        If type.IsGenericType AndAlso Not type.IsGenericTypeDefinition Then
            Return IsKnown(type.GetGenericTypeDefinition()) AndAlso type.GetGenericArguments().All(AddressOf IsKnown)
        End If
        Return OwnNamespaces.IsMatch(If(type.Namespace, String.Empty)) OrElse type.IsPrimitive OrElse type.IsEnum OrElse
               FrameworkTypes.Contains(type) OrElse FrameworkNamespaces.Contains(type.Namespace)
    End Function

End Class
