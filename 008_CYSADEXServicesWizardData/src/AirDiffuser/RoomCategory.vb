' Node of a two-level room category list: groups have no ParentKey, and items point to their
' group's Key; ToString shows Name.
Namespace AirDiffuser
    Public Class RoomCategory

        Public Property Key As String

        Public Property ParentKey As String

        Public Property Name As String

        Public Property Value As Core.MinMaxValue


        Public Overrides Function ToString() As String
            Return Me.Name
        End Function
    End Class
End Namespace
