''' <summary>
''' Exception type raised for filter data that cannot be used.
''' </summary>
Public Class InvalidFilterDataException
    Inherits Exception
    Public Sub New()
        MyBase.New()
    End Sub
End Class
