Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.Models
Imports SkiaSharp
Imports System.IO
Imports CommonServiceLocator

Namespace Model.Media

    ''' <summary>
    ''' Type of supported media types like European Service requires
    ''' </summary>
    ''' <remarks></remarks>
    Public Class MediaItem
        Implements IDisposable

        ''' <summary>
        ''' Set once the first Dispose call finishes, so later calls release nothing twice.
        ''' </summary>
        Private _DisposedValue As Boolean ' To detect redundant calls.  IDisposable

        ''' <summary>
        ''' All resource images
        ''' </summary>
        Private Enum ResourceImages
            ''' <summary>
            ''' Each name is used through ToString as a resource key in GetResourceImage, so
            ''' renaming a member breaks the resource lookup.
            ''' </summary>
            empty
            empty_weiss
            empty_blue
            empty_gainsboro
        End Enum

        ''' <summary>
        ''' General constructor. Sets general properties: 
        ''' Index, Text, Type, PimId
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="text"></param>
        ''' <param name="type"></param>
        Public Sub New(ByVal index As Integer, ByVal text As String, ByVal type As MediaType, Optional ByVal pimId As String = "")
            Me.Index = index
            Me.Text = text
            Me.Type = type
            Me.PimId = pimId
        End Sub

        ''' <summary>
        ''' Sets index, text and type using another General constructor. 
        ''' Additionally sets the ImageSmall property.
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="text"></param>
        ''' <param name="type"></param>
        ''' <param name="imageSmall"></param>
        <Obsolete("", True)>
        Public Sub New(ByVal index As Integer, ByVal text As String, ByVal type As MediaType,
                       ByVal imageSmall As SKImage)
            ' Error-level Obsolete, so any call fails to compile. It chains to the general
            ' constructor with an empty PimId.
            Me.New(index, text, type, "")
            Me.ImageSmall = imageSmall
        End Sub

        ''' <summary>
        ''' Sets index, text, type, ImageSmall and ImageLarge using 
        ''' another General constructor. 
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="text"></param>
        ''' <param name="type"></param>
        ''' <param name="imageSmall"></param>
        ''' <param name="imageLarge"></param>
        <Obsolete("", True)>
        Public Sub New(ByVal index As Integer, ByVal text As String, ByVal type As MediaType, ByVal imageSmall As SKImage,
                       ByVal imageLarge As SKImage)
            Me.New(index, text, type, "")
            Me.ImageSmall = imageSmall
            Me.ImageLarge = imageLarge
        End Sub

        ''' <summary>
        ''' Sets index, text, type, and sets either the video (for wmv visualisation videos)
        ''' or the small image loaded from the given file.
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="text"></param>
        ''' <param name="type"></param>
        ''' <param name="imageSmallOrVideo"></param>
        <Obsolete("", True)>
        Public Sub New(ByVal index As Integer, ByVal text As String, ByVal type As MediaType,
                       ByVal imageSmallOrVideo As FileInfo)
            Me.New(index, text, type, "")

            ' The extension check ignores case, so ".WMV" also counts. Any other visualisation
            ' file is decoded as an image.
            If type = MediaType.VisualisationVideo AndAlso imageSmallOrVideo.Extension.Equals(".wmv", StringComparison.InvariantCultureIgnoreCase) Then
                Me.Video = imageSmallOrVideo
            Else
                Me.ImageSmall = GetImageFromFile(imageSmallOrVideo)
            End If
        End Sub

        ''' <summary>
        ''' Sets index, text, type and set the ImageSmall and ImageLarge 
        ''' to the given files.
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="text"></param>
        ''' <param name="type"></param>
        ''' <param name="imageSmall"></param>
        ''' <param name="imageLarge"></param>
        <Obsolete("", True)>
        Public Sub New(ByVal index As Integer, ByVal text As String, ByVal type As MediaType, ByVal imageSmall As FileInfo,
                       ByVal imageLarge As FileInfo)
            Me.New(index, text, type, "")
            Me.ImageSmall = GetImageFromFile(imageSmall)
            Me.ImageLarge = GetImageFromFile(imageLarge)
        End Sub

        ''' <summary>
        ''' Dispose all used resources like pictures
        ''' </summary>
        ''' <param name="disposing"></param>
        ''' <remarks></remarks>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Only the source images and the cached results are disposed. The collection is only
            ' detached, not disposed.
            If Me._DisposedValue = False Then
                If disposing Then
                    If (_Image2Large IsNot Nothing) Then
                        _Image2Large.Dispose()
                        _Image2Large = Nothing
                    End If

                    If (_Image2Small IsNot Nothing) Then
                        _Image2Small.Dispose()
                        _Image2Small = Nothing
                    End If

                    If (_ImageLarge IsNot Nothing) Then
                        _ImageLarge.Dispose()
                        _ImageLarge = Nothing
                    End If

                    If (_ImageLargeResult IsNot Nothing) Then
                        _ImageLargeResult.Dispose()
                        _ImageLargeResult = Nothing
                    End If

                    If (_ImageSmall IsNot Nothing) Then
                        _ImageSmall.Dispose()
                        _ImageSmall = Nothing
                    End If

                    If (_ImageSmallResult IsNot Nothing) Then
                        _ImageSmallResult.Dispose()
                        _ImageSmallResult = Nothing
                    End If

                    If (Me.Collection IsNot Nothing) Then
                        Me.Collection = Nothing
                    End If
                End If
            End If
            ' Set on every path, including disposing = False, so a later Dispose(True) releases
            ' nothing.
            Me._DisposedValue = True
        End Sub


        ''' <summary>
        ''' Dispose all used resources
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Private _Index As Integer

        Public Property Index As Integer
            Get
                Return Me._Index
            End Get
            Set
                Me._Index = Value
            End Set
        End Property

        Private _Text As String

        Public Overridable Property Text As String
            Get
                Return Me._Text
            End Get
            Set
                Me._Text = Value
            End Set
        End Property

        Private _OptionText As String

        Public Overridable Property OptionText As String
            Get
                Return Me._OptionText
            End Get
            Set
                Me._OptionText = Value
            End Set
        End Property

        Private _Type As MediaType

        Public Property Type As MediaType
            Get
                Return Me._Type
            End Get
            Set
                Me._Type = Value
            End Set
        End Property

        Private _GroupNumber As Integer

        Public Property GroupNumber As Integer
            Get
                Return Me._GroupNumber
            End Get
            Set
                Me._GroupNumber = Value
            End Set
        End Property

        Private _PimId As String

        ''' <summary>
        ''' Id of the pim item which leads to this image
        ''' </summary>
        Public Property PimId As String
            Get
                Return Me._PimId
            End Get
            Set
                Me._PimId = Value
            End Set
        End Property

        Private _FileSmall As String

        Private Property FileSmall As String
            Get
                Return Me._FileSmall
            End Get
            Set
                Me._FileSmall = Value
            End Set
        End Property

        Private _FileLarge As String

        Private Property FileLarge As String
            Get
                Return Me._FileLarge
            End Get
            Set
                Me._FileLarge = Value
            End Set
        End Property

        Private _ExtendedFileSmall As String

        Private Property ExtendedFileSmall As String
            Get
                Return Me._ExtendedFileSmall
            End Get
            Set
                Me._ExtendedFileSmall = Value
            End Set
        End Property

        Private _ExtendedFileLarge As String

        Private Property ExtendedFileLarge As String
            Get
                Return Me._ExtendedFileLarge
            End Get
            Set
                Me._ExtendedFileLarge = Value
            End Set
        End Property

        ''' <summary>
        ''' Small version of product image. Will be automatically load
        ''' the first time if not set directly.
        ''' </summary>
        ''' <returns></returns>
        Public Overridable Property ImageSmall As SkiaSharp.SKImage
            Get
                ' Loads only while the cache is empty and a file name is known. A name that
                ' matches no file is searched again on every get, because the result stays
                ' Nothing.
                If _ImageSmall Is Nothing AndAlso FileSmall IsNot Nothing Then
                    ' Try to fetch it automatically
                    Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()

                    ' The name is used as a GetFiles search pattern, so wildcards can match
                    ' several files; the first match wins. The media folder is tried before the
                    ' fallback folder.
                    _ImageSmall = GetImageFromFile(env.MediaSmallDirectory.GetFiles(FileSmall)?.FirstOrDefault())

                    If _ImageSmall Is Nothing Then
                        ' Do the same with the fallback folder
                        _ImageSmall = GetImageFromFile(env.MediaFallbackDirectory.GetFiles(FileSmall)?.FirstOrDefault())
                    End If
                End If
                Return _ImageSmall
            End Get
            Set
                ' Marks the small result for rebuilding on the next GetSmallImage call.
                Me._ImageSmall = Value
                ' Mark the image as to-rebuild
                Me._ImageSmallDirty = True
            End Set
        End Property

        ''' <summary>
        ''' Starts True so the first GetSmallImage call always builds a result.
        ''' </summary>
        Private _ImageSmallDirty As Boolean = True

        Private _ImageSmallResult As SKImage

        ''' <summary>
        ''' Large version of product image. Will be automatically load
        ''' the first time if not set directly.
        ''' </summary>
        ''' <returns></returns>
        Public Overridable Property ImageLarge As SkiaSharp.SKImage
            Get
                If _ImageLarge Is Nothing AndAlso FileLarge IsNot Nothing Then
                    ' Try to fetch it automatically
                    Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()

                    ' Searches the same folders as the small image, in the same order.
                    _ImageLarge = GetImageFromFile(env.MediaSmallDirectory.GetFiles(FileLarge)?.FirstOrDefault())

                    If _ImageLarge Is Nothing Then
                        ' Do the same with the fallback folder
                        _ImageLarge = GetImageFromFile(env.MediaFallbackDirectory.GetFiles(FileLarge)?.FirstOrDefault())
                    End If
                End If
                Return _ImageLarge
            End Get
            Set
                Me._ImageLarge = Value
                ' Mark the image as to-rebuild
                Me._ImageLargeDirty = True
            End Set
        End Property

        Private _ImageLargeDirty As Boolean = True

        Private _ImageLargeResult As SKImage

        Private _ImageSmall As SkiaSharp.SKImage

        Private _ImageLarge As SkiaSharp.SKImage

        Private _ImageCaption As String

        Public Overridable Property ImageCaption As String
            Get
                Return Me._ImageCaption
            End Get
            Set
                Me._ImageCaption = Value
            End Set
        End Property

        Private _Image2Small As SkiaSharp.SKImage

        ''' <summary>
        ''' For compound small images, get part two of small image
        ''' </summary>
        ''' <returns></returns>
        Public Overridable Property Image2Small As SkiaSharp.SKImage
            Get
                If _Image2Small Is Nothing AndAlso ExtendedFileSmall IsNot Nothing Then
                    ' Try to fetch it automatically
                    Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
                    _Image2Small =
                        GetImageFromFile(env.MediaSmallDirectory.GetFiles(ExtendedFileSmall).FirstOrDefault)

                    If _Image2Small Is Nothing Then
                        ' Do the same with the fallback folder
                        _Image2Small =
                            GetImageFromFile(env.MediaFallbackDirectory.GetFiles(ExtendedFileSmall).FirstOrDefault)
                    End If
                End If
                Return _Image2Small
            End Get
            Set
                ' The second part feeds the composite small image, so changing it also forces a
                ' small rebuild.
                Me._Image2Small = Value
                ' Mark the image as to-rebuild
                Me._ImageSmallDirty = True
            End Set
        End Property

        Private _Image2Large As SkiaSharp.SKImage

        ''' <summary>
        ''' For compound large images, get part two of large image
        ''' </summary>
        ''' <returns></returns>
        Public Overridable Property Image2Large As SkiaSharp.SKImage
            Get
                If _Image2Large Is Nothing AndAlso ExtendedFileLarge IsNot Nothing Then
                    ' Try to fetch it automatically
                    Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
                    _Image2Large =
                        GetImageFromFile(env.MediaSmallDirectory.GetFiles(ExtendedFileLarge).FirstOrDefault)

                    If _Image2Large Is Nothing Then
                        ' Do the same with the fallback folder
                        _Image2Large =
                            GetImageFromFile(env.MediaFallbackDirectory.GetFiles(ExtendedFileLarge).FirstOrDefault)
                    End If
                End If
                Return _Image2Large
            End Get
            Set
                ' The second part feeds the composite large image, so changing it forces a large
                ' rebuild.
                Me._Image2Large = Value
                ' Mark the image as to-rebuild
                Me._ImageLargeDirty = True
            End Set
        End Property

        Private _Image2Caption As String

        Public Overridable Property Image2Caption As String
            Get
                Return Me._Image2Caption
            End Get
            Set
                Me._Image2Caption = Value
            End Set
        End Property

        Private _Video As FileInfo

        ''' <summary>
        ''' Full qualified file name for a corresponding video file
        ''' </summary>
        ''' <returns></returns>
        Public Overridable Property Video As System.IO.FileInfo
            Get
                Return Me._Video
            End Get
            Set
                Me._Video = Value
            End Set
        End Property

        Private _Background As SkiaSharp.SKImage

        Public Overridable Property Background As SkiaSharp.SKImage
            Get
                Return Me._Background
            End Get
            Set
                Me._Background = Value
            End Set
        End Property

        Private _PhotoKey As String

        Public Overridable Property PhotoKey As String
            Get
                Return Me._PhotoKey
            End Get
            Set
                Me._PhotoKey = Value
            End Set
        End Property

        Private _Language As String

        ''' <summary>
        ''' Only set if type is LanguageDependentImage
        ''' </summary>
        ''' <returns></returns>
        Public Overridable Property Language As String
            Get
                Return Me._Language
            End Get
            Set
                Me._Language = Value
            End Set
        End Property

        Private _Collection As MediaCollection

        Public Overridable Property Collection As MediaCollection
            Get
                Return Me._Collection
            End Get
            Set
                Me._Collection = Value
            End Set
        End Property

        Private _IsValid As Boolean = True

        Public Overridable Property IsValid As Boolean
            Get
                Return Me._IsValid
            End Get
            Set
                Me._IsValid = Value
                ' Setting True releases nothing. Setting False disposes the four source images but
                ' keeps the file names, so the next getter call loads them from disk again.
                If Me._IsValid = False Then
                    ' No disposing if valide, because some of them are references on others
                    If _ImageSmall IsNot Nothing Then
                        _ImageSmall.Dispose()
                    End If

                    If _ImageLarge IsNot Nothing Then
                        _ImageLarge.Dispose()
                    End If

                    If _Image2Small IsNot Nothing Then
                        _Image2Small.Dispose()
                    End If

                    If _Image2Large IsNot Nothing Then
                        _Image2Large.Dispose()
                    End If
                    _ImageSmall = Nothing
                    _ImageLarge = Nothing
                    _Image2Small = Nothing
                    _Image2Large = Nothing
                End If
            End Set
        End Property

        ''' <summary>
        ''' The large canvas is 1000 x 740. Split images place each part in half the width, at 0 and
        ''' 500.
        ''' </summary>
        Private Const largeWidth As Integer = 1000

        Private Const largeHeight As Integer = 740

        ''' <summary>
        ''' The small canvas is 320 x 240. Split images place each part at 0 and 160.
        ''' </summary>
        Private Const smallWidth As Integer = 320

        Private Const smallHeight As Integer = 240

        ''' <summary>
        ''' Gets the given resource image as a Skia image 
        ''' </summary>
        ''' <param name="resourceImage"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetResourceImage(ByVal resourceImage As ResourceImages) As SKImage
            ' The resource key is the enum member's name. A missing resource gives Nothing here,
            ' and the MemoryStream constructor then throws.
            Dim bitmapData As Byte() = CType(My.Resources.ResourceManager.GetObject(resourceImage.ToString()), Byte())

            Using dataStream As MemoryStream = New MemoryStream(bitmapData)
                ' The stream is closed as soon as decoding returns.
                Return SKImage.FromEncodedData(dataStream)
            End Using
        End Function

        ''' <summary>
        ''' Parse the given db item to media item. Will cosider youtubes as well.
        ''' </summary>
        ''' <param name="coll">Just used to identify if in list and how many</param>
        ''' <param name="item"></param>
        ''' <returns></returns>
        Friend Shared Function Parse(coll As MediaCollection, item As MediumLegacy) As MediaItem
            ' Index is the collection's count at parse time. Parse does not add the item, so
            ' indexes match positions only if each item is added right after parsing. The type
            ' code is cast without a range check.
            Dim result As MediaItem = New MediaItem(coll.Count, item.Text, CType(item.Typ, MediaType), "")
            result.IsValid = True
            result.GroupNumber = item.Number

            If result.Type = MediaType.LanguageDependentImage Then
                result.Language = item.Language
            End If

            result.PhotoKey = item.PhotoKey

            result.OptionText = item.Options
            result.PimId = item.PimId

            ' Example: "front|side|top" gives caption "front" and second caption "top", because
            ' Last is used, not the second entry. "front" alone sets only the first caption, and
            ' "|side" gives an empty first caption.
            If Not String.IsNullOrWhiteSpace(item.PictureTitles) Then
                Dim titles = item.PictureTitles.Split("|"c)
                If titles.Count > 0 Then
                    result.ImageCaption = titles.First
                End If
                If titles.Count > 1 Then
                    result.Image2Caption = titles.Last
                End If
                titles = Nothing
            End If

            result.Collection = coll

            Select Case result.Type
                Case MediaType.VisualisationVideo
                    'fetch video some time later
                    Dim env = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()

                    ' Without a video folder the video name is kept in FileSmall. The ImageSmall
                    ' getter then searches the media folders for that name.
                    If env.MediaVideoDirectory Is Nothing Then
                        ' Fetch it later
                        result.FileSmall = item.FileSmall
                    Else
                        ' No need to run later
                        result.Video = env.MediaVideoDirectory.GetFiles(item.FileSmall).FirstOrDefault
                    End If

                ' No file names are stored, so images exist only if they are set directly.
                Case MediaType.DynamicPainting
                Case Else
                    result.FileSmall = item.FileSmall
                    result.FileLarge = item.FileLarge

                    ' Both second parts use the same file name, so they load the same file.
                    If Not String.IsNullOrWhiteSpace(item.ExtendedFile) Then
                        result.ExtendedFileSmall = item.ExtendedFile
                        result.ExtendedFileLarge = item.ExtendedFile
                    End If
            End Select

            Return result
        End Function

