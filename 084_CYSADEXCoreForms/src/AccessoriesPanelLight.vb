Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraNavBar.ViewInfo
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Extensions

''' <summary>
''' UserControl zum Bestücken eines NavBarControl mit Zubehör
''' </summary>
''' <remarks>Eventdeklarationen für die NavBarGroups dürfen
''' nicht im Designer erstellt werden, bei jedem Formload
''' registrieren sich schon die Standardeventhandler aus
''' dem Designer und man erhält 2 Eventhandler. Daher
''' möglichst alle Controls die nachträglich Events von 
''' der CYSADEX.Core.UserInterface erhalten per Code erzeugen!</remarks>
Public Class AccessoriesPanelLight
    Private _RepositoryItem As RepositoryItemCheckEdit
    Private _TranslatingService As ITranslatingService
    Private _Captions As New Dictionary(Of String, String)

    Private WithEvents _AccessoryData As IAccessoryData

    ''' <summary>
    ''' Liefert die Anzahl der zur Zeit geöffneten Gruppen
    ''' </summary>
    ''' <value>Anzahl der geöffneten Gruppen</value>
    ''' <returns>Anzahl der geöffneten Gruppen</returns>
    Private ReadOnly Property ExpandedGroupCount() As Integer
        Get
            ' GroupCollapsed uses this count to keep at least one group open.
            Dim count = 0
            For Each grp As NavBarGroup In nbcAccessories.Groups
                If grp.Expanded Then
                    count += 1
                End If
            Next
            Return count
        End Get
    End Property

    ''' <summary>
    ''' Initialisiert eine neue Instanz der CYSADEX.Core.Forms.AccessoriesPanelLight Klasse
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If components Is Nothing Then
            ' The designer only creates components when it needs it. It is created here so the
            ' repository item and disposer are disposed with the control.
            components = New ComponentModel.Container
        End If

        _RepositoryItem = New RepositoryItemCheckEdit
        With _RepositoryItem
            .CheckStyle = CheckStyles.Default
            .ReadOnly = False
            .GlyphAlignment = HorzAlignment.Near
            .AppearanceDisabled.ForeColor = Color.Gray
            .AppearanceReadOnly.ForeColor = Color.Gray
        End With
        ' Adding the repository item to components disposes it together with the control.
        components.Add(_RepositoryItem)

        ' für die CYSADEX.Core.UserInterface braucht der de-designer zu lange
        If EnvironmentHelper.InDevelopmentEnvironment = False Then
            ' The disposer runs OnDisposing when components is disposed together with the control.
            components.Add(New DisposerComponent(AddressOf Me.OnDisposing))
            ' für die CYSADEX.Core.UserInterface den Servicehandle gleich holen
            _TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' Sprache hat sich geändert
            ServiceLocator.Current.GetInstance(Of INotificationService).AddSubscriber(Of LanguageChangedMessage)(AddressOf Me.OnLanguageChanged)
        End If

        Dim f As Font = nbcAccessories.Appearance.Button.Font
        ' Hovered group headers use a bold copy of the button font.
        Dim boldFont As New Font(f, FontStyle.Bold)
        nbcAccessories.Appearance.GroupHeaderHotTracked.Font = boldFont
        ' The bold font is released together with the control.
        components.Add(New DisposerComponent(Sub(disposing As Boolean) boldFont.Dispose()))
    End Sub

