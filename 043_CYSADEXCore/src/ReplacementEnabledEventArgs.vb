''' <summary>
''' Handler signature taking the raising object and a ReplacementEnabledEventArgs payload.
''' </summary>
Public Delegate Sub ReplacementEnabledEventHandler(sender As Object, args As ReplacementEnabledEventArgs)
