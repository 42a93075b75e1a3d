' A data-contract class that holds an item's Guid, position number and position name, all
' serialized and exposed through IItem.
Imports System.Runtime.Serialization

<DataContract> Public Class Item
    Implements IItem

    <DataMember> Public Property Id As Guid Implements IItem.Id
    <DataMember> Public Property PositionNumber As Integer Implements IItem.PositionNumber
    <DataMember> Public Property PositionName As String Implements IItem.PositionName
End Class
