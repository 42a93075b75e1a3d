' A user control that shows the selected item on one button and, when that button is clicked,
' opens a popup of item buttons arranged in a flow panel. Init(items, oco) merges the option's
' signatures into the item collection, sets each item's visibility and enabled state, and then
' selects the current signature. Init() rebuilds the popup buttons and reads OCOption for every
' item, so OCOption must be assigned before it runs with any items. Clicking a popup button stores
' the item, refreshes the main button, raises SelectedItemChanged and closes the popup.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Linq
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Enumeration
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Model
Imports CommonServiceLocator

<DefaultEvent("SelectedItemChanged")>
Public Class GalleryButton

#Region "Declartions"

    Public Class SelectedItemChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' One shared instance is passed on every selection change. It carries no data, so handlers
        ''' read SelectedItem instead.
        ''' </summary>
        Public Shared Shadows Empty As SelectedItemChangedEventArgs = New SelectedItemChangedEventArgs
    End Class

    ''' <summary>
    ''' Items are keyed by their Key, so adding a second item with the same key throws, as
    ''' KeyedCollection does.
    ''' </summary>
    Public Class GalleryItems
        Inherits KeyedCollection(Of String, GalleryItem)

        Protected Overloads Overrides Function GetKeyForItem(ByVal item As GalleryItem) As String
            Return item.Key
        End Function

        ''' <summary>
        ''' Returns the new item so the caller can still change Enabled or Visible after adding it.
        ''' </summary>
        Public Overloads Function Add(ByVal key As String, ByVal text As String, ByVal image As Image) As GalleryItem
            Dim itm As GalleryItem = New GalleryItem(key, text, image)
            MyBase.Add(itm)
            Return itm
        End Function
    End Class

    Public Class GalleryItem
        Friend Sub New()

        End Sub

        Public Sub New(ByVal key As String, ByVal text As String, ByVal image As Image)
            _Key = key
            _Text = text
            _Image = image
        End Sub

        Public Property Text As String
        Public Property Image As Image
        Public Property Key As String

        ''' <summary>
        ''' Init(items, oco) overwrites both flags from the signature state on every call.
        ''' </summary>
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
    End Class

    Public Event SelectedItemChanged As EventHandler(Of SelectedItemChangedEventArgs)

    Protected Sub OnSelectedItemChanged(ByVal args As SelectedItemChangedEventArgs)
        RaiseEvent SelectedItemChanged(Me, args)
    End Sub

    Friend Property OCOption As Model.IOC.IOrderCodeOption

    Private _Items As GalleryItems = New GalleryItems()
    Private _SelectedItem As GalleryItem
    Private _ItemsX As Integer = 3
    Private _ItemsY As Integer = 3

