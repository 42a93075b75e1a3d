' Holds circular FKR-EU damper data. It reads its attachment from part 06 option 01 and builds
' FkrEuTechnicalData from the diameter and lip-seal flag alone, ignoring the horizontal size
' argument.
Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.Serialization

<DataContract()>
<Serializable>
Public Class FkrEuData
    Inherits CircularFireDampersData

    Public Sub New(ByVal oc As IOrderCode, ByVal settings As SettingsDataSet)
        MyBase.New(oc, settings)
    End Sub

    Public Overrides Function GetAttachment() As String
        Return NewOrdercode.GetPart("06").GetOption("01").CurrentPresentation
    End Function
   Public Overrides Function CreateTechnicalData(ByVal verticalOrDiameter As Integer, ByVal horizontal As Integer, isLSRegion As Boolean) As IFireDamperTechnicalData
        Return New FkrEuTechnicalData(verticalOrDiameter, isLSRegion, Me)
    End Function
End Class
