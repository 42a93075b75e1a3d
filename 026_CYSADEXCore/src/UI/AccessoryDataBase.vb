' Holds an ordered list of accessory groups, each with its accessories, and answers which order
' codes are valid or selected in a given group. Groups and accessories take their indices from the
' current counts when added, so indices follow insertion order starting at 0. Lookups by name use
' case-sensitive String.Equals and take the first matching group, while the Guid lookup expects at
' most one group per id. Groups and accessories report changes through the two Friend
' NotifyPropertyChanged methods, which raise this object's PropertyChanged with the changed item
' as sender.
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Positions

Namespace UI


    <Serializable>
    <DataContract>
    Public Class AccessoryDataBase
        Implements IAccessoryData

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public ReadOnly Property Groups As IEnumerable(Of IAccessoryGroup) Implements IAccessoryData.Groups
            Get
                ' AsReadOnly wraps the list, so callers can enumerate the groups but cannot add or
                ' remove them.
                Return Me._Groups.AsReadOnly()
            End Get
        End Property

        
        Public Function AddGroup(name As String, Optional hidden As Boolean = False) As Integer Implements IAccessoryData.AddGroup
            ' The new group's index is the count before adding, e.g. 0 for the first group and 2
            ' for the third.
            Me._Groups.Add(New AccessoryGroupBase(name, Me, Me._Groups.Count, hidden))
            Return Me._Groups.Last().Index
        End Function

        Public Function AddGroup(id As Guid, name As String) As Integer Implements IAccessoryData.AddGroup
            ' Unlike the name-only overload, this one takes no hidden flag.
            Me._Groups.Add(New AccessoryGroupBase(id, name, Me, Me._Groups.Count))
            Return Me._Groups.Last().Index
        End Function

        Public Function AddAccessory(name As String, ordercode As ICode, groupIndex As Integer, Optional info As IAccessory.InfoType = IAccessory.InfoType.UI_RESOURCE, Optional quantityFactor As Integer = 1) As Integer Implements IAccessoryData.AddAccessory
            ' groupIndex must be a valid position in the group list, or the List indexer throws;
            ' the accessory's index is the group's accessory count before adding.
            Me._Groups(groupIndex).AddAccessory(New AccessoryBase(name, ordercode, Me._Groups(groupIndex), Me._Groups(groupIndex).Accessories.Count(), info, quantityFactor))
            Return Me._Groups(groupIndex).Accessories.Last().Index
        End Function

        Public Function AddAccessory(id As Guid, name As String, ordercode As ICode, groupIndex As Integer, Optional info As IAccessory.InfoType = IAccessory.InfoType.UI_RESOURCE, Optional quantityFactor As Integer = 1) As Integer Implements IAccessoryData.AddAccessory
            Me._Groups(groupIndex).AddAccessory(New AccessoryBase(id, name, ordercode, Me._Groups(groupIndex), Me._Groups(groupIndex).Accessories.Count(), info, quantityFactor))
            Return Me._Groups(groupIndex).Accessories.Last().Index
        End Function

        Public Function GetValidOrdercodeSelection(Of T As Class)(groupName As [String]) As T Implements IAccessoryData.GetValidOrdercodeSelection
            Dim group As IAccessoryGroup = Me._Groups.Find(Function(localGroup) groupName.Equals(localGroup.Name))

            ' Each condition must hold in turn: the group exists and is valid, it has a selected
            ' accessory, that accessory is valid, and it carries an order code. Any failure yields
            ' Nothing instead of an exception.
            If group IsNot Nothing AndAlso group.IsValidSelection AndAlso group.SelectedAccessory IsNot Nothing AndAlso group.SelectedAccessory.IsValidSelection AndAlso group.SelectedAccessory.Ordercode IsNot Nothing Then
                Return group.SelectedAccessory.Ordercode.GetOriginalOrderCode(Of T)()
            Else
                Return Nothing
            End If
        End Function

        Public Function IsOrdercodeSelectionValid(groupName As String, ordercode As ICode) As Boolean Implements IAccessoryData.IsOrdercodeSelectionValid
            Dim group As IAccessoryGroup = Me._Groups.Find(Function(localGroup) groupName.Equals(localGroup.Name))

            If group IsNot Nothing AndAlso group.IsValidSelection Then
                For Each acc As IAccessory In group.Accessories
                    ' AndAlso binds tighter than OrElse, so a valid accessory matches when both
                    ' codes are Nothing or when both exist with the same OrderCodeAsString; an
                    ' accessory without a code therefore accepts a Nothing argument.
                    If acc.IsValidSelection AndAlso (acc.Ordercode Is Nothing AndAlso ordercode Is Nothing OrElse acc.Ordercode IsNot Nothing AndAlso ordercode IsNot Nothing AndAlso acc.Ordercode.OrderCodeAsString.Equals(ordercode.OrderCodeAsString)) Then
                        Return True
                    End If
                Next
            End If

            Return False
        End Function

        Public Function IsOrdercodeSelectionValid(groupId As Guid, ordercode As ICode) As Boolean Implements IAccessoryData.IsOrdercodeSelectionValid
            ' SingleOrDefault throws if two groups share this id.
            Dim group As IAccessoryGroup = Me._Groups.SingleOrDefault(Function(g) g.GroupId = groupId)

            If group IsNot Nothing AndAlso group.IsValidSelection Then
                For Each acc As IAccessory In group.Accessories
                    If acc.IsValidSelection Then
                        ' Uses the same matching rule as the name-based overload, written out as
                        ' separate branches.
                        If acc.Ordercode Is Nothing AndAlso ordercode Is Nothing Then
                            Return True
                        ElseIf acc.Ordercode IsNot Nothing AndAlso ordercode IsNot Nothing AndAlso acc.Ordercode.OrderCodeAsString.Equals(ordercode.OrderCodeAsString) Then
                            Return True
                        End If
                    End If
                Next
            End If

            Return False
        End Function

        Public Sub SelectOrdercode(groupName As String, ordercode As [String]) Implements IAccessoryData.SelectOrdercode
            Dim group As IAccessoryGroup = Me._Groups.Find(Function(localGroup) groupName.Equals(localGroup.Name))

            ' A missing or invalid group makes the call do nothing and raise no error.
            If group IsNot Nothing AndAlso group.IsValidSelection Then
                group.SelectOrdercode(ordercode)
            End If
        End Sub

        Public Function GetGroup(groupName As String) As IAccessoryGroup Implements IAccessoryData.GetGroup
            ' Returns Nothing when no group has exactly this name.
            Return Me._Groups.Find(Function(localGroup) groupName.Equals(localGroup.Name))
        End Function

        Public Sub New()
            Me._Groups = New List(Of AccessoryGroupBase)()
        End Sub

        Friend Sub NotifyPropertyChanged(accessory As IAccessory, propertyName As String)
            ' The sender is the accessory or group rather than this container, so handlers can
            ' tell which item changed; both overloads share one event.
            RaiseEvent PropertyChanged(accessory, New PropertyChangedEventArgs(propertyName))
        End Sub

        Friend Sub NotifyPropertyChanged(group As IAccessoryGroup, propertyName As String)
            RaiseEvent PropertyChanged(group, New PropertyChangedEventArgs(propertyName))
        End Sub

        Private _Groups As List(Of AccessoryGroupBase)
    End Class
End Namespace
