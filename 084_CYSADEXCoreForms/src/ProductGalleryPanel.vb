' Shows product nodes as a gallery of thumbnails with translated, word-wrapped captions, and
' raises ItemSelected carrying the node's Name when an item is clicked. Init rebuilds the gallery
' and keeps the nodes so LanguageChanged can rebuild it in the new language. The gal field is
' cleared during a rebuild and reassigned at the end; through WithEvents this re-attaches the
' hover and click handlers. Load subscribes to language changes and HandleDestroyed removes the
' subscription, both only outside the development environment.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models
<ToolboxItem(False)>
Public Class ProductGalleryPanel
    Inherits Controls.ContentPanels.CysadexPanelBase

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The argument's Serie property carries the clicked node's Name, not its Serie.
    ''' </summary>
    Public Event ItemSelected As EventHandler(Of ItemSelectedEventArgs)

    Protected Sub OnItemSelected(args As ItemSelectedEventArgs)
        RaiseEvent ItemSelected(Me, args)
    End Sub

    ''' <summary>
    ''' Handlers declared with "Handles gal." are attached only while this field refers to the
    ''' gallery.
    ''' </summary>
    Private WithEvents gal As GalleryControlGallery

    ''' <summary>
    ''' Kept only so LanguageChanged can call Init again with the same nodes.
    ''' </summary>
    Private Property _subNodes As IEnumerable(Of NodeDescriptionLegacy)

    Public Sub Init(subNodes As IEnumerable(Of NodeDescriptionLegacy))
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            _subNodes = subNodes
            ' Detaches hover and click handlers before the existing gallery content is destroyed
            ' and rebuilt.
            gal = Nothing
            gcProductGroups.Gallery.Destroy()

            Dim service = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' Every item goes into this one group, whose caption is not translated.
            Dim group = New GalleryItemGroup() With {.Caption = "Filter"}
            gcProductGroups.Gallery.Groups.Add(group)

            For Each nodeDescriptionLegacy As NodeDescriptionLegacy In subNodes
                ' Nodes without a Thumb are skipped entirely, so they get no gallery item at all.
                If Not String.IsNullOrEmpty(nodeDescriptionLegacy.Thumb) Then
                    ' Any exception while loading the image or building the caption drops only
                    ' that node; debug builds also break into the debugger.
                    Try
                        Dim file = GetImageFile(nodeDescriptionLegacy.Thumb)
                        If file IsNot Nothing Then
				' The item image is a fresh bitmap at the gallery's configured size, so thumbnails
				' of any size end up uniform.
				Dim clonedImage = New Bitmap(gcProductGroups.Gallery.ImageSize.Width, gcProductGroups.Gallery.ImageSize.Height)

				' Disposing the loaded bitmap releases its file handle; only the drawn copy is
				' kept.
				Using bm As New Bitmap(file.FullName)
					bm.DrawOnCanvas(clonedImage, 0)
				End Using

				Dim text = service.Translate(nodeDescriptionLegacy.Titel)
				' Country of origin is appended only for the FENTARIO market area,
				' for users with internal rights, and when the origin is not
				' blank.
				If ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase) AndAlso ServiceLocator.Current.GetInstance(Of IEnvironmentService).HasUserInternalRights AndAlso Not String.IsNullOrWhiteSpace(nodeDescriptionLegacy.CountryOfOrigin) Then
					text += $" ({service.Translate(nodeDescriptionLegacy.CountryOfOrigin)})"
				End If

				' Wrap width is image width minus 64, so a 200-pixel image wraps captions at about
				' 136 pixels.
				Dim displayText As String = WrapText(text, Font, clonedImage.Size.Width - 64)
				' The node in Tag is what the hover and click handlers read back.
				group.Items.Add(New GalleryItem(clonedImage, displayText, Nothing) With {.Tag = nodeDescriptionLegacy})
			End If
		Catch ex As Exception
#If (DEBUG = True) Then
			Debugger.Break()
