' VDI data for VFL. The 110 file name is built from the series signature, and sheet 800 shows the
' whole order code presentation.
Imports CYSADEX.Core

Public Class VFLVDIData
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
            Return _Ordercode.CurrentPresentation
        End Get
    End Property
End Class
