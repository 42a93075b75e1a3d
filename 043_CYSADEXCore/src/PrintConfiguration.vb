''' <summary>
''' Bundles a PrintOptions value with designer, file, location and page-count settings.
''' </summary>
Public Class PrintConfiguration
    Public Property PrintOptions As PrintOptions
    Public Property ShowDesigner As Boolean
    Public Property Filename As String
    Public Property Location As String
    Public Property PageCounter As Integer
    Public Property TotalPage As Integer
End Class
