' Defines the event payload for a product sub-item change, holding the sub-item and its parent
' item, plus a delegate whose signature handlers of that event must match.
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Data.Models

Public Delegate Sub ProductSubItemChangedEventHandler(ByVal sender As Object, ByVal args As ProductSubItemChangedArgs)

Public Class ProductSubItemChangedArgs

    Inherits EventArgs

    ''' <summary>
    ''' Both fields are read-only and assigned only in the constructor, so an instance's values
    ''' never change after it is created.
    ''' </summary>
    Private ReadOnly _parent As AbstractItem
    Private ReadOnly _subItem As ProductSubItem


    ''' <summary>
    ''' Neither parent nor subItem is checked for Nothing. Handlers receive them as passed.
    ''' </summary>
    Public Sub New(ByVal parent As AbstractItem, ByVal subItem As ProductSubItem)
        _parent = parent
        _subItem = subItem
    End Sub

    Public ReadOnly Property SubItem As ProductSubItem
        Get
            Return _subItem
        End Get
    End Property

    Public ReadOnly Property Parent As AbstractItem
        Get
            Return _parent
        End Get
    End Property
End Class
