' Finds the project's product items whose order code begins with "CAK/110" and deletes them, with
' an optional confirmation step. ConvertProjectItems runs only for the configured market areas. It
' walks the convertible items twice through VisitConvertibleProjectItems. The first pass,
' CollectOrdercodes, gathers one "Title: OrderCode" line per match. If there are matches and the
' dialog was not cancelled, the second pass, RemoveProjectItem, deletes each match. Both passes
' use NeedsToBeRemoved, so the listed items and the deleted items are chosen by the same test.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports System.Xml.Linq

''' <summary>
''' Removes items whose order code starts with "CAK/110".
''' </summary>
Public Class CAK_Remover
    Inherits AbstractProjectItemConverter

    Public Property Title As String

    Public Property Message As String

    Public Property Action As String

    Public Property Marketareas As String()

    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' When Marketareas is Nothing, every market area is processed; otherwise the project's
        ' MarketArea must be one of the listed entries.
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then
            Dim souvenirBag = New List(Of String)

            VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf CollectOrdercodes, souvenirBag)

            If souvenirBag.Count > 0 Then
                If ShowDialog Then
                    Dim ipcd As New ProjectItemConverterDialog(Title, Message, souvenirBag, Action, ProjectItemConverterDialog.DialogType.RemoveCancel, projectItem)
                    Dim result = ipcd.ShowDialog()
                    ipcd.Dispose()
                    ' Only Cancel stops the removal; any other dialog result falls through to the
                    ' delete pass.
                    If result = System.Windows.Forms.DialogResult.Cancel Then Return
                End If

                ' This runs after the dialog has been closed, unless it was cancelled. When ShowDialog is False, it
                ' runs without any dialog.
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
        If (NeedsToBeRemoved(item, xmlDocument)) Then
            Dim productItem As IProductItem = DirectCast(item, IProductItem)
            souvenirBag.Add(String.Format("{0}: {1} ", productItem.Title, productItem.OrderCode))
        End If
    End Sub

    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        ' Every visited item must be an IProductItem or DirectCast throws, and the XML document is
        ' not consulted. For example "CAK/1105" matches while "CAK/11" does not.
        Return DirectCast(item, IProductItem).OrderCode.StartsWith("CAK/110")
    End Function
End Class
