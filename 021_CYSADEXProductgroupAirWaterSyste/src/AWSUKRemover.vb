' For a project item whose market area is listed in Marketareas, or for any project item when
' Marketareas is Nothing, this converter finds the product items whose order code starts with one
' of three prefixes and deletes them. It walks the convertible items twice. The first pass only
' collects "title: order code" lines. If anything was found, it may show those lines in an
' information dialog, and then a second pass deletes the items. Both passes use NeedsToBeRemoved,
' so the listed items are the deleted ones.
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI

Public Class AWSUKRemover
    Inherits AbstractProjectItemConverter

	Public Sub New()
        ' ShowDialog defaults to True. Setting it to False removes the items without listing them
        ' first.
        ShowDialog = True
    End Sub

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog as Boolean

    Public Overrides Sub ConvertProjectItems(ByVal projectItem As ProjectItem, ByVal convertibleItems As System.Collections.Generic.IDictionary(Of Guid, System.Xml.Linq.XDocument))
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then
            Dim souvenirBag = New List(Of String)
            VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf CollectOrdercodes, souvenirBag)

            If (souvenirBag.Count > 0) Then
                If ShowDialog Then
                    Dim dialog = New ProjectItemConverterDialog(Title, Message, souvenirBag, Action, ProjectItemConverterDialog.DialogType.Information, projectItem)
                    dialog.ShowDialog()
                    dialog.Dispose()
                End If

                ' This pass runs only when the first pass found something. The dialog's result is
                ' not read, so closing it never stops the removal.
                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If
        End If
    End Sub

    Protected Sub RemoveProjectItem(ByVal item As IItem, ByVal xmlDocument As XDocument)
        If NeedsToBeRemoved(item, xmlDocument) Then
            CType(item, AbstractItem).Delete()
        End If
    End Sub

    Private Sub CollectOrdercodes(ByVal item As IItem, ByVal xmlDocument As XDocument, ByVal souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim productitem = CType(item, IProductItem)
            souvenirBag.Add(String.Format("{0}: {1} ", productitem.Title, productitem.OrderCode))
        End If
    End Sub

    Private Function NeedsToBeRemoved(ByVal item As IItem, xmlDocument As XDocument) As Boolean
        ' Every visited item is cast to IProductItem. A visited item that is not one makes the
        ' cast throw.
        Dim ordercode As String = CType(item, IProductItem).OrderCode
        ' The matching is a plain prefix test on the order code. For example, "DID-E-320/..."
        ' matches and "DID604/..." does not.
        Return ordercode.StartsWith("TD-UK") OrElse
               ordercode.StartsWith("DID612-UK") OrElse
               ordercode.StartsWith("DID-E")

    End Function
End Class
