Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module EnvironmentHelper

    Private _InDevelopmentEnvironment As Boolean?
    ''' <summary>
    ''' Read once and cached. LicenseManager reports Designtime only when running inside a
    ''' designer host.
    ''' </summary>
    Public ReadOnly Property InDevelopmentEnvironment() As Boolean
        Get
            If Not _InDevelopmentEnvironment.HasValue Then
                _InDevelopmentEnvironment = LicenseManager.UsageMode = LicenseUsageMode.Designtime
            End If
            Return _InDevelopmentEnvironment
        End Get
    End Property

    Public IsClosing As Boolean = False
    ''' <summary>
    ''' Lista todos los tipos de un objeto, que tienen hasta el tipo indicado como parametro
    ''' Se usa para indicar los tipos que se necesite para serializar a JSON con knowntypes
    ''' </summary>
    ''' <param name="instance">Instancia a analizar</param>
    ''' <param name="target">Type raiz de corte, si en algún punto determina que ese Type existe entonces deja de analizar.
    ''' Generalmente es de tipo Entidad o null</param>
    ''' <remarks>No funciona con FSharpSet, ni Hastables del Framework</remarks>
    <Extension()>
    Public Function DumpTypesHierarchy(instance As Object, target As Type) As Dictionary(Of Type, String)
        Dim all As New Dictionary(Of Type, String)
        Return DumpHierarchyTypes(instance.GetType, "", target, all)
    End Function

    Private Function DumpHierarchyTypes(instanceType As Type, propName As String, target As Type, analyzedTypes As Dictionary(Of Type, String)) As Dictionary(Of Type, String)
        If analyzedTypes Is Nothing Then Throw New ArgumentNullException("analyzedTypes")
        If instanceType Is Nothing Then Return analyzedTypes

        Dim currentType As Type = instanceType
        ' A type already listed ends the call here, which stops recursion from looping on
        ' cyclic type graphs.
        If analyzedTypes.ContainsKey(currentType) Then Return analyzedTypes

        'Devolvemos sólo si llegado al tipo buscado o si llegado a un tipo primitivo
        If currentType.IsPrimitive OrElse currentType Is target Then
            analyzedTypes.Add(currentType, propName)
            Return analyzedTypes
        End If

        analyzedTypes.Add(instanceType, propName)

        ' Only members not marked NonSerialized are followed, and recursion is passed the member's
        ' field or property type.
        For Each att In (From m In currentType.GetMembers(BindingFlags.GetField Or BindingFlags.GetProperty Or BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                         Where m.GetCustomAttribute(GetType(NonSerializedAttribute)) Is Nothing)
            DumpHierarchyTypes(MemberValueType(att), att.Name, target, analyzedTypes)
        Next

        Return analyzedTypes
    End Function

    Private Function MemberValueType(m As MemberInfo) As Type
        If TypeOf m Is FieldInfo Then Return DirectCast(m, FieldInfo).FieldType
        If TypeOf m Is PropertyInfo Then Return DirectCast(m, PropertyInfo).PropertyType
        Return Nothing
    End Function
End Module
