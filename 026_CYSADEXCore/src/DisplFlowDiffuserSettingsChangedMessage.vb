''' <summary>
''' Message form of the same air density and residential height pair, but its public fields can be
''' overwritten later.
''' </summary>
Public Class DisplFlowDiffuserSettingsChangedMessage : Implements IMessage

    Public AirDensity As Double
    Public ResidentialHeight As MinMaxValue

    Public Sub New(ByVal airdensity As Double, ByVal residentialheight As MinMaxValue)
        Me.AirDensity = airdensity
        Me.ResidentialHeight = residentialheight
    End Sub

End Class