#Region " Language change "

    ''' <summary>
    ''' Language has changed, translate all captions
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' Übersetzungen auffrischen
        grpAccessories.Text = _TranslatingService.Translate("Accessories")
        ' The keys are copied first because assigning to the dictionary while enumerating its Keys
        ' throws InvalidOperationException.
        For Each key As String In New List(Of String)(_Captions.Keys)
            _Captions(key) = _TranslatingService.Translate(key)
        Next key
        ' Link texts are read from _Captions while drawing, so a redraw picks up the new
        ' translations.
        nbcAccessories.Refresh()
        ' Üersetzung von Zubehörgruppen und Zubehörteile
        For Each grp As NavBarGroup In nbcAccessories.Groups
            Dim grp_tag As IAccessoryGroup = DirectCast(grp.Tag, IAccessoryGroup)
            ' Collapsed groups get the caption with the selected order code; open groups get the
            ' plain name.
            If grp.Expanded Then
                ' Gruppenüberschrift
                grp.Caption = Me.GetTranslatedCaption(grp_tag.Name)
                Dim acc_tag As IAccessory = grp_tag.SelectedAccessory
                If Not acc_tag Is Nothing AndAlso Not acc_tag.Ordercode Is Nothing Then
                    Dim dataservice As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
                    Dim plugin As String = String.Empty
                    Dim accessory_tag As AccessoryBase = TryCast(acc_tag, AccessoryBase)
                    If Not accessory_tag Is Nothing Then
                        Dim ordercode As IOrderCode = accessory_tag.Ordercode.GetOriginalOrderCode(Of IOrderCode)()
                        If Not ordercode Is Nothing Then
                            plugin = ordercode.PlugInName
                            dataservice.GetDataByOrderCode(Of IProductData)(accessory_tag.Ordercode,
                                  plugin)
                        End If
                    End If
                End If
            Else
                ' Gruppenüberschrift
                grp.Caption = Me.GetGroupCaption(grp_tag)
            End If
        Next grp
    End Sub

#End Region

#Region " Update exposed control's interface "
    ''' <summary>
    ''' Zubehör auf dem Apparat setzen
    ''' </summary>
    ''' <param name="accessoryData">Zubehör die im Panel angezeigt werden 
    ''' sollen</param>
    ''' <remarks></remarks>
    Public Sub UpdateAccesories(accessoryData As IAccessoryData)
        ' A Nothing argument, or the same data object again, leaves the panel as it is.
        If Not accessoryData Is Nothing AndAlso
            Not accessoryData.Equals(Me._AccessoryData) Then
            ' Assigning through WithEvents moves the PropertyChanged handler from the old data
            ' object to the new one.
            Me._AccessoryData = accessoryData
            ' Control neu aufbauen
            nbcAccessories.BeginUpdate()
            ' Alles was sich unter der Gruppe befindet mússen wir von uns aus 
            ' entfernen, NavBarGroup.Clear() geht zwar - aber ein Fehler zur 
            ' Laufzeit führt zur Fehlermeldung "Cannot unload PlugIn Sales"
            ' beim nächsten OrderCode-Change,
            ' NavBarGroup zeigt sich verwirrt, wenn man dividierte Zeichen in
            ' den Namen von NavBarItem verwendet, das passiert vermutlich wegen
            ' eines kaputten INDEX in der NavBarGroup, einfach alles entfernen
            ' da geht die Inkosistens nicht eine Stufe weiter
            For Each grp As NavBarGroup In nbcAccessories.Groups
                ' Handlers and tags are detached before clearing so removed items no longer call
                ' OnLinkClicked or reference accessory objects.
                For Each link As NavBarItemLink In grp.ItemLinks
                    RemoveHandler link.Item.LinkClicked, AddressOf OnLinkClicked
                    link.Item.Tag = Nothing
                Next
                grp.ItemLinks.Clear()
                grp.Tag = Nothing
            Next
            nbcAccessories.Items.Clear()
            nbcAccessories.Groups.Clear()

            ' NavBar ist
            For Each ag As IAccessoryGroup In accessoryData.Groups
                ' Navigation
                Dim nbg As NavBarGroup = nbcAccessories.Groups.Add()
                ' Hidden and invalid groups are not shown, but stay in the bar so that the data's
                ' indexes are its positions. OpenFirstVisibleGroup below opens only visible ones.
                nbg.Visible = Not ag.Hidden AndAlso ag.IsValidSelection
                nbg.Tag = ag
                nbg.Caption = Me.GetGroupCaption(ag)
                nbg.Name = ag.Name

                ' Link order follows ag.Accessories. OnLinkClicked and the property handler locate
                ' links by accessory Index.
                For Each at As IAccessory In ag.Accessories
                    Dim nbi As New NavBarItem(at.Name)
                    nbi.Name = at.Name
                    nbi.Tag = at
                    ' Ab jetzt, wenn Visible gesetzt wird. kommt es zum RaiseEvent
                    ' und unabsehbaren CustomDrawings
                    nbg.ItemLinks.Add(nbi).Visible = at.IsValidSelection
                    ' This handler is removed again before items are cleared, both on rebuild and
                    ' on disposing.
                    AddHandler nbi.LinkClicked, AddressOf OnLinkClicked
                Next
            Next

            ' Zubehörgruppe ohne Detail geöffnet?
            Me.OpenFirstVisibleGroup()

            ' Die Überschriften übersetzen
            OnLanguageChanged(Nothing)

            ' Control neu aufbauen
            nbcAccessories.EndUpdate()
        End If
    End Sub
