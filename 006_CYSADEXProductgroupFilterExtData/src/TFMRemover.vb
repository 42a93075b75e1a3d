' ConvertProjectItems runs only for matching market areas and walks the convertible items twice.
' The first pass collects a "Title: OrderCode" line for each removal candidate. Those lines are
' listed in an optional dialog, and after it closes the second pass deletes the items. Both passes
' decide through NeedsToBeRemoved, so the listed items and the deleted items are chosen by the
' same test.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports System.Xml.Linq

''' <summary>
''' Removes the lab-control accessory items whose order code starts with "TFM" (the TFM growth
''' factor accessories), after listing them in a dialog.
''' </summary>
Public Class TFMRemover
    Inherits AbstractProjectItemConverter

    Public Property Title As String

    Public Property Message As String

    Public Property Action As String

    Public Property Marketareas As String()

    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' When Marketareas is Nothing, the converter applies to every market area; otherwise it
        ' applies only to the listed areas.
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then
            Dim souvenirBag = New List(Of String)
            VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf CollectOrdercodes, souvenirBag)

            ' When no item matched, nothing is shown and nothing is deleted.
            If souvenirBag.Count > 0 Then
                If ShowDialog Then
                    Dim ipcd As New ProjectItemConverterDialog(Title, Message, souvenirBag, Action, ProjectItemConverterDialog.DialogType.RemoveCancel, projectItem)
                    ipcd.ShowDialog()
                    ipcd.Dispose()
                End If

                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If
        End If
    End Sub

    Protected Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)
        If NeedsToBeRemoved(item, xmlDocument) Then
            DirectCast(item, AbstractItem).Delete()
        End If
    End Sub

    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim productItem As IProductItem = DirectCast(item, IProductItem)
            souvenirBag.Add(String.Format("{0}: {1} ", productItem.Title, productItem.OrderCode))
        End If
    End Sub

    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        ' The test is a case-sensitive prefix check on the order code; the XML document is not
        ' read.
        Return DirectCast(item, IProductItem).OrderCode.StartsWith("TFM")
    End Function
End Class
