' Air-diffuser data for jet nozzles: it passes the order code to the base and reports the plug-in
' name "JetNozzles".
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
Public Class JetNozzlesData
    Inherits AirDiffusersData
    Sub New(ByVal ordercode As String)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property PlugInName() As String
        Get
            Return "JetNozzles"
        End Get
    End Property
End Class
