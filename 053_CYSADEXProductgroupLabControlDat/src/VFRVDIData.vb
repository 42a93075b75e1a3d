' VDI data used for VFR-Vari and VFC order codes. The sheet 800 text is series/size, with
' /component added when GetControlComponent returns text, for example 'VFC/200' or 'VFC/200/X'.
Imports CYSADEX.Core

Public Class VFRVDIData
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
            Dim controlComponent As String = GetControlComponent()
            Return If(controlComponent Is String.Empty, Productname, Productname & Separator & controlComponent)
        End Get
    End Property
End Class
