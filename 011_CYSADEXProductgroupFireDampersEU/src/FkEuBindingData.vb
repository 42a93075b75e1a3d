''' <summary>
''' Rectangular damper binding with its own calculation option list. IsAirTransferAA is True only
''' when the data is the air-transfer type and the current presentation contains "AA".
''' </summary>
Public Class FkEuBindingData
    Inherits RectangularDamperBindingData

    Public Sub New(data As Data.DampersEUData)
        MyBase.New(data)
    End Sub

    Protected Overloads Overrides ReadOnly Property CalculationRelevantOptions As String()
        Get
            Return {"01.02", "01.04", "03.03", "05.01", "06.01"}
        End Get
    End Property

    Public Overrides Function IsAirTransferAA() As Boolean
        If TypeOf (_DataSource) Is Data.FkEuAirTransferData AndAlso
            CurrentPresentation.Contains("AA") Then
            Return True
        End If
        Return False
    End Function

End Class
