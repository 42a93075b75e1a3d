' Removes product items whose order code starts with "KS-" while a project item is converted, and
' can first tell the user which items go. ConvertProjectItems skips project items outside the
' configured market areas. It then walks the convertible items once to collect "Title: OrderCode"
' lines, and shows them in an OK dialog if ShowDialog is set. It walks them a second time to
' delete the matches. Both passes use the same NeedsToBeRemoved test.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI

Public Class AirDiffuserConverter
    Inherits AbstractProjectItemConverter
    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(ByVal projectItem As CYSADEX.Core.Model.Projects.ProjectItem, _
                                          ByVal convertibleItems As System.Collections.Generic.IDictionary(Of System.Guid, System.Xml.Linq.XDocument))
        ' When Marketareas is Nothing there is no filter, so every project item is converted.
        If Marketareas IsNot Nothing AndAlso Not Marketareas.Contains(projectItem.MarketArea) Then Exit Sub

        Dim messageShown As New List(Of String)
        ' This first pass only collects the lines; nothing is deleted yet.
        VisitConvertibleProjectItems(Of List(Of String))(projectItem,
                                     convertibleItems,
                                     AddressOf CollectOrdercodes,
                                     messageShown)

        ' If no item matched, the delete pass is skipped.
        If messageShown.Count > 0 Then
            If ShowDialog Then
                Dim dialog As New ProjectItemConverterDialog(Title, Message, messageShown, Action, ProjectItemConverterDialog.DialogType.Ok, projectItem)
                dialog.ShowDialog()
                dialog.Dispose()
            End If
            ' Deletion also runs when ShowDialog is False; the dialog only informs and offers no
            ' cancel.
            VisitConvertibleProjectItems(projectItem,
                                         convertibleItems,
                                         AddressOf RemoveProjectItem)
        End If
    End Sub

    Protected Sub RemoveProjectItem(ByVal item As CYSADEX.Core.IItem,
                 ByVal xmlDocument As System.Xml.Linq.XDocument)
        If NeedsToBeRemoved(item, xmlDocument) Then
            ' The cast assumes every matched item derives from AbstractItem.
            DirectCast(item, AbstractItem).Delete()
        End If
    End Sub

    Private Sub CollectOrdercodes(ByVal item As CYSADEX.Core.IItem,
               ByVal xmlDocument As System.Xml.Linq.XDocument,
               ByVal souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim productItem = DirectCast(item, IProductItem)
            ' The format adds a trailing space, e.g. "Nozzle: KS-100 ".
            souvenirBag.Add(String.Format("{0}: {1} ", productItem.Title, productItem.OrderCode))
        End If
    End Sub

    ''' <summary>
    ''' Check if the given item need to be Removed
    ''' </summary>
    ''' <param name="item"></param>
    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As System.Xml.Linq.XDocument) As Boolean
        ' Only the order-code prefix decides, and the match is case-sensitive: "KS-100" matches,
        ' but "ks-100" and "XKS-100" do not.
        Return DirectCast(item, IProductItem).OrderCode.StartsWith("KS-")
    End Function
End Class
