''' <summary>
''' Event arguments holding an air density and a residential height range, both fixed once the
''' constructor sets them.
''' </summary>
Public Class DisplFlowDiffuserSettingsChangedEventArgs
    Inherits EventArgs

    Public Sub New(airdensity As Double, residentialheight As MinMaxValue)
        Me.AirDensity = airdensity
        Me.ResidentialHeight = residentialheight
    End Sub

    Public ReadOnly AirDensity As Double
    Public ReadOnly ResidentialHeight As MinMaxValue
End Class
