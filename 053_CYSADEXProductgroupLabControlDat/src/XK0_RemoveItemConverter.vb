' Removes product items whose order code contains /XK0/, /TMA/ or /TMB/, for project items in the
' selected market areas, and strips an XK0 selectable state from the items that are kept.
' ConvertProjectItems collects the matches through CollectOrdercodes, shows them in a dialog, and
' then walks the items again with RemoveProjectItem. A matching item is deleted both as an object
' and in the project service. Each other item has its XML edited in its "Control component"
' option, and the XML is then deserialized into data that is sent to the project service.
Imports System.Runtime.Serialization
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Serialization.v1
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI

Public Class XK0_RemoveItemConverter
    Inherits AbstractProjectItemConverter

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()

    ''' <summary>
    ''' Checks and removes the congrsponding ordercodes
    ''' </summary>
    ''' <param name="projectItem">The current project item.</param>
    ''' <param name="convertibleItems">List of items to convert.</param>
    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then

            Dim collectionOrderCodes As New List(Of String)

            VisitConvertibleProjectItems(Of List(Of String))(projectItem, convertibleItems, AddressOf CollectOrdercodes, collectionOrderCodes)

            If collectionOrderCodes.Count > 0 Then
                ' There is no ShowDialog switch here; the dialog appears whenever the first pass
                ' found a match.
                Dim form = New ProjectItemConverterDialog(Title, Message, collectionOrderCodes, Action, ProjectItemConverterDialog.DialogType.Information, projectItem)
                form.ShowDialog()
                form.Dispose()

                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem)
            End If
        End If
    End Sub

    Private Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument)
        If (NeedsToBeRemoved(item, xmlDocument)) Then
            DirectCast(item, AbstractItem).Delete()
            ' Deletion happens in two places: on the item object itself, and by its Id in the
            ' project service taken from the service locator.
            ServiceLocator.Current.GetInstance(Of IProjectService)().DeleteItem(DirectCast(item, IIdentifiable).Id)
        Else

            ' The option list lives at Root/_Ordercode/_State/_leafStates/_items, and each child
            ' element there is one configurator option.
            For Each configuratorOption As XElement In FindXmlElementByLocalName(xmlDocument.Root, "_Ordercode", "_State", "_leafStates", "_items").Elements()
                ' If an option lacks _OptionTitle or _SignatureStates, FindXmlElementByLocalName
                ' returns Nothing and reading .Value throws; the empty Catch then skips that
                ' option and moves on to the next.
                Try

                    If FindXmlElementByLocalName(configuratorOption, "_OptionTitle").Value = "Control component" _
                        Then
                        ' Every occurrence of the exact text ";XK0,Selectable" is removed, e.g.
                        ' "A,Selectable;XK0,Selectable;B,Fixed" becomes "A,Selectable;B,Fixed".
                        FindXmlElementByLocalName(configuratorOption, "_SignatureStates").Value = FindXmlElementByLocalName(configuratorOption, "_SignatureStates").Value.Replace(";XK0,Selectable", "")
                    End If
                Catch ex As Exception

                End Try

            Next

            ' The XML edits take effect only after the document is read back into data and passed
            ' to the project service.
            DeserializeData(xmlDocument)
        End If

    End Sub

    Private Sub DeserializeData(xmlDocument As XDocument)
        Dim data As IData

        ' The serializer rebuilds objects from the type information stored in the XML, and the
        ' KnownTypesBinder resolves those type names.
        Dim serializer = New NetDataContractSerializer() With {.Binder = New KnownTypesBinder()}
        data = DirectCast(serializer.ReadObject(xmlDocument.CreateReader()), IData)

        ServiceLocator.Current.GetInstance(Of IProjectService).UpdateData(data)

    End Sub

    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        If NeedsToBeRemoved(item, xmlDocument) Then
            Dim projectItem = DirectCast(item, IProductItem)

            souvenirBag.Add($"{projectItem.Title}: {projectItem.OrderCode} ")
        End If

    End Sub

    Private Function NeedsToBeRemoved(item As IItem, xmlDocument As XDocument) As Boolean
        Dim projectItem = DirectCast(item, IProductItem)

        Dim removeItem = False

        ' Each test is a case-sensitive substring match, so a code such as "AB/XK0/12" matches
        ' wherever "/XK0/" appears.
        If (projectItem.OrderCode.Contains("/XK0/") OrElse projectItem.OrderCode.Contains("/TMA/") _
        OrElse projectItem.OrderCode.Contains("/TMB/")) Then
            removeItem = True
        End If

        Return removeItem

    End Function

    ''' <summary>
    ''' Follows a path of local names down from root, ignoring namespaces and taking the first
    ''' matching child at each step. It returns root when no names are given, and Nothing as soon as
    ''' a step finds no match.
    ''' </summary>
    Private Function FindXmlElementByLocalName(root As XElement, ParamArray names As String()) As XElement
        Dim current As XElement = root

        For Each name As String In names
            Dim nextCurrent As XElement = Nothing

            For Each e As XElement In current.Elements()

                If (e.Name.LocalName = name) Then

                    nextCurrent = e
                    Exit For
                End If

            Next e

            If nextCurrent Is Nothing Then
                Return Nothing
            Else
                current = nextCurrent
            End If
        Next name

        Return current
    End Function

End Class
