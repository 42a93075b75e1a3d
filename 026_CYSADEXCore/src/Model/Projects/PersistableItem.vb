' Gives an abstract tree item that implements IPersistableItem, the interface that
' AbstractItem.GetPersistableItem looks for when climbing the tree. Validity is stored inverted,
' so a new object counts as valid. Action rules are narrowed: siblings, cut, copy, move and delete
' are allowed, but child adds and paste are not. Replace is limited to product and wizard type
' codes. IsDirty looks only at the item's own flag, not at its children.
Imports CYSADEX.Core.Model.Projects.AbstractItem
Imports CYSADEX.Core.Model.Positions
Imports System.Runtime.Serialization

Namespace Model.Projects
<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public MustInherit Class PersistableItem(Of T As IData) 'IData constraint is essential
    Inherits AbstractItem
    Implements IPersistableItem

    ''' <summary>
    ''' Stored inverted so the default False means valid, both for new objects and for serialized
    ''' data without this member.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Private _IsInvalid As Boolean

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Property IsValid() As Boolean Implements IPersistableItem.IsValid

        Get
            Return Not _IsInvalid

        End Get
        Set(ByVal value As Boolean)
            _IsInvalid = Not value
        End Set
    End Property

    ''' <summary>
    ''' Has no DataMember attribute, so data contract serialization does not keep it and it comes
    ''' back False.
    ''' </summary>
    Private _IsSelectable As Boolean

    Public Property IsSelectable() As Boolean Implements IPersistableItem.IsSelectable
        Get
            Return _IsSelectable
        End Get
        Set(value As Boolean)
            _IsSelectable = value
        End Set
    End Property

    ''' <summary>
    ''' Every ItemAction value has its own case (Insert equals AddChild), so Case Else is reached
    ''' only for undefined values.
    ''' </summary>
    Public Overrides Function IsAllowed(ByVal action As ItemAction) As Boolean

        Select Case action
            Case ItemAction.AddBefore, ItemAction.AddAfter
                Return True

            Case ItemAction.AddChild

                Return False

            Case ItemAction.Cut, ItemAction.Copy
                Return True

            Case ItemAction.Paste
                Return False

            Case ItemAction.Move, ItemAction.Delete
                Return True

            Case ItemAction.Replace
                Return (TypeCode = ItemType.ProductItem OrElse
                        TypeCode = ItemType.WizardItem)

            Case Else
                Return MyBase.IsAllowed(action)

        End Select

    End Function
    ''' <summary>
    ''' Unlike the base, changes in child items do not make this item dirty.
    ''' </summary>
    Public Overrides Function IsDirty() As Boolean

        Return _PropertiesChanged
    End Function

   
End Class
End Namespace
