' Supplies VDI data for one air-diffuser order code: the path of its VDI 110 file and a sheet-800
' key built from series, front design, optional segments and size.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class WDVDIData
    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' Plain concatenation adds no path separators, so DirectoryOfFile and
            ' Deckenluftdurchlass must supply them.
            Return DirectoryOfFile & Deckenluftdurchlass & "WAVEDRALL WD.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim plenumbox As String = If(Me.GetPlenumbox() <> String.Empty, "-" & Me.GetPlenumbox() , String.Empty)
            ' A direction of "0" leaves this segment out; any other value becomes "-value".
            Dim airfloretion As String = If(Me.GetAirflowdirection() <> "0", "-" & Me.GetAirflowdirection(), String.Empty)
            ' Each optional segment gets its dash only when present, so no empty "--" appears.
            Dim controllipseal As String = If(Me.GetVolumeflowratecontrolLipseal() <> String.Empty, "-" & Me.GetVolumeflowratecontrolLipseal(), String.Empty)
            ' Unlike HCF, PASS and PCD, the airflow direction is appended even when no plenum
            ' box is chosen, for example "S-F-1-M0/size/".
            Return Me.GetSeries() & "-" & Me.GetFrontdesign() & plenumbox & airfloretion & controllipseal & Separator & Me.Size & Separator
        End Get
    End Property

End Class
