''' <summary>
''' Handler signature taking the raising object and a ValidityChangedEventArgs payload.
''' </summary>
Public Delegate Sub ValidityChangedEventHandler(sender As Object, eArgs As ValidityChangedEventArgs)
