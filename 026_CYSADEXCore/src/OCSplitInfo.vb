' Carries order codes and accessories with their quantities as data contract members; both lists
' start out empty.
Imports System.Runtime.Serialization

<DataContract>
Public Class OCSplitInfo
    Implements IOCSplitInfo

    <DataMember>
    Public Property Ordercodes As List(Of IOCSplitInfoOrdercode) = New List(Of IOCSplitInfoOrdercode)() Implements IOCSplitInfo.Ordercodes

    <DataMember>
    Public Property Accessories As List(Of IOCSplitInfoAccessory) = New List(Of IOCSplitInfoAccessory)() Implements IOCSplitInfo.Accessories

    ''' <summary>
    ''' determines, if there are any split infos <see cref="IOCSplitInfo"/>
    ''' </summary>
    Public ReadOnly Property HasInfos As Boolean Implements IOCSplitInfo.HasInfos
        Get
            ' AndAlso binds tighter than OrElse, so a list that is Nothing counts as empty instead
            ' of throwing.
            Return Me.Ordercodes IsNot Nothing AndAlso Me.Ordercodes.Any() OrElse
                   Me.Accessories IsNot Nothing AndAlso Me.Accessories.Any()
        End Get
    End Property
End Class
