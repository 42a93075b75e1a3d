''' <summary>
''' Groups the selected calculation result, the option, input and air data, text fields and an Html
''' flag into one record.
''' </summary>
Public Class XCubeDataProductTextIn

    Public ProjectResultSelection As CYSADEX.Productgroup.XCube.Data.Calculator.XCubeResult
    Public XCubeOptionsData As XCubeOptionsData
    Public XCubeInputData As XCubeInputData
    Public XCubeAirData As XCubeAirData
    Public NrvuText As String
    Public AcousticData As String
    Public WrgType As String
    Public Html As Boolean


End Class
