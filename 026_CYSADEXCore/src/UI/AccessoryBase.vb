' Represents one selectable entry inside an accessory group: a name, an optional order code, its
' position in the group and display metadata. The accessory raises no events itself; each
' change-checked setter forwards a notification to the owning group's NotifyPropertyChanged. This
' happens only when the new value differs from the stored one. The group is held through a
' WeakReference, so an accessory does not keep its group alive, and selection state is read from
' the group rather than stored here.
Imports CYSADEX.Core.Model.Positions

Namespace UI
    Public Class AccessoryBase
        Implements IAccessory

        ''' <summary>
        ''' Leaves Id at its default Guid value; the other constructor is the one that assigns an
        ''' identity.
        ''' </summary>
        Friend Sub New(name As String, ordercode As ICode, group As AccessoryGroupBase, index As Integer, info As IAccessory.InfoType, quantityFactor As Integer)
            Me._Name = name
            Me._Ordercode = ordercode
            Me._Group = New WeakReference(group)
            Me._Index = index
            Me._Info = info
            Me._QuantityFactor = quantityFactor
        End Sub

        Friend Sub New(id As Guid, name As String, ordercode As ICode, group As AccessoryGroupBase, index As Integer, info As IAccessory.InfoType, quantityFactor As Integer)
            Me._Id = id
            Me._Name = name
            Me._Ordercode = ordercode
            Me._Group = New WeakReference(group)
            Me._Index = index
            Me._Info = info
            Me._QuantityFactor = quantityFactor
        End Sub

        Public ReadOnly Property Id As Guid Implements IAccessory.Id
            Get
                Return Me._Id
            End Get
        End Property
        Private _Id As Guid

        ''' <summary>
        ''' Every notifying setter and the Group property go through this accessor, which reads the
        ''' group from the weak reference on each call.
        ''' </summary>
        Private ReadOnly Property AGB As AccessoryGroupBase
            Get
                Return DirectCast(Me._Group.Target, AccessoryGroupBase)
            End Get
        End Property

        Public Property Name As String Implements IAccessory.Name
            Get
                Return Me._Name
            End Get
            Set(value As String)
                ' VB string comparison treats Nothing and an empty string as equal, so switching
                ' between them raises no notification; the same holds for DefaultText.
                If value <> Me._Name Then
                    Me._Name = value
                    AGB.NotifyPropertyChanged(Me, "Name")
                End If
            End Set
        End Property

        Public Property Ordercode As ICode Implements IAccessory.Ordercode
            Get
                Return Me._Ordercode
            End Get
            Set(value As ICode)
                ' Notifies only on a real change: old Nothing with a new code, or an old code with
                ' new Nothing, both count, while both Nothing or a new code that Equals the old
                ' one do not.
                If (value IsNot Nothing OrElse Me._Ordercode IsNot Nothing) AndAlso ((value Is Nothing OrElse Not value.Equals(Me._Ordercode))) Then
                    Me._Ordercode = value
                    AGB.NotifyPropertyChanged(Me, "Ordercode")
                End If
            End Set
        End Property

        Public ReadOnly Property Group As IAccessoryGroup Implements IAccessory.Group
            Get
                Return AGB
            End Get
        End Property

        Public ReadOnly Property Selected As Boolean Implements IAccessory.Selected
            Get
                ' An accessory is selected when the group's SelectedIndex equals the index fixed
                ' at construction; AccessoryDataBase sets that index to the group's accessory
                ' count at the time of adding, so the first accessory is 0.
                Return (Me.Group.SelectedIndex = Me._Index)
            End Get
        End Property

        Public ReadOnly Property Index As Integer Implements IAccessory.Index
            Get
                Return Me._Index
            End Get
        End Property

        Public ReadOnly Property Info As IAccessory.InfoType Implements IAccessory.Info
            Get
                Return Me._Info
            End Get
        End Property

        Public Property IsValidSelection As Boolean Implements IAccessory.IsValidSelection
            Get
                Return Me._IsValidSelection
            End Get
            Set(value As Boolean)
                If Me._IsValidSelection <> value Then
                    Me._IsValidSelection = value
                    AGB.NotifyPropertyChanged(Me, "IsValidSelection")
                End If
            End Set
        End Property
        ''' <summary>
        ''' New accessories start as valid choices.
        ''' </summary>
        Private _IsValidSelection As Boolean = True

        Public Property DefaultText As [String] Implements IAccessory.DefaultText
            Get
                Return Me._DefaultText
            End Get
            Set(value As [String])
                If Me._DefaultText <> value Then
                    Me._DefaultText = value
                    AGB.NotifyPropertyChanged(Me, "DefaultText")
                End If
            End Set
        End Property
        Private _DefaultText As [String] = [String].Empty

        Public Property QuantityFactor() As Integer Implements IAccessory.QuantityFactor
            Get
                Return _QuantityFactor
            End Get
            Set(value As Integer)
                If _QuantityFactor <> value Then
                    _QuantityFactor = value
                    AGB.NotifyPropertyChanged(Me, "QuantityFactor")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Plain auto-property, so changing it raises no notification.
        ''' </summary>
        Public Property Definition As Object = Nothing Implements IAccessory.Definition

        Private _Name As String
        Private _Ordercode As ICode
        Private _Group As WeakReference
        Private _Index As Integer
        Private _Info As IAccessory.InfoType
        Private _QuantityFactor As Integer
    End Class
End Namespace
