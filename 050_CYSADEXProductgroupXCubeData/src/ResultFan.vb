''' <summary>
''' Groups the three sections of one fan calculation's result; calculateFan assigns each property
''' before filling it.
''' </summary>
Public Class ResultFan

    Public Property CalculationData As CalculationData

    Public Property NominalData As NominalData

    Public Property ErpData As ErpData

    Public Sub New()
        Dim cdata As New CalculationData()
        Dim nominaldaten As New NominalData()
        Dim erp As New ErpData()
    End Sub

End Class
