''' <summary>
''' Exposes one volume-flow controller's data together with yes/no construction options: cladding,
''' flanges, stainless steel, raised edges, lip seal, volume flow and silencer.
''' </summary>
Public Interface IVolumeflowControllerBindingData

  ReadOnly Property ControllerData As IVolumeFlowControllerData
  ReadOnly Property HasCladding As Boolean
  ReadOnly Property IsFlangedAtBothEnds As Boolean
  ReadOnly Property IsStainlessSteel As Boolean
  ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
  ReadOnly Property HasLipSeal As Boolean
  ReadOnly Property HasVolumeFlow As Boolean
  ReadOnly Property HasSilencer As Boolean

End Interface
