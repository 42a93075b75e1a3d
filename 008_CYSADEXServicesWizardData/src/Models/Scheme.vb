' Carries placement figures as plain auto-properties with no checks: an integer orientation,
' position counts along width and length, distances A and B, four offsets and a slot count.
Namespace Models

    Public Class Scheme

        Public Property Orientation As Integer

        Public Property WidthPositions As Integer

        Public Property LengthPositions As Integer

        Public Property DistanceA As Double

        Public Property DistanceB As Double

        Public Property OffsetX1 As Double

        Public Property OffsetX2 As Double

        Public Property OffsetY1 As Double

        Public Property OffsetY2 As Double

        Public Property Slots As Integer

        Public Sub DebugDraw()

        End Sub

    End Class

End Namespace
