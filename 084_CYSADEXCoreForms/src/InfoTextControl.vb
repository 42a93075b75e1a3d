''' <summary>
''' Empty class declaration that defines no fields, methods or behavior.
''' </summary>
Public Class InfoTextControl

End Class
