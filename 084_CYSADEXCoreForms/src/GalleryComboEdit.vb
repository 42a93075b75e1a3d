' Provides a drop-down editor whose popup shows one gallery group built from an ImageList, each
' item captioned with its image key, and whose value is the array of checked captions.
' RefreshGallery rebuilds the items whenever the image list or sort order changes, and owns any
' resized bitmaps it creates. On opening, QueryPopUp syncs item check marks from EditValue.
' Checking items writes EditValue back. Display text is derived from that array, with NullString
' as the fallback.
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports CYSADEX.Core.Extensions

Public Class GalleryComboEdit
    Inherits DevExpress.XtraEditors.PopupContainerEdit

#Region " Windows Form Designer generated code "

    Public Sub New()

        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()
        If components Is Nothing Then components = New ComponentModel.Container
        ' Registers OnDisposing with the components container so the image list and gallery
        ' references are released along with it.
        components.Add(New DisposerComponent(AddressOf OnDisposing))

    End Sub

    Private Sub OnDisposing(ByVal disposing As Boolean)
        _ImageList = Nothing
        _Gallery = Nothing
    End Sub

#End Region

#Region " Private Members "

    Private WithEvents _ImageList As ImageList
    Private WithEvents _Gallery As Gallery.GalleryControlGallery
    ''' <summary>
    ''' Turns a checked item into the value stored in EditValue, its caption, which is the ImageList
    ''' key.
    ''' </summary>
    Private ReadOnly _ItemConverter As Converter(Of GalleryItem, String) = Function(i) i.Caption

    ''' <summary>
    ''' Holds the last popup size so a user resize survives between openings; Empty means the popup
    ''' has not been sized yet.
    ''' </summary>
    Private _RecentSize As Size = Size.Empty

    ''' <summary>
    ''' Holds only the bitmaps this control created, so disposing them never touches images still
    ''' held by the ImageList.
    ''' </summary>
    Private ReadOnly _OwnedImages As New Collections.Generic.List(Of Image)

#End Region

