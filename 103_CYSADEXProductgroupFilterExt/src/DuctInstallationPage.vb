Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' Allgemeine Page für alle ProduktGruppe Filter
''' </summary>
Partial Public MustInherit Class DuctInstallationPage : Inherits ProductPage
    ''' <summary>
    ''' Gets or sets the device installation data.
    ''' </summary>
    ''' <value>The device installation data.</value>
    Public Property DuctInstallationData() As DuctInstallationData
        Get
            ' DirectCast throws InvalidCastException if ProductData holds another type.
            ' Nothing is returned as Nothing.
            Return DirectCast(ProductData, DuctInstallationData)
        End Get
        Set(value As DuctInstallationData)
            ProductData = value
        End Set
    End Property

    Protected inputControl As DuctInstallationInputControl

    Protected resultControl As DuctInstallationResultControl

    ''' <summary>
    ''' Initializes a new instance of the <see cref="DuctInstallationPage" /> class.
    ''' </summary>
    Public Sub New(specificInputControl As DuctInstallationInputControl, specificResultControl As DuctInstallationResultControl)

        ' The controls are stored before InitializeComponent. All overrides below dereference
        ' them, so derived pages must pass non-Nothing series-specific controls.
        inputControl = specificInputControl
        resultControl = specificResultControl

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        inputControl.Initialize()
        resultControl.Initialize()
        ' SetRange runs only after both controls are initialized.
        ' OnDuctInstallationResultDataChanged repeats it after every result change.
        inputControl.SetRange()

    End Sub

    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()

        ' Both controls get the page's own data instance, so a value written by one is visible
        ' to the other.
        inputControl.DuctInstallationData = DuctInstallationData
        resultControl.DuctInstallationData = DuctInstallationData

    End Sub

    Protected Overrides Function CreateInputControl() As System.Windows.Forms.Control
        ' we need to translate the text here, the standard translate pattern used by classes derived from XtraUserControl does not work
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim groupControl = New GroupControl()

        groupControl.Location = New System.Drawing.Point(3, 3)
        groupControl.Text = translatingService.Translate("Input")
        groupControl.Controls.Add(inputControl)

        inputControl.Dock = System.Windows.Forms.DockStyle.Fill

        Return groupControl
    End Function

    Protected Overrides Function CreateResultLeftControl() As System.Windows.Forms.Control
        ' we need to translate the text here, the standard translate pattern used by classes derived from XtraUserControl does not work
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim groupControl = New GroupControl()

        groupControl.Location = New Point(3, 3)
        groupControl.Text = translatingService.Translate("Results")
        groupControl.Controls.Add(resultControl)

        resultControl.Dock = System.Windows.Forms.DockStyle.Fill

        Return groupControl
    End Function

    Protected Overrides Sub InitializeResultLeftControl()
        Dim Control = CreateResultLeftControl()
        If Control IsNot Nothing Then
            ' The result group takes column 0, row 1 and spans two columns.
            ' InitializeResultRightControl adds nothing, so this control fills the whole row.
            TableLayoutPanel.Controls.Add(Control, 0, 1)
            TableLayoutPanel.SetColumnSpan(Control, 2)
            Control.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' This has no body, so nothing is placed in the right result cell.
    ''' </summary>
    Protected Overrides Sub InitializeResultRightControl()
    End Sub

    Protected Overrides Sub AddEventHandler()

        MyBase.AddEventHandler()

        ' These handlers are removed in RemoveEventHandler with the same delegates, so any
        ' change here must be made there too.
        AddHandler inputControl.DuctInstallationInputDataChanged, AddressOf OnDuctInstallationInputDataChanged
        AddHandler resultControl.DuctInstallationResultDataChanged, AddressOf OnDuctInstallationResultDataChanged

    End Sub

    Protected Overrides Sub RemoveEventHandler()

        ' Removal runs in reverse order of AddEventHandler: own handlers first, base handlers
        ' last.
        RemoveHandler inputControl.DuctInstallationInputDataChanged, AddressOf OnDuctInstallationInputDataChanged
        RemoveHandler resultControl.DuctInstallationResultDataChanged, AddressOf OnDuctInstallationResultDataChanged

        MyBase.RemoveEventHandler()

    End Sub

    Public Overrides Sub OnOrderCodeChanged(message As OrderCodeChangedMessage)
        ' The data is refreshed before the media and the controls so they read current values.
        ' Results update before inputs, prices come last, then the change is passed on over
        ' the module channel.
        UpdateProductData()
        UpdateMediaViewer()

        ' Each control is checked separately, since either may not be bound to data yet.
        If resultControl.DuctInstallationData IsNot Nothing Then
            resultControl.UpdateData(True)
        End If

        If inputControl.DuctInstallationData IsNot Nothing Then
            inputControl.UpdateData(True)
        End If

        If resultControl.DuctInstallationData IsNot Nothing Then
            resultControl.RetrievePrices()
        End If

        SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)

    End Sub
    Protected Sub UpdateProductData()
        Dim filterRefresher = New FilterRefresher()

        ' A refresh error is shown and swallowed, so OnOrderCodeChanged still updates the
        ' media and controls.
        Try
            filterRefresher.RefreshData(DuctInstallationData)

        Catch ex As Exception
            ShowErrorMessageBox("Error", ex)
        End Try

    End Sub

    '********* Filter eigene Eventhandler
    ''' <summary>
    ''' Called when [device installation input data changed].
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Private Sub OnDuctInstallationInputDataChanged(sender As System.Object, e As System.EventArgs)
        ' The flag is set before UpdateData so the result control can tell the change came
        ' from the input.
        resultControl.OrdercodeChangedByInput = True

        'Update der Daten zwingend notwendig!
        resultControl.UpdateData(True)
    End Sub

    ''' <summary>
    ''' Called when [device installation result data changed].
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Protected Overridable Sub OnDuctInstallationResultDataChanged(sender As System.Object, e As System.EventArgs)
        inputControl.SetRange()

    End Sub

    ''' <summary>
    ''' Called when [system of units changed].
    ''' </summary>
    ''' <param name="message">The message.</param>
    Protected Overrides Sub OnSystemOfUnitsChanged(message As SystemOfUnitsChangedMessage)

        inputControl.UpdateSystemOfUnits()
        resultControl.UpdateSystemOfUnits()

    End Sub

    ''' <summary>
    ''' Called when [price settings changed].
    ''' </summary>
    ''' <param name="message">The message.</param>
    Protected Overrides Sub OnPriceSettingsChanged(message As PriceSettingsChangedMessage)

        inputControl.UpdatePriceSettings()
        resultControl.UpdatePriceSettings()

    End Sub

    ''' <summary>
    ''' Called when [market area changed].
    ''' </summary>
    ''' <param name="message">The message.</param>
    Protected Overrides Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)

        inputControl.UpdateMarketArea()
        resultControl.UpdateMarketArea()

    End Sub

    ''' <summary>
    ''' Enables or disables the medium according to the <see cref="DuctInstallationData.IsPhotoKeyValid" /> method.
    ''' </summary>
    ''' <param name="mediaItem">The media item which shall be enabled or disabled.</param>
    ''' <param name="orderCode">The ordercode valid for this media item.</param>
    Protected Overrides Sub EnableDisableMedium(mediaItem As Core.Model.Media.MediaItem, orderCode As Core.Model.IOC.IOrderCode)

        ' Validity comes only from IsPhotoKeyValid for the item's photo key and type.
        mediaItem.IsValid = DuctInstallationData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)

    End Sub

    ''' <summary>
    ''' Updates the dynamic images of the media item.
    ''' </summary>
    Protected Overrides Sub UpdateMediaViewerDynamicImages(mediaItem As MediaItem)

        ' A new painter is built on every call from the current casing geometry, so both
        ' images reflect the data at the time of the call.
        Dim filterCasingSchemaPainter = New FilterCasingSchemaPainter(DuctInstallationData.CasingDepth, DuctInstallationData.CasingBorder, DuctInstallationData.EdgeLength, DuctInstallationData.Brace, DuctInstallationData.CellFrameHorizontal, DuctInstallationData.CellFrameVertical, DuctInstallationData.HasTopLeftOrigin)

        Dim converter = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)()
        Using smallImage = filterCasingSchemaPainter.DrawSmallImage()
            mediaItem.ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(converter.ConvertToSKBitmap(smallImage))
        End Using

        Using largeImage = filterCasingSchemaPainter.DrawLargeImage()
            mediaItem.ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(converter.ConvertToSKBitmap(largeImage))
        End Using

    End Sub

End Class
