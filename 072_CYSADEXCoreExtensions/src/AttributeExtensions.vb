' Reflection helpers that fetch a property's or a type's custom attributes of one attribute type,
' inherited ones included, and test whether a property carries any. A null property gives False.
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module AttributeExtensions
    <Extension> _
    Public Function HasAttribute(Of T As Attribute)(self As System.Reflection.PropertyInfo) As Boolean
        If self Is Nothing Then Return False

        Return GetAllAttributes(Of T)(self).Count > 0
    End Function

    <Extension>
    Function GetAllAttributes(Of T As Attribute)(self As System.Reflection.PropertyInfo) As T()
        Return CType(self.GetCustomAttributes(GetType(T), True), T())
    End Function

    <Extension>
    Function GetAllAttributes(Of T As Attribute)(self As Type) As T()
        Return CType(self.GetCustomAttributes(GetType(T), True), T())
    End Function
End Module
