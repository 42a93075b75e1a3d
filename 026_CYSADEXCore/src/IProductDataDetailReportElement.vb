''' <summary>
''' Disposable report element with a name, a show flag, and integer position and size.
''' </summary>
Public Interface IProductDataDetailReportElement
    Inherits IDisposable

    ReadOnly Property Name As String
    ReadOnly Property Show As Boolean

    ReadOnly Property Left As Integer
    ReadOnly Property Top As Integer
    ReadOnly Property Width As Integer
    ReadOnly Property Height As Integer

End Interface
