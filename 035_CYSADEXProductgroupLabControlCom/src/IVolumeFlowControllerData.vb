Imports CYSADEX.Core.Model.IOC

''' <summary>
''' Brings together the selected series, component and silencer with the flow, noise and
''' pressure-loss values of one controller.
''' </summary>
Public Interface IVolumeFlowControllerData

  ''' <summary>
  ''' Read-only here; SetSeriesData, SetComponentData and SetSilencerData are the only members of
  ''' this interface that change them.
  ''' </summary>
  ReadOnly Property SeriesData As ISeriesData
  ReadOnly Property ComponentData As IComponentData
  ReadOnly Property SilencerData As ISilencerData

  ''' <summary>
  ''' The dictionary itself is returned, so callers can add or remove entries even though the
  ''' property has no setter.
  ''' </summary>
  ReadOnly Property SeriesDataRepository As Dictionary(Of String, ISeriesData)

  Property ConstantVolumeFlow As Boolean

  Property VolumeFlowMin As Double
  Property VolumeFlowMax As Double
  Property VolumeFlowMinCold As Double
  Property VolumeFlowMaxCold As Double

  ''' <summary>
  ''' Betriebsdaten.Generierter Schall - Kanal
  ''' </summary>
  Property GeneratedNoiseMax As Double
  ''' <summary>
  ''' Betriebsdaten.Generierter Schall Oktave
  ''' </summary>
  Property GeneratedOctave As Double()
  ''' <summary>
  ''' Betriebsdaten.Generierter Schall Ges.
  ''' </summary>
  Property GeneratedNoise As Double
  ''' <summary>
  ''' Betriebsdaten.Generierung kein Filter
  ''' </summary>
  ''' <remarks>Betriebsdaten.Generierung kein Filter</remarks>
  Property GeneratedNoiseAttenuation As Double

  ''' <summary>
  ''' Betriebsdaten.Generierter Schall + Einfügung - Kanal
  ''' </summary>
  Property RadiatedNoiseMax As Double

  ''' <summary>
  ''' Betriebsdaten.Generierter Schall + Einfügung Gesamt + Oktave
  ''' </summary>
  Property RadiatedOctave As Double()

  ''' <summary>
  ''' Betriebsdaten.Generierter Schall + Einfügung Gesamt
  ''' </summary>
  Property RadiatedNoise As Double

  ''' <summary>
  ''' Betriebsdaten.Generierung kein Filter
  ''' </summary>
  Property RadiatedNoiseAttenuation As Double


  ''' <summary>
  ''' Betriebsdaten.Einfügung Oktave
  ''' </summary>
  Property InsertionLossOctave As Double()

  ''' <summary>
  ''' Betriebsdaten.Druckverlust Dp
  ''' </summary>
  Property DeltaP As Double

  ''' <summary>
  ''' Property CladdingType = Umhausung (ohne, kurz, lang)
  ''' </summary>
  Property CladdingType As Integer
  ''' <summary>
  ''' Read-only flags whose values come from the implementing type; callers cannot set them
  ''' through this contract.
  ''' </summary>
  ReadOnly Property HasCladding As Boolean
  ReadOnly Property HasVolumeFlow As Boolean
  ReadOnly Property HasControllerComponent As Boolean
  ReadOnly Property HasSilencer As Boolean
  ReadOnly Property IsSilencer As Boolean

  Property SilencerfilterResult As String

  Sub InitSeriesDataRepository()

  Sub SetSeriesData(ByVal seriesData As ISeriesData)

  Sub SetComponentData(ByVal componentData As IComponentData)

  Sub SetSilencerData(ByVal silencerData As ISilencerData)

  Function GetOrderCode() As IOrderCode

  ReadOnly Property CanHaveCladding As Boolean


  ReadOnly Property CanHaveSilencer As Boolean


  ReadOnly Property HasConstantVolumeFlow As Boolean


  ReadOnly Property HasControllerOutput As Boolean

End Interface