#End Region

    ''' <summary>
    ''' Items that already exist keep their text and image, and only their flags change. Unknown
    ''' keys are added with a placeholder image. For example, Hidden gives Visible False and Enabled
    ''' False, Activated gives both True, and any other state gives a visible but disabled item. The
    ''' passed collection is changed in place and becomes Items.
    ''' </summary>
    Friend Sub Init(items As GalleryItems, oco As OC.OrderCodeOption)
        OCOption = oco

        For Each v In oco.GetSignatures()
            Dim itm As GalleryItem
            If items.Contains(v.SignaturKey) Then
                itm = items(v.SignaturKey)
            Else
                itm = New GalleryItem(v.SignaturKey, v.Presentation, My.Resources.MissingImage)
                items.Add(itm)
            End If
            itm.Visible = Not v.State = AccessStateSignature.Hidden
            itm.Enabled = v.State = AccessStateSignature.Activated
        Next

        _Items = items

        ' The first rebuild runs before the selection is made. The second one runs afterwards so
        ' the main button shows the current signature. If no key matches, SelectedItem keeps its
        ' earlier value.
        Init()

        Dim liz = From i In Items Where i.Key = oco.CurrentSignature.SignaturKey
        If liz.Count > 0 Then
            SelectedItem = liz.First()
        End If
        liz = Nothing

        Init()

    End Sub

    Public Sub Init()
        ' The snapshot is taken with ToList because disposing a button removes it from
        ' flpGallery.Controls during the loop.
        For Each oldBtn As SimpleButton In flpGallery.Controls.OfType(Of SimpleButton)().ToList()
            oldBtn.Dispose()
        Next
        flpGallery.Controls.Clear()
        ' When SelectedItem is Nothing, InitButton leaves the main button as it was.
        InitButton(btnGallery, SelectedItem)

        For Each i As GalleryItem In Items
            Dim btn As SimpleButton = New SimpleButton()
            With btn
                InitButton(btn, i)

                .AllowFocus = True
                .ImageLocation = ImageLocation.MiddleRight
                .Size = Me.Size

                ' This sets the control's own Enabled, not the button's. The value is the same on
                ' every pass, and with no items it is never touched.
                If OCOption.LockUi Then
                    Me.Enabled = False
                Else
                    ' The control is enabled only when both the option and its parent are
                    ' Activated.
                    Me.Enabled = OCOption.AccessState = AccessState.Activated AndAlso OCOption.Parent.AccessState = AccessState.Activated
                End If

                AddHandler .Click, AddressOf btnItem_Click

                flpGallery.Controls.Add(btn)
            End With
        Next
    End Sub

    Private Sub btnGallery_Click(sender As Object, e As EventArgs) Handles btnGallery.Click
        cboHidden.ShowPopup()
    End Sub

    Private Sub btnGallery_Paint(sender As Object, e As PaintEventArgs) Handles btnGallery.Paint
        Using img As Image = My.Resources.Triangel
            e.Graphics.DrawImage(img, btnGallery.Width - 18, btnGallery.Height - 24)
        End Using
    End Sub

    Private Sub btnItem_Click(sender As Object, e As EventArgs)
        Dim btn As SimpleButton = CType(sender, SimpleButton)

        ' Tag holds the GalleryItem that InitButton stored on this button.
        SelectedItem = CType(btn.Tag, GalleryItem)
        InitButton(btnGallery, CType(btn.Tag, GalleryItem))
        ' The event is raised after the main button is updated, so handlers see the new selection.
        OnSelectedItemChanged(SelectedItemChangedEventArgs.Empty)

        cboHidden.ClosePopup()

        btn = Nothing
    End Sub

    Private Sub cboHidden_Popup(sender As Object, e As EventArgs) Handles cboHidden.Popup
        ' Items are compared by Equals on Tag. Focus moves only when exactly one button matches.
        Dim liz = From i In flpGallery.Controls.OfType(Of SimpleButton)() Where i.Tag.Equals(SelectedItem)

        If liz.Count = 1 Then
            liz.First().Focus()
        End If

        liz = Nothing
    End Sub

    Private Sub cboHidden_QueryPopUp(sender As Object, e As CancelEventArgs) Handles cboHidden.QueryPopUp
        ' A Static local in an instance method is kept per instance, so the size is computed only
        ' on the first popup. Later changes to ItemsX, ItemsY or the control's size do not resize
        ' it. For example, Width 100 with ItemsX 3 gives 104*3+24=336, capped at 70% of the
        ' working area width.
        Static pohw As Boolean = False
        If Not pohw Then
            popGallery.Width = Math.Min((Width + 4) * ItemsX + 24, CInt(Screen.FromControl(Me).WorkingArea.Width * 0.7))
            popGallery.Height = Math.Min((Height + 4) * ItemsY + 30, CInt(Screen.FromControl(Me).WorkingArea.Height * 0.7))
            pohw = True
        End If
    End Sub

    ''' <summary>
    ''' A Nothing item leaves the button unchanged. The text is passed through the translating
    ''' service, which is resolved from the service locator on each call.
    ''' </summary>
    Private Sub InitButton(ByRef btn As SimpleButton, ByRef itm As GalleryItem)
        If Not itm Is Nothing Then
            btn.Text = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(itm.Text)
            btn.Image = itm.Image
            btn.Tag = itm

            btn.Visible = itm.Visible
            btn.Enabled = itm.Enabled
        End If
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Content serialization makes the designer write the items themselves rather than replace the
    ''' collection.
    ''' </summary>
    <Category("Data")>
    <Description("Gibt die Liste der Gallerie-Elemente zurück.")>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Items As GalleryItems
        Get
            Return _Items
        End Get
    End Property

    <Browsable(False)>
    <Description("Legt das ausgewählte Gallerie-Element fest oder gibt dieses zurück.")>
    Public Property SelectedItem As GalleryItem
        Get
            Return _SelectedItem
        End Get
        Set(value As GalleryItem)
            ' The setter only stores the value. Updating btnGallery and raising
            ' SelectedItemChanged are left to callers such as btnItem_Click.
            _SelectedItem = value
        End Set
    End Property

    <Category("Appearance")>
    <Description("Legt fest, wieviele Buttons nebeneinander beim ersten Öffnen angezeigt werden.")>
    <DefaultValue(3)>
    Public Property ItemsX As Integer
        Get
            Return _ItemsX
        End Get
        Set(value As Integer)
            _ItemsX = value
        End Set
    End Property

    <Category("Appearance")>
    <Description("Legt fest, wieviele Buttons untereinander beim ersten Öffnen angezeigt werden.")>
    <DefaultValue(3)>
    Public Property ItemsY As Integer
        Get
            Return _ItemsY
        End Get
        Set(value As Integer)
            _ItemsY = value
        End Set
    End Property

#End Region

End Class
