' A WinForms user control that shows one item of a media collection at a time: a combo box lists
' the items, and choosing one renders that item's picture into a fixed-size picture box, with
' captions and an invalid-selection hint drawn onto it through SkiaSharp. Setting Media or calling
' InitializeMedia fills the combo and picks an entry, then runs the selection handler directly.
' That handler chooses the image, toggles the enlarge and print buttons, raises
' DynamicPaintingRequired for dynamic model views and finally raises EditValueChanged. The combo's
' EditValue holds the selected item's Index, and every handler, including enlarge and print, looks
' the item up by it.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.Drawing
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.GenericProduct
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports NLog
Imports SkiaSharp
Imports CYSADEX.Core.Services.UI
Imports System.Drawing.Printing

Namespace Controls.MediaViewer

''' <summary>
''' Makes the designer create a DynamicPaintingRequired handler when the control is double-clicked.
''' </summary>
<DefaultEvent("DynamicPaintingRequired")>
Public Class MediaViewer
    Inherits UserControl

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(MediaViewer).FullName)

    Private Shared ReadOnly LogType As String = "MediaViewer"

    ''' <summary>
    ''' Shared caption font; it is converted to an SKTypeface on every render, and its point size is
    ''' passed to WriteText separately.
    ''' </summary>
    Private Shared ReadOnly TitleFont As New Font("Tahoma", 9)

    Private wsSelIndex As Integer = -1

    ''' <summary>
    ''' WithEvents lets prntDoc_PrintPage handle this document's PrintPage event.
    ''' </summary>
    Friend WithEvents prntDoc As New PrintDocument
    Dim Print_Image As Image


    Public Event MediaViewerDisposed()

    ''' <summary>
    ''' Raised only when the selection handler runs to its end; the early exits for a missing
    ''' collection or an unknown index do not raise it.
    ''' </summary>
    Public Shadows Event EditValueChanged As EventHandler

    Private myRessourcesDisposed As Boolean = False

#Region "DynamicPaintingRequired"

    Public Event DynamicPaintingRequired As DynamicPaintingRequiredEventHander

    ''' <summary>
    ''' Raised before the item's small image is fetched, so anything a handler changes on the item
    ''' is seen by the rendering that follows.
    ''' </summary>
    Protected Sub OnDynamicPaintingRequired(ByRef args As DynamicPaintingRequiredEventArgs)
        RaiseEvent DynamicPaintingRequired(Me, args)
    End Sub
#End Region

#Region " Konstanten "


    ''' <summary>
    ''' Text, der bei dynamischer Darstellung angezeigt wird,
    ''' wenn das angegebene Modell nicht im Order Code enthalten ist.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property InvalidPhotoHint As String = "This selection does not match the order code. To select this model please change the order code."

    ''' <summary>
    ''' Text, der bei dynamischer Darstellung angezeigt wird,
    ''' wenn das angegebene Einbaubild nicht zur Installation (siehe Seite 1) passt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property InvalidDrawingHint As String = "This schematic view does not match the installation. To select this view please change the installation."

#End Region 'Konstanten

