Imports System.Runtime.CompilerServices

''' <summary>
''' Defines extension methods for 'Type'
''' </summary>
<HideModuleName()>
Public Module TypeExtensions

    <Extension>
    Public Function GetNamespaceHierarchy(self As Type) As String()
        ' Each dot-separated part becomes an element; System.Collections.Generic gives three
        ' entries.
        Return If(self.Namespace?.Split("."c), New String() {})
    End Function

    <Extension>
    Public Function GetNonNullable(self As Type) As Type
        ' The match is by name, so any generic type whose name starts with "Nullable" is
        ' unwrapped to its first type argument; Nullable(Of Integer) gives Integer.
        If self.IsGenericType AndAlso self.Name.StartsWith("Nullable") Then
            Return self.GetGenericArguments()(0)
        Else
            Return self
        End If
    End Function

    ''' <summary>
    ''' Cheks if the type is a numeric type.
    ''' </summary>
    ''' <param name="self">Type being extended.</param>
    ''' <returns>True, if the type is numeric type.</returns>
    <Extension>
    Public Function IsNumericType(ByVal self As Type) As Boolean
        ' Only an exact type match counts. Nullable types and enums give False, so nullables
        ' need GetNonNullable first.
        Select Case self
            Case GetType(Byte) : Return True
            Case GetType(SByte) : Return True
            Case GetType(Single) : Return True
            Case GetType(Double) : Return True
            Case GetType(Decimal) : Return True
            Case GetType(Int16) : Return True
            Case GetType(Int32) : Return True
            Case GetType(Int64) : Return True
            Case GetType(UInt16) : Return True
            Case GetType(UInt32) : Return True
            Case GetType(UInt64) : Return True
            Case Else : Return False
        End Select
    End Function

End Module
