''' <summary>
''' Event signature that passes the sender and a PricesAvailableEventArgs.
''' </summary>
Public Delegate Sub PricesAvailableEventHandler(ByVal sender As Object, ByVal args As PricesAvailableEventArgs)
