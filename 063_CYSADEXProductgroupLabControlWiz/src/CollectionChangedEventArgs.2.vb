' Property-change event arguments that also record which collection members were affected and
' which kind of operation affected them. The constructor stores the given array and operation
' unchanged, and both are exposed read-only.
Option Explicit On
Option Strict On
Option Infer On
Imports System.ComponentModel
''' <summary>
''' Event Argument
''' Hold all affected members. 
''' </summary>
Public Class CollectionChangedEventArgs(Of T)
    Inherits PropertyChangedEventArgs
    Public Enum OperationType
        ADD
        REMOVE
        EXCHANGE
        PROPERTY_CHANGE
    End Enum

    Private _affectedMembers As T()
    Private _operation As OperationType
    Public ReadOnly Property Operation As OperationType
        Get
            Return _operation
        End Get
    End Property
    Public ReadOnly Property AffectedMembers As T()
        Get
            ' Returns the stored array itself rather than a copy, so changes made through it are
            ' visible to every holder of these arguments.
            Return _affectedMembers
        End Get
    End Property

    Public Sub New(ByVal propertyName As String, ByVal affectedMembers As T(), ByVal operation As OperationType)
        MyBase.New(propertyName)
        _affectedMembers = affectedMembers
        _operation = operation
    End Sub
End Class
