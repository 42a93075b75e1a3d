' Holds one service entry as a plain data record behind ITNCService. Every property is a settable
' auto-property marked DataMember, so data-contract serialization writes and reads each value.
' Serializable also permits runtime serialization.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Core

#Disable Warning BC60000 ' Type is not CLS-compliant.
<DataContract>
<Serializable()>
Public Class ELNOLORService

    Implements ITNCService

    <DataMember> Public Property AdditionalDescription As String Implements ITNCService.AdditionalDescription
    <DataMember> Public Property Description As String Implements ITNCService.Description
    ''' <summary>
    ''' Values are stored as given; nothing here applies Factor, Offset or Quantity to Price.
    ''' </summary>
    <DataMember> Public Property Factor As Double Implements ITNCService.Factor

    <DataMember> Public Property Name As String Implements ITNCService.Name
    <DataMember> Public Property Offset As Integer Implements ITNCService.Offset
    <DataMember> Public Property Price As Double Implements ITNCService.Price
    <DataMember> Public Property Quantity As Integer Implements ITNCService.Quantity
    <DataMember> Public Property Signature As String Implements ITNCService.Signature

    <DataMember> Public Property Type As String Implements ITNCService.Type
End Class
#Enable Warning BC60000 ' Type is not CLS-compliant.