#Region "big photos"

        ''' <summary>
        ''' True if image handles two different pictures in one
        ''' </summary>
        ''' <returns></returns>
        Friend Function SplittedImage() As Boolean
            ' Both second parts must be present. Calling this triggers their lazy loads from disk.
            Return (Me.Image2Large IsNot Nothing AndAlso Me.Image2Small IsNot Nothing)
        End Function

        ''' <summary>
        ''' Returns large image.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetLargeImage() As SKImage
            ' The flag is cleared before building. If building throws, the result stays Nothing
            ' and the next call tries again.
            If _ImageLargeDirty OrElse _ImageLargeResult Is Nothing Then
                _ImageLargeDirty = False
                CreateLargeImage()
            End If

            Return _ImageLargeResult
        End Function

        ''' <summary>
        ''' Will create the large image by drawing on other stuff like orientation images 
        ''' and create combined images if SplittedImage
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateLargeImage()
            ' Changes Type for good, which also affects the background and the small image from
            ' then on. A small image built before the first large image still uses the type from
            ' the database.
            If Me.PimId = "838713" AndAlso Me.FileLarge = "838713.png" AndAlso Not Me.Type = MediaType.ProductPhoto Then
                ' Override for media bug in database: wrong type, but images are product images
                Me.Type = MediaType.ProductPhoto
            End If

            If Me.PimId = "451263" AndAlso Me.FileLarge = "FKRS-EU_160_Z45_451263_dwg.png" AndAlso Not Me.Type = MediaType.SchematicView Then
                ' Override for media bug in database: wrong type, but images are schematic views
                Me.Type = MediaType.SchematicView
            End If

            Dim orientationImageEnum As ResourceImages
            ' Schematic views and assemblies get the empty_weiss background; every other type gets
            ' empty_blue.
            orientationImageEnum = If(Me.Type = MediaType.SchematicView Or Me.Type = MediaType.Assembly, ResourceImages.empty_weiss, ResourceImages.empty_blue)
            Dim resourceImageLarge As SKImage = Me.GetResourceImage(orientationImageEnum)
            Dim templateImageLarge As SKImage = ResizeImage(resourceImageLarge, largeWidth, largeHeight, True, SKFilterQuality.High)
            resourceImageLarge.Dispose()

            If Not SplittedImage() Then
                If Not Me.Type = MediaType.SchematicView And Not Me.Type = MediaType.Assembly Then
                    ' This branch returns the image without the template, so its size is not
                    ' forced to 1000 x 740. The large image is preferred and the small one is
                    ' passed second.
                    Me._ImageLargeResult = CoalesceImage(Me.ImageLarge, Me.ImageSmall)
                    templateImageLarge.Dispose()
                Else
                    Me._ImageLargeResult =
                        CoalesceImage(Me.ImageLarge, Me.ImageSmall).DrawOnCanvas(templateImageLarge, 0)
                End If

            Else
                Dim coalescedImageLarge As SKImage = CoalesceImage(Me.ImageLarge, Me.ImageSmall)
                Dim coalescedImage2Large As SKImage = CoalesceImage(Me.Image2Large, Me.Image2Small)

                ' The template is the base layer. The first part goes at x = 0 and the second at x
                ' = 500. Keep 500 at half of largeWidth if the width changes.
                Me._ImageLargeResult = templateImageLarge

                Me._ImageLargeResult = OverlayImages(Me._ImageLargeResult, coalescedImageLarge, SKPoint.Empty)
                Me._ImageLargeResult = OverlayImages(Me._ImageLargeResult, coalescedImage2Large, New SKPoint(500, 0))
            End If
        End Sub

#End Region

#Region "small images"

        ''' <summary>
        ''' Returns small image
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetSmallImage() As SKImage
            If _ImageSmallDirty OrElse _ImageSmallResult Is Nothing Then
                _ImageSmallDirty = False
                CreateSmallImage()
            End If

            Return _ImageSmallResult
        End Function

        ''' <summary>
        ''' Load image to memory stream, and assign to SKImage object
        ''' </summary>
        ''' <param name="fileInfo"></param>
        ''' <returns></returns>
        Private Function GetImageFromFile(ByVal fileInfo As FileInfo) As SKImage
            ' A missing file or a Nothing argument yields Nothing, so the getters can fall through
            ' to the fallback folder. Errors while opening an existing file propagate.
            If fileInfo Is Nothing OrElse fileInfo.Exists = False Then
                Return Nothing
            End If
            Dim image As SKImage
            Using fs As FileStream = fileInfo.OpenRead
                image = SKImage.FromEncodedData(fs)
            End Using

            Return image
        End Function

        ''' <summary>
        ''' Will create the small image by drawing on other stuff like orientation images 
        ''' and create combined images if SplittedImage
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateSmallImage()
            Dim orientationImageEnum As ResourceImages
            orientationImageEnum = If(Me.Type = MediaType.SchematicView Or Me.Type = MediaType.Assembly, ResourceImages.empty_weiss, ResourceImages.empty_blue)
            Dim resourceImageSmall As SKImage = Me.GetResourceImage(orientationImageEnum)
            Dim templateImageSmall As SKImage = ResizeImage(resourceImageSmall, smallWidth, smallHeight, True, SKFilterQuality.High)
            resourceImageSmall.Dispose()

            Dim overlayPosition As Integer

            ' Product photos are inset by 8 on the template; all other types are inset by 0.
            overlayPosition = If(Me.Type = MediaType.ProductPhoto, 8, 0)

            If Not Me.SplittedImage() Then
                ' The small image is preferred here and the large one is passed second, the
                ' reverse of the large build.
                Me._ImageSmallResult = CoalesceImage(Me.ImageSmall, Me.ImageLarge).DrawOnCanvas(templateImageSmall,
                                                                                                overlayPosition)

            Else

                ' In the split case the large part is preferred, unlike the single-image case
                ' above.
                Dim coalescedImageSmall As SKImage = CoalesceImage(Me.ImageLarge, Me.ImageSmall)
                Dim coalescedImage2Small As SKImage = CoalesceImage(Me.Image2Large, Me.Image2Small)

                Me._ImageSmallResult = templateImageSmall

                Me._ImageSmallResult = OverlayImages(Me._ImageSmallResult, coalescedImageSmall, SKPoint.Empty)
                ' 160 is half of smallWidth; keep the two in step.
                Me._ImageSmallResult = OverlayImages(Me._ImageSmallResult, coalescedImage2Small, New SKPoint(160, 0))
            End If
        End Sub

        ''' <summary>
        ''' Creates a custom image for the user with given size and overlay margin.
        ''' </summary>
        ''' <param name="size"></param>
        ''' <param name="margin">If int.MinValue, it will be set internally</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetCustomImage(size As SKSize, Optional margin As Integer = Integer.MinValue) As SKImage
            Dim orientationImageEnum As ResourceImages
            orientationImageEnum = If(Me.Type = MediaType.SchematicView Or Me.Type = MediaType.Assembly, ResourceImages.empty_weiss, ResourceImages.empty_blue)
            Dim resourceImage As SKImage = Me.GetResourceImage(orientationImageEnum)
            Dim templateImageSmall As SKImage = ResizeImage(resourceImage, CInt(size.Width), CInt(size.Height), True, SKFilterQuality.High)
            resourceImage.Dispose()

            Dim overlayPosition As Integer

            ' Integer.MinValue marks "not given". Any other value, including negatives and zero,
            ' is used as the inset unchanged.
            If margin > Integer.MinValue Then
                ' Custom value
                overlayPosition = margin
            Else
                ' Without a given margin, product photos and split images are inset by 8 and all
                ' others by 0.
                If Me.Type = MediaType.ProductPhoto OrElse Me.SplittedImage() Then
                    overlayPosition = 8
                Else
                    overlayPosition = 0
                End If
            End If

            Dim img = CoalesceImage(Me.ImageSmall, Me.ImageLarge)

            If Not Me.SplittedImage() Then
                img = img.DrawOnCanvas(templateImageSmall, overlayPosition)
                Return img
            Else
                Dim combImg As SKImage
                ' The split case combines only the two small parts.
                combImg = CombineImages(Me.ImageSmall, Me.Image2Small)

                Return combImg.DrawOnCanvas(templateImageSmall, overlayPosition)

            End If
        End Function

        ''' <summary>
        ''' Used to scale another image to the desired frame and 
        ''' gets the image from the file system.
        ''' </summary>
        ''' <param name="picture">image to fit.
        '''  (width x height) x (loaded body width) x (loaded body height)</param>
        ''' <param name="destPicture">target image scaling.
        ''' (width x height) small image or (loaded body width x loaded body height)</param>
        ''' <param name="frame">Can be 1 or 2 for splitted images</param>
        ''' <param name="borderLeftRight"></param>
        ''' <param name="borderTopBottom"></param>
        ''' <returns>rectangle as large as new scaled photo width and height</returns>
        ''' <remarks></remarks>
        <Obsolete("Do not use! Just for code harvesting.", True)>
        Private Function ScalePhoto(ByVal picture As SKImage, ByVal destPicture As SKImage, ByVal frame As Integer, ByVal borderLeftRight As Integer, ByVal borderTopBottom As Integer) As SKRect
            ' Fits the picture inside the frame minus its borders and keeps the aspect ratio.
            Dim zoom As Double
            Dim wPicture As Integer = picture.Width
            Dim hPicture As Integer = picture.Height
            Dim wLoadedBody As Integer = destPicture.Width
            Dim hLoadedBody As Integer = destPicture.Height

            ' Example: an 800 x 400 picture in a 500 x 740 frame with borders of 10. The ratio 2
            ' exceeds 500/740 (about 0.68), so zoom = (500 - 20) / 800 = 0.6, and the scaled
            ' picture is 480 x 240.
            If (wPicture / hPicture) > (wLoadedBody / hLoadedBody) Then
                zoom = (wLoadedBody - (2 * borderLeftRight)) / wPicture
            Else
                zoom = (hLoadedBody - (2 * borderTopBottom)) / hPicture
            End If
            ' Continuing the example, x1 = 10 for frame 1 and 510 for frame 2, since each frame is
            ' shifted by one frame width.
            Dim x1 As Integer = ((frame - 1) * wLoadedBody) + borderLeftRight _
                + CInt((wLoadedBody - (2 * borderLeftRight) - (zoom * wPicture)) / 2)
            ' Continuing the example, y1 = 10 + (740 - 20 - 240) / 2 = 250.
            Dim y1 As Integer = borderTopBottom + CInt((hLoadedBody - (2 * borderTopBottom) - (zoom * hPicture)) / 2)
            Return New SKRect(x1, y1, CInt(zoom * wPicture), CInt(zoom * hPicture))
        End Function

#End Region

    End Class

End Namespace
