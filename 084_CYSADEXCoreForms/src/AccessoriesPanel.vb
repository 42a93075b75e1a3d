' Shows the accessory groups of an IAccessoryData as an accordion of NavBar groups and draws each
' accessory link as a check box. Clicking a link selects that accessory in its group. The selected
' accessory of the one expanded group fills the info text and the media viewer. Collapsed groups
' show the group name followed by the current selection. Captions are translated lazily through a
' shared cache and re-translated on LanguageChangedMessage. PropertyChanged notifications from the
' data keep visibility and captions in sync by indexing bar groups and links with the data's Index
' values, so UpdateAccesories must build the bar in data order.
Imports DevExpress.Utils.Drawing
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports DevExpress.XtraNavBar
Imports System.ComponentModel
Imports DevExpress.XtraNavBar.ViewInfo
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Services

Public Class AccessoriesPanel
    ''' <summary>
    ''' A single check-edit item serves as the painting template for every link. Its Caption is
    ''' overwritten before each link is drawn. It is added to components so it is disposed with the
    ''' control.
    ''' </summary>
    Private _RepositoryItem As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Private _TranslatingService As ITranslatingService
    Private _MediaService As CYSADEX.Core.Services.IMediaService
    ''' <summary>
    ''' Maps an untranslated key to its translation. GetTranslatedCaption fills it lazily, and
    ''' OnLanguageChanged overwrites each value in place.
    ''' </summary>
    Private _Captions As New Dictionary(Of String, String)
    Private _EmptyMediaCollection As CYSADEX.Core.Model.Media.MediaCollection
    ''' <summary>
    ''' Because the field is WithEvents, assigning it moves the PropertyChanged subscription to the
    ''' new object, and setting it to Nothing detaches it.
    ''' </summary>
    Private WithEvents _AccessoryData As UI.IAccessoryData

    ''' <summary>
    ''' Counts every expanded group, hidden or not. GroupCollapsed uses this count to keep at least
    ''' one group open.
    ''' </summary>
    Private ReadOnly Property ExpandedGroupCount As Integer
        Get
            Dim count As Integer = 0
            For Each group As NavBarGroup In Me.nbcAccessories.Groups
                If group.Expanded Then
                    count += 1
                End If
            Next group
            Return count
        End Get
    End Property


    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Add own components as _RepositoryItem to be disposed.
        If Me.components Is Nothing Then
            ' The designer may leave components as Nothing, so a container is created here to own
            ' the repository item.
            Me.components = New System.ComponentModel.Container
        End If

        Me._RepositoryItem = New RepositoryItemCheckEdit With {
            .CheckStyle = CheckStyles.Default,
            .ReadOnly = False,
            .GlyphAlignment = HorzAlignment.Near
        }
        Me._RepositoryItem.AppearanceDisabled.ForeColor = Color.Gray
        Me._RepositoryItem.AppearanceReadOnly.ForeColor = Color.Gray
        Me.components.Add(Me._RepositoryItem)


        'Add DisposerComponent if not in development environment -> when in development environment used as singleton
        If Not Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            ' OnDisposing is handed to a DisposerComponent kept in components, which ties the
            ' cleanup to that container.
            Me.components.Add(New DisposerComponent(AddressOf Me.OnDisposing))

            Me._EmptyMediaCollection = New Model.Media.MediaCollection
            Me._TranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Me._MediaService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IMediaService)

            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService).AddSubscriber(Of LanguageChangedMessage)(AddressOf Me.OnLanguageChanged)
        End If

        ' Hot-tracked group headers use a bold copy of the button font.
        Dim font As Font = Me.nbcAccessories.Appearance.Button.Font
        Me.nbcAccessories.Appearance.GroupHeaderHotTracked.Font = New Font(font, FontStyle.Bold)
    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        Me.grpMedia.Text = Me._TranslatingService.Translate("Application/Photo/Video")
        Me.grpInfo.Text = Me._TranslatingService.Translate("Info")
        Me.grpAccessories.Text = Me._TranslatingService.Translate("Accessories")

        ' The loop writes to _Captions, so it runs over a copy of the keys instead of the live key
        ' collection.
        For Each captionsKey As String In New List(Of String)(Me._Captions.Keys)
            Me._Captions(captionsKey) = Me._TranslatingService.Translate(captionsKey)
        Next

        'Refresh group caption
        Me.nbcAccessories.Refresh()
        For Each group As NavBarGroup In Me.nbcAccessories.Groups
            Dim tag As UI.IAccessoryGroup = group.Tag

            ' The expanded group shows only its translated name and drives the media area.
            ' Collapsed groups also show their selection.
            If group.Expanded Then
                group.Caption = Me.GetTranslatedCaption(tag.Name)
                Me.SetMediaAndText(tag?.SelectedAccessory)
            Else
                group.Caption = Me.GetGroupCaption(tag)
            End If
        Next
    End Sub

    Public Sub UpdateAccesories(accessoryData As UI.IAccessoryData, isSubPosition As Boolean)
        ' Passing Nothing, or data equal to the current data, leaves the bar untouched. Any other
        ' data rebuilds it completely.
        If accessoryData Is Nothing OrElse accessoryData.Equals(Me._AccessoryData) Then Return

        'Update _AccessoryData
        Me._AccessoryData = accessoryData

        ' BeginUpdate and EndUpdate suppress repainting while the bar is torn down and rebuilt.
        Me.nbcAccessories.BeginUpdate()
        'Remove all events from items
        For Each group As NavBarGroup In Me.nbcAccessories.Groups
            For Each itemLink As NavBarItemLink In group.ItemLinks
                ' Handlers are unhooked and tags cleared so the discarded items no longer call
                ' OnLinkClicked or hold the old data.
                RemoveHandler itemLink.Item.LinkClicked, AddressOf Me.OnLinkClicked
                itemLink.Item.Tag = Nothing
            Next

            'Remove links
            group.ItemLinks.Clear()
            group.Tag = Nothing
        Next

        Me.nbcAccessories.Items.Clear()
        Me.nbcAccessories.Groups.Clear()

        'Add new groups and add items to groups
        For Each group As UI.IAccessoryGroup In accessoryData.Groups
            Dim groupItem As NavBarGroup = Me.nbcAccessories.Groups.Add()
            ' A group is shown only if it is not hidden and its selection is valid. In a
            ' sub-position it is also hidden when it is locked. Hidden groups stay in the bar,
            ' so the data's indexes are the bar's positions.
            groupItem.Visible = Not group.Hidden AndAlso group.IsValidSelection AndAlso (Not isSubPosition OrElse Not group.LockWhenSubposition)
            groupItem.Tag = group
            ' GetGroupCaption looks up the bar group at group.Index, so the group must already be
            ' added at that position.
            groupItem.Caption = Me.GetGroupCaption(group)
            groupItem.Name = group.Name

            For Each accessory As UI.IAccessory In group.Accessories
                Dim item As New NavBarItem(accessory.Name)
                item.Name = accessory.Name
                item.Tag = accessory
                ' Every accessory gets a link, including invalid ones, which are only hidden. This
                ' keeps accessory.Index equal to the link position that OnLinkClicked and the
                ' property handler use.
                groupItem.ItemLinks.Add(item).Visible = accessory.IsValidSelection

                AddHandler item.LinkClicked, AddressOf Me.OnLinkClicked
            Next
        Next

        ' Expands the first visible group. If no group is visible, none is expanded.
        Me.OpenFirstVisibleGroup()

        Me.nbcAccessories.EndUpdate()
    End Sub

    ''' <summary>
    ''' Accordion behaviour: the newly expanded group gets its plain name and shows its selection,
    ''' and every other group is collapsed. Each of those collapses raises GroupCollapsed, which
    ''' gives that group its caption with the selection.
    ''' </summary>
    Private Sub nbcAccessories_GroupExpanded(sender As Object, e As NavBarGroupEventArgs) Handles nbcAccessories.GroupExpanded
        For Each group As NavBarGroup In Me.nbcAccessories.Groups
            If group.Equals(e.Group) Then
                Dim tag As UI.IAccessoryGroup = group.Tag

                group.Caption = Me.GetTranslatedCaption(tag.Name)
                Me.SetMediaAndText(tag.SelectedAccessory)
            Else
                'Collapse all other groups
                group.Expanded = False
            End If
        Next
    End Sub

    Private Sub nbcAccessories_GroupCollapsed(sender As Object, e As NavBarGroupEventArgs) Handles nbcAccessories.GroupCollapsed
        ' When the last open group is collapsed it is opened again, so one group always stays
        ' expanded. When GroupExpanded collapses the others, the new group still counts, so the
        ' count is at least one and the caption branch runs.
        If Me.ExpandedGroupCount = 0 Then
            ' Force group to expand
            e.Group.Expanded = True
        Else
            ' Set group caption
            Dim tag As UI.IAccessoryGroup = e.Group.Tag

            ' Without a selection the caption is left as it is.
            If tag.SelectedAccessory IsNot Nothing Then
                e.Group.Caption = Me.GetGroupCaption(tag)
            End If
        End If
    End Sub

    Private Sub nbcAccessories_CustomDrawLink(sender As Object, e As CustomDrawNavBarElementEventArgs) Handles nbcAccessories.CustomDrawLink
        ' A fresh painter and view info are built from the shared repository item for each link.
        ' The caption set just below therefore only affects this draw.
        Dim beditpainter As BaseEditPainter = Me._RepositoryItem.CreatePainter
        Dim beditviewinfo As CheckEditViewInfo = Me._RepositoryItem.CreateViewInfo

        Dim accessory As UI.IAccessory = CType(CType(e.ObjectInfo, NavLinkInfoArgs).Link.Item.Tag, UI.IAccessory)
        ' No order code shows the translated name. An order code C with default text T shows "C
        ' (T)". C with blank text shows just "C".
        If accessory.Ordercode Is Nothing Then
            Me._RepositoryItem.Caption = Me.GetTranslatedCaption(accessory.Name)
        Else
            If Not String.IsNullOrWhiteSpace(accessory.DefaultText) Then
                Me._RepositoryItem.Caption = $"{accessory.Ordercode.OrderCodeAsString} ({accessory.DefaultText})"
            Else
                Me._RepositoryItem.Caption = accessory.Ordercode.OrderCodeAsString
            End If
        End If

        beditviewinfo.AllowOverridedState = True
        ' Links of non-editable groups are drawn disabled, and OnLinkClicked ignores clicks on
        ' them.
        beditviewinfo.OverridedState = If(accessory.Group.IsEditable, ObjectState.Normal, ObjectState.Disabled)
        beditviewinfo.PaintAppearance = If(accessory.Group.IsEditable, beditviewinfo.Appearance, beditviewinfo.AppearanceDisabled)
        beditviewinfo.EditValue = accessory.Selected
        beditviewinfo.Bounds = e.RealBounds
        beditviewinfo.CalcViewInfo(e.Graphics)

        ' The GraphicsCache wraps e.Graphics only for this draw and is disposed straight after.
        ' Setting Handled stops the bar's own link drawing.
        Dim args As ControlGraphicsInfoArgs = New ControlGraphicsInfoArgs(beditviewinfo, New GraphicsCache(e.Graphics), e.RealBounds)
        beditpainter.Draw(args)
        args.Cache.Dispose()
        e.Handled = True
    End Sub

    Private Sub OnLinkClicked(sender As Object, e As NavBarLinkEventArgs)
        Dim accessory As UI.IAccessory = CType(e.Link.Item.Tag, UI.IAccessory)
        If accessory.Group.IsEditable Then
            ' The view info is fetched before the selection changes, so it can supply the link
            ' bounds needed for the repaint.
            Dim viewInfo As NavBarViewInfo = Me.nbcAccessories.GetViewInfo()
            Dim oldAccessoryItemSelected As Integer = accessory.Group.SelectedIndex
            Dim accessoryItemSelected As Integer = accessory.Index

            ' The flag is set first so it is already in place when the new SelectedIndex is
            ' applied.
            accessory.Group.SelectedIndexChangedDirectly = True
            accessory.Group.SelectedIndex = accessoryItemSelected

            ' An old index outside the link list, such as a negative one, has no link to repaint.
            ' Otherwise the old and new check boxes are both invalidated.
            If oldAccessoryItemSelected >= 0 AndAlso oldAccessoryItemSelected < e.Link.Group.ItemLinks.Count Then
                Me.nbcAccessories.Invalidate(viewInfo.GetLinkInfo(e.Link.Group.ItemLinks.Item(oldAccessoryItemSelected)).Bounds)
            End If

            ' The new index is used unchecked, which relies on accessory.Index being a valid link
            ' position.
            Me.nbcAccessories.Invalidate(viewInfo.GetLinkInfo(e.Link.Group.ItemLinks.Item(accessoryItemSelected)).Bounds)
        End If
    End Sub

    Private Sub accessoryData_NotifyPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _AccessoryData.PropertyChanged
        ' The sender may be an accessory or a group. Bar groups and links are addressed by the
        ' data's Index values.
        If "IsValidSelection".Equals(e.PropertyName) Then
            If TypeOf sender Is UI.IAccessory Then
                Dim accessory As UI.IAccessory = CType(sender, UI.IAccessory)
                Me.nbcAccessories.Groups(accessory.Group.Index).ItemLinks(accessory.Index).Visible = accessory.IsValidSelection
            ElseIf TypeOf sender Is UI.IAccessoryGroup Then
                Dim group As UI.IAccessoryGroup = CType(sender, UI.IAccessoryGroup)
                ' Group visibility is recomputed here without the sub-position rule applied in
                ' UpdateAccesories.
                Me.nbcAccessories.Groups(group.Index).Visible = Not group.Hidden AndAlso group.IsValidSelection
                Me.nbcAccessories.Groups(group.Index).Caption = Me.GetGroupCaption(group)

                ' If the expanded group stops being a valid selection, it is collapsed and the
                ' first visible group is opened instead.
                If Not group.IsValidSelection AndAlso Me.nbcAccessories.Groups(group.Index).Expanded Then
                    Me.nbcAccessories.Groups(group.Index).Expanded = False
                    Me.OpenFirstVisibleGroup()
                End If
            End If
        ElseIf "SelectedIndex".Equals(e.PropertyName) Then
            ' SelectedIndex notifications are expected from groups only, so the sender is cast
            ' without a type check.
            Dim group As UI.IAccessoryGroup = CType(sender, UI.IAccessoryGroup)

            ' For an expanded group GetGroupCaption returns the plain name, and the media area
            ' follows the new selection.
            Me.nbcAccessories.Groups(group.Index).Caption = Me.GetGroupCaption(group)

            If Me.nbcAccessories.Groups(group.Index).Expanded Then
                Me.SetMediaAndText(group.SelectedAccessory)
            End If
        ElseIf "Name".Equals(e.PropertyName) Then
            If TypeOf sender Is UI.IAccessory Then
                Dim accessory As UI.IAccessory = CType(sender, UI.IAccessory)

                ' A name only appears in the caption of a collapsed group whose selected accessory
                ' has no order code. That is why only that case is refreshed here.
                If accessory.IsValidSelection AndAlso accessory.Selected AndAlso Not Me.nbcAccessories.Groups(accessory.Group.Index).Expanded Then
                    Me.nbcAccessories.Groups(accessory.Group.Index).Caption = Me.GetGroupCaption(accessory.Group)
                End If
            End If
        ElseIf "Ordercode".Equals(e.PropertyName) Then
            If TypeOf sender Is UI.IAccessory Then
                Dim accessory As UI.IAccessory = CType(sender, UI.IAccessory)
                ' The caption is refreshed because it shows the selection's order code. The media
                ' area is refreshed only if this accessory is the selection of the expanded group.
                Me.nbcAccessories.Groups(accessory.Group.Index).Caption = Me.GetGroupCaption(accessory.Group)

                If accessory.IsValidSelection AndAlso accessory.Selected AndAlso Me.nbcAccessories.Groups(accessory.Group.Index).Expanded Then
                    Me.SetMediaAndText(accessory)
                End If
            End If
        End If

        ' Every notification ends with a full refresh so the owner-drawn check boxes show the
        ' current Selected values.
        Me.nbcAccessories.Refresh()
    End Sub

    Private Sub DropDown_MouseClick(sender As Object, e As MouseEventArgs) Handles nbcAccessories.MouseClick
        ' PressedGroup is the group whose header was clicked. It is Nothing for clicks elsewhere,
        ' so only header clicks toggle a group.
        Dim group As NavBarGroup = CType(sender, NavBarControl).PressedGroup

        If group IsNot Nothing Then
            group.Expanded = Not group.Expanded
        End If
    End Sub

    ''' <summary>
    ''' Each key is translated once and then served from the cache until the language changes.
    ''' </summary>
    Private Function GetTranslatedCaption(key As String) As String
        If Not Me._Captions.ContainsKey(key) Then
            Me._Captions.Add(key, Me._TranslatingService.Translate(key))
        End If

        Return Me._Captions.Item(key)
    End Function

    ''' <summary>
    ''' If the name translates to N and the selection's order code string is C, a collapsed group
    ''' reads "N (C)". Without an order code it reads "N (accessory name)". An expanded group, or
    ''' one without a selection, reads just "N".
    ''' </summary>
    Private Function GetGroupCaption(group As UI.IAccessoryGroup) As String
        Dim caption As String = String.Empty

        If Me.nbcAccessories.Groups(group.Index).Expanded OrElse group.SelectedAccessory Is Nothing Then
            caption = Me.GetTranslatedCaption(group.Name)
        ElseIf group.SelectedAccessory.Ordercode IsNot Nothing Then
            caption = $"{Me.GetTranslatedCaption(group.Name)} ({group.SelectedAccessory.Ordercode.OrderCodeAsString})"
        Else
            caption = $"{Me.GetTranslatedCaption(group.Name)} ({group.SelectedAccessory.Name})"
        End If

        Return caption
    End Function

    ''' <summary>
    ''' No accessory, or one without an order code, clears the info text and shows the empty media
    ''' collection. Otherwise the info text depends on accessory.Info, and media are loaded by order
    ''' code.
    ''' </summary>
    Private Sub SetMediaAndText(accessory As UI.IAccessory)
        If accessory Is Nothing OrElse accessory.Ordercode Is Nothing Then
            Me.recInfo.Text = String.Empty
            Me.mvMain.Text = String.Empty
            Me.mvMain.Media = Me._EmptyMediaCollection
        Else
            Dim _dataSvc As Services.UI.IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.UI.IDataService)
            Dim plugInName As String = String.Empty
            Dim productData As Positions.IProductData = Nothing
            ' Only an AccessoryBase yields a plug-in name and product data. Any other accessory
            ' keeps an empty name and Nothing.
            Dim baseAccessory As UI.AccessoryBase = TryCast(accessory, UI.AccessoryBase)

            If baseAccessory IsNot Nothing Then
                Dim capsule As IOC.IOrderCode = baseAccessory.Ordercode.GetOriginalOrderCode(Of IOC.IOrderCode)
                If capsule IsNot Nothing Then
                    plugInName = capsule.PlugInName

                    productData = _dataSvc.GetDataByOrderCode(Of Positions.IProductData)(baseAccessory.Ordercode, plugInName)
                End If
            End If

            ' InfoType values not listed here leave the info text unchanged.
            Select Case accessory.Info
                Case UI.IAccessory.InfoType.OnlyTextifSelectedProductData
                    ' The key combines a fixed prefix with the order code string, giving each
                    ' order code its own cached info-text entry.
                    Me.recInfo.Text = Me.GetTranslatedCaption($"_Infotext_{accessory.Ordercode.OrderCodeAsString}")

                Case UI.IAccessory.InfoType.ProductDataSpecificationText
                    Dim service As Services.SpecificationText.ISpecificationTextService

                    ' With a known plug-in name, the service registered under that name is used.
                    ' Otherwise the default registration is used.
                    If String.IsNullOrEmpty(plugInName) Then
                        service = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.SpecificationText.ISpecificationTextService)
                    Else
                        service = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Services.SpecificationText.ISpecificationTextService)(plugInName)
                    End If

                    ' Product-specific tab text is used only when the service implements the
                    ' text-rule interface and product data exists whose type name is not
                    ' "GenericProductData". Otherwise the text comes from the order code's series.
                    If TypeOf service Is Services.SpecificationText.ISpecificationTextServiceTextRule AndAlso productData IsNot Nothing AndAlso Not productData.GetType.Name = "GenericProductData" Then
                        Me.recInfo.Text = service.GetTabInfoText(productData)
                    Else
                        Me.recInfo.Text = service.GetInfoTextBySerie(accessory.Ordercode.Serie)
                    End If

            End Select

            Me.recInfo.Refresh()

            Me.mvMain.Text = accessory.Ordercode.OrderCodeAsString
            Try
                ' Any exception from the media lookup sets the viewer's media to Nothing instead
                ' of propagating.
                Me.mvMain.Media = Me._MediaService.GetMediaCollectionByOrderCode(accessory.Ordercode, CYSADEX.Core.Model.Media.MediaType.Normal)
            Catch ex As Exception
                Me.mvMain.Media = Nothing
            End Try
        End If
    End Sub

    Private Sub OpenFirstVisibleGroup()
        For Each group As NavBarGroup In Me.nbcAccessories.Groups
            If group.Visible Then
                ' Expanding raises GroupExpanded, which collapses the other groups and loads the
                ' media for this one.
                group.Expanded = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Repeats the teardown done by UpdateAccesories. Clearing _AccessoryData then detaches
    ''' PropertyChanged, and the control is removed from the notification service.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        For Each group As NavBarGroup In Me.nbcAccessories.Groups
            For Each itemLink As NavBarItemLink In group.ItemLinks
                RemoveHandler itemLink.Item.LinkClicked, AddressOf Me.OnLinkClicked
                itemLink.Item.Tag = Nothing
            Next

            'Remove links
            group.ItemLinks.Clear()
            group.Tag = Nothing
        Next

        Me.nbcAccessories.Items.Clear()
        Me.nbcAccessories.Groups.Clear()

        Me._AccessoryData = Nothing

        'Remove from notification service
        Dim notificationSvc As INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()
        If notificationSvc IsNot Nothing Then
            notificationSvc.RemoveSubscriber(Me)
        End If
    End Sub
End Class
