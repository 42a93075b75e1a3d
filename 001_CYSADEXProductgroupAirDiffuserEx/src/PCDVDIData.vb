' Serves PCD orders: gives their VDI 110 file path and builds the Blatt800 code like HCF, except
' that spaces are stripped from the size.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class PCDVDIData
    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & Deckenluftdurchlass & "PROCONDIF PCD.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim plenumbox As String = If(Me.GetPlenumbox() <> String.Empty, "-" & Me.GetPlenumbox(), String.Empty)
            Dim airfloretion As String = If(Me.GetAirflowdirection() <> "0", "-" & Me.GetAirflowdirection(), String.Empty)
            Dim controllipseal As String = If(Me.GetVolumeflowratecontrolLipseal() <> String.Empty, "-" & Me.GetVolumeflowratecontrolLipseal(), String.Empty)
            ' Replace removes every space, so a size of "600 x 600" is written as 600x600; the
            ' plenum, airflow and lip seal segments follow the same rules as HCF.
            Return Me.GetSeries() & "-" & Me.GetFrontdesign() & plenumbox & If(plenumbox <> String.Empty, airfloretion, String.Empty) & controllipseal & Separator & Me.Size.Replace(" ", "") & Separator
        End Get
    End Property

End Class