#End Region

#Region " Change view "

    ''' <summary>
    ''' Event to get CustomDrawLink executed
    ''' </summary>
    ''' <param name="sender">NavBar</param>
    ''' <param name="e">NavBarGroupsEventArgs</param>
    ''' <remarks></remarks>
    Private Sub nbcAccessories_GroupExpanded(sender As Object, e As NavBarGroupEventArgs) _
        Handles nbcAccessories.GroupExpanded

        For Each grp As NavBarGroup In nbcAccessories.Groups
            ' Expanding one group collapses every other one. Each collapse raises GroupCollapsed,
            ' but the just-expanded group still counts as open, so those groups stay closed and
            ' get their order-code caption.
            If grp.Equals(e.Group) Then
                Dim grp_tag As IAccessoryGroup = DirectCast(grp.Tag, IAccessoryGroup)
                grp.Caption = Me.GetTranslatedCaption(grp_tag.Name)
            Else
                ' Nicht geklickte einklappen
                grp.Expanded = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Event to get CustomDrawLink executed
    ''' </summary>
    ''' <param name="sender">NavBar</param>
    ''' <param name="e">NavBarGroupsEventArgs</param>
    ''' <remarks></remarks>
    Private Sub nbcAccessories_GroupCollapsed(sender As Object, e As NavBarGroupEventArgs) _
        Handles nbcAccessories.GroupCollapsed

        ' Checken, ob auf true, wobei checked wird, das
        ' wissen wir, weil es die Funktion eingeschaltet hat
        ' und gleich wieder auf false gesetzt wird
        If Me.ExpandedGroupCount = 0 Then
            ' The group being collapsed was the only open one, so it is expanded again; one group
            ' always stays open and the caption below is left unchanged.
            e.Group.Expanded = True
            Exit Sub
        End If

        Dim grp_tag As IAccessoryGroup = DirectCast(e.Group.Tag, IAccessoryGroup)
        If Not grp_tag.SelectedAccessory Is Nothing Then
            e.Group.Caption = Me.GetGroupCaption(grp_tag)
        End If
    End Sub
#End Region

