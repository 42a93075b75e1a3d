' Keeps an ordered list of accessories and the index of the selected one, and sends change
' notifications through the AccessoryDataBase passed to the constructor. Accessories join through
' AddAccessory, which returns their list position. SelectOrdercode looks up an accessory by order
' code and moves SelectedIndex to it. The notifying setters only raise a change when the value
' really differs, and _Data must be set before any of them runs.
Namespace UI
Public Class AccessoryGroupBase
    Implements IAccessoryGroup
    Private _GroupId As Guid
    Private _Id As Integer
    Private _Name As String
    Private _InternalName As String
    Private _DependsOnGroup As Integer?
    Private _Data As AccessoryDataBase
    Private _Accessories As New List(Of IAccessory)
    ''' <summary>
    ''' -1 means nothing is selected, and SelectedAccessory then returns Nothing.
    ''' </summary>
    Private _SelectedIndex As Integer = -1
    Private _Index As Integer
    Private _Hidden As Boolean = False
    Private _IsValidSelection As Boolean = True
    Private _IsEditable As Boolean = True
    Private _SelectedIndexChangedDirectly As Boolean = False
    Private _Definition As Object = Nothing
    Private _LockWhenSubposition As Boolean = True

    Public ReadOnly Property GroupId As Guid Implements IAccessoryGroup.GroupId
        Get
            Return _GroupId
        End Get
    End Property


    ''' <summary>
    ''' This overload never assigns _GroupId, so GroupId stays Guid.Empty.
    ''' </summary>
    Friend Sub New(name As String, data As AccessoryDataBase, index As Integer, Optional hidden As Boolean = False)
        _Name = name
        _Data = data
        _Index = index
        _Hidden = hidden
    End Sub

    Friend Sub New(id As Guid, name As String, data As AccessoryDataBase, index As Integer)
        _GroupId = id
        _Name = name
        _Data = data
        _Index = index
        _Hidden = False
    End Sub

    Public Property DependsOnGroup As Integer? Implements IAccessoryGroup.DependsOnGroup
        Get
            Return _DependsOnGroup
        End Get
        Set(value As Integer?)
            _DependsOnGroup = value
        End Set
    End Property

    Public Property Id As Integer Implements IAccessoryGroup.Id
        Get
            Return _Id
        End Get
        Set(value As Integer)
            _Id = value
        End Set
    End Property

    Public Property Name As String Implements IAccessoryGroup.Name
        Get
            Return _Name
        End Get
        Set(value As String)
            ' Notify only on a real change, so assigning the same name twice raises no second
            ' event.
            If _Name <> value Then
                _Name = value
                _Data.NotifyPropertyChanged(Me, "Name")
            End If
        End Set
    End Property

    Public Property InternalName As String Implements IAccessoryGroup.InternalName
        Get
            Return _InternalName
        End Get
        Set(value As String)
            If _InternalName <> value Then
                _InternalName = value
                _Data.NotifyPropertyChanged(Me, "InternalName")
            End If
        End Set
    End Property

    Public ReadOnly Property Accessories As IEnumerable(Of IAccessory) Implements IAccessoryGroup.Accessories
        Get
            Return _Accessories
        End Get
    End Property

    Public ReadOnly Property SelectedAccessory As IAccessory Implements IAccessoryGroup.SelectedAccessory
        Get
            ' An index out of range, such as 3 when three accessories are held or the initial -1,
            ' yields Nothing instead of throwing.
            If SelectedIndex >= 0 AndAlso SelectedIndex < _Accessories.Count Then
                Return _Accessories(_SelectedIndex)
            Else
                Return Nothing
            End If

        End Get
    End Property

    Public Property SelectedIndex As Integer Implements IAccessoryGroup.SelectedIndex
        Get
            Return _SelectedIndex
        End Get
        Set(value As Integer)
            ' No range check is made here, so any integer is stored and SelectedAccessory handles
            ' out-of-range values.
            If _SelectedIndex <> value Then
                _SelectedIndex = value
                _Data.NotifyPropertyChanged(Me, "SelectedIndex")
            End If
        End Set
    End Property

    Public ReadOnly Property Index As Integer Implements IAccessoryGroup.Index
        Get
            Return _Index
        End Get
    End Property

    Public ReadOnly Property Hidden As Boolean Implements IAccessoryGroup.Hidden
        Get
            Return _Hidden
        End Get
    End Property

    Public Property IsValidSelection As Boolean Implements IAccessoryGroup.IsValidSelection
        Get
            Return _IsValidSelection
        End Get
        Set(value As Boolean)
            If _IsValidSelection <> value Then
                _IsValidSelection = value
                _Data.NotifyPropertyChanged(Me, "IsValidSelection")
            End If
        End Set
    End Property

    Public Property IsEditable As Boolean Implements IAccessoryGroup.IsEditable
        Get
            Return _IsEditable
        End Get
        Set(value As Boolean)
            If _IsEditable <> value Then
                _IsEditable = value
                _Data.NotifyPropertyChanged(Me, "IsEditable")
            End If
        End Set
    End Property

    Public Property SelectedIndexChangedDirectly As Boolean Implements IAccessoryGroup.SelectedIndexChangedDirectly
        Get
            Return _SelectedIndexChangedDirectly
        End Get
        Set(value As Boolean)
            ' Unlike the other flags, this setter raises no property-changed notification.
            If _SelectedIndexChangedDirectly <> value Then
                _SelectedIndexChangedDirectly = value
            End If
        End Set
    End Property

    Public Property Definition As Object Implements IAccessoryGroup.Definition
        Get
            Return _Definition
        End Get
        Set(value As Object)
            _Definition = value
        End Set
    End Property

    Public Property LockWhenSubposition As Boolean Implements IAccessoryGroup.LockWhenSubposition
        Get
            Return _LockWhenSubposition
        End Get
        Set(value As Boolean)
            _LockWhenSubposition = value
        End Set
    End Property

    Public Sub SelectOrdercode(ordercode As String) Implements IAccessoryGroup.SelectOrdercode
        ' Find returns the first match. A Nothing order code matches an accessory without an
        ' Ordercode, and otherwise the text is compared case-sensitively with OrderCodeAsString.
        Dim foundAccessory = _Accessories.Find(Function(localAccessory As IAccessory)
                                                   Return (ordercode Is Nothing AndAlso localAccessory.Ordercode Is Nothing) _
                                                       OrElse (Not ordercode Is Nothing AndAlso Not localAccessory.Ordercode Is Nothing AndAlso ordercode.Equals(localAccessory.Ordercode.OrderCodeAsString))
                                               End Function)
        ' If no accessory matches, or the match is not a valid selection, the current selection is
        ' left as it is. The accessory's own Index is used, so it must equal its list position for
        ' SelectedAccessory to return it.
        If Not foundAccessory Is Nothing AndAlso foundAccessory.IsValidSelection Then
            SelectedIndex = foundAccessory.Index
        End If
    End Sub

    Friend Function AddAccessory(accessory As IAccessory) As Integer
        ' The class does not override Equals, so this is a reference check: accessory.Group must
        ' be this very instance.
        If Not Equals(accessory.Group) Then
            Throw New Exception("Accessory group error: This is not my kid!")
        End If
        ' Adding the same accessory twice throws, which keeps list positions unique.
        If _Accessories.Contains(accessory) Then
            Throw New Exception("Accessory group error: Accessory has already been added!")
        End If

        _Accessories.Add(accessory)

        ' The position of the new entry: 0 for the first accessory, 1 for the second.
        Return _Accessories.Count - 1
    End Function

    ''' <summary>
    ''' Lets the accessories in this group raise their changes through the group's shared data
    ''' object.
    ''' </summary>
    Friend Sub NotifyPropertyChanged(accessory As IAccessory, propertyName As String)
        _Data.NotifyPropertyChanged(accessory, propertyName)
    End Sub
End Class
End Namespace
