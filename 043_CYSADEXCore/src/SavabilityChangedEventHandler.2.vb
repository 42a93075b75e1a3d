''' <summary> Handles the event that the savability of the application has changed. </summary>
''' <param name="sender"> The sending entity. </param>
''' <param name="eArgs"> The <see cref="SavabilityChangedEventArgs"/> instance containing the event data. </param>
Public Delegate Sub SavabilityChangedEventHandler(ByVal sender As Object, ByVal eArgs As SavabilityChangedEventArgs)
