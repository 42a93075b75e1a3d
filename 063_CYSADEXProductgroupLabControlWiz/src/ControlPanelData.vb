' Defines a fixed set of lab controller panel options, each a shared instance that pairs a display
' name and description key with an order code text and a signature key. Values and DefaultValue
' pick which of these instances a wizard may offer for a given system and context. Image builds a
' 48 by 48 thumbnail on first use from the media service, looking media up by an order code built
' from the signature key. Description changes on any instance are relayed through one shared
' event.
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services

<Serializable(), DataContract()>
Public Class ControlPanelData

    Inherits NamedBaseData
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on OnDescriptionChanged can attach to each
    ''' instance's DescriptionChanged event; name and description key are the same text for every
    ''' entry.
    ''' </summary>
    Shared WithEvents _BE_SEG_01 As ControlPanelData = New ControlPanelData("ControllerBeSeg01", "ControllerBeSeg01", Nothing, "BE-SEG-01", "BeSeg01")
    Shared WithEvents _BE_SEG_02 As ControlPanelData = New ControlPanelData("ControllerBeSeg02", "ControllerBeSeg02", Nothing, "BE-SEG-02", "BE-SEG-02")
    Shared WithEvents _BE_SEG_03 As ControlPanelData = New ControlPanelData("ControllerBeSeg03", "ControllerBeSeg03", Nothing, "BE-SEG-03", "BE-SEG-03")
    Shared WithEvents _BE_SEG_21 As ControlPanelData = New ControlPanelData("ControllerBeSeg21", "ControllerBeSeg21", Nothing, "BE-SEG-21", "BeSeg21")
    Shared WithEvents _BE_LCD_01 As ControlPanelData = New ControlPanelData("ControllerBeLcd01", "ControllerBeLcd01", Nothing, "BE-LCD-01", "BeLcd01")
    ''' <summary>
    ''' Has no order code text and no signature key, so its Ordercode property returns Nothing.
    ''' </summary>
    Shared WithEvents _NO_CONTROLLER As ControlPanelData = New ControlPanelData("ControllerNone", "ControllerNone", Nothing, Nothing, Nothing)

    Public Shared ReadOnly Property BE_SEG_01() As ControlPanelData
        Get
            Return _BE_SEG_01
        End Get
    End Property
    Public Shared ReadOnly Property BE_SEG_02() As ControlPanelData
        Get
            Return _BE_SEG_02
        End Get
    End Property
    Public Shared ReadOnly Property BE_SEG_03() As ControlPanelData
        Get
            Return _BE_SEG_03
        End Get
    End Property
    Public Shared ReadOnly Property BE_SEG_21() As ControlPanelData
        Get
            Return _BE_SEG_21
        End Get
    End Property
    Public Shared ReadOnly Property NO_CONTROLLER() As ControlPanelData
        Get
            Return _NO_CONTROLLER
        End Get
    End Property
    Public Shared ReadOnly Property BE_LCD_01() As ControlPanelData
        Get
            Return _BE_LCD_01
        End Get
    End Property

    ''' <summary>
    ''' Room control input and output contexts offer the LCD panel and no controller for any system.
    ''' Fume cupboards offer BE_SEG_02, the LCD and none, while other contexts also add BE_SEG_03.
    ''' Both of these are offered only for EASYLAB; any other system gets an empty array, never
    ''' Nothing.
    ''' </summary>
    Public Shared ReadOnly Property Values(ByVal system As SystemData, ByVal context As NamedBaseData.Context) As ControlPanelData()
        Get
            If context.Equals(NamedBaseData.Context.RoomControlOutput) OrElse context.Equals(NamedBaseData.Context.RoomControlInput) Then
                Return New ControlPanelData() {BE_LCD_01, NO_CONTROLLER}
            Else
                If context.Equals(NamedBaseData.Context.FumeCupboard) Then
                    If system.Equals(SystemData.EASYLAB) Then
                        Return New ControlPanelData() {BE_SEG_02, BE_LCD_01, NO_CONTROLLER}
                    End If
                Else
                    If system.Equals(SystemData.EASYLAB) Then
                        Return New ControlPanelData() {BE_SEG_02, BE_SEG_03, BE_LCD_01, NO_CONTROLLER}
                    End If
                End If
                Return New ControlPanelData() {}
            End If
        End Get
    End Property

    ''' <summary>
    ''' Room control contexts default to NO_CONTROLLER. In every other context only EASYLAB has a
    ''' default, BE_SEG_02, and other systems get Nothing.
    ''' </summary>
    Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData, ByVal context As NamedBaseData.Context) As ControlPanelData
        Get
            If context.Equals(NamedBaseData.Context.RoomControlOutput) OrElse context.Equals(NamedBaseData.Context.RoomControlInput) Then
                Return NO_CONTROLLER
            Else
                If system.Equals(SystemData.EASYLAB) Then
                    Return ControlPanelData.BE_SEG_02
                End If
                Return Nothing
            End If
        End Get
    End Property

