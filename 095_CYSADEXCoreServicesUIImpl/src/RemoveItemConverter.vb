' Deletes the project items a converter is handed, after optionally telling the user which ones.
' ConvertProjectItems first visits the items to collect a label for each product or wizard item.
' It shows those labels in a warning dialog when ShowDialog is set, then visits the items again to
' delete them. Marketareas limits all of this to projects of the listed market areas.
Imports System.Collections.Generic
Imports System.Xml.Linq
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services

Public Class RemoveItemConverter
    Inherits AbstractProjectItemConverter
    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog As Boolean = True

    Public Sub New()
    End Sub

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' Nothing in Marketareas means every market area.
        If Me.Marketareas Is Nothing OrElse Me.Marketareas.Contains(projectItem.MarketArea) Then
            ' Get all ordercodes which will be removed
            Dim deletedItems = New List(Of String)()

            ' Removal happens only when this pass collects a label, that is, when at least one
            ' visited item is a product or wizard item; groups holding only other item kinds are
            ' left in place.
            Me.VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf Me.CollectOrdercodes, deletedItems)

            ' Check if any item will be deleted
            If deletedItems.Count > 0 Then
                ' Show errorwindow
                If Me.ShowDialog Then

                    ' The dialog is modal and disposed once closed; its result is ignored, so
                    ' deletion follows however it was closed.
                    Dim converterDialog = New ProjectItemConverterDialog(Me.Title, Me.Message, deletedItems, Me.Action, ProjectItemConverterDialog.DialogType.Warning, projectItem)
                    converterDialog.ShowDialog()
                    converterDialog.Dispose()
                End If

                ' Remove all corresponding project items
                Me.VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf Me.RemoveProjectItem)
            End If
        End If
    End Sub

    Private Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)
        ' Delete is defined on AbstractItem, so every visited item must derive from it.
        DirectCast(item, AbstractItem).Delete()
    End Sub

    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        ' Collect all ordercodes
        If TypeOf item Is IProductItem Then
            ' Add ordercode
            Dim productItem = DirectCast(item, IProductItem)
            ' A product titled Pump with order code A-100 gives "Pump: A-100 ", with a trailing
            ' space.
            souvenirBag.Add(String.Format("{0}: {1} ", productItem.Title, productItem.OrderCode))
        ElseIf TypeOf item Is WizardItem Then
            Dim wizzardItem = DirectCast(item, WizardItem)
            souvenirBag.Add([String].Format("{0} ", wizzardItem.Title))
        End If
    End Sub
End Class
