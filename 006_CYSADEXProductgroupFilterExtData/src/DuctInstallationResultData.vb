''' <summary>
''' Carries the single value that DuctInstallationCalculator produces, the square root of the stored
''' air volume flow.
''' </summary>
Public Class DuctInstallationResultData

    Private _CalculatedValue As Double

#Region "Properties"
    Property CalculatedValue As Double
        Get
            Return _CalculatedValue
        End Get
        Set(value As Double)
            _CalculatedValue = value
        End Set
    End Property
#End Region

End Class
