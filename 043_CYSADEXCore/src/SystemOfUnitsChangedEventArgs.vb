''' <summary>
''' Handler signature for system-of-units changes; handlers receive the sender and a
''' SystemOfUnitsChangedEventArgs.
''' </summary>
Public Delegate Sub SystemOfUnitsChangedEventHandler(sender As Object, args As SystemOfUnitsChangedEventArgs)
