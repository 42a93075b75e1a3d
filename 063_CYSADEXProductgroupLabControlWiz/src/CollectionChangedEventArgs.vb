Imports System.ComponentModel

''' <summary>
''' Property change arguments that also carry the collection members involved and the kind of
''' operation, so one PropertyChanged event can describe adds, removes, exchanges and member
''' property changes.
''' </summary>
Public Class CollectionChangedEventArgs(Of T)
    Inherits PropertyChangedEventArgs

#Region "Fields"
    ''' <summary>
    ''' List with affected members.
    ''' </summary>
    ''' <remarks></remarks>
    Private _affectedMembers As T()

    ''' <summary>
    ''' The CollectionChangedEventArgs.OperationType describes the operation that was made to the given devices.
    ''' </summary>
    ''' <remarks></remarks>
    Private _operation As OperationType

#End Region

#Region "Properties"
    ''' <summary>
    ''' Identifies the operation that changed this instance
    ''' </summary>
    Public ReadOnly Property Operation As OperationType
        Get
            Return _operation
        End Get
    End Property

    ''' <summary>
    ''' Returns an array of members that changed that where added or removed
    ''' </summary>
    ''' <remarks>
    ''' If Added containes members the given members have been added and if Removed then members have removed and is invalid.
    ''' </remarks>
    Public ReadOnly Property AffectedMembers As T()
        Get
            ' Returns the same array reference handed to the constructor; it may be Nothing or
            ' empty if the caller passed that.
            Return _affectedMembers
        End Get
    End Property

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Create a new event argument instance for the given property
    ''' </summary>
    ''' <param name="propertyName"></param>
    Public Sub New(ByVal propertyName As String, ByVal affectedMember As T, ByVal operation As OperationType)
        Me.New(propertyName, {affectedMember}, operation)
    End Sub

    Public Sub New(ByVal propertyName As String, ByVal affectedMembers As T(), ByVal operation As OperationType)
        MyBase.New(propertyName)
        ' The array is kept by reference, not copied, so later changes to the caller's array
        ' show through AffectedMembers.
        _affectedMembers = affectedMembers
        ' The operation is stored unchecked; any integer cast to OperationType is accepted.
        _operation = operation
    End Sub

#End Region

#Region "Types"
    ''' <summary>
    ''' Describes the operations done on a collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum OperationType
        ''' <summary>
        ''' Describes the ADD operation done to a collection.
        ''' </summary>
        ''' <remarks></remarks>
        ADD = 0

        ''' <summary>
        ''' Describes the REMOVE operation done to a collection.
        ''' </summary>
        ''' <remarks></remarks>
        REMOVE = 1

        ''' <summary>
        ''' Describes the EXCHANGE operation done to a collection.
        ''' </summary>
        ''' <remarks></remarks>
        EXCHANGE = 2

        ''' <summary>
        ''' Describes the PROPERTY_CHANGE operation done by changing a property of a member.
        ''' </summary>
        ''' <remarks></remarks>
        PROPERTY_CHANGE = 3
    End Enum
#End Region
End Class
