' Deletes matching product items from a project item during conversion, optionally warning the
' user first. ConvertProjectItems acts only when Marketareas is Nothing or contains the project's
' market area. It then walks the convertible items twice: the first pass gathers a "title:
' ordercode" line for each match, and only if that list is non-empty does it show the warning
' dialog (when ShowDialog is True) and make the second, deleting pass. Both passes use
' NeedsToBeRemoved, so the dialog lists the items that get deleted.
Imports System.Xml.Linq
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI

Public Class AirWaterSystemsRemover
    Inherits AbstractProjectItemConverter

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then
            Dim ordercodes As New List(Of String)()
            VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf CollectOrdercodes, ordercodes)
            If ordercodes.Count > 0 Then
                If ShowDialog Then
                    Using dlg As New ProjectItemConverterDialog(Title, Message, ordercodes, Action, ProjectItemConverterDialog.DialogType.Warning, projectItem)
                        dlg.ShowDialog()
                    End Using
                End If

                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If
        End If
    End Sub

    Private Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)
        If NeedsToBeRemoved(item, xmlDocument) Then
            DirectCast(item, AbstractItem).Delete()
        End If
    End Sub

    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim productItem = DirectCast(item, IProductItem)
            souvenirBag.Add(String.Format("{0}: {1} ", productItem.Title, productItem.OrderCode))
        End If
    End Sub

    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        Dim productItem = DirectCast(item, IProductItem)
        ' Matches codes that start with "PKV", or that start with "BID-" and contain both "2U" and
        ' "x98": "BID-2U-x98" matches, "BID-2U" does not; every visited item must be an
        ' IProductItem, or the cast throws.
        Return productItem.OrderCode.StartsWith("PKV") Or (productItem.OrderCode.StartsWith("BID-") AndAlso productItem.OrderCode.Contains("2U") AndAlso productItem.OrderCode.Contains("x98"))
    End Function
End Class
