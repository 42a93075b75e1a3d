' Defines the delegate and event arguments that hand the selected NodeDescriptionLegacy to
' handlers as Item; the node is stored as given, Nothing included.
Imports CYSADEX.Data.Models

#Region " Types "

Public Delegate Sub ProductItemSelectedEventHandler(ByVal sender As Object, ByVal args As ProductItemSelectedEventArgs)

Public Class ProductItemSelectedEventArgs

    Inherits EventArgs

    Private ReadOnly _nodeDescription As NodeDescriptionLegacy

    Public Sub New(ByVal node As NodeDescriptionLegacy)
        _nodeDescription = node
    End Sub

    Public ReadOnly Property Item As NodeDescriptionLegacy
        Get
            Return _nodeDescription
        End Get
    End Property

End Class

#End Region
