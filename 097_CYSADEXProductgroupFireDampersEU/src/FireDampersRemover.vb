' Removes project items whose order code starts with "FK-EU" and contains "AA", limited to the
' market areas in Marketareas when that list is set. It walks the convertible items twice with the
' same NeedsToBeRemoved test. The first pass collects a "Title: OrderCode" line for each match,
' and the second deletes the matches after optional confirmation through
' ProjectItemConverterDialog.
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.IO
Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.Xml.Linq

Public Class FireDampersRemover
    Inherits AbstractProjectItemConverter

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, System.Xml.Linq.XDocument))
        ' A null Marketareas applies the removal to every market area.
        If (Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea)) Then
            Dim ordercodes As New List(Of String)
            MyBase.VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf CollectOrdercodes, ordercodes)

            ' With no matches, the dialog is not shown and the items are not visited a second
            ' time.
            If ordercodes.Count > 0 Then


                ' Deletion below runs when the dialog is not shown or is answered Yes.
                Dim answer As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Yes
                If ShowDialog Then
                    Dim p As New ProjectItemConverterDialog(Title,
                                                            Message,
                                                            ordercodes,
                                                            Action,
                                                            ProjectItemConverterDialog.DialogType.YesNo,
                                                            projectItem)
                    answer = p.ShowDialog()
                    ' The dialog is disposed right after its result is read.
                    p.Dispose()
                End If

                If answer = System.Windows.Forms.DialogResult.Yes Then MyBase.VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If
        End If
    End Sub

    Private Sub CollectOrdercodes(item As Core.IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim p = DirectCast(item, Core.IProductItem)
            ' Each entry ends with a trailing space after the order code.
            souvenirBag.Add(String.Format("{0}: {1} ", p.Title, p.OrderCode))
        End If
    End Sub

    Protected Sub RemoveProjectItem(item As Core.IItem, xmlDocument As XDocument)
        If NeedsToBeRemoved(item, xmlDocument) Then DirectCast(item, Core.Model.Projects.AbstractItem).Delete()
    End Sub

    Private Function NeedsToBeRemoved(item As Core.IItem, xmlDocument As XDocument) As Boolean
        Dim p = DirectCast(item, Core.IProductItem)
        ' "AA" may appear anywhere in the code. Series such as "FKS-EU" do not start with "FK-EU",
        ' so they are never selected.
        Return p.OrderCode.StartsWith("FK-EU") AndAlso p.OrderCode.Contains("AA")
    End Function

End Class
