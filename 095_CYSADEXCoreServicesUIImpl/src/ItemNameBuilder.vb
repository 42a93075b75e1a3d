' Builds display titles for new project items from a position name, a separator and a zero-padded
' position number, with every format value read from the unit settings on each call.
' GetPositionName and GetPositionNumber derive the two parts from the parent item and its existing
' children, and GetItemTitle joins them. Children of the project root or of a classification item
' take their number from the project's RecentNumber, which in this class only
' IncrementPositionNumber advances, by the configured increment.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CommonServiceLocator

Public Class ItemNameBuilder
    ''' <summary>
    ''' Supplies the project root and the lookup of items by id for every naming rule below.
    ''' </summary>
    Private projectService As IProjectService

    Public Sub New(projectService As IProjectService)
        Me.projectService = projectService
    End Sub

    Public Function GetItemTitle(positionName As String, positionNumber As Integer) As String
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim separator = GetSeparator()
        ' The Digits setting becomes a custom format of that many zeros, so 7 with Digits 3
        ' formats as "007"; the name "A" with separator "." then gives "A.007".
        Dim position = positionNumber.ToString(New String("0"c, settingsService.GetSettings(Of SettingsUnitsData)().Digits))

        Return String.Format("{0}{1}{2}", positionName, separator, position)
    End Function

    Public Function GetPositionName(parentId As Guid) As String
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim projectItem = projectService.GetProjectItem()
        Dim parentItem = projectService.GetItemById(parentId)
        Dim prevItem = GetPrevItem(parentId)
        Dim positionName As String

        ' The first child directly under the project root starts from the configured StartValue.
        If projectItem.Id.Equals(parentId) AndAlso prevItem Is Nothing Then
            Return settingsService.GetSettings(Of SettingsUnitsData)().StartValue
        End If

        positionName = ""
        ' A later sibling repeats the name of the current last child; a first child of a
        ' classification item gets StartValue, and a first child of any other non-root item takes
        ' the parent's Title.
        If prevItem IsNot Nothing Then
            positionName = prevItem.PositionName
        ElseIf prevItem Is Nothing AndAlso Not projectItem.Id.Equals(parentId) AndAlso TypeOf parentItem Is ClassificationItem Then
            Return settingsService.GetSettings(Of SettingsUnitsData)().StartValue
        ElseIf prevItem Is Nothing AndAlso Not projectItem.Id.Equals(parentId) Then
            positionName = parentItem.Title
        Else
            positionName = parentItem.PositionName
        End If

        ' A blank derived name also falls back to StartValue.
        If Not String.IsNullOrWhiteSpace(positionName) Then
            Return positionName
        End If

        Return settingsService.GetSettings(Of SettingsUnitsData)().StartValue
    End Function

    Public Function GetPositionNumber(parentId As Guid) As Integer
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim projectItem = projectService.GetProjectItem()
        Dim increment = settingsService.GetSettings(Of SettingsUnitsData)().Increment

        Dim parentItem = projectService.GetItemById(parentId)
        ' Numbers under a classification item or the project root come from the project's running
        ' RecentNumber rather than from the siblings.
        If TypeOf parentItem Is ClassificationItem OrElse projectItem.Id.Equals(parentId) Then
            Return projectItem.RecentNumber
        End If

        If parentItem.Items.Select(Function(i) i.PositionNumber).Count = 0 Then
            Return 1
        End If
        ' The next number is the largest child number plus the increment, so children 3 and 7 with
        ' increment 2 give 9; the appended 0 keeps the base at least 0 when every child number is
        ' negative.
        Return parentItem.Items.Select(Function(i) i.PositionNumber).Concat(New Integer() {0}).Max() + increment
    End Function

    Public Sub IncrementPositionNumber()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim projectItem = projectService.GetProjectItem()
        projectItem.RecentNumber += settingsService.GetSettings(Of SettingsUnitsData)().Increment
    End Sub

    Public Function GetClassificationItemTitel(parentId As Guid) As String
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim parentItem = projectService.GetItemById(parentId)
        Dim translation = translationService.Translate("Classification")
        ' Only classification children are counted, so two existing ones give the translated word
        ' followed by 3.
        Dim classifactionsCount As Integer = parentItem.Items.OfType(Of ClassificationItem).Count + 1
        Dim newName As String = String.Format("{0} {1}", translation, classifactionsCount)

        Return newName
    End Function

    Private Function GetSeparator() As Char
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        Dim separator = settingsService.GetSettings(Of SettingsUnitsData)().Separator.ToChar()
        ' Only '.', ';', ':' and ',' are accepted as separators; any other setting yields a space.
        If Not separator.IsElementOf("."c, ";"c, ":"c, ","c) Then
            separator = " "c
        End If
        Return separator
    End Function

    Private Function GetPrevItem(parentId As Guid) As AbstractItem
        Dim parentItem = projectService.GetItemById(parentId)
        Return parentItem.Items.Last
    End Function
End Class
