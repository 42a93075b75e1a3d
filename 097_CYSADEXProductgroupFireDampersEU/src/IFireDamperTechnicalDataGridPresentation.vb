' Contract for one grid row of fire damper technical data: display strings for each value, a
' warning list per value, size fields, the lip seal region colour and selectability, plus the
' underlying IFireDamperTechnicalData.
Imports System.Drawing

Public Interface IFireDamperTechnicalDataGridPresentation
    ReadOnly Property VolumeflowWarningMessages As IEnumerable(Of String)
    ReadOnly Property WeightWarningMessages As IEnumerable(Of String)
    ReadOnly Property UpstreamVelocityWarningMessages As IEnumerable(Of String)
    ReadOnly Property PressureDropWarningMessages As IEnumerable(Of String)
    ReadOnly Property SoundPowerLevelWarningMessages As IEnumerable(Of String)
    ReadOnly Property EffectiveFreeProfileWarningMessages As IEnumerable(Of String)
    ReadOnly Property Volumeflow As String
    ReadOnly Property UpstreamVelocity As String
    ReadOnly Property Width As Integer?
    ReadOnly Property Height As Integer?
    ReadOnly Property Diameter As Integer?
    ReadOnly Property Weight As String
    ReadOnly Property PressureDrop As String
    ReadOnly Property SoundPowerLevel As String
    ReadOnly Property EffectiveFreeProfile As String
    ''' <summary>
    ''' Color comes from System.Drawing, hence the import.
    ''' </summary>
    ReadOnly Property LipSealRegionColor As Color
    ReadOnly Property IsSelectable As Boolean

    ReadOnly Property TechnicalData As IFireDamperTechnicalData

    ''' <summary>
    ''' Result strings exist alongside the display strings for volume flow, velocity, pressure drop,
    ''' sound power and weight; effective free profile has none.
    ''' </summary>
    ReadOnly Property VolumeflowResult As String

    ReadOnly Property UpstreamVelocityResult As String

    ReadOnly Property PressureDropResult As String

    ReadOnly Property SoundPowerLevelResult As String

    ReadOnly Property WeightResult As String

    ReadOnly Property EmptyColumnHeader As String

End Interface
