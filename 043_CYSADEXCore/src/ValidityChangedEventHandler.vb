''' <summary> Handles the event that the validity of the application has changed. </summary>
''' <param name="sender"> The sending entity. </param>
''' <param name="eArgs"> The <see cref="ValidityChangedEventArgs"/> instance containing the event data.</param>
Public Delegate Sub ValidityChangedEventHandler(ByVal sender As Object, ByVal eArgs As ValidityChangedEventArgs)
