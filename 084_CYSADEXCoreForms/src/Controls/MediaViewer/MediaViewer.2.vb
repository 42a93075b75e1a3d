' Shows one entry of a MediaCollection at a time: a combo box lists the entries, filtered by
' validity and language, and each change of its value drives cboMedia_EditValueChanged, which
' either plays a video in the hosted player or draws a scaled still image with captions and, for
' invalid entries, a hint. Assigning Media or calling InitializeMedia rebuilds the list, picks a
' selection and then calls the change handler once directly. Size and font changes lay out the
' picture and combo again and redraw the current entry. The enlarge and print buttons both use the
' large image of the entry whose Index is the combo's EditValue.
Imports CYSADEX.Core.Model.Media
Imports System.ComponentModel
Imports CYSADEX.Core.Extensions
Imports NLog
Imports CYSADEX.Core.Services
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions.Win
Imports DevExpress.XtraEditors.Repository
Namespace Controls.MediaViewer
<DefaultEvent("DynamicPaintingRequired")> Public Class MediaViewer
    Inherits UserControl

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(MediaViewer).FullName)
    Private Shared ReadOnly LogType As String = "MediaViewer"

    ''' <summary>
    ''' Shared by all instances and used for the caption text drawn onto the displayed images.
    ''' </summary>
    Private Shared ReadOnly TitleFont As New Drawing.Font("Tahoma", 9.0!)
    Private wsSelIndex As Integer = -1

    ''' <summary>
    ''' WithEvents so that prntDoc_PrintPage handles its PrintPage; Print is started only from the
    ''' print button.
    ''' </summary>
    Friend WithEvents prntDoc As New Printing.PrintDocument
    Private Print_Image As Drawing.Image

    Public Event MediaViewerDisposed()
    Public Event EditValueChanged As EventHandler
#Region " Windows Form Designer generated code "

    Private myRessourcesDisposed As Boolean = False

    Public Sub New()
        MyBase.New()

        'nur für das Designer Support
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' Translated at drawing time and drawn centered over any still entry whose IsValid is False.
    ''' </summary>
    Public Shared Property InvalidPhotoHint As String = "This selection does not match the order code. To select this model please change the order code."
    Public Shared Property InvalidDrawingHint As String = "This schematic view does not match the installation. To select this view please change the installation."

