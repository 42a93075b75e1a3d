' Builds and drives the product-selection UI for one air diffuser position. It holds an
' AirDiffuserExtData object, picks a series-specific layout control and shows a bar of order-code
' buttons above it. The data object must be assigned through ProductDataObject before Init,
' because building the layout reads its series; SetData then fills the buttons, layout and photo
' from that data. Clicking a button that is free to select opens an options dialog whose gallery
' images come from GetSignatureImage. An accepted dialog refreshes the buttons, marks the data
' dirty, announces the changed order code and redraws the photo; the layout can also ask for a
' button and photo refresh through its event.
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Math
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Productgroup.Compatibility
Imports DevExpress.XtraEditors
Imports CommonServiceLocator
Imports Tools.Interchange
Imports CYSADEX.Core.Forms.GalleryButton
Imports NLog

<ToolboxItem(False)>
Public Class AirDiffuserExtModule
    Inherits ProductModuleBase
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AirDiffuserExtModule).FullName)
    Private Shared ReadOnly LogTypeName As String = "AirDiffuserExtModule"

#Region "Variablen und Properties"

    ''' <summary>
    ''' Raised after each accepted options dialog, after the OrderCodeChangedMessage has been
    ''' published through the notification service.
    ''' </summary>
    Public Event OrdercodeChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Created once in DisplayOrderCodeButtons; its ButtonClick event is handled by
    ''' OCButtons_ButtonClick.
    ''' </summary>
    Private WithEvents OCButtons As ButtonDescriptions
    ''' <summary>
    ''' Chosen by series in CreateLayout; declared WithEvents so its RefreshOrderCodeButtons and
    ''' MustSave events reach this module.
    ''' </summary>
    Private WithEvents _ModuleLayout As IAirDiffuserExtLayout
    Private _dataObjectPosition As AirDiffuserExtData

#End Region

#Region "Dispose"

    Private myRessourcesDisposed As Boolean = False

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)

        Try
            ' The flag lets only the first call clear the references, while Finally still passes
            ' every call on to the base Dispose.
            If Not myRessourcesDisposed Then
                OCButtons = Nothing
                _ModuleLayout = Nothing
            End If
            myRessourcesDisposed = True
        Catch exc As Exception
            Log.Error(exc)
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

#End Region

#Region "Overrides für Basisklasse"

    Public Overrides Property ProductDataObject As CYSADEX.Core.ProductData.IProductDataBase
        Get
            Return _dataObjectPosition
        End Get
        Set(value As CYSADEX.Core.ProductData.IProductDataBase)
            ' Any value that is not an AirDiffuserExtData, Nothing included, is rejected with
            ' ArgumentNullException.
            Dim data As AirDiffuserExtData = TryCast(value, AirDiffuserExtData)
            If data Is Nothing Then
                Throw New ArgumentNullException("value")
            End If
            _dataObjectPosition = data
        End Set
    End Property

    Public Overrides ReadOnly Property Thumb As System.Drawing.Bitmap
        Get
            Return My.Resources.ADExt
        End Get
    End Property

#End Region

    Public Overrides Sub Init(parent As System.Windows.Forms.Control)
        MyBase.Parent = parent
        Dock = System.Windows.Forms.DockStyle.Fill
        ForeColor = Color.FromKnownColor(KnownColor.ControlText)

        MyBase.InitializeComponent(Me)
        CreateGUI(Me)
    End Sub

    Private Sub CreateGUI(parent As Panel)
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Existing child controls are removed before the base components and the new layout are
        ' added, and the wait cursor covers the whole build.
        parent.Controls.Clear()
        Me.Cursor = Cursors.WaitCursor

        MyBase.InitializeComponent(parent)

        ' Die Daten kommen per SetData nachträglich
        _ModuleLayout = CreateLayout()

        tabProduct.Text = translator.Translate("Product selection")

        ' The layout can only be added after the base InitializeComponent has created _productPage
        ' and tabProduct.
        _productPage.Controls.Add(_ModuleLayout)
        Me.Cursor = Cursors.Default
    End Sub

    Private Function CreateLayout() As IAirDiffuserExtLayout
        Dim layout As IAirDiffuserExtLayout
        ' Needs _dataObjectPosition to be set already; series "PCD" gets its own layout and every
        ' other series gets the general one.
        Select Case _dataObjectPosition.OrderCode.Serie
            Case "PCD"
                layout = New AirDiffuserExtLayoutPCD()
            Case Else
                layout = New AirDiffuserExtLayout()
        End Select
        ' Module is assigned before Init, so it is already set while the layout initialises.
        layout.Module = Me
        layout.Init()
        Return layout
    End Function

    Protected Sub SetPhoto(Optional parentControl As Control = Nothing)
        _ModuleLayout.MediaViewer.Text() = _dataObjectPosition.NewOrdercode.SerieAlias
        _ModuleLayout.MediaViewer.Media = _dataObjectPosition.GetMedia()
    End Sub

    Public Overrides Sub SetData()
        ' The panel's Tag carries the current order code; only the first call creates the buttons,
        ' and later calls keep the existing bar.
        pnlOrdercode.Tag = _dataObjectPosition.NewOrdercode
        DisplayOrderCodeButtons(pnlOrdercode)
        SetPositionData()
        SetPhoto()
    End Sub

    Protected Overrides Sub SetPositionData()
        ' The data is recalculated before InitGui reads it into the layout.
        _dataObjectPosition.UpdateData()
        _ModuleLayout.InitGui(_dataObjectPosition)
    End Sub

