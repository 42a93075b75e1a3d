' Defines a fixed set of control panel adapter options as shared instances, each built with a
' name, description keys, order code text and signature key. Values gives the selectable adapters
' for a given control panel, and DefaultValue always returns the no-adapter instance. Image builds
' a product photo thumbnail once, through the media service and an order code derived from the
' signature key, then caches it. DescriptionChanged events from both instances are forwarded
' through one shared event, so listeners need not subscribe to each instance.
Imports System.Drawing
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Data
Imports CYSADEX.Data.Product
Imports NLog

''' <summary>
''' Class for all definable control panel adapter options
''' It's a version of BaseData where information about
''' description and version of signature key is given
''' </summary>
''' <remarks></remarks>
<Serializable()> _
<DataContract> _
Public Class ControlPanelAdapterData
    Inherits NamedBaseData

#Region "Instances"

    ''' <summary>
    ''' WithEvents lets the Handles clause of OnDescriptionChanged subscribe to this instance; its
    ''' signature key is what Ordercode later writes into the order code.
    ''' </summary>
    Private Shared WithEvents _BE_ADP_21 As ControlPanelAdapterData = New ControlPanelAdapterData("DeviceBeAdp21", "DeviceBeAdp21", Nothing, "BE-ADP-21", "BE-ADP-21")
    ''' <summary>
    ''' The no-adapter option has no order code text and a Nothing signature key, so its Ordercode
    ''' is Nothing.
    ''' </summary>
    Private Shared WithEvents _NO_CONTROLLERADAPTER As ControlPanelAdapterData = New ControlPanelAdapterData("ControllerAdapterNone", "ControllerAdapterNone", Nothing, Nothing, Nothing)

    Public Shared ReadOnly Property BE_ADP_21 As ControlPanelAdapterData
        Get
            Return _BE_ADP_21
        End Get
    End Property

    Public Shared ReadOnly Property NO_CONTROLLERADAPTER As ControlPanelAdapterData
        Get
            Return _NO_CONTROLLERADAPTER
        End Get
    End Property
#End Region

#Region "Fields"

    ''' <summary>
    ''' Of the two fields, only the order code text carries DataMember; the cached bitmap does not.
    ''' </summary>
    <DataMember> _
    Private _OrdercodeAsString As String

    ''' <summary>
    ''' Stays Nothing until Image is first read, then holds the 48x48 thumbnail or the fallback
    ''' resource.
    ''' </summary>
    Private _Image As Bitmap

#End Region

#Region "Values"

    ''' <summary>
    ''' Only a panel whose Name equals "ControllerBeSeg02" gets the adapter choice; every other
    ''' panel gets the no-adapter option alone. Each read returns a new array.
    ''' </summary>
    Public Shared ReadOnly Property Values(ByVal controlPanelAdapter As ControlPanelAdapterData, ByVal controlPanel As ControlPanelData) As ControlPanelAdapterData()
        Get
            If controlPanel.Name.Equals("ControllerBeSeg02") Then
                Return New ControlPanelAdapterData() {BE_ADP_21, NO_CONTROLLERADAPTER}
            Else
                Return New ControlPanelAdapterData() {NO_CONTROLLERADAPTER}
            End If
        End Get
    End Property


    ''' <summary>
    ''' The system argument is not consulted.
    ''' </summary>
    Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData) As ControlPanelAdapterData
        Get
            Return NO_CONTROLLERADAPTER
        End Get
    End Property

#End Region

#Region "Properties"

    Public ReadOnly Property OrdercodeAsString As String
        Get
            Return _OrdercodeAsString
        End Get
    End Property

    Public ReadOnly Property Image() As Bitmap
        Get
            If _Image Is Nothing Then
                Dim t_MediaService As IMediaService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IMediaService)()

                ' Looks up product photos for the order code built from this instance's signature
                ' key.
                Dim t_MediaCollection As MediaCollection = t_MediaService.GetMediaCollectionByOrderCode(Me.Ordercode, MediaType.ProductPhoto)

                ' The first valid media item wins; Exit For stops the search once a thumbnail is
                ' made.
                For Each t_MediaItem As CYSADEX.Core.Model.Media.MediaItem In t_MediaCollection
                    If t_MediaItem.IsValid Then
                        Dim t_Bitmap As Bitmap = New Bitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToBitmap(t_MediaItem.ImageSmall))
                        ' The aspect ratio keeps the long side at 48. Example: 200x100 gives a
                        ' ratio of 2, width 48 and height 24, drawn at (0,12). 100x200 gives a
                        ' ratio of 0.5, width 24 and height 48, drawn at (12,0).
                        Dim t_Ratio As Double = t_Bitmap.Width / t_Bitmap.Height

                        Dim width As Integer = If(t_Ratio < 1, 48 * t_Ratio, 48)
                        Dim height As Integer = If(t_Ratio > 1, 48 / t_Ratio, 48)

                        Dim t_Bitmap_New As Bitmap = New Bitmap(48, 48)
                        Dim t_Bitmap_New_Graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(t_Bitmap_New)

                        t_Bitmap_New_Graphics.DrawImage(t_Bitmap, (48 - width) \ 2, (48 - height) \ 2, width, height)
                        ' Only the new canvas is kept, so the graphics object and the decoded
                        ' source bitmap are released here.
                        t_Bitmap_New_Graphics.Dispose()
                        t_Bitmap.Dispose()

                        _Image = t_Bitmap_New
                        Exit For
                    End If
                Next

                ' With no valid photo the fallback resource is cached, so later reads skip the
                ' media lookup as well.
                If _Image Is Nothing Then
                    _Image = My.Resources.None
                End If
            End If

            Return _Image
        End Get
    End Property

    Private ReadOnly Property Ordercode() As IOrderCode
        Get
            If Me.SignatureKey Is Nothing Then
                Return Nothing
            End If

            ' A fresh order code object is fetched on every read, and option "01" of part "01" is
            ' set to this instance's signature key.
            Dim t_Ordercode As IOrderCode = OCService.GetInstance().GetOrdercode("BE-Lab", True)
            t_Ordercode.GetPart("01").GetOption("01").SetCurrent(Me.SignatureKey)

            Return t_Ordercode
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The 'normal' constructor
    ''' </summary>
    ''' <param name="name">The name of the instance (should be equal to the name of the property which is used
    ''' to create the instance</param>
    ''' <param name="descriptionKey">The key of the textItem which has to be translated and used as description</param>
    ''' <remarks></remarks>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal ordercodeAsString As String, ByVal signatureKey As String)
        ' Name and keys go to the base class; only the order code text is stored here.
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
        _OrdercodeAsString = ordercodeAsString
    End Sub

#End Region

#Region "Events"

    Public Shared Event AnyDescriptionChanged(ByVal sender As NamedBaseData)

#End Region

#Region "EventHandlers"

    ''' <summary>
    ''' Raises AnyDescriptionChanged-Event
    ''' </summary>
    ''' <param name="sender">Delegate description changed sender info</param>
    ''' <remarks></remarks> 
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _BE_ADP_21.DescriptionChanged, _NO_CONTROLLERADAPTER.DescriptionChanged
        ' Re-raises the event of either shared instance as one class-level event, passing the
        ' changed instance as sender.
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

#End Region

End Class
