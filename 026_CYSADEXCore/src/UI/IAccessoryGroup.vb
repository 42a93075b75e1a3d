Imports System.Collections.Generic

Namespace UI
''' <summary>
''' A group carries three identifiers: GroupId as a Guid, and Id and Index as Integers.
''' </summary>
Public Interface IAccessoryGroup

    ReadOnly Property GroupId() As Guid

    ReadOnly Property Accessories() As IEnumerable(Of IAccessory)
    ''' <summary>
    ''' Read-only. Selection changes through SelectedIndex or SelectOrdercode.
    ''' </summary>
    ReadOnly Property SelectedAccessory() As IAccessory

    ReadOnly Property Index() As Integer
    ''' <summary>
    ''' Read-only here. The value comes from the hidden argument of AddGroup.
    ''' </summary>
    ReadOnly Property Hidden() As Boolean
    ''' <summary>
    ''' This property is mandatory for the usage with possible 3DModels. The ID will be filled automatically with the group index starting with 1
    ''' </summary>
    Property Id() As Integer

    ''' <summary>
    ''' Area Name
    ''' </summary>
    Property Name() As String

    ''' <summary>
    ''' For data exchanges internal names of Group can be defined. Name may be language and application specific. This
    ''' name should be unique in the system
    ''' </summary>
    Property InternalName() As String

    ''' <summary>
    ''' Any kind of object is allowed to define the group
    ''' </summary>
    Property Definition() As Object

    ''' <summary>
    ''' Nullable, so Nothing is distinct from any group number, including 0.
    ''' </summary>
    Property DependsOnGroup() As Nullable(Of Integer)

    ''' <summary>
    '''  Index der Selektion
    ''' </summary>
    Property SelectedIndex() As Integer

    ''' <summary>
    ''' Specified whether this accessory can be selected or not. This property should be used for mark accessories as
    ''' not selectable. Setter throws an exception if the accessory has already been selected.
    ''' </summary>
    ''' <exception cref="CYSADEX.Core.Exceptions.OCException">AccessoryAlreadySelectedException</exception>
    Property IsValidSelection() As Boolean

    ''' <summary>
    ''' Identifies that the selected index may be modified externally as well as internally
    ''' </summary>
    Property IsEditable() As Boolean

    ''' <summary>
    ''' Identifies if the selectedIndex was changed directly or externally
    ''' </summary>
    Property SelectedIndexChangedDirectly() As Boolean

    ''' <summary>
    ''' When set to True, the select index of the group will not be changed for subpositions
    ''' </summary>
    Property LockWhenSubposition() As Boolean

    ''' <summary>
    ''' Make ordercode the selected accessory. Should be used for existing getivas only
    ''' </summary>
    Sub SelectOrdercode(ByVal ordercode As String)

End Interface
End Namespace