#End Region
#Region "Properties"
    Public Property DisposeMediaViewerDataSourceWithMediaViewer As Boolean = True
    Private mediaCollection As MediaCollection
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Media As MediaCollection
        Get
            Return Me.mediaCollection
        End Get
        Set(value As MediaCollection)
            ' The list is rebuilt with no previous selection, so the first valid entry of group 0
            ' is chosen if one exists, otherwise the first listed entry.
            Me.mediaCollection = value
            InitializeMedia(Nothing)
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectionIndex As Integer
        Get
            ' The value is the Index of the selected MediaItem (the combo's ValueMember), not its
            ' position in the list.
            Return DirectCast(Me.cboMedia.EditValue, Integer)
        End Get
        Set(value As Integer)
            Me.cboMedia.EditValue = value
        End Set
    End Property

    Private _ShowAll As Boolean
    ''' <summary>
    ''' Read only while the list is built in InitializeMedia, so changing it takes effect at the
    ''' next rebuild.
    ''' </summary>
    <Description("Legt fest, ob auch die Einträge der Medienliste angezeigt werden, deren IsValid Eigenschaft auf false gesetzt ist.")> _
    Public Property ShowAll As Boolean
        Get
            Return Me._ShowAll
        End Get
        Set(value As Boolean)
            Me._ShowAll = value
        End Set
    End Property

    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    Overrides Property Text As String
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
    ''' These auto-properties are declared without Overrides, so they hide the inherited members of
    ''' the same name: assigning through a MediaViewer reference stores the value here and does not
    ''' change the base control. The attributes also keep them out of the designer and IntelliSense.
    ''' </summary>
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property AutoScroll As Boolean

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property BorderStyle As BorderStyle

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property Padding As Padding

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property MaximumSize As Size

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property MinimumSize As Size
#End Region
#Region "Methods"
    ''' <summary>
    ''' Same as InitializeMedia(False): the selection is not kept.
    ''' </summary>
    Public Sub InitializeMedia()
        Me.InitializeMedia(False)
    End Sub
    ''' <summary>
    ''' Builds the combo list from the collection and chooses the selection in this order:
    ''' selectedIndex if it is still listed, then the first valid entry whose GroupNumber equals
    ''' selectedGroup (0 when none is given), then the first listed entry. The first two steps
    ''' compare selectedIndex and selectedGroup against entry values.
    ''' </summary>
    <STAThread>
    Public Sub InitializeMedia(selectedIndex As Object, Optional selectedGroup As Integer? = Nothing)
        ' Stops a playing clip first, so it does not keep running behind a rebuilt list.
        DropRunningVideo()

        If Me.mediaCollection IsNot Nothing Then

            Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' The query is deferred, so ToList, each Count and each Where/First evaluate it again.
            ' Screen recordings are kept only in the language chosen by GetBestLanguage for their
            ' PhotoKey, which leaves at most one language per recording.
            Dim datasource = From m In Me.mediaCollection
                             Where (m.IsValid OrElse Me.ShowAll) AndAlso
                             (m.Type <> MediaType.Bildschirmvideoaufnahme OrElse m.Language = GetBestLanguage(m))
                             Select New With {.Text = GetDisplayText(m, translationService), .Index = m.Index}

            ' Detached so that setting EditValue below does not render the entry early; the
            ' handler is called once explicitly and then attached again.
            RemoveHandler Me.cboMedia.EditValueChanged, AddressOf Me.cboMedia_EditValueChanged

            With Me.cboMedia
                With .Properties
                    .DataSource = datasource.ToList
                    .DisplayMember = "Text"
                    .ValueMember = "Index"
                    ' One drop-down row per entry, so the whole list is visible without scrolling.
                    .DropDownRows = datasource.Count
                End With

                If datasource.Count > 0 Then

                    If datasource.Where(Function(i) i.Index.Equals(selectedIndex)).Count > 0 Then
                        'Falls noch vorhanden
                        .EditValue = selectedIndex
                    Else
                        If Me.mediaCollection.Where(Function(i) i.IsValid AndAlso i.GroupNumber.Equals(selectedGroup.GetValueOrDefault())).Count > 0 Then
                            .EditValue = Me.mediaCollection.Where(Function(i) i.IsValid AndAlso i.GroupNumber.Equals(selectedGroup.GetValueOrDefault())).First.Index
                        Else
                            .EditValue = datasource.First.Index
                        End If
                    End If
                    btnEnlarge.Visible = True
                    .Visible = True
                    btnPrintMedia.Visible = True
                Else
                    .EditValue = Nothing
                    .Visible = False
                End If
            End With

            ' A direct call, so the chosen entry is shown even when EditValue ended up unchanged.
            cboMedia_EditValueChanged(cboMedia, EventArgs.Empty)

            AddHandler Me.cboMedia.EditValueChanged, AddressOf Me.cboMedia_EditValueChanged
        End If
    End Sub
    <STAThread>
    Public Sub InitializeMedia(keepSelection As Boolean)
        ' When the selection is kept, the group of the current entry is passed along, so that if
        ' the entry disappears another valid entry of the same group is preferred.
        If keepSelection Then
            Dim selGr As Integer? = Nothing
            If Me.Media IsNot Nothing Then
                selGr = Me.Media(Me.SelectionIndex).GroupNumber
            End If
            InitializeMedia(Me.SelectionIndex, selGr)
        Else
            InitializeMedia(CObj(Nothing))
        End If
    End Sub

    ''' <summary>
    ''' If the user's language is German and the collection holds German and English recordings with
    ''' the same PhotoKey, German is returned. If only English and French exist, English is
    ''' returned, and a recording in no returned language drops out of the list.
    ''' </summary>
    Private Function GetBestLanguage(ByVal m As MediaItem) As String
        Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim ulanguage = settingsService.GetSettings(Of SettingsUnitsData)().Language

        If (From i In m.Collection Where i.Type = MediaType.Bildschirmvideoaufnahme AndAlso i.PhotoKey = m.PhotoKey AndAlso i.Language = ulanguage).Count > 0 Then
            'Version für Benutzersprache ist vorhanden

            Return ulanguage
        Else
            'Version für Benutzersprache ist nicht exisitent nimm englische version
            Return "English"
        End If
    End Function
    ''' <summary>
    ''' Entry text "Front view" with option "left" gives "Front view (left)", each part translated
    ''' separately; an empty or whitespace option adds nothing.
    ''' </summary>
    Private Function GetDisplayText(ByVal m As MediaItem, translationService As ITranslatingService) As String
        Dim optionText As String
        optionText = translationService.Translate(m.Text)
        If Not String.IsNullOrWhiteSpace(m.OptionText) Then optionText = String.Format("{0} ({1})", optionText, translationService.Translate(m.OptionText))

        Return optionText
    End Function
    ''' <summary>
    ''' Acts only while the player has a video, and clears Source so that the stopped clip is
    ''' released.
    ''' </summary>
    Private Sub DropRunningVideo()
        If Me.VideoPlayer.MediaElement.HasVideo Then
            Me.VideoPlayer.MediaElement.Stop()
            Me.VideoPlayer.MediaElement.Source = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Renders the entry whose Index equals EditValue: videos go to the hosted player, every other
    ''' type goes to picMedia as an image scaled to the control. It is also called directly by
    ''' InitializeMedia and on size changes.
    ''' </summary>
    Private Sub cboMedia_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMedia.EditValueChanged

        ' In a development environment it returns before any service lookup, so nothing below
        ' runs, including the EditValueChanged event.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        DropRunningVideo()

        If Me.mediaCollection Is Nothing Then
            btnEnlarge.Enabled = False
            btnPrintMedia.Enabled = False
            Return
        End If

        ' CType turns an EditValue of Nothing into 0, so an empty combo is looked up as Index 0.
        If Not Me.mediaCollection.Contains(CType(Me.cboMedia.EditValue, Integer)) Then
            Me.picMedia.Image = Nothing
            btnEnlarge.Visible = False
            btnPrintMedia.Visible = False
            Return
        End If

        With Me.mediaCollection(CType(Me.cboMedia.EditValue, Integer))
            Select Case .Type
                Case MediaType.Video
                    btnPrintMedia.Visible = False
                    btnEnlarge.Visible = False
                    ' The video host covers the picture box while a clip plays; still entries send
                    ' it to the back again below.
                    Me.VideoHost.BringToFront()

                    Dim uri = .Video.ToUri
                    If uri IsNot Nothing Then
                        Me.VideoPlayer.MediaElement.Source = uri
                        Me.VideoPlayer.MediaElement.Play()
                    Else
                        Me.picMedia.Image = My.Resources.MediaResources.missing
                    End If
                Case Else
                    If .Type = MediaType.SchematischeAnsicht Then
                        ' Raised before the image is read below, so changes a subscriber makes to
                        ' the entry can appear in this same pass.
                        Dim args = New DynamicPaintingRequiredEventArgs(Me.mediaCollection(CType(Me.cboMedia.EditValue, Integer)))
                        OnDynamicPaintingRequired(args)
                    End If
                    btnPrintMedia.Visible = True
                    btnEnlarge.Visible = True
                    ' For invalid entries or entries without a large image, the buttons stay
                    ' visible but are disabled.
                    btnEnlarge.Enabled = .IsValid AndAlso .GetLargeImage IsNot Nothing
                    btnPrintMedia.Enabled = .IsValid AndAlso .GetLargeImage IsNot Nothing


                    Me.VideoHost.SendToBack()

                    If .GetSmallImage Is Nothing Then
                        Me.picMedia.Image = My.Resources.MediaResources.missing
                    Else
                        'Me.picMedia.Width > Me.Width wenn picMedia größer ist als die User Control das Maximum nehmen
                        Dim width As Integer = If(Me.picMedia.Width < Me.Width, Me.picMedia.Width, Me.Width)
                        Dim height As Integer = If(Me.picMedia.Height < Me.Height, Me.picMedia.Height, Me.Height)
                        ' The old bitmap is disposed only once it is replaced, and not when
                        ' GetCustomImage hands back the same object.
                        Dim previousImage As Drawing.Image = Me.picMedia.Image
                        Me.picMedia.Image = .GetCustomImage(New Size(width, height))
                        If previousImage IsNot Nothing AndAlso previousImage IsNot Me.picMedia.Image Then
                            previousImage.Dispose()
                        End If
                        ' Captions are drawn into the bitmap itself at the bottom left with
                        ' 8-pixel margins. A second caption starts half the picture width further
                        ' right: with a width of 320 its left margin is 168.
                        If (.Type = MediaType.Image Or .Type = MediaType.AlternativeText) Then
                            Me.picMedia.Image.WriteText(translationService.Translate(.ImageCaption).Coalesce(Me.Text), MediaViewer.TitleFont, System.Drawing.ContentAlignment.BottomLeft, New Printing.Margins(8, 8, 8, 8), CysadexSkinManager.ControlTextColor)

                            If Not String.IsNullOrEmpty(.Image2Caption) Then
                                Me.picMedia.Image.WriteText(.Image2Caption.Coalesce(Me.Text), MediaViewer.TitleFont, System.Drawing.ContentAlignment.BottomLeft, New Printing.Margins(CInt(Me.picMedia.Width / 2) + 8, 8, 8, 8), CysadexSkinManager.ControlTextColor)
                            End If
                        End If
                        ' The hint uses a 16-point bold font that is disposed right after drawing.
                        If Not .IsValid Then
                            Using hintFont As New Drawing.Font(Me.Font.Name, 16.0!, FontStyle.Bold)
                                Me.picMedia.Image.WriteText(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(MediaViewer.InvalidPhotoHint), hintFont, System.Drawing.ContentAlignment.MiddleCenter, New Printing.Margins(12, 12, 12, 12), CysadexSkinManager.ControlTextColor)
                            End Using
                        End If
                    End If

            End Select
        End With

        ' Raised only after a complete render; the early returns above skip it.
        RaiseEvent EditValueChanged(Me, New EventArgs)
        'gc aufruf test um memory auslaution zu verhindern
        GC.Collect()
    End Sub

    ''' <summary>
    ''' The image is scaled to the control's size, so it is redrawn after a resize, but not while
    ''' either dimension is zero.
    ''' </summary>
    Private Sub OnSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        If Me.Size.Height <> 0 Then
            If Me.Size.Width() <> 0 Then
                Me.cboMedia_EditValueChanged(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Centers a fixed 320x240 picture with the combo directly below it. With a height of 300 and a
    ''' 20-pixel combo, top is (300-240-20)/2 = 20, and the combo sits at 260. With a height of 200,
    ''' top is -30, so the combo is pinned to the bottom at 180 and the picture shrinks to 180
    ''' pixels high starting at 0.
    ''' </summary>
    Private Sub MediaViewer_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize, Me.FontChanged
        Me.cboMedia.Refresh()
        'um den freien Platz für Bild und Auswahlliste gleichmässig zu verteilen: (Höhe - (Bildhöhe + Auswahllistenhöhe)) / 2
        Dim _top As Integer = CInt((Me.Size.Height - 240 - Me.cboMedia.Height) / 2)
        Dim _left As Integer = CInt((Me.Size.Width - 320) / 2)
        If (_top >= 0) Then
            Me.picMedia.SetBounds(_left, _top, 320, 240)
            Me.cboMedia.SetBounds(0, _top + Me.picMedia.Height, Me.Width, Me.cboMedia.Height)
        Else
            Me.cboMedia.SetBounds(0, (Me.Height - Me.cboMedia.Height), Me.Width, Me.cboMedia.Height)
            Me.picMedia.SetBounds(_left, 0, 320, Me.cboMedia.Top)
        End If

        ' Enlarge sits 30 pixels above the combo at the right edge. Print sits one button height
        ' plus 33 pixels above it, which is 59 pixels for 26-pixel buttons.
        Me.btnEnlarge.SetBounds(Me.Width - 26, Me.cboMedia.Location.Y - 30, 26, 26)
        Me.btnPrintMedia.SetBounds(Me.Width - 26, Me.cboMedia.Location.Y - Me.btnEnlarge.Height - 30 - 3, 26, 26)

    End Sub

    ''' <summary>
    ''' Opens a 1024x768 window owned by the parent form and not modal, and only when the entry has
    ''' a large image. Types other than photos and alternative text get a white background.
    ''' </summary>
    Private Sub btnEnlarge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnlarge.Click
        Dim bild As MediaViewerForm
        If Not Me.cboMedia.EditValue Is Nothing Then
            With Me.mediaCollection(CType(Me.cboMedia.EditValue, Integer))
                bild = New MediaViewerForm
                bild.Width = 1024
                bild.Height = 768
                bild.Icon = Me.FindForm.Icon
                bild.Image = .GetLargeImage
                If .Type <> MediaType.Image AndAlso .Type <> MediaType.AlternativeText Then
                    bild.BackColor = System.Drawing.Color.White
                End If

                ' The title joins the list text, the caption (with Text passed to Coalesce as the
                ' alternative) and a fixed suffix; a second caption is appended after a dash.
                bild.Text = $"{cboMedia.Text} {.ImageCaption.Coalesce(Me.Text)} - FENTARIO Easy Product Finder"
                If Not String.IsNullOrEmpty(.Image2Caption) Then
                    bild.Text = $"{bild.Text} - {.Image2Caption}"
                End If
                If bild.Image IsNot Nothing Then
                    bild.Show(Me.FindForm)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Printing starts only when the collection is not empty and the selected entry has a large
    ''' image; Print then raises PrintPage.
    ''' </summary>
    Private Sub btnPrintMedia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrintMedia.Click
        If (Me.mediaCollection IsNot Nothing) Then
            If (Me.mediaCollection.Count <> 0 AndAlso Not Me.mediaCollection.Item(CType(Me.cboMedia.EditValue, Integer)).GetLargeImage.IsNothing()) Then
                prntDoc.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints a single page with the large image at the top left, scaled to fit the paper while
    ''' keeping its aspect ratio, and Text plus the list text below it. Landscape swaps the paper's
    ''' width and height.
    ''' </summary>
    Private Sub prntDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prntDoc.PrintPage
        Dim waveformImage = Me.mediaCollection.Item(CType(Me.cboMedia.EditValue, Integer)).GetLargeImage

        Dim height As Integer
        Dim width As Integer

        If prntDoc.DefaultPageSettings.Landscape Then
            width = prntDoc.DefaultPageSettings.PaperSize.Height
            height = prntDoc.DefaultPageSettings.PaperSize.Width
        Else
            width = prntDoc.DefaultPageSettings.PaperSize.Width
            height = prntDoc.DefaultPageSettings.PaperSize.Height
        End If

        ' A 1600x1200 image on portrait paper of 827x1169 gets ratio min(1169/1200, 827/1600) =
        ' 0.517, so it is drawn 827x620 and the label starts at y = 620.
        Dim ratio As Single = CSng(Math.Min(height / waveformImage.Height, width / waveformImage.Width))
        e.Graphics.DrawImage(waveformImage, 0, 0, CInt(waveformImage.Width * ratio), CInt(waveformImage.Height * ratio))
        Using waveformFont As Drawing.Font = New System.Drawing.Font("Arial", 12)
            e.Graphics.DrawString(Me.Text & " " & Me.cboMedia.Text, waveformFont, Brushes.Black, 0, waveformImage.Height * ratio)
        End Using
    End Sub

    Public Event DynamicPaintingRequired As DynamicPaintingRequiredEventHander

    ''' <summary>
    ''' Lets derived controls raise DynamicPaintingRequired; the change handler uses it for
    ''' schematic views.
    ''' </summary>
    Protected Sub OnDynamicPaintingRequired(ByRef args As DynamicPaintingRequiredEventArgs)
        RaiseEvent DynamicPaintingRequired(Me, args)
    End Sub

#End Region
End Class
End Namespace
