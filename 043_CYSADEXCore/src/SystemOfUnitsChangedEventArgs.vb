''' <summary>
''' Handler signature, plus the payload class carrying a SystemOfUnits value to subscribers.
''' </summary>
Public Delegate Sub SystemOfUnitsChangedEventHandler(sender As Object, args As SystemOfUnitsChangedEventArgs)

Public Class SystemOfUnitsChangedEventArgs
    Inherits EventArgs

    Public ReadOnly Property SystemOfUnits As CYSADEXGlobalization.SystemOfUnits

    Public Sub New(systemOfUnits As CYSADEXGlobalization.SystemOfUnits)
        ' Writes the read-only auto-property's backing field, so the value cannot change after
        ' construction.
        _SystemOfUnits = systemOfUnits
    End Sub

End Class
