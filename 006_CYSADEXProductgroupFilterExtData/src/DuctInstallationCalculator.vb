Public Class DuctInstallationCalculator

#Region "Ctor"

    Public Sub New()
    End Sub

#End Region

#Region "Methods"
    Public Function Calculate(ByVal data As DuctInstallationData) As DuctInstallationResultData
        ' Uses the stored AirVolumeflow, not the input value. For example, 900 gives 30, and a
        ' negative value gives NaN.
        Return New DuctInstallationResultData With {.CalculatedValue = Math.Sqrt(data.AirVolumeflow)}
    End Function

#End Region

End Class
