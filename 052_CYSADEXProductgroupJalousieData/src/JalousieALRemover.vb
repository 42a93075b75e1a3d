' Finds product items whose order code starts with JZ-HL-AL or JZ-LL-AL but contains none of the
' spare-part presentations of the JZ-luftdicht-alu order code, optionally lists them in a dialog,
' and then deletes them. Both visiting passes use the same NeedsToBeRemoved test. The first pass
' collects titles and codes, and the second deletes, so nothing is deleted when the first pass
' finds nothing.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports System.Xml.Linq
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Projects

Public Class JalousieALRemover
    Inherits AbstractProjectItemConverter

    Public Sub New()
        MyBase.New()
        ' The dialog is on by default; a caller must set ShowDialog to False to delete without
        ' showing the list.
        ShowDialog = True
    End Sub

    Public Property Title As String

    Public Property Message As String

    Public Property Action As String

    Public Property Marketareas As String()

    Public Property ShowDialog As Boolean

    Public Overrides Sub ConvertProjectItems(ByVal projectItem As CYSADEX.Core.Model.Projects.ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' When Marketareas is Nothing, every market area is converted; otherwise items in other
        ' areas are left untouched.
        If Marketareas IsNot Nothing AndAlso Not (Marketareas.Contains(projectItem.MarketArea)) Then
            Return
        End If

        Dim souvenirBag = New List(Of String)
        VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf CollectOrdercodes, souvenirBag)

        If souvenirBag.Count > 0 Then
            If ShowDialog Then
                ' The dialog is informational and its result is ignored, so the deletion pass
                ' below runs whatever the user does.
                Dim dialog = New ProjectItemConverterDialog(Title, Message, souvenirBag, Action, ProjectItemConverterDialog.DialogType.Information, projectItem)
                dialog.ShowDialog()
                dialog.Dispose()
            End If

            VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
        End If
    End Sub

    Protected Sub RemoveProjectItem(ByVal item As CYSADEX.Core.IItem, xmlDocument As XDocument)
        If NeedsToBeRemoved(item, xmlDocument) Then
            DirectCast(item, CYSADEX.Core.Model.Projects.AbstractItem).Delete()
        End If
    End Sub

    Private Sub CollectOrdercodes(ByVal item As CYSADEX.Core.IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim productItem = DirectCast(item, CYSADEX.Core.IProductItem)

            souvenirBag.Add($"{productItem.Title}: {productItem.OrderCode} ")
        End If
    End Sub

    ''' <summary>
    ''' DirectCast throws if the item is not an IProductItem. Contains tests each allowed
    ''' presentation of option "01" of part "04" as a substring, and a code matching any of them is
    ''' kept. Codes with any other prefix are never removed.
    ''' </summary>
    Private Function NeedsToBeRemoved(ByVal item As CYSADEX.Core.IItem, xmlDocument As XDocument) As Boolean
        Dim productItem = DirectCast(item, CYSADEX.Core.IProductItem)

        If productItem.OrderCode.StartsWith("JZ-HL-AL") OrElse productItem.OrderCode.StartsWith("JZ-LL-AL") Then
            Return Not (OCService.GetInstance.GetOrdercode("JZ-luftdicht-alu", True).
                       GetPart("04").GetOption("01").GetSignatures().Any(Function(s) productItem.OrderCode.Contains(s.Presentation)))
        End If

        Return False
    End Function

End Class
