' Option item carried through data contract serialization with an internal value, a display text
' and an assistant text. Equality depends on InternalValue alone.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract>
Public Class PanelOptionItem
    <DataMember>
    Public Property InternalValue As String

    <DataMember>
    Public Property DisplayValue As String

    <DataMember>
    Public Property DisplayValueAssistent As String

    Public Overrides Function Equals(obj As Object) As Boolean

        If obj Is Nothing OrElse IsDBNull(obj) _
                OrElse Not TypeOf obj Is PanelOptionItem Then
            Return False
        Else
            ' Uses String.Equals, which is ordinal and case-sensitive. It throws
            ' NullReferenceException if this item's InternalValue is Nothing.
            Return Me.InternalValue.Equals(CType(obj, PanelOptionItem).InternalValue)
        End If

    End Function
End Class