#Region "InitializeMedia, DisposeMediaViewerDataSourceWithMediaViewer, MediaCollection, SelectionIndex"

    Public Property DisposeMediaViewerDataSourceWithMediaViewer As Boolean = True


    ''' <summary>
    ''' Backing field for Media; the selection, enlarge and print handlers all read items from it by
    ''' the combo's EditValue.
    ''' </summary>
    Private mediaCollection As MediaCollection      'Eine MediaCollection, die in der Anzeige verwendet wird

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Media() As MediaCollection 'Eine MediaCollection, die in der Anzeige verwendet wird
        Get
            Return mediaCollection
        End Get
        Set(ByVal value As MediaCollection)
            mediaCollection = value
            ' A new collection drops any previous selection: with no index and no group, the first
            ' valid item of group 0 is chosen, or else the first listed entry.
            Me.InitializeMedia(Nothing, Nothing)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectionIndex As Integer
        Get
            ' DirectCast does no conversion, so EditValue must hold a boxed Integer here.
            Return DirectCast(Me.cboMedia.EditValue, Integer)
        End Get
        Set(value As Integer)
            Me.cboMedia.EditValue = value
        End Set
    End Property

    <Description("Legt fest, ob auch die Einträge der Medienliste angezeigt werden, deren IsValid Eigenschaft auf false gesetzt ist.")>
    Public Property ShowAll As Boolean

    Public Sub InitializeMedia()
        ' Same as a full reset: the current selection is not kept.
        Me.InitializeMedia(False)
    End Sub

    <STAThread()>
    Public Sub InitializeMedia(selectedIndex As Object, Optional selectedGroup As Integer? = Nothing)
        DropRunningVideo()
        If Not mediaCollection Is Nothing Then
            Dim wsTranService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' An item is listed if it is valid or ShowAll is set. A drawing is listed only in the
            ' language GetBestLanguage picks for it, so each PhotoKey shows one language version.
            ' Each entry pairs the translated display text with the item's Index, which becomes
            ' the combo's value.
            Dim wsList = _
                mediaCollection. _
                Where(Function(m) (m.IsValid OrElse Me.ShowAll) AndAlso _
                                  (m.Type <> MediaType.Drawing OrElse m.Language = Me.GetBestLanguage(m))). _
                Select(Function(m) New With {.Text = Me.GetDisplayText(m, wsTranService), .Index = m.Index})

            ' Detached so that setting DataSource and EditValue below does not render in the
            ' middle of setup; the handler is called once by hand afterwards and then reattached.
            RemoveHandler cboMedia.EditValueChanged, AddressOf cboMedia_EditValueChanged

            With Me.cboMedia
                .Properties.DataSource = wsList.ToList()
                .Properties.DisplayMember = "Text"
                .Properties.ValueMember = "Index"
                ' One dropdown row per entry, so the whole list shows without scrolling.
                .Properties.DropDownRows = wsList.Count

                If wsList.Count > 0 Then
                    ' Selection order: the requested index if it is listed; otherwise the first
                    ' valid item of selectedGroup, where Nothing counts as group 0; otherwise the
                    ' first listed entry. Example: index 5 is requested but filtered out and the
                    ' group is 2, so the first valid item with GroupNumber 2 is chosen.
                    Dim wsValidItems = mediaCollection.Where(Function(i) i.IsValid AndAlso i.GroupNumber.Equals(selectedGroup.GetValueOrDefault()))
                    ' Integer.Equals(Object) matches only a boxed Integer with the same value, so
                    ' a Nothing index never matches and falls through to the group rule.
                    If wsList.Where(Function(i) i.Index.Equals(selectedIndex)).Count > 0 Then
                        .EditValue = selectedIndex
                    ElseIf wsValidItems.Count > 0 Then
                        .EditValue = wsValidItems.First().Index
                    Else
                        .EditValue = wsList.First().Index
                    End If

                    Me.btnEnlarge.Visible = True
                    .Visible = True
                    Me.btnPrintMedia.Visible = True
                Else
                    ' -1 marks "no selection" when nothing passes the filter; the combo is hidden.
                    .EditValue = -1
                    .Visible = False
                End If
            End With

            ' The next line is needed because the display would not refresh if the adjacent if-branch is executed
            Me.cboMedia_EditValueChanged(Me.cboMedia, EventArgs.Empty)
            AddHandler cboMedia.EditValueChanged, AddressOf cboMedia_EditValueChanged
        End If
    End Sub

    ''' <summary>
    ''' Keeping the selection also keeps its group. If the current item (say index 7, group 3) is no
    ''' longer listed, the first valid item of group 3 is chosen instead of the first entry overall.
    ''' </summary>
    <STAThread()>
    Public Sub InitializeMedia(ByVal keepSelection As Boolean)

        If keepSelection Then
            Dim wsSelectedGroup As Integer? = Nothing
            If Me.Media IsNot Nothing AndAlso Me.SelectionIndex > -1 Then
                wsSelectedGroup = Me.Media.Item(Me.SelectionIndex).GroupNumber
            End If
            Me.InitializeMedia(Me.SelectionIndex, wsSelectedGroup)
        Else
            Me.InitializeMedia(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns the language from the units settings if the collection has a drawing with the same
    ''' PhotoKey in that language, otherwise "English". It is called for each drawing during
    ''' filtering and resolves the settings each time.
    ''' </summary>
    Private Function GetBestLanguage(m As MediaItem) As String
        Dim wsSettings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim wsLanguage = wsSettings.GetSettings(Of SettingsUnitsData)(Nothing).Language
        Dim wsGeneric = m.Collection.Where(Function(i) i.Type = MediaType.Drawing AndAlso i.PhotoKey = m.PhotoKey AndAlso i.Language = wsLanguage)
        If wsGeneric.Count > 0 Then Return wsLanguage
        Return "English"
    End Function

    ''' <summary>
    ''' Both parts are translated. For example, a text of "Front view" with an OptionText of "Option
    ''' A" gives "Front view (Option A)"; a blank OptionText leaves the text alone.
    ''' </summary>
    Private Function GetDisplayText(m As MediaItem, translationService As ITranslatingService) As String
        Dim wsTranslatedText As String = translationService.Translate(m.Text)
        If Not String.IsNullOrWhiteSpace(m.OptionText) Then wsTranslatedText = String.Format("{0} ({1})", wsTranslatedText, translationService.Translate(m.OptionText))
        Return wsTranslatedText
    End Function
#End Region

#Region "Eigenschaften für versteckte Eigenschaften des übergeordneten Objekts"
    ''' <summary>
    ''' Shown in the designer because Text is the fallback for photo captions and the window title
    ''' and is printed under the image; changing it also resets wsSelIndex to -1.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            If Value <> MyBase.Text Then
                wsSelIndex = -1
            End If
            MyBase.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' These Shadows auto-properties only store a value and hide the member from the designer and
    ''' IntelliSense; setting them through this type does not reach the base control.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property AutoScroll As Boolean

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property BorderStyle As BorderStyle

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property Padding As Padding

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property MaximumSize As System.Drawing.Size

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property MinimumSize As System.Drawing.Size

#End Region

#Region "ResizeAndRedraw"

    ''' <summary>
    ''' The picture is rendered at the current size, so it is rendered again after each size change;
    ''' zero width or height is skipped.
    ''' </summary>
    Private Sub OnSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If (Me.Size.Height = 0) Then Return
        If (Me.Size.Width = 0) Then Return

        Me.cboMedia_EditValueChanged(Nothing, Nothing)
    End Sub

    Private Sub MediaViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize, MyBase.FontChanged
        Me.cboMedia.Refresh()
        ' The picture box is fixed at 320x240 and centred, with the combo directly below it.
        ' Example: a 400x300 control and a 20 px combo give (300-240-20)/2 = 20 and (400-320)/2 =
        ' 40, so the picture sits at (40,20) and the combo at y = 260.
        Dim oldHeight As Integer = CInt((Me.Size.Height - 240 - Me.cboMedia.Height) / 2)
        Dim oldWidth As Integer = CInt((Me.Size.Width - 320) / 2)

        ' When the control is too short for 240 px plus the combo, the combo is pinned to the
        ' bottom edge and the picture height shrinks to end at the combo's top.
        If oldHeight >= 0 Then
            picMedia.SetBounds(oldWidth, oldHeight, 320, 240)
            cboMedia.SetBounds(0, oldHeight + picMedia.Height, Width, cboMedia.Height)
        Else
            cboMedia.SetBounds(0, Height - cboMedia.Height, Width, cboMedia.Height)
            picMedia.SetBounds(oldWidth, 0, 320, cboMedia.Top)
        End If

        ' Both 26x26 buttons sit on the right edge above the combo: enlarge starts 30 px above it,
        ' and print starts 59 px above it, leaving a 3 px gap between the two buttons.
        btnEnlarge.SetBounds(Width - 26, cboMedia.Location.Y - 30, 26, 26)
        btnPrintMedia.SetBounds(Width - 26, cboMedia.Location.Y - btnEnlarge.Height - 30 - 3, 26, 26)
    End Sub
#End Region  'ResizeAndRedraw

#Region "AnzeigeElement - Auswahl"

    Private Sub cboMedia_EditValueChanged(sender As Object, e As EventArgs) Handles cboMedia.EditValueChanged
        ' In the designer, no services are resolved and nothing is rendered.
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        Dim wsTranService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim wsSkService As SkiaSharpHelperVb = ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)()

        DropRunningVideo()

        If mediaCollection Is Nothing Then
            Me.btnEnlarge.Enabled = False
            Me.btnPrintMedia.Enabled = False
            Exit Sub
        End If

        ' CInt turns a Nothing EditValue into 0. An index that is not in the collection clears the
        ' picture and hides both buttons.
        If mediaCollection.Contains(CInt(Me.cboMedia.EditValue)) = False Then
            Me.picMedia.Image = Nothing
            Me.btnEnlarge.Visible = False
            Me.btnPrintMedia.Visible = False
            Exit Sub
        End If

        Dim wsMda As MediaItem = Me.mediaCollection.Item(CInt(Me.cboMedia.EditValue))
        ' Kept so that it can be disposed once a new image has replaced it.
        Dim previousImage As System.Drawing.Image = Me.picMedia.Image

        Select Case wsMda.Type

            ' The WPF video player does not run under Mono: a video shows the missing-media
            ' picture. All other types send the host back.
            Case MediaType.Video
                Me.btnPrintMedia.Visible = False
                Me.btnEnlarge.Visible = False
                Me.picMedia.Image = My.Resources.MediaResources.missing

            Case Else
                If wsMda.Type = MediaType.DynamicModelView Then
                    Dim args As New DynamicPaintingRequiredEventArgs(Me.mediaCollection.Item(CInt(Me.cboMedia.EditValue)))
                    Me.OnDynamicPaintingRequired(args)
                End If

                Me.btnPrintMedia.Visible = True
                Me.btnEnlarge.Visible = True

                ' Enlarge and print need a valid item that has a large image; a video hides both
                ' buttons instead.
                Me.btnEnlarge.Enabled = wsMda.IsValid AndAlso wsMda.GetLargeImage() IsNot Nothing
                Me.btnPrintMedia.Enabled = wsMda.IsValid AndAlso wsMda.GetLargeImage() IsNot Nothing

                ' Puts the video host behind the picture box so the still image is visible.
                Me.VideoHost.SendToBack()

                If (wsMda.GetSmallImage() Is Nothing) Then
                    Me.picMedia.Image = My.Resources.MediaResources.missing
                Else
                    Dim wsWidth As Integer
                    Dim wsHeight As Integer

                    ' The render size is the picture box size, capped at the control size.
                    ' Example: a 300 px wide control with a 320 px picture box renders 300 px
                    ' wide.
                    If Me.picMedia.Width < Me.Width Then
                        wsWidth = Me.picMedia.Width
                    Else
                        wsWidth = Me.Width
                    End If

                    If Me.picMedia.Height < Me.Height Then
                        wsHeight = Me.picMedia.Height
                    Else
                        wsHeight = Me.Height
                    End If
                    Dim wsSize = New SKSize(wsWidth, wsHeight)

                    Me.picMedia.Image = ConvertSKImageToSystemDrawingImage(wsMda.GetCustomImage(wsSize, Integer.MinValue))
                    ' Captions and the hint are written onto this bitmap copy. After each write,
                    ' picMedia gets a fresh conversion so it shows the bitmap's current state.
                    Dim wsSkBitmap As SKBitmap = wsSkService.ToSKBitmap(Me.picMedia.Image)
                    ' Only static model views and photos get captions. The first caption is
                    ' translated, with the control's Text as the Coalesce fallback, and is placed
                    ' at the bottom right.
                    If (wsMda.Type = MediaType.StaticModelView) Or (wsMda.Type = MediaType.Photo) Then
                        wsSkBitmap.WriteText(wsTranService.Translate(wsMda.ImageCaption).Coalesce(MyBase.Text), Me.ConvertFontToSKTypeface(TitleFont), 9.0F, ImageExtensions.TextAlignments.BottomRight, New CYSADEX.Core.Extensions.Margins(8, 8, 8, 8), ConvertColorToSKColor(CysadexSkinManager.ControlTextColor()))
                        Me.picMedia.Image = ConvertSKImageToSystemDrawingImage(Global.SkiaSharp.SKImage.FromBitmap(wsSkBitmap))
                        If Not String.IsNullOrEmpty(wsMda.Image2Caption) Then
                            ' A left margin of half the picture width plus 8 px keeps the second
                            ' caption on the right half. Example: a 320 px wide picture gives a
                            ' margin of 168.
                            wsSkBitmap.WriteText(wsMda.Image2Caption.Coalesce(MyBase.Text), Me.ConvertFontToSKTypeface(TitleFont), 9.0F, ImageExtensions.TextAlignments.BottomRight, New CYSADEX.Core.Extensions.Margins(CInt(Me.picMedia.Width / 2) + 8, 8, 8, 8), ConvertColorToSKColor(CysadexSkinManager.ControlTextColor()))
                            Me.picMedia.Image = ConvertSKImageToSystemDrawingImage(Global.SkiaSharp.SKImage.FromBitmap(wsSkBitmap))
                        End If
                    End If

                    If Not wsMda.IsValid Then
                        ' The hint uses the control's font family at 16 pt bold and is centred.
                        ' The Font is disposed once the typeface has been taken from it.
                        Using hintFont As New Font(Me.Font.Name, 16.0F, FontStyle.Bold)
                            wsSkBitmap.WriteText(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(MediaViewer.InvalidPhotoHint),
                                                 Me.ConvertFontToSKTypeface(hintFont),
                                                 16.0F,
                                                 ImageExtensions.TextAlignments.MiddleCenter,
                                                 New CYSADEX.Core.Extensions.Margins(12, 12, 12, 12),
                                                 ConvertColorToSKColor(CysadexSkinManager.ControlTextColor()))
                        End Using
                        Me.picMedia.Image = ConvertSKImageToSystemDrawingImage(Global.SkiaSharp.SKImage.FromBitmap(wsSkBitmap))
                    End If
                End If

        End Select

        ' The old image is disposed only when a different one has replaced it, so an image still
        ' on display is never disposed.
        If previousImage IsNot Nothing AndAlso previousImage IsNot Me.picMedia.Image Then
            previousImage.Dispose()
        End If
        wsMda = Nothing

        RaiseEvent EditValueChanged(Me, New EventArgs())

        GC.Collect()

    End Sub
    ''' <summary>
    ''' Opens a non-modal 1024x768 window, owned by the host form, with the large image. Backgrounds
    ''' are white except for static model views and photos. The title is built from the combo text,
    ''' the caption (or Text) and the second caption if there is one.
    ''' </summary>
    Private Sub btnEnlarge_Click(sender As Object, e As EventArgs) Handles btnEnlarge.Click
        If Me.cboMedia.EditValue Is Nothing Then Exit Sub
        Dim mda As MediaItem = Me.mediaCollection.Item(CInt(Me.cboMedia.EditValue))
        Dim ebf As New MediaViewerForm With {
            .Width = 1024,
            .Height = 768,
            .Icon = Me.FindForm().Icon,
            .Image = ConvertSKImageToSystemDrawingImage(mda.GetLargeImage())
        }
        If ((mda.Type <> MediaType.StaticModelView) AndAlso (mda.Type <> MediaType.Photo)) Then
            ebf.BackColor = Color.White
        End If
        ebf.Text = $"{cboMedia.Text} {mda.ImageCaption.Coalesce(Text)} - FENTARIO Easy Product Finder"

        If Not String.IsNullOrEmpty(mda.Image2Caption) Then
            ebf.Text &= " - " & mda.Image2Caption
        End If
        ' The window opens only if the conversion produced an image.
        If Not ebf.Image Is Nothing Then
            ebf.Show(Me.FindForm())
        End If
    End Sub

#End Region 'AnzeigeElement - Auswahl

#Region "Printing"
    Private Sub btnPrintMedia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintMedia.Click

        ' Printing needs a non-empty collection and a large image for the selected item.
        ' PrintDocument.Print then prints with the document's default settings and shows no
        ' dialog.
        If Me.mediaCollection Is Nothing OrElse Me.mediaCollection.Count = 0 OrElse IsNothing(Me.mediaCollection.Item(CInt(Me.cboMedia.EditValue)).GetLargeImage()) Then Exit Sub
        Me.prntDoc.Print()
    End Sub

    Private Sub prntDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prntDoc.PrintPage
        Dim img As Image = ConvertSKImageToSystemDrawingImage(Me.mediaCollection.Item(CInt(Me.cboMedia.EditValue)).GetLargeImage())

        Dim w, h As Integer
        If prntDoc.DefaultPageSettings.Landscape = True Then
            h = prntDoc.DefaultPageSettings.PaperSize.Height
            w = prntDoc.DefaultPageSettings.PaperSize.Width
        Else
            h = prntDoc.DefaultPageSettings.PaperSize.Width
            w = prntDoc.DefaultPageSettings.PaperSize.Height
        End If
        ' The scale is min(w / image height, h / image width), using the page sides assigned
        ' above. Example: h = 827 and w = 1169 with a 1000x800 image give min(1.461, 0.827) =
        ' 0.827, so the image is drawn at 827x661.
        Dim l_single As Single = CSng(Math.Min(w / img.Height, h / img.Width))
        e.Graphics.DrawImage(img, 0, 0, CInt(img.Width * l_single), CInt(img.Height * l_single))

        Using printFont As New Font("Arial", 12)
            ' The label is placed directly under the scaled image, at y equal to the scaled image
            ' height.
            e.Graphics.DrawString(Text & " " & Me.cboMedia.Text, printFont, Brushes.Black, 0, (img.Height * l_single))
        End Using
    End Sub

    ''' <summary>
    ''' The SKImage is encoded as PNG and decoded by GDI+. A GDI+ image read from a stream needs
    ''' that stream for its whole lifetime, so it is copied into a new Bitmap before the stream is
    ''' disposed.
    ''' </summary>
    Public Function ConvertSKImageToSystemDrawingImage(ByVal skImage As Global.SkiaSharp.SKImage) As System.Drawing.Image
        ' Erstellen einer neuen Image-Instanz basierend auf dem SkiaSharp.SKImage
        Using data As SKData = skImage.Encode(SKEncodedImageFormat.Png, 100)
            ' Laden des Bildes von der SkData-Instanz
            Using memoryStream As New System.IO.MemoryStream(data.ToArray())
                Using img As System.Drawing.Image = System.Drawing.Image.FromStream(memoryStream)
                    Return New System.Drawing.Bitmap(img)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Only Bold and Italic are carried over, and the width stays Normal. Size, underline and
    ''' strikeout are not part of the typeface, so callers pass the size to WriteText themselves.
    ''' </summary>
    Public Function ConvertFontToSKTypeface(ByVal font As Font) As Global.SkiaSharp.SKTypeface
        If font Is Nothing Then
            Throw New ArgumentNullException("font")
        End If

        ' Erstellen der SKTypeface-Instanz basierend auf der System.Drawing.Font-Instanz
        Dim typefaceName As String = font.FontFamily.Name
        Dim typefaceWeight As SKFontStyleWeight = SKFontStyleWeight.Normal
        Dim typefaceWidth As SKFontStyleWidth = SKFontStyleWidth.Normal
        Dim typefaceSlant As SKFontStyleSlant = SKFontStyleSlant.Upright

        If font.Bold Then
            typefaceWeight = SKFontStyleWeight.Bold
        End If

        If font.Italic Then
            typefaceSlant = SKFontStyleSlant.Italic
        End If
        Dim styleFont As New SKFontStyle(typefaceWeight, typefaceWidth, typefaceSlant)
        Return SKTypeface.FromFamilyName(typefaceName, styleFont)
    End Function

    Public Function ConvertColorToSKColor(ByVal color As Color) As Global.SkiaSharp.SKColor
        ' Copies the channels directly, including alpha.
        Return New SKColor(color.R, color.G, color.B, color.A)
    End Function
#End Region

#Region "Private Sub DropRunningVideo"

    Private Sub DropRunningVideo()
        ' No video plays here, so there is none to stop.
    End Sub

#End Region

End Class
End Namespace