#End If
		End Try
                End If
            Next

            ' Reassigning the field re-attaches the hover and click handlers to the rebuilt
            ' gallery.
            gal = gcProductGroups.Gallery
        End If
    End Sub

    Public Sub HideTooltips()
        gcProductGroups.ToolTipController.HideHint()
    End Sub

    Private Sub ProductGalleryPanel_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
        End If
    End Sub

    Private Sub ProductGalleryPanel_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ServiceLocator.Current.GetInstance(Of INotificationService).AddSubscriber(Of LanguageChangedMessage)(New Action(Of LanguageChangedMessage)(AddressOf LanguageChanged))
        End If
    End Sub

    Private Sub gal_GalleryItemHover(sender As Object, e As GalleryItemEventArgs) Handles gal.GalleryItemHover
        ' The tooltip is built once per item and cached in SuperTip, so later hovers skip the
        ' service lookups.
        If e.Item.SuperTip Is Nothing Then
            Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim tt = New SuperToolTip()
            tt.Items.Add(New ToolTipTitleItem With {.Text = e.Item.Caption, .Icon = FindForm().Icon})
            Dim nodeDescription = TryCast(e.Item.Tag, NodeDescriptionLegacy)

            If nodeDescription IsNot Nothing Then
                ' The specification text service is resolved by the node's PlugInName as its key.
                Dim specificationTextService As ISpecificationTextService = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(nodeDescription.PlugInName)
                Dim hasSerie = Not String.IsNullOrWhiteSpace(nodeDescription.Serie)
                Dim isGenericAdapter = Not String.IsNullOrWhiteSpace(nodeDescription.PlugInName) AndAlso nodeDescription.PlugInName.ToUpperInvariant = "GENERIC_ADAPTER"
                ' Serie is the lookup key only for a GENERIC_ADAPTER plug-in (case-insensitive)
                ' with a non-blank Serie: PlugInName "generic_adapter" with Serie "X1" looks up
                ' "X1", any other plug-in looks up Name.
                Dim infoText As String = specificationTextService.GetInfoTextBySerie(If(hasSerie AndAlso isGenericAdapter, nodeDescription.Serie, nodeDescription.Name))

                ' Falls back to the node's translated ToolTip when no info text is found.
                If String.IsNullOrEmpty(infoText) Then
                    infoText = ts.Translate(nodeDescription.ToolTip)
                End If

                tt.Items.Add(infoText)
            End If

            e.Item.SuperTip = tt
            gcProductGroups.ToolTipController.ShowHint(New ToolTipControllerShowEventArgs() With {.SuperTip = tt, .ToolTipType = ToolTipType.SuperTip})
        End If
    End Sub

    Private Sub gal_ItemClick(sender As Object, e As GalleryItemClickEventArgs) Handles gal.ItemClick
        ' CType throws if Tag is not a NodeDescriptionLegacy; every item added by Init carries
        ' one.
        Dim node = CType(e.Item.Tag, NodeDescriptionLegacy)
        OnItemSelected(New ItemSelectedEventArgs(node.Name))
    End Sub

    Protected Sub LanguageChanged(message As LanguageChangedMessage)
        ' Nothing is rebuilt before Init has run once.
        If _subNodes IsNot Nothing Then Init(_subNodes)
    End Sub
    ''' <summary>
    ''' Search order: gallery .png, gallery .bmp, small-media .png, then a fixed fallback image in
    ''' the gallery folder; returns Nothing only when none of these exists.
    ''' </summary>
    Private Function GetImageFile(thumb As String) As FileInfo
        Dim file As FileInfo = Nothing
        Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
        file = GetImageFile(env.MediaGalleryDirectory.FullName, $"{thumb}.png")

        If file IsNot Nothing AndAlso file.Exists Then
            Return file
        End If

        file = GetImageFile(env.MediaGalleryDirectory.FullName, $"{thumb}.bmp")

        If file IsNot Nothing AndAlso file.Exists Then
            Return file
        End If

        file = GetImageFile(env.MediaSmallDirectory.FullName, $"{thumb}.png")

        If file IsNot Nothing AndAlso file.Exists Then
            Return file
        End If

        file = GetImageFile(env.MediaGalleryDirectory.FullName, "ZL-Lab_Thumb.png")

        If file IsNot Nothing AndAlso file.Exists Then
            Return file
        End If

        Return Nothing
    End Function

    Private Function GetImageFile(path As String, name As String) As FileInfo
        Return New FileInfo(System.IO.Path.Combine(path, name))
    End Function

    Private Function WrapText(text As String, font As System.Drawing.Font, maxWidth As Integer) As String
        ' Splitting on single spaces means consecutive spaces produce empty words, each adding one
        ' extra space.
        Dim wordList As New Queue(Of String)(text.Split(" "c)) ' wordCollection of all the words in text
        Dim lineCollection As New List(Of String) ' List containing all the lines in the new wrapped text
        Dim currentLine = "" ' String to hold the line currently being built

        ' Loop while there are words in input
        While wordList.Count > 0
            ' loop while the width of the line is less than the max width and there are words left
            While TextRenderer.MeasureText(currentLine, font).Width < maxWidth AndAlso wordList.Count > 0
                ' Take a word from input (Dequeue() returns the first item and deletes it from the queue)
                ' and place it in the current line
                currentLine += wordList.Dequeue() & " "
            End While

            ' Place the current line in the output and start on a new line
            lineCollection.Add(currentLine)
            ' Every line keeps a trailing space from the append above.
            currentLine = ""
        End While

        ' An empty text yields one empty word and therefore a single line holding one space.
        Return String.Join(VBLang.ControlChars.NewLine, lineCollection)
    End Function

''' <summary>
''' Carries whatever string the constructor received; gal_ItemClick passes the node's Name.
''' </summary>
Public Class ItemSelectedEventArgs
        Inherits EventArgs

        Private _Serie As String
        Public ReadOnly Property Serie As String
            Get
                Return _Serie
            End Get
        End Property

        Public Sub New(serie As String)
            _Serie = serie
        End Sub
    End Class
End Class
