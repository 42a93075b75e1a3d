' Builds the base product page that subclasses fill: on load it places an input control in cell
' (0,0) and result controls in cells (0,1) and (1,1) of TableLayoutPanel, then fills the media
' viewer from the repository by the order code's series. Most steps are overridable hooks with
' empty or placeholder defaults, so derived pages supply the real controls and reactions. The page
' subscribes to notification-service messages and to the viewer's EditValueChanged, and drops them
' while the media are re-evaluated. TextProductData is a minimal serializable product data that
' carries a plugin name and a fixed info text.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Tools.Interchange
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

<ToolboxItem(False)>
Public Class ProductPage

    ''' <summary>
    ''' The guard keeps the service lookup out of the designer and shutdown; UpdateLanguage sets the
    ''' same caption again on load and on every language change.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not EnvironmentHelper.InDevelopmentEnvironment AndAlso Not EnvironmentHelper.IsClosing Then

            With ServiceLocator.Current.GetInstance(Of ITranslatingService)
                Me.mediaViewerGroupControl.Text = .Translate("Application/Photo/Video")
            End With
        End If

    End Sub

#Region "IProductData"
    ''' <summary>
    ''' May be Nothing: the media viewer and the dirty flag are then skipped, but
    ''' SendOrderCodeChangedMessage reads it without a check.
    ''' </summary>
    Public Overridable Property ProductData As IProductData

#End Region

#Region "OnLoad"
    ''' <summary>
    ''' Handlers are removed before they are added, so a repeated load does not subscribe twice; the
    ''' dirty flag is cleared last, after setup has filled the controls; MyBase.OnLoad runs
    ''' afterwards, so Load handlers see a finished page.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Not EnvironmentHelper.InDevelopmentEnvironment AndAlso Not EnvironmentHelper.IsClosing Then
            InitializeDataBinding()
            InitializeControls()
            RemoveEventHandler()
            AddEventHandler()
            SetDirtyFlag(False)
        End If
        MyBase.OnLoad(e)
    End Sub

#End Region

#Region "Eventhandling Notification"

    ''' <summary>
    ''' EditValueChanged is attached here rather than with Handles, so that UpdateMediaViewer can
    ''' detach it while the media are rebuilt.
    ''' </summary>
    Protected Overridable Sub AddEventHandler()

        If Not EnvironmentHelper.InDevelopmentEnvironment Then

            With ServiceLocator.Current.GetInstance(Of INotificationService)()
                .AddSubscriber(New Action(Of LanguageChangedMessage)(AddressOf OnLanguageChanged))
                .AddSubscriber(New Action(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged))
                .AddSubscriber(New Action(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged))
                .AddSubscriber(New Action(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged))
                .AddSubscriber(New Action(Of ProductPageLayoutChangedMessage)(AddressOf OnProductPageLayoutChanged))
                .AddSubscriber(New Action(Of SingleSelectionMessage)(AddressOf OnSingleSelectionChanged))
            End With

            AddHandler mediaViewer.EditValueChanged, AddressOf MediaEditValueChanged

        End If

    End Sub

    ''' <summary>
    ''' Removes each message type, then every remaining subscription of this page; RemoveHandler on
    ''' a delegate that was never attached does nothing, so this works on first load too.
    ''' </summary>
    Protected Overridable Sub RemoveEventHandler()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then

            With ServiceLocator.Current.GetInstance(Of INotificationService)()
                .RemoveSubscriber(Of LanguageChangedMessage)(Me)
                .RemoveSubscriber(Of SystemOfUnitsChangedMessage)(Me)
                .RemoveSubscriber(Of PriceSettingsChangedMessage)(Me)
                .RemoveSubscriber(Of MarketAreaChangedMessage)(Me)
                .RemoveSubscriber(Of ProductPageLayoutChangedMessage)(Me)
                .RemoveSubscriber(Of SingleSelectionMessage)(Me)
                .RemoveSubscriber(Me)
            End With

            RemoveHandler mediaViewer.EditValueChanged, AddressOf MediaEditValueChanged

        End If
    End Sub
#End Region

#Region "Initialization"

    Protected Overridable Sub InitializeDataBinding()
    End Sub

    ''' <summary>
    ''' The layout is prepared before the cells are filled, and UpdateLanguage runs last so the
    ''' translated caption follows the media viewer setup.
    ''' </summary>
    Protected Overridable Sub InitializeControls()
        InitializeTableLayout()
        InitializeInputControl()
        InitializeResultLeftControl()
        InitializeResultRightControl()
        InitializeMediaViewer()
        Me.UpdateLanguage()
    End Sub

    Protected Overridable Sub InitializeTableLayout()
    End Sub

    Protected Overridable Sub InitializeInputControl()
        Dim inputControl As Control = CreateInputControl()
        ' A factory that returns Nothing leaves the cell empty.
        If inputControl IsNot Nothing Then TableLayoutPanel.Controls.Add(inputControl, 0, 0)
        If inputControl IsNot Nothing Then inputControl.Dock = DockStyle.Fill
    End Sub

    Protected Overridable Sub InitializeResultLeftControl()

        ' Row 1 takes the results; the split container stays hidden and leaves the grid, since
        ' Mono's table layout keeps a cell for a hidden control.
        TableLayoutPanel.Controls.Remove(SplitContainerCtrl)
        Dim resultLeftControl As Control = CreateResultLeftControl()

        If resultLeftControl IsNot Nothing Then TableLayoutPanel.Controls.Add(resultLeftControl, 0, 1)

        If resultLeftControl IsNot Nothing Then resultLeftControl.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' Holds the control currently in cell (1,1), so a later call can take it out again.
    ''' </summary>
    Private _resultRightControl As Control

    ''' <summary>
    ''' Runs on load and again on every order code change. First call: the field is Nothing, so
    ''' nothing is removed. Later call with a new instance from the factory: the old control leaves
    ''' the grid, its children are detached, and it is disposed. If the factory returns the same
    ''' instance, it is kept.
    ''' </summary>
    Protected Overridable Sub InitializeResultRightControl()

        Dim resultRightControl As Control = CreateResultRightControl()

        If _resultRightControl IsNot Nothing AndAlso _resultRightControl IsNot resultRightControl Then
            TableLayoutPanel.Controls.Remove(_resultRightControl)
            ' Its children may be controls that the page keeps and shows again, so only the old
            ' container itself is disposed.
            _resultRightControl.Controls.Clear()
            _resultRightControl.Dispose()
        End If
        _resultRightControl = resultRightControl

        If resultRightControl IsNot Nothing Then TableLayoutPanel.Controls.Add(resultRightControl, 1, 1)

        If resultRightControl IsNot Nothing Then resultRightControl.Dock = DockStyle.Fill

    End Sub

