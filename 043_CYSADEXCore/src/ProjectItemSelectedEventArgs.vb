''' <summary>
''' Handler signature taking the raising object and a ProjectItemSelectedEventArgs payload.
''' </summary>
Public Delegate Sub ProjectItemSelectedEventHandler(sender As Object, args As ProjectItemSelectedEventArgs)
