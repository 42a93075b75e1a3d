''' <summary>
''' Contract for fire damper technical data addressed by width and height or by diameter: special
''' sizes can be added, checked and cleared, data fetched per size, volume flow, upstream velocity
''' and cover grille kind set, and rows read as PresentationData.
''' </summary>
Public Interface IFireDamperTechnicalDataController

    ReadOnly Property PresentationData As IList(Of IList)

    Sub AddSpecialSize(width As Integer, height As Integer)
    Sub AddSpecialSize(diameter As Integer)

    Sub RemoveSpecialSizes()

    ReadOnly Property HasSize(width As Integer, height As Integer) As Boolean
    ReadOnly Property HasSize(diameter As Integer) As Boolean

    Function GetTechnicalData(width As Integer, height As Integer) As IFireDamperTechnicalData
    Function GetTechnicalData(diameter As Integer) As IFireDamperTechnicalData

    Sub SetUpstreamVelocity(upstreamVelocity As Double)
    Sub SetVolumeflow(volumeflow As Double)

    Sub SetCoverGrilleInstallationEnd(coverGrilleInstEnd As KindOfCoverGrille)
End Interface
