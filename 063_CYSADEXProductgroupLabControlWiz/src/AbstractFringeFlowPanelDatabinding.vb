''' <summary>
''' Passes the standby and emergency volume flows straight through to the current item. When no item
''' is selected, both getters return Double.NaN as a no-value marker and both setters ignore the
''' write. Its item-change handler forwards to the base handler and adds no notifications of its own
''' for any property name, so changes to these two values raise nothing extra at this level.
''' </summary>
Public MustInherit Class AbstractFringeFlowPanelDatabinding(Of T As AbstractFringeFlowData)

    Inherits AbstractSupplyExtractAirPanelDatabinding(Of T)

    Public Overrides Property VolumeflowStandby As Double
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Double.NaN, _CurrentSupplyExtractAirItem.VolumeflowStandby)
        End Get
        Set(ByVal value As Double)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then _CurrentSupplyExtractAirItem.VolumeflowStandby = value
        End Set
    End Property

    Public Overrides Property VolumeflowEmerge As Double
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Double.NaN, _CurrentSupplyExtractAirItem.VolumeflowEmerge)
        End Get
        Set(ByVal value As Double)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then _CurrentSupplyExtractAirItem.VolumeflowEmerge = value
        End Set
    End Property

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

    Protected Overrides Sub OnSupplyExtractAirDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnSupplyExtractAirDataChanged(sender, e)
        Select Case e.PropertyName
            Case "VolumeflowEmerge"
            Case "VolumeflowStandby"
            Case Else
        End Select
    End Sub

End Class
