''' <summary>
''' Broker message carrying the chosen CYSADEXGlobalization system of units.
''' </summary>
Public Class SystemOfUnitsChangedMessage
  Implements IMessage

  Public SystemOfUnits As CYSADEXGlobalization.SystemOfUnits

  Public Sub New(systemofunits As CYSADEXGlobalization.SystemOfUnits)
    Me.SystemOfUnits = systemofunits
  End Sub
End Class