#Region " Draw links "
    Private Sub nbcAccessories_CustomDrawLink(sender As Object, e As CustomDrawNavBarElementEventArgs) Handles nbcAccessories.CustomDrawLink
        ' The painter and view info are built per link from the one shared repository item. The
        ' item's Caption is overwritten before each draw, so it only holds the current link's
        ' text.
        Dim pa As BaseEditPainter = _RepositoryItem.CreatePainter()
        Dim ci As CheckEditViewInfo =
            DirectCast(_RepositoryItem.CreateViewInfo(), CheckEditViewInfo)
        Dim li As NavBarItemLink = DirectCast(DirectCast(e, CustomDrawObjectEventArgs).ObjectInfo, NavLinkInfoArgs).Link
        Dim at_tag As IAccessory = DirectCast(li.Item.Tag, IAccessory)
        ' Text ermitteln
        If at_tag.Ordercode Is Nothing Then
            _RepositoryItem.Caption = Me.GetTranslatedCaption(at_tag.Name)
        Else
            ' die DefaultText hat priorität, wenn sie auf dem Accessory selbst eingetragen wurde
            If Not String.IsNullOrWhiteSpace(at_tag.DefaultText) Then
                ' An accessory's DefaultText is appended to its order code, e.g. order code "A-12"
                ' and text "Bracket" give "A-12 (Bracket)".
                _RepositoryItem.Caption = String.Format("{0} ({1})", at_tag.Ordercode.OrderCodeAsString, at_tag.DefaultText)
            Else
                _RepositoryItem.Caption = at_tag.Ordercode.OrderCodeAsString
            End If
        End If
        ci.AllowOverridedState = True
        ' Links in non-editable groups are drawn disabled in the gray set on the repository item.
        ' OnLinkClicked ignores clicks in such groups too.
        ci.OverridedState = If(at_tag.Group.IsEditable, ObjectState.Normal, ObjectState.Disabled)
        ci.PaintAppearance = If(at_tag.Group.IsEditable, ci.Appearance, ci.AppearanceDisabled)
        ' The check mark shows the accessory's Selected flag and not any stored editor value.
        ci.EditValue = at_tag.Selected
        ci.Bounds = DirectCast(e, CustomDrawObjectEventArgs).RealBounds
        ci.CalcViewInfo(DirectCast(e, CustomDrawObjectEventArgs).Graphics)
        Dim args As New ControlGraphicsInfoArgs(ci, New GraphicsCache(DirectCast(e, CustomDrawObjectEventArgs).Graphics), DirectCast(e,
             CustomDrawObjectEventArgs).RealBounds)
        pa.Draw(args)
        ' The graphics cache is created per draw call and must be released here.
        args.Cache.Dispose()
        ' Handled suppresses the NavBar's default link drawing so only the check box is shown.
        DirectCast(e, CustomDrawObjectEventArgs).Handled = True
    End Sub
#End Region

