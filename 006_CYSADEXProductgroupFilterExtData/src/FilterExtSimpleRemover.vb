' Converts a loaded project by deleting product items whose order codes match fixed prefix and
' content rules. It acts only when the project's market area is listed, or always when no list is
' set. It walks the convertible items twice: first to collect "title: ordercode" lines for an
' information dialog, then to delete. Both passes call NeedsToBeRemoved, so the listed items and
' the deleted items are the same. The dialog appears only when ShowDialog is True, which is the
' default.
Imports System.Xml.Linq
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI

Public Class FilterExtSimpleRemover

    Inherits AbstractProjectItemConverter

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog As Boolean = True


    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of System.Guid, XDocument))

        ' hidden feature: if Marketareas not set: convert everything
        If (Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea)) Then

            Dim ordercodes = New List(Of String)

            VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf CollectOrdercodes, ordercodes)

            ' When no item matches, there is neither a dialog nor a deletion pass.
            If (ordercodes.Count > 0) Then

                If ShowDialog Then
                    Dim dialog As New ProjectItemConverterDialog(Title, Message, ordercodes, Action, ProjectItemConverterDialog.DialogType.Information, projectItem)
                    dialog.ShowDialog()
                    ' The dialog is disposed after ShowDialog returns and before any item is
                    ' deleted.
                    dialog.Dispose()
                End If

                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If

        End If

    End Sub

    Protected Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)

        If (NeedsToBeRemoved(item, xmlDocument)) Then
            ' Assumes every visited item is an AbstractItem; any other kind makes CType throw
            ' InvalidCastException.
            CType(item, AbstractItem).Delete()
        End If
    End Sub

    ''' <summary>
    ''' The souvenirBag is the list created in ConvertProjectItems, and each matching item adds one
    ''' line to it.
    ''' </summary>
    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))

        If (NeedsToBeRemoved(item, xmlDocument)) Then
            Dim projectItem = CType(item, IProductItem)
            souvenirBag.Add(String.Format("{0}: {1} ", projectItem.Title, projectItem.OrderCode))

        End If

    End Sub

    ''' <summary>
    ''' The rules are checked in order and the first match returns True. StartsWith and Contains are
    ''' case-sensitive here. "DFF-100" matches, while "MFP-100" matches only if it also contains
    ''' "GSU".
    ''' </summary>
    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        Dim projectItem = CType(item, IProductItem)

        ' SiFan
        If (projectItem.OrderCode.StartsWith("MFP-") AndAlso projectItem.OrderCode.Contains("GSU")) Then
            Return True
        End If

        ' PFK
        If (projectItem.OrderCode.StartsWith("DFF-")) Then
            Return True
        End If

        ' PFH
        If (projectItem.OrderCode.StartsWith("DFH-")) Then
            Return True
        End If

        'PFC-VS M5:
        If (projectItem.OrderCode.StartsWith("PFC-") AndAlso projectItem.OrderCode.Contains("M5")) Then
            Return True
        End If

        Return False
    End Function

End Class