#Region " Members "
    ''' <summary>
    ''' Only the order code text is a data member; the cached image is rebuilt after
    ''' deserialization.
    ''' </summary>
    <DataMember()>
    Private _OrdercodeAsString As String
    Private _Image As Bitmap
#End Region

#Region " Properties "
    Public ReadOnly Property OrdercodeAsString() As String
        Get
            Return _OrdercodeAsString
        End Get
    End Property
    ''' <summary>
    ''' Lazily builds and caches the thumbnail from the first valid media item. The longer side is
    ''' scaled to 48 and the image is centred on a 48 by 48 canvas. For example, a 96 by 48 source
    ''' gives a factor of 2, a target of 48 by 24, and is drawn at (0, 12). If no item is valid, the
    ''' None resource is cached instead.
    ''' </summary>
    Public ReadOnly Property Image() As Bitmap
        Get
            If _Image Is Nothing Then
                Dim medias As IMediaService = ServiceLocator.Current.GetInstance(Of IMediaService)()
                Dim col As MediaCollection = medias.GetMediaCollectionByOrderCode(Ordercode, MediaType.Image)
                For Each mItem As MediaItem In col
                    If mItem.IsValid Then
                        Dim toClone As Bitmap = New Bitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToBitmap(mItem.ImageSmall))
                        Dim widthHeightFactor As Double = CDbl(toClone.Width) / CDbl(toClone.Height)
                        Dim targetWidth As Integer = CInt(If((widthHeightFactor < 1), 48 * widthHeightFactor, 48))
                        Dim targetHeight As Integer = CInt(If((widthHeightFactor > 1), 48 / widthHeightFactor, 48))
                        Dim cloned As Bitmap = New Bitmap(48, 48)
                        Dim g As Graphics = Graphics.FromImage(cloned)
                        g.DrawImage(toClone, CInt((48 - targetWidth) / 2), CInt((48 - targetHeight) / 2), targetWidth, targetHeight)
                        ' Both the Graphics object and the source bitmap are disposed here; only
                        ' the new canvas is kept.
                        g.Dispose()
                        toClone.Dispose()
                        _Image = cloned
                        Exit For
                    End If
                Next
                If _Image Is Nothing Then
                    _Image = My.Resources.Resources.None
                End If
            End If
            Return _Image
        End Get
    End Property

    ''' <summary>
    ''' Builds a BE-Lab order code with option 01 of part 01 set to this panel's signature key,
    ''' which is how the media service finds this panel's pictures.
    ''' </summary>
    Private ReadOnly Property Ordercode() As IOrderCode
        Get
            If Me.SignatureKey Is Nothing Then
                Return Nothing
            Else
                Dim beLabOrdercode As IOrderCode = OCService.GetInstance().GetOrdercode("BE-Lab", True)
                beLabOrdercode.GetPart("01").GetOption("01").SetCurrent(SignatureKey)
                Return beLabOrdercode
            End If
        End Get
    End Property

#End Region

#Region " Constructor "
    ''' <summary>
    ''' Private, so the six shared instances above are the only ones that exist.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal ordercodeAsString As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
        _OrdercodeAsString = ordercodeAsString
    End Sub
#End Region

#Region " Event Guard "
    ''' <summary>
    ''' Lets listeners subscribe once instead of to each of the six instances.
    ''' </summary>
    Public Shared Event AnyDescriptionChanged(ByVal sender As NamedBaseData)

    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _BE_SEG_01.DescriptionChanged, _BE_SEG_02.DescriptionChanged, _BE_SEG_03.DescriptionChanged,
        _BE_SEG_21.DescriptionChanged, _BE_LCD_01.DescriptionChanged, _NO_CONTROLLER.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub
#End Region

End Class
