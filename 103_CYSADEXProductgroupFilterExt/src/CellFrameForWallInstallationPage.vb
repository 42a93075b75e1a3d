' Hosts the cell frame wall installation product on a ProductPage by wrapping an input control and
' a result control in translated group boxes and routing the host's lifecycle calls and messages
' to them. Both child controls share one CellFrameForWallInstallationData object, which is handed
' to them during data binding. When the user edits input, the result control is redrawn from that
' shared data. When the order code changes, the data is first refreshed through FilterRefresher,
' then both controls are redrawn, and then the change is re-sent on the module's own message
' channel. Language, unit, price and market changes are passed on to the child controls.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CommonServiceLocator

<ToolboxItem(False)>
Partial Public Class CellFrameForWallInstallationPage
  Inherits ProductPage

  ''' <summary>
  ''' Both child controls are created with the page, so they already exist when the host calls
  ''' CreateInputControl and CreateResultLeftControl to place them inside group controls.
  ''' </summary>
  Private inputControl As New CellFrameForWallInstallationInputControl
  Private resultControl As New CellFrameForWallInstallationResultControl
  ''' <summary>
  ''' Typed view over the base ProductData. DirectCast throws InvalidCastException if ProductData
  ''' holds any other type, and it passes Nothing through unchanged.
  ''' </summary>
  Public Property CellFrameForWallInstallationData As CellFrameForWallInstallationData
    Get
      Return DirectCast(ProductData, CellFrameForWallInstallationData)
    End Get
    Set(value As CellFrameForWallInstallationData)
      ProductData = value
    End Set
  End Property

  Public Sub New()
    InitializeComponent()
  End Sub

  Protected Overrides Sub UpdateLanguage()
    MyBase.UpdateLanguage()
    inputControl.UpdateLanguage()
    resultControl.UpdateLanguage()
  End Sub

  ''' <summary>
  ''' Layout and host containers are built first. Language is applied before the child controls' own
  ''' Initialize calls, and the system of units is applied last.
  ''' </summary>
  Protected Overrides Sub InitializeControls()
    InitializeTableLayout()
    InitializeInputControl()
    InitializeResultLeftControl()
    InitializeMediaViewer()
    UpdateLanguage()
    inputControl.Initialize()
    resultControl.Initialize()
    UpdateSystemOfUnits()
  End Sub

  Protected Overrides Sub InitializeDataBinding()
    MyBase.InitializeDataBinding()
    ' Both controls receive the same object reference. Values the input control writes are
    ' therefore what the result control reads when OnCellFrameForWallInstallationInputDataChanged
    ' refreshes it.
    inputControl.CellFrameForWallInstallationData = CellFrameForWallInstallationData
    resultControl.CellFrameForWallInstallationData = CellFrameForWallInstallationData
  End Sub

  Protected Overrides Sub UpdateSystemOfUnits()
    MyBase.UpdateSystemOfUnits()
    inputControl.UpdateSystemOfUnits()
    resultControl.UpdateSystemOfUnits()
  End Sub

  Protected Overrides Function CreateInputControl() As Control
    ' The translation service is resolved at call time, so each group caption is translated once,
    ' when its container is created.
    Dim translateService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim groupControl As New GroupControl
    groupControl.Location = New Point(3, 3)
    groupControl.Text = translateService.Translate("Input")
    groupControl.Controls.Add(inputControl)
    inputControl.Dock = DockStyle.Fill
    Return groupControl
  End Function

  Protected Overrides Function CreateResultLeftControl() As Control
    Dim translateService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim groupControl As New GroupControl
    groupControl.Location = New Point(3, 3)
    groupControl.Text = translateService.Translate("Results")
    groupControl.Controls.Add(resultControl)
    resultControl.Dock = DockStyle.Fill
    ' Color Options
    resultControl.resultInputControlCartridgeCount.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlCartridgeCount.TextInput.Margin = New Padding(2)
    ' Every result field gets the same light blue background and a 2-pixel margin on its inner
    ' TextInput. To style a new result field the same way, add the same pair of lines for it.
    resultControl.resultInputControlClampingDepth.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlClampingDepth.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlDepth.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlDepth.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlHeight.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlHeight.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlWeight.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlWeight.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlWidth.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlWidth.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlDepthFilter.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlDepthFilter.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlHeightFilter.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlHeightFilter.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlWidthFilter.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlWidthFilter.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlA.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlA.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlB.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlB.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlDiameter.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlDiameter.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlL.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlL.TextInput.Margin = New Padding(2)
    resultControl.resultInputControlM.TextInput.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.resultInputControlM.TextInput.Margin = New Padding(2)
    ' filterDepthOutputControl is styled directly instead of through a TextInput.
    resultControl.filterDepthOutputControl.BackColor = Color.FromArgb(215, 228, 242)
    resultControl.filterDepthOutputControl.Margin = New Padding(2)

    Return groupControl
  End Function

  Protected Overrides Sub AddEventHandler()
    MyBase.AddEventHandler()
    ' These handlers must be detached with the same AddressOf targets in RemoveEventHandler.
    ' Otherwise the page stays subscribed to its child controls' events.
    AddHandler inputControl.CellFrameForWallInstallationInputDataChanged, AddressOf OnCellFrameForWallInstallationInputDataChanged
    AddHandler resultControl.CellFrameForWallInstallationResultDataChanged, AddressOf CellFrameForWallInstallationResultDataChanged
  End Sub

  Protected Overrides Sub RemoveEventHandler()
    RemoveHandler inputControl.CellFrameForWallInstallationInputDataChanged, AddressOf OnCellFrameForWallInstallationInputDataChanged
    RemoveHandler resultControl.CellFrameForWallInstallationResultDataChanged, AddressOf CellFrameForWallInstallationResultDataChanged
    ' The base handlers are removed last, which mirrors AddEventHandler, where the base handlers
    ' are attached first.
    MyBase.RemoveEventHandler()
  End Sub

  Public Overrides Sub OnOrderCodeChanged(message As OrderCodeChangedMessage)
    MyBase.OnOrderCodeChanged(message)
    ' The data is refreshed before UpdateControls so the controls show the new filter data. The
    ' message is sent last, so listeners on the module channel see the page already updated.
    UpdateProductData()
    UpdateControls()
    SendOrderCodeChangedMessage(CellFrameForWallInstallationModule.MessageChannelKey)
  End Sub

  Private Sub UpdateControls()
    inputControl.UpdateData(True)
    resultControl.UpdateData(True)
  End Sub

  Private Sub UpdateProductData()
    Try
      Dim filterDataRefresher = New FilterRefresher()
      ' On failure the exception is shown in a message box and swallowed. OnOrderCodeChanged then
      ' still redraws the controls and sends the message with whatever state the data was left in.
      filterDataRefresher.RefreshData(CellFrameForWallInstallationData)
    Catch ex As Exception
      ShowErrorMessageBox("Error", ex)
    End Try
  End Sub

  Private Sub OnCellFrameForWallInstallationInputDataChanged(sender As Object, e As EventArgs)
    ' Only the result side is redrawn after an input change, because the input control already
    ' holds the values it just wrote.
    resultControl.UpdateData(True)
  End Sub

  Private Sub CellFrameForWallInstallationResultDataChanged(sender As Object, e As EventArgs)

  End Sub

  Protected Overrides Sub OnSystemOfUnitsChanged(message As SystemOfUnitsChangedMessage)
    ' Forwards only to the two child controls, without calling MyBase.
    inputControl.UpdateSystemOfUnits()
    resultControl.UpdateSystemOfUnits()
  End Sub

  Protected Overrides Sub OnPriceSettingsChanged(message As PriceSettingsChangedMessage)
    ' Price settings affect only the input control; the result control is not refreshed here.
    inputControl.UpdatePriceSettings()
  End Sub

  Protected Overrides Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)
    inputControl.UpdateMarketArea()
  End Sub

  Protected Overrides Sub EnableDisableMedium(mediaItem As MediaItem, orderCode As IOrderCode)
    ' Validity depends only on the photo key and media type checked by the data object. The
    ' orderCode argument is not consulted.
    mediaItem.IsValid = CellFrameForWallInstallationData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
  End Sub

End Class
