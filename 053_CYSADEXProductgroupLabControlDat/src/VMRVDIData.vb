' VDI data for VMR-Vari. Its sheet 800 text adds the part-03 text and a fixed code in place of the
' component name.
Imports CYSADEX.Core

Public Class VMRVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return $"VFC\35-Volumenstromregler-{GetSeriesSignature()}.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim Productname As String = GetSeries() & Separator & Size
            Dim lipSeal As String = GetLipSeal()
            Dim controlComponent As String = GetControlComponent()
            If lipSeal IsNot String.Empty Then
                Productname = Productname & Separator & lipSeal
            End If
            If controlComponent IsNot String.Empty Then
                ' Any visible control component adds the fixed segment 'B10'; for example series
                ' 'VMR', size '250', part 03 'L' and a component give 'VMR/250/L/B10'.
                Productname = Productname & Separator & "B10"
            End If
            Return Productname
        End Get
    End Property
End Class
