' Defines the delegate and event arguments that hand the selected project AbstractItem to handlers
' as Item, stored as given with no copy or check.
Imports CYSADEX.Core.Model.Projects

#Region " Delegades "

Public Delegate Sub ProjectItemSelectedEventHandler(ByVal sender As Object, ByVal args As ProjectItemSelectedEventArgs)

#End Region

#Region " Classes "

Public Class ProjectItemSelectedEventArgs

    Inherits EventArgs

    Private ReadOnly _item As AbstractItem

    Public Sub New(ByVal item As AbstractItem)

        _item = item

    End Sub

    Public ReadOnly Property Item As AbstractItem
        Get
            Return _item
        End Get

    End Property

End Class
#End Region
