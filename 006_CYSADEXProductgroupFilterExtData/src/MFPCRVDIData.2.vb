' Supplies the VDI data for one product series. Its sheet-110 file name is a fixed path that does
' not depend on the order code, and every other value comes from VDIStandardData.
Imports CYSADEX.Core

Public Class MFPCRVDIData
    Inherits VDIStandardData
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            Return "PCRITICAL\10-Module Filter Zellenrahmen mit Kollektor - F075 Partikel-Cabinet-110-01.110"
        End Get
    End Property
End Class
