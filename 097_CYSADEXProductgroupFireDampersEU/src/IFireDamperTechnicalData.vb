Public Interface IFireDamperTechnicalData
    ''' <summary>
    ''' Reports which kind of data this is. EkEuTechnicalData always returns Standard.
    ''' </summary>
    ReadOnly Property Context As TechnicalContext
    ReadOnly Property Volumeflow As Double
    ReadOnly Property UpStreamVelocity As Double
    ReadOnly Property Width As Integer?
    ReadOnly Property Height As Integer?
    ReadOnly Property Diameter As Integer?

    ReadOnly Property Weight As Double
    ReadOnly Property PressureDrop As Double

    ReadOnly Property SoundPowerLevel As Double
    ReadOnly Property EffectiveFreeCrossSection As Double
    ReadOnly Property IsLipSealRegion As Boolean
    ReadOnly Property HasCalcData As Boolean
    ReadOnly Property GeneratedNoise As Double
    ''' <summary>
    ''' Holds one value per octave band, as produced by CalculateGeneratedOctave in implementations
    ''' such as EkEuTechnicalData.
    ''' </summary>
    ReadOnly Property GeneratedOctave As Double()
    ReadOnly Property CoverGrilleInstallationEnd As KindOfCoverGrille
    ReadOnly Property Serie As String

    ''' <summary>
    ''' Entries are looked up by string key, so readers and writers must agree on the names.
    ''' </summary>
    ReadOnly Property ReportDataControl As Dictionary(Of String, Object)

    ''' <summary>
    ''' Sets volumeflow for technical data calculation
    ''' </summary>
    ''' <param name="volumeflow"></param>
    ''' <remarks></remarks>
    Sub SetVolumeflow(volumeflow As Double)

    ''' <summary>
    ''' Sets upstream velocity type and value for technical data calculation
    ''' </summary>
    ''' <param name="ductVelocity"></param>
    ''' <remarks></remarks>
    Sub SetUpstreamVelocity(ductVelocity As Double)

    ''' <summary>
    ''' Takes no value because implementations derive the weight from stored tables.
    ''' </summary>
    Sub SetWeight()

    ''' <summary>
    ''' Sets the coverGrilleInstEndType for the technical data
    ''' </summary>
    ''' <remarks></remarks>
    Sub SetCoverGrilleInstallationEnd(coverGrilleInstEnd As KindOfCoverGrille)

End Interface