#Region " handle user changes "
    ''' <summary>
    ''' Reagieren auf Click auf einen einzelnen Zubehörteil-Link
    ''' </summary>
    ''' <param name="sender">NavBarItemLink</param>
    ''' <param name="e">NavBarLinkEventArgs</param>
    ''' <remarks>Sender gehört zum Typ NavBarItemLink alias SelectedItemChangedEventHandler</remarks>
    Private Sub OnLinkClicked(sender As Object, e As NavBarLinkEventArgs)
        Dim acc_tag As IAccessory = DirectCast(e.Link.Item.Tag, IAccessory)

        If acc_tag.Group.IsEditable Then
            Dim vi As NavBarViewInfo = nbcAccessories.GetViewInfo()
            ' The old index is read before it is changed so both the old and the new link can be
            ' repainted.
            Dim selIndex As Integer = acc_tag.Group.SelectedIndex
            Dim clickedIndex As Integer = acc_tag.Index

            ' Alten entfernen und Zubehörsachen auf dem Apparat setzen
            acc_tag.Group.SelectedIndexChangedDirectly = True
            acc_tag.Group.SelectedIndex = clickedIndex

            ' Nur neu zeichnen vor und nach dem Klick
            If selIndex >= 0 AndAlso selIndex < e.Link.Group.ItemLinks.Count Then
                nbcAccessories.Invalidate(vi.GetLinkInfo(e.Link.Group.ItemLinks(selIndex)).Bounds)
            End If
            nbcAccessories.Invalidate(vi.GetLinkInfo(e.Link.Group.ItemLinks(clickedIndex)).Bounds)
        End If
    End Sub

    ''' <summary>
    ''' Eigenschaften haben sich geändert
    ''' </summary>
    ''' <param name="sender">Änderung</param>
    ''' <param name="e">KeyChanged Event Parameter</param>
    ''' <remarks>Sender gehört zum Typ Accessory</remarks>
    Private Sub accessoryData_NotifyPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) _
        Handles _AccessoryData.PropertyChanged

        If "IsValidSelection".Equals(e.PropertyName) Then
            If TypeOf (sender) Is IAccessory Then
                ' The link is found by group Index and then by accessory Index, following the same
                ' position rule as GetGroupCaption.
                Dim accessory_tag As IAccessory = DirectCast(sender, IAccessory)
                ' Die Sichtbarkeit in NavButton merken
                Me.nbcAccessories.Groups(accessory_tag.Group.Index).ItemLinks(accessory_tag.Index).Visible = accessory_tag.IsValidSelection
            ElseIf TypeOf (sender) Is IAccessoryGroup Then
                Dim group_tag As IAccessoryGroup = DirectCast(sender, IAccessoryGroup)
                Me.nbcAccessories.Groups(group_tag.Index).Visible = Not group_tag.Hidden AndAlso group_tag.IsValidSelection
                ' Vielleicht auch zugeklappte Gruppen um ein Ordercode ergänzen
                Me.nbcAccessories.Groups(group_tag.Index).Caption = Me.GetGroupCaption(group_tag)
                ' Wenn nicht validSelection, dann versuchen das nächste GroupLink zu öffnen
                If Not group_tag.IsValidSelection AndAlso Me.nbcAccessories.Groups(group_tag.Index).Expanded Then
                    Me.nbcAccessories.Groups(group_tag.Index).Expanded = False
                    ' Zubehörgruppe ohne Detail geöffnet?
                    Me.OpenFirstVisibleGroup()
                End If
            End If
        ElseIf "SelectedIndex".Equals(e.PropertyName) Then
            ' A SelectedIndex change is expected to come only from a group.
            Dim group_tag As IAccessoryGroup = DirectCast(sender, IAccessoryGroup)
            Me.nbcAccessories.Groups(group_tag.Index).Caption = Me.GetGroupCaption(group_tag)
        ElseIf "Name".Equals(e.PropertyName) Then
            If TypeOf (sender) Is IAccessory Then
                Dim accessory_tag As IAccessory = DirectCast(sender, IAccessory)
                ' Beim Name ändern (existenz kommt danach) und auf angeklickt setzen
                ' gleich als OrderCode einsetzen, überschriften richtig aufdrücken
                ' kann man nur, wenn es eine Gruppe ist damit man es später wieder
                ' auf neutral setzen kann
                If accessory_tag.IsValidSelection AndAlso accessory_tag.Selected AndAlso
                    Not Me.nbcAccessories.Groups(accessory_tag.Group.Index).Expanded Then
                    ' Only collapsed groups show the order code, so open groups need no caption
                    ' update here.
                    Me.nbcAccessories.Groups(accessory_tag.Group.Index).Caption = Me.GetGroupCaption(accessory_tag.Group)
                End If
            End If
        End If

        ' Änderungen aufzeigen
        nbcAccessories.Refresh()
    End Sub
#End Region

