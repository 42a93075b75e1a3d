' Removes product items whose order codes begin with one of four fixed prefixes, for project items
' in the selected market areas. ConvertProjectItems first walks the convertible items with
' CollectOrdercodes to gather a "Title: OrderCode" line for each match. It can then show those
' lines in a dialog, and finally walks the items again with RemoveProjectItem to delete the same
' matches. Both passes use NeedsToBeRemoved, so the list shown and the items deleted follow one
' rule.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports System.Xml.Linq


Public Class RNConverter
    Inherits AbstractProjectItemConverter

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    ''' <summary>
    ''' Defaults to True; setting it to False skips the dialog, but matching items are still
    ''' deleted.
    ''' </summary>
    Public Property ShowDialog As Boolean = True

    ''' <summary>
    ''' Checks and removes the congrsponding ordercodes
    ''' </summary>
    ''' <param name="projectItem">The current project item.</param>
    ''' <param name="convertibleItems">List of items to convert.</param>
    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' When Marketareas is Nothing, every market area is converted; otherwise the project
        ' item's market area must appear in the array.
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then

            Dim collectionOrderCodes As New List(Of String)

            VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf CollectOrdercodes, collectionOrderCodes)

            ' The removal pass runs only when the first pass found a match, so an empty list means
            ' no dialog and no deletion.
            If collectionOrderCodes.Count > 0 Then
                If ShowDialog Then
                    Dim form = New ProjectItemConverterDialog(Title, Message, collectionOrderCodes, Action, ProjectItemConverterDialog.DialogType.Information, projectItem)
                    form.ShowDialog()
                    form.Dispose()
                End If

                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If
        End If
    End Sub

    Protected Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)
        If (NeedsToBeRemoved(item, xmlDocument)) Then
            DirectCast(item, AbstractItem).Delete()
        Else
            Return
        End If

    End Sub

    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim projectItem = DirectCast(item, IProductItem)
            souvenirBag.Add($"{projectItem.Title}: {projectItem.OrderCode} ")
        End If

    End Sub

    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        Dim projectItem = DirectCast(item, IProductItem)

        Dim code = projectItem.OrderCode
        ' The check uses case-sensitive prefixes: a code starting with "RN-D-A2-BK" matches, while
        ' a code that contains that text only later does not.
        Return code.StartsWith("RN-D-P1-FL") OrElse code.StartsWith("RN-D-A2-FL") OrElse code.StartsWith("RN-D-P1-BK") OrElse code.StartsWith("RN-D-A2-BK")
    End Function

End Class
