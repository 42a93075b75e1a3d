''' <summary>
''' Circular damper binding that only supplies the calculation-relevant option keys "06.01" and
''' "04.01".
''' </summary>
Public Class FkrEuBindingData
    Inherits CircularFireDamperBindingData

    Public Sub New(data As Data.DampersEUData)
        MyBase.New(data)
    End Sub

    Protected Overloads Overrides ReadOnly Property CalculationRelevantOptions As String()
        Get
            Return {"06.01", "04.01"}
        End Get
    End Property

End Class
