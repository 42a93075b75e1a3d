Namespace Helpers

    ''' <summary>
    ''' Reads a member of an enum from its name, or from a value whose text is that name.
    ''' </summary>
    Public NotInheritable Class EnumHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The name is matched with its case; an unknown name throws ArgumentException.
        ''' </summary>
        Public Shared Function Parse(Of T As Structure)(ByVal value As Object) As T
            Return CType([Enum].Parse(GetType(T), value.ToString()), T)
        End Function

    End Class

End Namespace
