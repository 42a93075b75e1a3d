''' <summary>
''' Bundles fan input. The constructor stores a new XCubeIn built from the argument instead of the
''' passed reference, plus the pressure drop and its kind.
''' </summary>
Public Class FanIn
    Public Property XCubeData As XCubeIn
    Public Property HeatRecoveryPressureDrop As Double
    Public Property KindOfPressureLost As KindOfPressureLost
    Public Sub New(ByVal xcubedata As XCubeIn, heatrecoverypressuredrop As Double, kindofpressurelost As KindOfPressureLost)
        Me.XCubeData = New XCubeIn(xcubedata)
        Me.HeatRecoveryPressureDrop = heatrecoverypressuredrop
        Me.KindOfPressureLost = kindofpressurelost
    End Sub
End Class
