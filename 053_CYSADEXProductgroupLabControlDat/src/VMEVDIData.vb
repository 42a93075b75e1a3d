' VDI data for VME-Vari. It matches the VFR form but adds a fixed '00' segment after the size, so
' series 'VME', size '160' and component 'X' give 'VME/160/00/X'.
Imports CYSADEX.Core

Public Class VMEVDIData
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
            Dim Productname As String = GetSeries() & Separator & Size & Separator & "00"
            Dim controlComponent As String = GetControlComponent()
            Return If(controlComponent Is String.Empty, Productname, Productname & Separator & controlComponent)
        End Get
    End Property
End Class
