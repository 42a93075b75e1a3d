' Pairs an order code with its quantity as one data contract entry, the element type of a split
' info's order code list.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC

<DataContract>
Public Class OCSplitInfoOrdercode
    Implements IOCSplitInfoOrdercode

    <DataMember>
    Public Property Ordercode As IOrderCode Implements IOCSplitInfoOrdercode.Ordercode

    <DataMember>
    Public Property Quantity As Integer Implements IOCSplitInfoOrdercode.Quantity
End Class
