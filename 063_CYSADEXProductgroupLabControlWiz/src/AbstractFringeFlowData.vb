' Adds standby and emergency volume flows to supply and extract air data. Both start as NaN and
' keep the flows invalid until set. Setting either one through its property stores the value,
' recalculates, then marks dirty, while the Quiet methods only store.
Imports System.Runtime.Serialization

<Serializable(), DataContract()>
Public MustInherit Class AbstractFringeFlowData : Inherits AbstractSupplyExtractAirData

    Public Const DefaultVolumeflowStandby As Double = [Double].NaN
    Public Const DefaultVolumeflowEmerge As Double = [Double].NaN

    <DataMember()>
    Private _VolumeflowStandby As Double = DefaultVolumeflowStandby
    <DataMember()>
    Private _VolumeflowEmerge As Double = DefaultVolumeflowEmerge

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property AreVolumeFlowsValid As Boolean
        Get
            ' A NaN value in either added flow makes the whole set invalid, even when the base
            ' flows are valid.
            Return MyBase.AreVolumeFlowsValid AndAlso Not Double.IsNaN(VolumeflowStandby) AndAlso Not Double.IsNaN(VolumeflowEmerge)
        End Get
    End Property

    Public Overrides Property VolumeflowStandby As Double
        Get
            Return _VolumeflowStandby
        End Get
        Set(value As Double)
            ' Double.Equals treats NaN as equal to NaN, unlike =, so setting NaN over NaN does not
            ' recalculate or mark dirty.
            If Not value.Equals(_VolumeflowStandby) Then
                SetVolumeFlowStandbyQuiet(value)
                ' The value is stored before recalculate runs, so the recalculation sees the new
                ' flow.
                recalculate()
                SetDirty(NameOf(VolumeflowStandby))
            End If
        End Set
    End Property

    Public Overrides Property VolumeflowEmerge As Double
        Get
            Return _VolumeflowEmerge
        End Get
        Set(value As Double)
            If Not value.Equals(_VolumeflowEmerge) Then
                SetVolumeFlowEmergeQuiet(value)
                recalculate()
                SetDirty(NameOf(VolumeflowEmerge))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the value without recalculating or marking dirty.
    ''' </summary>
    Public Sub SetVolumeFlowEmergeQuiet(VolumeFlowEmerge As Double)
        _VolumeflowEmerge = VolumeFlowEmerge
    End Sub

    Public Sub SetVolumeFlowStandbyQuiet(VolumeFlowStandby As Double)
        _VolumeflowStandby = VolumeFlowStandby
    End Sub
End Class
