''' <summary>
''' Handler signature taking the raising object and a ProductSubItemChangedArgs payload.
''' </summary>
Public Delegate Sub ProductSubItemChangedEventHandler(sender As Object, args As ProductSubItemChangedArgs)
