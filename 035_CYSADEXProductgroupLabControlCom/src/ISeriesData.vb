''' <summary>
''' Describes one series and basic size of a controller. It covers identifiers, cladding and
''' silencer options, the C value, the target differential-pressure range, torque, volume figures
''' and volume-flow limits. It also has flags that tell whether volume-flow and acoustic data exist.
''' </summary>
Public Interface ISeriesData

  ReadOnly Property Series As String

  ReadOnly Property BasicSize As String

  ''' <summary>
  ''' Unlike the identifiers around it, the ATEX flag is writable, so any holder of the interface
  ''' may change it.
  ''' </summary>
  Property IsAtex As Boolean

  ReadOnly Property CanHaveCladding As Boolean

  ReadOnly Property CanHaveSilencer As Boolean

  ReadOnly Property DefaultSilencer As String

  ReadOnly Property CValue As Double

  ''' <summary>
  ''' Property DeltaPaDefault = Soll-Differenzdruckbereich
  ''' </summary>
  ReadOnly Property DeltaPaDefault As Integer
  ''' <summary>
  ''' Property DeltaPaMax = Soll-Differenzdruckbereich max.
  ''' </summary>
  ReadOnly Property DeltaPaMax As Integer
  ''' <summary>
  ''' Property DeltaPaMin = Soll-Differenzdruckbereich min.
  ''' </summary>
  ReadOnly Property DeltaPaMin As Integer

  ReadOnly Property SeriesInternal As String

  ReadOnly Property SpectralSize As String

  ReadOnly Property SpectralSizeCorrected As String

  ReadOnly Property Torque As Integer

  ReadOnly Property Type As String

  ReadOnly Property Volume1 As Integer

  ReadOnly Property Volume5 As Integer
  ''' <summary>
  ''' These four volume-flow limits can be set through the interface, while Volume1 and Volume5 stay
  ''' read-only.
  ''' </summary>
  Property VolumeFlowMinMin As Integer
  Property VolumeFlowMaxMin As Integer
  Property VolumeFlowMinMax As Integer
  Property VolumeFlowMaxMax As Integer

  ReadOnly Property HasVolumeflowData As Boolean

  ReadOnly Property HasAcousticData As Boolean


  ReadOnly Property DoNotCalculateWithComponent As Boolean

End Interface
