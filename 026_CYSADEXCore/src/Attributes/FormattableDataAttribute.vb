' Abstract attribute base for property metadata: each subclass must supply a .NET format string
' and a flag saying whether summaries are allowed.
Namespace Attributes
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Public MustInherit Class FormattableDataAttribute
        Inherits Attribute

        Protected Sub New()
            MyBase.New()
        End Sub

        Public MustOverride Function GetFormatString() As String

        Public MustOverride ReadOnly Property AllowSummary() As Boolean

    End Class
End Namespace