#Region " Helpers "
    ''' <summary>
    ''' Öffnen der Überschrift
    ''' </summary>
    ''' <param name="sender">Objekt</param>
    ''' <param name="e"> MouseEventArgs</param>
    ''' <remarks>Sender gehört zum Typ NavBarControl</remarks>
    Private Sub DropDown_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles nbcAccessories.MouseClick
        ' PressedGroup is Nothing when the click was not on a group header.
        Dim grp As NavBarGroup = DirectCast(sender, NavBarControl).PressedGroup
        If Not grp Is Nothing Then
            grp.Expanded = Not grp.Expanded
        End If
    End Sub

    ''' <summary>
    ''' Übersetzung zwischenspeichern
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTranslatedCaption(key As String) As String
        ' Each key is translated once and then cached. OnLanguageChanged refreshes every cached
        ' key.
        If Not _Captions.ContainsKey(key) Then
            _Captions.Add(key, _TranslatingService.Translate(key))
        End If
        Return _Captions(key)
    End Function

    ''' <summary>
    ''' Ermittelt die aktuelle Gruppenüberschrift, evtl. mit OrderCode
    ''' </summary>
    ''' <param name="group">Zubehörgruppe</param>
    ''' <returns>Überschrift als String</returns>
    ''' <remarks></remarks>
    Private Function GetGroupCaption(group As IAccessoryGroup) As String
        Dim caption As String = String.Empty
        ' Groups are looked up by group.Index. This requires Index to equal the group's position
        ' among the non-hidden groups added in UpdateAccesories, and that group must already be
        ' added.
        Dim nbg As NavBarGroup = nbcAccessories.Groups(group.Index)
        ' Open groups, or groups with no selection, show only the translated name. A closed group
        ' with a selection shows the name plus the order code, e.g. "Holder (A-12)", or the
        ' accessory name if it has no order code.
        If nbg.Expanded OrElse group.SelectedAccessory Is Nothing Then
            caption = Me.GetTranslatedCaption(group.Name)
        Else
            If Not group.SelectedAccessory.Ordercode Is Nothing Then
                caption = String.Format("{0} ({1})",
                                        Me.GetTranslatedCaption(group.Name),
                                        group.SelectedAccessory.Ordercode.OrderCodeAsString)
            Else
                caption = String.Format("{0} ({1})",
                                        Me.GetTranslatedCaption(group.Name),
                                        group.SelectedAccessory.Name)
            End If
        End If
        Return caption
    End Function

    ''' <summary>
    ''' Zubehörgruppe ohne Detail geöffnet?
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OpenFirstVisibleGroup()
        ' Zubehörgruppe ohne Detail geöffnet?
        For Each grp As NavBarGroup In nbcAccessories.Groups
            ' Expanding raises GroupExpanded, which collapses all other groups. If no group is
            ' visible, none is opened.
            If grp.Visible Then
                grp.Expanded = True
                Exit For
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Controls correctly before change-of-handles by DetailPanel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnDisposing(disposing As Boolean)
        ' Alles was sich unter der Gruppe befindet mússen wir von uns aus 
        ' entfernen, NavBarGroup.Clear() geht zwar - aber ein Fehler zur 
        ' Laufzeit führt zur Fehlermeldung "Cannot unload PlugIn Sales"
        ' beim nächsten OrderCode-Change,
        ' NavBarGroup zeigt sich verwirrt, wenn man dividierte Zeichen in
        ' den Namen von NavBarItem verwendet, das passiert vermutlich wegen
        ' eines kaputten INDEX in der NavBarGroup, einfach alles entfernen
        ' da geht die Inkosistens nicht eine Stufe weiter
        For Each grp As NavBarGroup In nbcAccessories.Groups
            For Each link As NavBarItemLink In grp.ItemLinks
                RemoveHandler link.Item.LinkClicked, AddressOf OnLinkClicked
                link.Item.Tag = Nothing
            Next
            grp.ItemLinks.Clear()
            grp.Tag = Nothing
        Next
        nbcAccessories.Items.Clear()
        nbcAccessories.Groups.Clear()

        ' Clearing the WithEvents field detaches the PropertyChanged handler from the data object.
        Me._AccessoryData = Nothing

        Dim notifactionservice As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        If Not notifactionservice Is Nothing Then
            ' All subscriptions of this control, including the language change, are removed by
            ' subscriber.
            notifactionservice.RemoveSubscriber(Me)
        End If
    End Sub

End Class
