' Shows one DevExpress button per gallery item and lets the user pick one of them as the selected
' item. Init(items, oco) matches the item list to the signatures of an order-code option, then
' calls the parameterless Init. That Init rebuilds the buttons from Items and enables the panel
' from the option's lock and access state. Each button's Tag holds its item, which is how clicks
' and styling find the selection. Clicking an unselected button updates SelectedItem, restyles
' every button and raises SelectedItemChanged.
Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Stellt eine einfache Gallerie mit Buttons bereit.
''' </summary>
Partial Public Class GalleryPanel

    Public Class SelectedItemChangedEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' One shared instance is passed on every raise, since the args carry no data.
        ''' </summary>
        Public Shared Empty As New SelectedItemChangedEventArgs


    End Class

    Public Event SelectedItemChanged As EventHandler(Of SelectedItemChangedEventArgs)

    Protected Sub OnSelectedItemChanged(ByVal args As SelectedItemChangedEventArgs)

        RaiseEvent SelectedItemChanged(Me, args)

    End Sub


    <System.ComponentModel.Category("Layout")> _
    <System.ComponentModel.Description("Gibt die Größe der Schaltflächen für Gallerie-Elemente zurück oder legt diese fest.")> _
    Public Property ButtonSize As System.Drawing.Size

    ''' <summary>
    ''' Init() reads this for LockUi and the access states, so it must be set before that method
    ''' runs; Init(items, oco) sets it first.
    ''' </summary>
    Friend Property OCOption As CYSADEX.Core.Model.IOC.IOrderCodeOption

    Private _Items As New GalleryButton.GalleryItems

    <System.ComponentModel.Category("Data")> _
    <System.ComponentModel.Description("Gibt die Liste der Gallerie-Elemente zurück.")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Items() As GalleryButton.GalleryItems
        Get
            Return _Items
        End Get
    End Property

    Private _SelectedItem As GalleryButton.GalleryItem
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Description("Legt das ausgewählte Gallerie-Element fest oder gibt dieses zurück.")> _
    Public Property SelectedItem() As GalleryButton.GalleryItem
        Get
            Return _SelectedItem
        End Get
        Set(ByVal value As GalleryButton.GalleryItem)
            ' Setting SelectedItem directly neither restyles the buttons nor raises
            ' SelectedItemChanged; only a button click does both.
            _SelectedItem = value
        End Set
    End Property

    Friend Sub Init(items As GalleryButton.GalleryItems, oco As Model.OC.OrderCodeOption)
        OCOption = oco

        Dim itm As GalleryButton.GalleryItem
        For Each sIg As Global.CYSADEX.Core.Model.IOC.ISignature In oco.GetSignatures

            ' Existing items are reused by signature key. A key without an item gets a new one
            ' with the signature's presentation text and the missing-image placeholder, which is
            ' added to the caller's collection.
            If items.Contains(sIg.SignaturKey) Then
                itm = items.Item(sIg.SignaturKey)
            Else
                itm = New GalleryButton.GalleryItem(sIg.SignaturKey, sIg.Presentation, My.Resources.MissingImage)
                items.Add(itm)
            End If

            ' ValueInvisible hides the item and ValueNormal shows and enables it; any other state
            ' leaves it visible but disabled.
            itm.Visible = sIg.State <> Global.CYSADEX.Core.Model.Enumeration.AccessStateSignature.ValueInvisible
            itm.Enabled = sIg.State = Global.CYSADEX.Core.Model.Enumeration.AccessStateSignature.ValueNormal
        Next

        ' From here on the panel's Items is the collection the caller passed in, including any
        ' items added above.
        _Items = items

        Dim li As IEnumerable(Of GalleryButton.GalleryItem) = From i In Items Where i.Key = oco.CurrentSignature.SignaturKey
        ' If no item matches the current signature key, the previous SelectedItem is kept.
        If li.Count > 0 Then
            SelectedItem = li.First
        End If
        li = Nothing

        Init()

    End Sub

    ''' <summary>
    ''' Initialisiert die Bedienoberfläche anhand der Elemente.
    ''' </summary>
    Public Sub Init()

        ' Old buttons are disposed from a copied list, because disposing removes them from
        ' Controls while it is being enumerated, and Clear alone would not dispose them.
        For Each oldCtl As Control In flpGallery.Controls.Cast(Of Control)().ToList()
            oldCtl.Dispose()
        Next
        flpGallery.Controls.Clear()
        For Each itm As GalleryButton.GalleryItem In Items
            Dim btn As New DevExpress.XtraEditors.SimpleButton
            InitButton(btn, itm)
            SetAppearance(btn)
            ' All buttons share one handler, which finds the clicked item through the button's
            ' Tag.
            AddHandler btn.Click, AddressOf btnItem_Click
            flpGallery.Controls.Add(btn)
        Next

        ' LockUi disables the whole panel; otherwise the panel is enabled only when both the
        ' option and its parent have AccessState ValueNormal.
        If OCOption.LockUi Then
            Me.Enabled = False
        Else
            Me.Enabled = OCOption.AccessState = Global.CYSADEX.Core.Model.Enumeration.AccessState.ValueNormal AndAlso OCOption.Parent.AccessState = Global.CYSADEX.Core.Model.Enumeration.AccessState.ValueNormal
        End If
        ' The panel height follows the flowed buttons: the last button's bottom edge plus a
        ' 6-pixel margin.
        Me.Height = GetLastButton.Bottom + 6
    End Sub

    Private Sub InitButton(ByRef btn As DevExpress.XtraEditors.SimpleButton, ByRef itm As GalleryButton.GalleryItem)
        If Not itm Is Nothing Then
            btn.Text = itm.Text
            btn.Image = itm.Image
            btn.Tag = itm
        End If
        btn.Visible = itm.Visible
        btn.Enabled = itm.Enabled
        btn.AllowFocus = True
        btn.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        btn.Size = Me.ButtonSize
        btn.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        btn.Appearance.GradientMode = Drawing2D.LinearGradientMode.Vertical
    End Sub


    Private Sub btnItem_Click(sender As Object, e As EventArgs)
        Dim btn As DevExpress.XtraEditors.SimpleButton
        btn = DirectCast(sender, DevExpress.XtraEditors.SimpleButton)
        ' Clicking the button that is already selected does nothing, so the event fires only on a
        ' real change.
        If Not btn.Tag.Equals(SelectedItem) Then
            SelectedItem = DirectCast(btn.Tag, GalleryButton.GalleryItem)
            SetAppearances()
            OnSelectedItemChanged(SelectedItemChangedEventArgs.Empty)
        End If
        btn = Nothing
    End Sub

    Private Function GetLastButton() As Control
        Return flpGallery.Controls(flpGallery.Controls.Count - 1)
    End Function

    Private Sub SetAppearances()

        For Each btn As DevExpress.XtraEditors.SimpleButton In flpGallery.Controls.OfType(Of DevExpress.XtraEditors.SimpleButton)()
            SetAppearance(btn)
        Next

    End Sub


    Private Sub SetAppearance(ByVal btn As DevExpress.XtraEditors.SimpleButton)
        ' The button whose Tag equals SelectedItem gets the active-caption gradient and takes
        ' focus. Every other button gets the control-colour gradient and the panel's fore colour.
        If btn.Tag.Equals(SelectedItem) Then

            btn.Appearance.BackColor = SystemColors.GradientActiveCaption
            btn.Appearance.BackColor2 = SystemColors.ActiveCaption
            btn.ForeColor = SystemColors.ActiveCaptionText

            btn.Focus()
        Else
            btn.Appearance.BackColor = SystemColors.ControlDark
            btn.Appearance.BackColor2 = SystemColors.ControlLight
            btn.ForeColor = Me.ForeColor
        End If
    End Sub


End Class
