' Property attribute holding one Boolean editability flag, set once through the constructor and
' then exposed read-only.
Namespace Attributes
    <AttributeUsage(AttributeTargets.Property)>
    Public Class GridEditableAttribute
        Inherits Attribute

        Private _Editable As Boolean

        Public Sub New(ByVal editable As Boolean)
            MyBase.New()

            _Editable = editable

        End Sub

        Public ReadOnly Property Editable() As Boolean
            Get
                Return _Editable
            End Get
        End Property

    End Class
End Namespace