#End Region

#Region "MediaViewer"

    ''' <summary> Ininitialize mediaViewer (text and Media) </summary>
    Protected Overridable Sub InitializeMediaViewer()
        ' The viewer shows the series as text and the media found for that series; without product
        ' data it stays empty.
        If ProductData IsNot Nothing Then
            Dim orderCode As IOC.IOrderCode = ProductData.Code.GetOriginalOrderCode(Of IOC.IOrderCode)()
            mediaViewer.Text = orderCode.Serie
            mediaViewer.Media = GetMedia(orderCode)
        End If
    End Sub

    ''' <summary>
    ''' Hook for drawing dynamic images into a medium; reached from the viewer's
    ''' DynamicPaintingRequired event.
    ''' </summary>
    Protected Overridable Sub UpdateMediaViewerDynamicImages(ByVal mediaItem As MediaItem)

    End Sub

#End Region

    Protected Overridable Sub SetDirtyFlag(ByVal isDirty As Boolean)
        If ProductData IsNot Nothing Then
            ProductData.IsDirty = isDirty
        End If
    End Sub

#Region "Messagehandling"

    ''' <summary>
    ''' Shows the translated fixed prefix followed by the exception text in quotes, e.g. ex.Message
    ''' "x" gives "&lt;translated prefix&gt; 'x'" under the given caption.
    ''' </summary>
    Protected Overridable Sub ShowErrorMessageBox(ByVal caption As String, ByVal ex As Exception)

        Dim ErrorString As String = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Errors occured during calculation.")
        XtraMessageBox.Show(String.Format("{0} '{1}'", ErrorString, ex.Message), caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Protected Overridable Sub UpdateLanguage()
        With ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Me.mediaViewerGroupControl.Text = .Translate("Application/Photo/Video")
        End With
    End Sub

    Protected Overridable Sub UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' Wraps the current order code and publishes it on the channel built from the key, so only
    ''' subscribers of that channel receive it.
    ''' </summary>
    Protected Overridable Sub SendOrderCodeChangedMessage(ByVal channelKey As Object)
        Dim orderCodeChangedMessage As OrderCodeChangedMessage = New OrderCodeChangedMessage(ProductData.Code)
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of OrderCodeChangedMessage)(New MsgChannel(channelKey), orderCodeChangedMessage)
    End Sub

    ''' <summary>
    ''' Only works once media were loaded; all subscriptions and the edit handler are dropped while
    ''' each medium is re-checked and the viewer reinitialized, and then restored.
    ''' </summary>
    Protected Overridable Sub UpdateMediaViewer()
        If ProductData IsNot Nothing AndAlso mediaViewer.Media IsNot Nothing Then
            RemoveEventHandler()
            With ProductData.Code.GetOriginalOrderCode(Of IOC.IOrderCode)()
                ' If necessary (depends on Propertyhandler and its Series) activate some Documents
                For Each li In mediaViewer.Media
                    ' Each medium is checked against the product's original order code.
                    EnableDisableMedium(li, ProductData.Code.GetOriginalOrderCode(Of IOC.IOrderCode)())
                Next
            End With
            mediaViewer.InitializeMedia(True)
            AddEventHandler()
        End If

    End Sub

    ''' <summary> Returns a list of media for the current order code enabled by the property handler </summary>
    Protected Overridable Function GetMedia(ByVal orderCode As IOC.IOrderCode) As MediaCollection
        ' Get all media
        Dim mediaList As MediaCollection = MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of IMediumRepository).GetBySeries(orderCode.Serie))

        ' Nothing retrieved from db.
        If mediaList.Count = 0 Then Return Nothing

        ' If necessary (depends on Propertyhandler and its Series) activate some Documents
        For Each li In mediaList
            ' Each medium passes through EnableDisableMedium, which decides whether it is valid
            ' for this order code.
            EnableDisableMedium(li, orderCode)
        Next

        ' Reached only with at least one medium; an empty repository result returns Nothing
        ' instead, which also makes UpdateMediaViewer skip its work later.
        Return mediaList

    End Function

    ''' <summary>
    ''' The base page marks every medium valid; overrides can mark media invalid per order code.
    ''' </summary>
    Protected Overridable Sub EnableDisableMedium(ByVal mediaItem As MediaItem, ByVal orderCode As IOC.IOrderCode)
        mediaItem.IsValid = True
    End Sub

    Protected Overridable Function GetUnitText(unit As clsUnits.eUnit) As String
        ' The unit table is built for the current system of units and indexed by the requested
        ' unit, so the text follows the unit setting.
        Dim UNITS As New clsUnits(GetCurrentMetric)

        Return UNITS(unit)
    End Function

    Protected Overridable Function GetCurrentMetric() As String
        Return ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
    End Function

    Protected Overridable Function CreateInputControl() As Control
        Dim TS As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ' Placeholder group box; once docked to Fill in its cell, its location no longer applies.
        Return New GroupControl With {.Location = New Point(3, 3), .Text = TS.Translate("Input")}
    End Function

    Protected Overridable Function CreateResultLeftControl() As Control
        Dim TS As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Return New GroupControl With {.Location = New Point(3, 3), .Text = TS.Translate("Results")}
    End Function

    Protected Overridable Function CreateResultRightControl() As Control
        Dim TS As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ' A new instance on each call, so every order code change replaces and disposes the
        ' previous right control.
        Return New GroupControl With {.Location = New Point(3, 3), .Text = TS.Translate("Results")}
    End Function

    ''' <summary>
    ''' Public, and not subscribed in AddEventHandler; it must be called from outside the page.
    ''' </summary>
    Public Overridable Sub OnOrderCodeChanged(message As OrderCodeChangedMessage)
        'MediaViewer
        UpdateMediaViewer()
        InitializeResultRightControl()
    End Sub

    Public Sub OnDataChangedMessage(productdataobject As IProductData)
        ' Publishes without a channel, unlike SendOrderCodeChangedMessage.
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of DataChangedMessage)(New DataChangedMessage(productdataobject))
    End Sub

    Protected Overridable Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        ' Of the subscribed messages, only the language change does something in the base page;
        ' the others are empty hooks.
        Me.UpdateLanguage()
    End Sub

    Protected Overridable Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
    End Sub

    Protected Overridable Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
    End Sub

    Protected Overridable Sub OnMarketAreaChanged(ByVal message As MarketAreaChangedMessage)
    End Sub

    Protected Overridable Sub OnProductPageLayoutChanged(ByVal message As ProductPageLayoutChangedMessage)
    End Sub

    Protected Overridable Sub OnSingleSelectionChanged(ByVal message As SingleSelectionMessage)

    End Sub

    ''' <summary>
    ''' Wired with Handles, so unlike EditValueChanged it stays attached during UpdateMediaViewer.
    ''' </summary>
    Private Sub MediaViewerDynamicPaintingRequired(sender As Object, e As DynamicPaintingRequiredEventArgs) Handles mediaViewer.DynamicPaintingRequired
        OnMediaViewerDynamicPaintingRequired(e)
    End Sub

    Private Sub MediaEditValueChanged(sender As Object, e As EventArgs)
        OnOnMediaEditValueChanged(e)
    End Sub

    Protected Overridable Sub OnOnMediaEditValueChanged(e As EventArgs)

    End Sub

    Protected Overridable Sub OnMediaViewerDynamicPaintingRequired(e As DynamicPaintingRequiredEventArgs)
        Dim mediaItem = e.MediaItem
        ' Events without a medium are ignored.
        If mediaItem IsNot Nothing Then
            UpdateMediaViewerDynamicImages(mediaItem)
        End If
    End Sub

    Private Sub SplitContainerCtrl_DoubleClick(sender As Object, e As EventArgs) Handles SplitContainerCtrl.DoubleClick
        ' Double-clicking the splitter puts it back to a fixed position of 332.
        SplitContainerCtrl.SplitterPosition = 332
    End Sub

#End Region

End Class

''' <summary>
''' Serializable product data that holds nothing but the plugin name and a read-only info text.
''' </summary>
<Serializable>
Public Class TextProductData
    Inherits EmptyProductData

    Private ReadOnly _infoText As String

    Public Sub New(ByVal pluginName As String, ByVal infoText As String)
        MyBase.New(pluginName)
        _infoText = infoText
    End Sub

    Public ReadOnly Property InfoText As String
        Get
            Return _infoText
        End Get
    End Property

    Protected Overrides Function [GetDeletedSubItems]() As IEnumerable(Of Guid)
        ' Always an empty array, never Nothing, so callers can enumerate it directly.
        Return New Guid() {}
    End Function
End Class