#Region "Ordercode"


    Private Sub SendOrderCodeChangedEvent(ordercode As IOrderCode, oldOrderCode As IOrderCode)
        Dim NotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        NotificationService.Publish(Of OrderCodeChangedMessage)(New OrderCodeChangedMessage(New OrderCodeWrapper(ordercode)))
        RaiseEvent OrdercodeChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub UpdatePhotos()
        SetPhoto()
    End Sub

#End Region

#Region "OrderCodeButtons (für Ausblasstellung)"

    Private Function BuildOptionsForm(clickedPart As IOrderCodePart) As frmOptionStandard
        Dim optionsDialoge As New frmOptionStandard() With {
            .ImageCallback = AddressOf GetSignatureImage,
            .Ordercode = _dataObjectPosition.NewOrdercode
        }
        ' OCService decides which parts appear in the dialog, based on the clicked part and the
        ' current order code; the cast requires the concrete OCService instance.
        Dim partsToShow = DirectCast(OCService.GetInstance(), OCService).GetFormOptionsLayoutParts(clickedPart, _dataObjectPosition.NewOrdercode)
        optionsDialoge.Init(partsToShow, clickedPart, False)

        Return optionsDialoge
    End Function


    ''' <summary>
    ''' Builds one gallery item per signature of the option. The arrow bitmap named
    ''' "Ausblasstellung_" plus the presentation value is drawn onto an 80×45 canvas, the source
    ''' bitmap is disposed, and the item is keyed by SignaturKey. For presentation 3 it loads
    ''' resource Ausblasstellung_3 and captions the item "Pos. 3".
    ''' </summary>
    Public Function GetSignatureImage(oco As IOrderCodeOption) As GalleryItems

        Const imgSize As Integer = 80
        Dim result As New GalleryItems
        For Each item In oco.GetSignatures
            Dim imgArrow = My.Resources.ResourceManager.GetObject(String.Format("Ausblasstellung_{0}", item.Presentation), System.Globalization.CultureInfo.InvariantCulture)
            Dim canvas As New Bitmap(imgSize, 45)
            Dim arrowImage = TryCast(imgArrow, Image)
            Dim img = arrowImage.DrawOnCanvas(canvas, 0)
            If arrowImage IsNot Nothing Then arrowImage.Dispose()
            result.Add(item.SignaturKey, String.Format("Pos. {0}", item.Presentation), img)

        Next
        Return result

    End Function


    ''' <summary>
    ''' Handles the layout's refresh request by redrawing the button text and the photo from
    ''' NewOrdercode.
    ''' </summary>
    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons
        RefreshOrderCodeButtonsText()
        SetPhoto()
    End Sub

    Private Sub MustSave() Handles _ModuleLayout.MustSave

    End Sub

    Public Overrides Sub RefreshOrderCodeButtonsText()
        OCButtons.SetButtonProperties(_dataObjectPosition.NewOrdercode, False)
    End Sub

    Overloads Overrides Sub DisplayOrderCodeButtons(parentPanel As XtraPanel)
        ' Creates the bar only once; later calls keep the existing buttons, whose text
        ' RefreshOrderCodeButtonsText updates instead.
        If OCButtons Is Nothing Then
            OCButtons = New ButtonDescriptions(_dataObjectPosition.NewOrdercode)
            OCButtons.CreateControls(parentPanel)
        End If
    End Sub

    ''' <summary>
    ''' Behandeln des Klickens auf eine der OrderCode Buttons.
    ''' </summary>
    Private Sub OCButtons_ButtonClick(sender As Object, e As OrderCodeBar.ButtonDescriptions.ButtonEventArgs) Handles OCButtons.ButtonClick
        ' Only parts open to free selection open the dialog; any other access state plays the
        ' system Hand sound and returns.
        If e.Button.Part.AccessState <> AccessState.AvailableToFreeSelect Then
            System.Media.SystemSounds.Hand.Play()
            Exit Sub
        End If

        Dim FormOptionen = BuildOptionsForm(e.Button.Part)

        ' On OK the steps run in this order: refresh the button text, mark the data dirty, publish
        ' the order-code and product-data changes, then redraw the photo. Cancel changes nothing.
        If FormOptionen.ShowDialog() = DialogResult.OK Then
            RefreshOrderCodeButtonsText()
            SetDirtyFlag()
            SendOrderCodeChangedEvent(_dataObjectPosition.NewOrdercode, Nothing)
            SendProductDataChangedEvent(_dataObjectPosition)
            SetPhoto()
        End If
        ' The dialog is disposed on both OK and Cancel.
        FormOptionen.Dispose()
    End Sub
#End Region

#Region "DirtyFlag"

    Private Sub SetDirtyFlag()
        _dataObjectPosition.IsDirty = True
    End Sub

#End Region

End Class
