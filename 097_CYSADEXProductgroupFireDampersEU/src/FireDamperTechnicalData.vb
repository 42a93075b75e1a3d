' Holds the computed performance figures of one fire damper: duct velocity, volume flow, pressure
' drop, sound power level, effective free cross section, generated octave bands and weight. It
' covers either a rectangular (height × width) or a round (diameter) size. A caller sets either
' the velocity or the volume flow, and a subclass override derives the other.
' CalculateTechnicalData then reruns the remaining overrides in a fixed order and caches each
' result in a private field that a read-only property returns. Subclasses supply the formulas and
' may use the shared repositories and the protected pressure-drop and sound-power helpers.
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces
Partial Public MustInherit Class FireDamperTechnicalData
    Implements IFireDamperTechnicalData

    ''' <summary>
    ''' Only one size form is ever filled. The rectangular constructor sets height and width and
    ''' leaves this Nothing. The round constructor sets this and leaves height and width Nothing.
    ''' </summary>
    Protected _diameter As Integer? = Nothing
    Protected _height As Integer? = Nothing
    Protected _width As Integer? = Nothing
    Protected _data As DampersEUData

    ''' <summary>
    ''' Shared by every instance and subclass, this is the ρ factor in GetPressureDrop's zeta·ρ/2·v²
    ''' term.
    ''' </summary>
    Protected Shared dichte As Double = 1.2
    ''' <summary>
    ''' These cached results stay 0, and the octave array stays Nothing, until SetUpstreamVelocity
    ''' or SetVolumeflow has run once. The exception is weight, which SetWeight can fill on its own.
    ''' </summary>
    Private _ductVelocity As Double
    Private _effectiveFreeProfile As Double
    Private _pressureDrop As Double
    Private _soundPowerLevel As Double
    Private _volumeflow As Double
    Private _weight As Double
    Private _isLipSealRegion As Boolean = False
    Private _generatedNoise As Double
    Private _generatedOctave() As Double

    Private _coverGrilleInstallationEnd As KindOfCoverGrille

    ''' <summary>
    ''' These are resolved once, when the type is first initialised. If the service locator is not
    ''' configured by then, the type initialiser fails and the class becomes unusable.
    ''' </summary>
    Protected Shared _service As IFireDamper_GewichtRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IFireDamper_GewichtRepository)()
    Protected Shared _serviceKoeff As IFireDamper_KoeffRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IFireDamper_KoeffRepository)()
    Protected Shared _serviceFireDampersData As IFireDampers_DataRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IFireDampers_DataRepository)()
    Public MustOverride ReadOnly Property Context As TechnicalContext Implements IFireDamperTechnicalData.Context
    ''' <summary>
    ''' berechnen Volumenstrom
    ''' </summary>
    ''' <param name="ductVelocity"></param>
    ''' <returns></returns>
    Protected MustOverride Function CalculateVolumeflow(ductVelocity As Double) As Double

    ''' <summary>
    ''' berechnen Kanalgeschwindigkeit
    ''' </summary>
    ''' <param name="volumeflow"></param>
    ''' <returns></returns>
    Protected MustOverride Function CalculateDuctVelocity(volumeflow As Double) As Double

    ''' <summary>
    ''' Berechnung Druckverlust
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function CalculatePressureDrop() As Double

    ''' <summary>
    ''' Berechnung Schallleistungspegel
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function CalculateSoundPowerLevel() As Double

    ''' <summary>
    ''' Berechnung Gewicht
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function CalculateWeight() As Double

    ''' <summary>
    ''' Berechnung effektiven freien Querschnitt
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function CalculateEffectiveFreeCrossSection() As Double

    ''' <summary>
    ''' Berechnung der generierten Oktaven
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function CalculateGeneratedOctave() As Double()

    Public Sub New(height As Integer, width As Integer, isLipSealRegion As Boolean, data As DampersEUData)
        _height = height
        _width = width
        _isLipSealRegion = isLipSealRegion
        _data = data
    End Sub

    ''' <summary>
    ''' The round form never sets the lip-seal flag, so it stays False.
    ''' </summary>
    Public Sub New(diameter As Integer, data As DampersEUData)
        _diameter = diameter
        _data = data
    End Sub

    ''' <summary>
    ''' gibt den Dichtbereich zurück
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property IsLipSealRegion As Boolean Implements IFireDamperTechnicalData.IsLipSealRegion
        Get
            Return _isLipSealRegion
        End Get
    End Property

    Public ReadOnly Property UpStreamVelocity As Double Implements IFireDamperTechnicalData.UpStreamVelocity
        Get
            Return _ductVelocity
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Volumenstrom, abhängig von der Kanalgeschwindigkeit und dem Querschnitt des Bypasses
    ''' </summary>
    Public ReadOnly Property Volumeflow As Double Implements IFireDamperTechnicalData.Volumeflow
        Get
            Return _volumeflow
        End Get
    End Property


    ''' <summary>
    ''' Effektiver freier Querschnitt, abhängig vom Zuschnittmaß
    ''' </summary>
    Public ReadOnly Property EffectiveFreeCrossSection As Double Implements IFireDamperTechnicalData.EffectiveFreeCrossSection
        Get
            Return _effectiveFreeProfile
        End Get
    End Property

    ''' <summary>
    ''' Druckverlust, abhängig vom Zuschnittmaß
    ''' </summary>
    Public ReadOnly Property PressureDrop As Double Implements IFireDamperTechnicalData.PressureDrop
        Get
            Return _pressureDrop
        End Get
    End Property

    Public ReadOnly Property SoundPowerLevel As Double Implements IFireDamperTechnicalData.SoundPowerLevel
        Get
            Return _soundPowerLevel
        End Get
    End Property

    Public ReadOnly Property Weight As Double Implements IFireDamperTechnicalData.Weight
        Get
            Return _weight
        End Get
    End Property

    ''' <summary>
    ''' A new dictionary is built on every read. The free cross section is formatted with the
    ''' invariant culture, so 0.25 becomes "0.25" in every locale. The HasCalcData key is added only
    ''' when that flag is true and is never stored as False.
    ''' </summary>
    Public ReadOnly Property ReportDataControl As Dictionary(Of String, Object) Implements IFireDamperTechnicalData.ReportDataControl
        Get
            Dim reportData As New Dictionary(Of String, Object)
            reportData.Add("EffectiveFreeProfile", EffectiveFreeCrossSection.ToString(Globalization.NumberFormatInfo.InvariantInfo))
            If HasCalcData Then
                reportData.Add("HasCalcData", True)
            End If
            Return reportData
        End Get
    End Property

    ''' <summary>
    ''' Sets Upstream Velocity (which is based on volumeflow) and calculates volumeflow
    ''' </summary>
    ''' <param name="ductVelocity"></param>
    Public Sub SetUpstreamVelocity(ductVelocity As Double) Implements IFireDamperTechnicalData.SetUpstreamVelocity
        ' The velocity is stored first and the flow is derived from it. Both fields must be set
        ' before CalculateTechnicalData, because its overrides take no arguments and can see the
        ' flow only through instance state.
        _ductVelocity = ductVelocity
        _volumeflow = CalculateVolumeflow(ductVelocity)
        CalculateTechnicalData()
    End Sub


    ''' <summary>
    ''' Sets Volumeflow (depending on BypassCrossSection) and calculates UpstreamVelocity
    ''' </summary>
    ''' <param name="volumeflow"></param>
    Public Sub SetVolumeflow(volumeflow As Double) Implements IFireDamperTechnicalData.SetVolumeflow
        ' This mirrors SetUpstreamVelocity in reverse: the flow is the input and the velocity is
        ' derived, and both are updated before the dependent figures are recalculated.
        _volumeflow = volumeflow
        _ductVelocity = CalculateDuctVelocity(volumeflow)
        CalculateTechnicalData()
    End Sub

    ''' <summary>
    ''' This recomputes only the weight and leaves every flow-dependent result as it was.
    ''' </summary>
    Public Sub SetWeight() Implements IFireDamperTechnicalData.SetWeight
        _weight = CalculateWeight()
    End Sub

    ''' <summary>
    ''' Gets the selected CoverGrilleInstallationEnd
    ''' </summary>
    ''' <value>The coverGrilleInstEnd.</value>
    Public ReadOnly Property CoverGrilleInstallationEnd As KindOfCoverGrille Implements IFireDamperTechnicalData.CoverGrilleInstallationEnd
        Get
            Return _coverGrilleInstallationEnd
        End Get
    End Property

    Public Sub SetCoverGrilleInstallationEnd(coverGrilleInstEnd As KindOfCoverGrille) Implements IFireDamperTechnicalData.SetCoverGrilleInstallationEnd
        _coverGrilleInstallationEnd = coverGrilleInstEnd
    End Sub

    ''' <summary>
    ''' Recomputes every flow-dependent result after a velocity or flow change. Sound power must be
    ''' computed before it is copied into _generatedNoise, so that copy always equals
    ''' SoundPowerLevel once a calculation has run.
    ''' </summary>
    Private Sub CalculateTechnicalData()
        _pressureDrop = CalculatePressureDrop()
        _soundPowerLevel = CalculateSoundPowerLevel()
        _generatedNoise = _soundPowerLevel
        _effectiveFreeProfile = CalculateEffectiveFreeCrossSection()
        _generatedOctave = CalculateGeneratedOctave()
        ' Weight is recomputed here as well, so a value set earlier by SetWeight is replaced
        ' whenever the flow changes.
        _weight = CalculateWeight()
    End Sub

    Public ReadOnly Property Diameter As Integer? Implements IFireDamperTechnicalData.Diameter
        Get
            Return _diameter
        End Get
    End Property

    Public ReadOnly Property Height As Integer? Implements IFireDamperTechnicalData.Height
        Get
            Return _height
        End Get
    End Property

    Public ReadOnly Property Width As Integer? Implements IFireDamperTechnicalData.Width
        Get
            Return _width
        End Get
    End Property

    Public ReadOnly Property GeneratedNoise As Double Implements IFireDamperTechnicalData.GeneratedNoise
        Get
            Return _generatedNoise
        End Get
    End Property

    Public ReadOnly Property GeneratedOctave As Double() Implements IFireDamperTechnicalData.GeneratedOctave
        Get
            Return _generatedOctave
        End Get
    End Property

    ''' <summary>
    ''' This is the dynamic-pressure form of pressure loss. For example, zeta 1.5 at 4 m/s gives 1.5
    ''' × 1.2 / 2 × 16 = 14.4.
    ''' </summary>
    Protected Function GetPressureDrop(zeta As Double, ductvelocity As Double) As Double
        Return zeta * dichte / 2 * (ductvelocity) ^ 2
    End Function

    ''' <summary>
    ''' Berechnet den Druck-Verlust in [Pa] für einen gewissen
    ''' Volumen Strom [m³/h].
    ''' </summary>
    Protected Function CalculatePressureDrop(volumeFlow As Double, calcData As FireDampers_DataLegacy) As Double
        ' This is a power law in the flow, with coefficients taken from the data record. For
        ' example, K1Dp 0.001 and K2Dp 2 at 1000 m³/h give 0.001 × 1000² = 1000.
        Return calcData.K1Dp * (volumeFlow ^ calcData.K2Dp)
    End Function

    ''' <summary>
    ''' Berechnet den Schallleistungspegel (dB(a)) für einen gewissen Volumen Strom [m³/h].
    ''' </summary>
    Protected Function CalculateSoundPowerLevel(volumeFlow As Double, calcData As FireDampers_DataLegacy) As Double

        ' Math.Log is the natural logarithm. K1_LWA 10 and K2_LWA 20 at 1000 m³/h give 10 × 6.908
        ' + 20 ≈ 89.1. A zero flow yields negative infinity and a negative flow yields NaN, and
        ' either carries into the result.
        Return (calcData.K1_LWA * Math.Log(volumeFlow)) + calcData.K2_LWA

    End Function
End Class
