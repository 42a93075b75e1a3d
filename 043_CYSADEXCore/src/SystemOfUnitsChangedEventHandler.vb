''' <summary> Handles the event that the <see cref="CYSADEX.Data.ISystemOfUnits"/> in use has changed. </summary>
''' <param name="sender"> The sending entity. </param>
''' <param name="args"> A <see cref="SystemOfUnitsChangedEventArgs" /> instance containing the event data.</param>
Public Delegate Sub SystemOfUnitsChangedEventHandler(ByVal sender As Object, ByVal args As SystemOfUnitsChangedEventArgs)
