''' <summary>
''' Handler signature taking the raising object and a SavabilityChangedEventArgs payload.
''' </summary>
Public Delegate Sub SavabilityChangedEventHandler(sender As Object, eArgs As SavabilityChangedEventArgs)
