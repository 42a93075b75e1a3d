' Serves W orders with their VDI 110 file path and a Blatt800 code like HCF's, but without the
' dash after the series and with airflow independent of the plenum box.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class WVDIData
    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & Deckenluftdurchlass & "WAVESTREAM WQ.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim plenumbox As String = If(Me.GetPlenumbox() <> String.Empty, "-" & Me.GetPlenumbox() , String.Empty)
            Dim airfloretion As String = If(Me.GetAirflowdirection() <> "0", "-" & Me.GetAirflowdirection(), String.Empty)
            Dim controllipseal As String = If(Me.GetVolumeflowratecontrolLipseal() <> String.Empty, "-" & Me.GetVolumeflowratecontrolLipseal(), String.Empty)
            ' E.g. front "A", no plenum box, airflow "2", lip seal "OL", size "600" give
            ' SA-2-0L/600/.
            Return Me.GetSeries() & Me.GetFrontdesign() & plenumbox & airfloretion & controllipseal & Separator & Me.Size & Separator
        End Get
    End Property

End Class
