''' <summary>
''' Lets a data object supply the report used to print it.
''' </summary>
Public Interface IDataReport
    Function GetReport() As IReport
End Interface
