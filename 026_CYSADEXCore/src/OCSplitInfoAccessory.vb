' Pairs an accessory string with its quantity as one data contract entry of a split info.
Imports System.Runtime.Serialization

<DataContract>
Public Class OCSplitInfoAccessory
    Implements IOCSplitInfoAccessory

    <DataMember>
    Public Property Accessory As String Implements IOCSplitInfoAccessory.Accessory

    <DataMember>
    Public Property Quantity As Integer Implements IOCSplitInfoAccessory.Quantity
End Class