#Region " Public Props "

    <Category("Appearance")> _
    Public Property ImageList() As ImageList
        Get
            Return _ImageList
        End Get
        Set(ByVal value As ImageList)
            _ImageList = value
            RefreshGallery()
        End Set
    End Property
    Public Property FixedImageSize As Size = Size.Empty

    Private _NullString As String = String.Empty
    <Category("Appearance"), Description("Gets or sets the string displayed in the edit box when EditValue is null (Nothing in Visual Basic).")> _
    <RefreshProperties(RefreshProperties.All)> _
    Public Property NullString() As String
        Get
            Return _NullString
        End Get

        Set(ByVal value As String)
            _NullString = value
            Refresh()
        End Set
    End Property

    <Category("Appearance")> _
    Public Property PopupCaption() As String
        Get
            ' Relies on the gallery having at least one group; group 0 is the only one the control
            ' reads or fills.
            Return MyGalleryControl.Gallery.Groups(0).Caption
        End Get
        Set(ByVal value As String)
            MyGalleryControl.Gallery.Groups(0).Caption = value
        End Set
    End Property

    Private _SortOrder As SortOrder = SortOrder.None
    <Category("Appearance"), DefaultValue(GetType(SortOrder), "0"), Description("Gets or sets the sort order used to display gallery items.")> _
    Public Property SortOrder() As SortOrder
        Get
            Return _SortOrder
        End Get
        Set(ByVal value As SortOrder)
            _SortOrder = value
            RefreshGallery()
        End Set
    End Property

    ''' <summary>
    ''' Read-only because the shown text is produced by QueryDisplayText from EditValue.
    ''' </summary>
    <[ReadOnly](True)> _
    Public Shadows ReadOnly Property Text() As String
        Get
            Return MyBase.Text
        End Get
    End Property

    <Category("Data"), Description("Gets or sets the editor's value.")> _
    Public Shadows Property EditValue() As String()
        Get
            ' Yields Nothing when the underlying value is anything other than a string array.
            Return TryCast(MyBase.EditValue, String())
        End Get
        Set(ByVal value As String())
            MyBase.EditValue = value
        End Set
    End Property

    Private _PopupSize As Size = New Size(600, 400)
    <Category("Layout"), Description("Gets or sets popup gallery's size.")> _
    Public Property PopupSize() As Size
        Get
            Return _PopupSize
        End Get
        Set(ByVal Value As Size)
            _PopupSize = Value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Properties() As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
        Get
            Return MyBase.Properties
        End Get
    End Property

#End Region

#Region " Private Props "

    Private ReadOnly Property GalleryItems() As GalleryItemCollection
        Get
            Return MyGalleryControl.Gallery.Groups(0).Items
        End Get
    End Property

#End Region

#Region " Public Methods "

    Public Sub RefreshGallery()
        GalleryItems.Clear()
        For Each OwnedImage As Image In _OwnedImages
            OwnedImage.Dispose()
        Next
        _OwnedImages.Clear()
        If Not ImageList Is Nothing Then
            For Each Key As String In GetSortedKeys()
                Dim Item As GalleryItem
                ' With no fixed size the gallery's ImageSize is reassigned per item, so the last
                ' key wins: keys "a" at 16x16 then "b" at 32x32 leave it at 32x32.
                If FixedImageSize = Size.Empty Then
                    MyGalleryControl.Gallery.ImageSize = ImageList.Images(Key).Size
                    Item = New GalleryItem(ImageList.Images(Key), Key, String.Empty)
                Else
                    MyGalleryControl.Gallery.ImageSize = FixedImageSize
                    ' Draws the original onto a new bitmap of the fixed size; that bitmap is
                    ' tracked for disposal on the next refresh.
                    Dim Shrunk As New Bitmap(FixedImageSize.Width, FixedImageSize.Height)
                    ImageList.Images(Key).DrawOnCanvas(Shrunk, 0)
                    _OwnedImages.Add(Shrunk)
                    Item = New GalleryItem(Shrunk, Key, String.Empty)
                End If
                GalleryItems.Add(Item)
            Next
        End If
    End Sub

#End Region

#Region " Private Methods "

    Private Function GetSortedKeys() As Collections.Specialized.StringCollection
        Dim Sorted As Collections.Specialized.StringCollection = ImageList.Images.Keys
        ' With None the keys keep the ImageList's own order; otherwise the flag passed selects
        ' descending.
        If Not _SortOrder = Windows.Forms.SortOrder.None Then
            Sorted = ImageList.Images.Keys.Sort(_SortOrder = Windows.Forms.SortOrder.Descending)
        End If
        Return Sorted
    End Function

    Private Sub GalleryComboEdit_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles Me.ButtonClick
        If Not e.Button.IsDefaultButton Then
            ' A non-default button clears the value. The check skips the assignment when the value
            ' is already an empty array.
            If EditValue Is Nothing OrElse EditValue.Count > 0 Then EditValue = New String() {}
        End If
    End Sub

    Private Sub GalleryComboEdit_QueryDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.QueryDisplayTextEventArgs) Handles Me.QueryDisplayText
        e.DisplayText = TryCast(e.EditValue, String()).ToDisplayString.Coalesce(_NullString)
    End Sub

    Private Sub GalleryComboEdit_QueryPopUp(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.QueryPopUp
        _Gallery = Nothing
        ' The first opening uses PopupSize. Because SizeChanged then records the size, _RecentSize
        ' usually takes over from then on.
        If _RecentSize.IsEmpty Then MyPopupContainer.Size = _PopupSize Else MyPopupContainer.Size = _RecentSize
        With MyGalleryControl.Gallery
            ' Hides the group header when PopupCaption is empty.
            .ShowGroupCaption = Not String.IsNullOrEmpty(.Groups(0).Caption)
        End With
        For Each Item As GalleryItem In GalleryItems.OfType(Of GalleryItem)()
            If EditValue Is Nothing Then
                Item.Checked = False
            Else
                Item.Checked = EditValue.Contains(Item.Caption)
            End If
        Next
        _Gallery = MyGalleryControl.Gallery
    End Sub

    Private Sub MyGalleryControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyGalleryControl.KeyDown
        ' Ctrl+A checks every item and closes the popup; Enter alone just closes it.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            For Each Item As GalleryItem In MyGalleryControl.Gallery.GetAllItems
                Item.Checked = True
                ClosePopup()
            Next
        ElseIf e.Modifiers = Keys.None AndAlso e.KeyCode = Keys.Enter Then
            ClosePopup()
        End If
    End Sub

    Private Sub MyPopupContainer_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyPopupContainer.SizeChanged
        _RecentSize = MyPopupContainer.Size
    End Sub

    Private Sub _Gallery_ItemCheckedChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemEventArgs) Handles _Gallery.ItemCheckedChanged
        ' Rebuilds the whole value from all checked items rather than applying the one change.
        EditValue = _Gallery.GetCheckedItems.ConvertAll(_ItemConverter).ToArray
        ' Holding any modifier key, such as Ctrl or Shift, keeps the popup open so several items
        ' can be toggled in one visit.
        If ModifierKeys = Keys.None Then ClosePopup()
    End Sub

#End Region

End Class
