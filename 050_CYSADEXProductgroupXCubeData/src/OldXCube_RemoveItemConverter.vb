' For project items whose market area is listed, or for every item when Marketareas is Nothing,
' finds the products whose order code starts with "X-CUBE-C" or "XCC-". It lists their titles and
' codes in a yes/no dialog and deletes them on Yes. VisitConvertibleProjectItems runs twice: first
' with CollectOrdercodes to build the list, then with RemoveProjectItem. Both passes use
' NeedsToBeRemoved, so the items deleted are the items shown.
Imports CYSADEX.Core.IOC
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.IOC
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core

Public Class OldXCube_RemoveItemConverter
    Inherits AbstractProjectItemConverter

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()

    Public Overrides Sub ConvertProjectItems(projectItem As CYSADEX.Core.Model.Projects.ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        If (Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea)) Then
            Dim OrderCodes As New List(Of String)
            VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf CollectOrdercodes, OrderCodes)

            ' An empty list means nothing matched, so no dialog is shown and nothing is deleted.
            If (OrderCodes.Count > 0) Then
                Dim dlg As CYSADEX.Core.Services.UI.ProjectItemConverterDialog = New CYSADEX.Core.Services.UI.ProjectItemConverterDialog(Title, Message, OrderCodes, Action, ProjectItemConverterDialog.DialogType.UserInput_YesNo, projectItem)
                Dim answer As System.Windows.Forms.DialogResult = dlg.ShowDialog()
                dlg.Dispose()
                If (answer = System.Windows.Forms.DialogResult.Yes) Then
                    VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
                End If
            End If
        End If
    End Sub

    Private Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)
        If (NeedsToBeRemoved(item, xmlDocument)) Then
            ' The cast requires every matching item to derive from AbstractItem.
            DirectCast(item, AbstractItem).Delete()
        End If
    End Sub

    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If (NeedsToBeRemoved(item, xmlDocument)) Then
            Dim product = CType(item, IProductItem)
            souvenirBag.Add(String.Format("{0}: {1} ", product.Title, product.OrderCode))
        End If
    End Sub

    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        Dim product = CType(item, IProductItem)
        ' The prefix test is case-sensitive; "X-CUBE-C2" and "XCC-1" both match, "X-CUBE-2" does
        ' not.
        Return product.OrderCode.StartsWith("X-CUBE-C") OrElse product.OrderCode.StartsWith("XCC-")
    End Function
End Class
