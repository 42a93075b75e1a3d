' Describes one silencer: its order code, series, position, width, length and volume flow, its
' generated-noise and insertion-loss octaves, and its underlying product data.
Imports CYSADEX.Core.ProductData

Public Interface ISilencerData

  Property OrderCode As String
  ReadOnly Property Series As String
  ReadOnly Property IsVFCSilencer As Boolean
  ReadOnly Property PositionName As String
  ReadOnly Property NominalWidth As Integer
  ReadOnly Property VolumeFlow As Double
  ReadOnly Property GeneratedNoise As Octave
  ReadOnly Property InsertionLoss As Octave

  ReadOnly Property Length As Integer
  ReadOnly Property SilencerData As ProductData

End Interface
