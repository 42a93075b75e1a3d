' Lays out an injected set of input sub-controls in collapsible layout groups, shows a grid of
' candidate controller and silencer rows taken from the binding data's result table, and fills a
' price column in the background. InitGui wires everything once: it hosts each supplied component,
' prepares the grid bands, then runs one full refresh through OnBindingDataPropertyChanged before
' removing the glass pane shown by the constructor. Later binding data property changes repeat
' that refresh, which rebinds the grid, restores the focused row and starts price preparation on a
' BackgroundWorker whose collected order codes go to the price service; the PricesChanged reply is
' matched by task id and written into each row's Price cell. A focused grid row flows back into
' the binding data while _DoNotCalculate and _BlockMessage are set, so the property changes it
' causes do not rebuild the grid, and silencer selection events are raised for the host.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common

Partial Class LabControlLayout

    Public Const DEFAULT_IN_GROUP_PEDDING_LEFT As Integer = 8
    Public Const DEFAULT_IN_GROUP_PEDDING_TOP As Integer = 2
    Public Const DEFAULT_IN_GROUP_PEDDING_RIGHT As Integer = 4
    Public Const DEFAULT_IN_GROUP_PEDDING_BOTTOM As Integer = 1
    ''' <summary>
    ''' Shared field, not a constant, built from the four values in Padding's left, top, right,
    ''' bottom order, giving (8, 2, 4, 1).
    ''' </summary>
    Public Shared DEFAULT_IN_GROUP_PADDING As New Padding(DEFAULT_IN_GROUP_PEDDING_LEFT, DEFAULT_IN_GROUP_PEDDING_TOP,
            DEFAULT_IN_GROUP_PEDDING_RIGHT, DEFAULT_IN_GROUP_PEDDING_BOTTOM)

#Region "Events"

    ''' <summary>
    ''' RefreshOrderCodeButtons is raised at the end of every binding data refresh; the three
    ''' Selection events are raised by RaiseSilencerChangedEvent depending on how the focused row's
    ''' series string parses.
    ''' </summary>
    Public Event RefreshOrderCodeButtons()
    Public Event SelectionWithSilencer(series As String, insulationThickness As Integer, nominalWidth As Integer, length As Integer, volumeFlow As Double)
    Public Event SelectionWithVFCSilencer(series As String, size As String)
    Public Event SelectionWithoutSilencer()
    Public Event AccessoryAdded()
    ''' <summary>
    ''' Raised after a focused grid row has been written into the binding data.
    ''' </summary>
    Public Event UIChanged(labControlLayout As LabControlLayout)

    ''' <summary>
    ''' Signature of the silencer lookup used during price preparation; the first argument is the
    ''' silencer series read from a result row.
    ''' </summary>
    Friend Delegate Function GetSilencersDataDelegate(ordercode As String, volumeflow As Double) As CYSADEX.Core.ProductData.IProductDataBase

#End Region

#Region "Fields"

    Private _BindingSource As BindingSource
    ''' <summary>
    ''' WithEvents field: reassigning it in InitGui moves the PropertyChanged and AddedAccessory
    ''' handlers to the new binding data object.
    ''' </summary>
    Private WithEvents _BindingData As ILabControlBindingData
    ''' <summary>
    ''' True while a grid row selection is written into the binding data; RefreshResultGrid returns
    ''' at once while it is set, so the property changes caused by that write do not rebuild the
    ''' grid.
    ''' </summary>
    Private _DoNotCalculate As Boolean = False
    ''' <summary>
    ''' Fill-docked panel covering the control from the constructor until the end of InitGui.
    ''' </summary>
    Private _GlassPane As Panel
    ''' <summary>
    ''' Stays False until InitResultGrid runs, so focus changes raised before the grid is prepared
    ''' are ignored.
    ''' </summary>
    Private _GridviewVFCSelectionFocusedRowChangedHandlerActive As Boolean = False
    Private _SettingsService As ISettingsService
    Private _TranslationService As ITranslatingService
    Private WithEvents _NotificationService As INotificationService
    Private WithEvents _PriceService As IPriceService
    Private WithEvents _ControlComponent As IControlComponentControl
    Private _ModuleExpansionOptions As IModuleExpansionOptionsControl
    Private _Volumeflow As IVolumeflowControl
    Private _AcousticInput As IAcousticInputControl
    Private _Cladding As ICladdingControl
    Private _Silencer As ISilencerControl
    Private _AcousticData As IAcousticDataControl
    ''' <summary>
    ''' Task id passed with every price request; PricesChanged and StateChanged replies are accepted
    ''' only when their task id matches it, compared case-insensitively.
    ''' </summary>
    Private _PriceTaskId As String = String.Empty
    ''' <summary>
    ''' Recreated for every price update; because the field is WithEvents, assigning a new worker
    ''' detaches the handlers from the previous one, so a late result from it is not applied.
    ''' </summary>
    Private WithEvents _PriceResultListPreparer As BackgroundWorker
    Private WithEvents _PriceResultListUpdater As BackgroundWorker
    ''' <summary>
    ''' Maps a result row's RowId to the order code strings priced for it: one entry for a
    ''' controller only, two when a silencer is included. Replaced when a preparation completes and
    ''' set to Nothing while a new one is pending.
    ''' </summary>
    Private _PriceRowMapping As New Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' While this is Nothing, price preparation cancels at its first row.
    ''' </summary>
    Friend GetSilencersData As GetSilencersDataDelegate

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The glass pane is added before InitializeComponent so the designer layout stays covered
    ''' until InitGui finishes. Message subscriptions are only added when a notification service is
    ''' given; settings, translation and prices are used later without null checks, so they must be
    ''' supplied.
    ''' </summary>
    Public Sub New(translation As ITranslatingService, notification As INotificationService, settings As ISettingsService, prices As IPriceService)

        showGlassPane()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _SettingsService = settings
        _TranslationService = translation
        _NotificationService = notification
        If _NotificationService IsNot Nothing Then
            With _NotificationService
                .AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
                .AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
                .AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged)
            End With
        End If
        _PriceService = prices

        ' Keeps the result grid above its sibling controls in z-order.
        gridVFCSelection.BringToFront()

        _PriceResultListUpdater = New BackgroundWorker
        _PriceResultListUpdater.WorkerReportsProgress = False
        _PriceResultListUpdater.WorkerSupportsCancellation = True

    End Sub

#End Region


    ''' <summary>
    ''' Relays the binding data's AddedAccessory event to the host.
    ''' </summary>
    Private Sub OnAccessoryAdded() Handles _BindingData.AddedAccessory
        RaiseEvent AccessoryAdded()
    End Sub

    ''' <summary>
    ''' Rebuilds the Components group header as the translated 'Components' followed by the control
    ''' component's title info; skipped after disposal.
    ''' </summary>
    Private Sub OnTitleInfoChanged() Handles _ControlComponent.TitleInfoChanged
        If IsDisposed Then
            Exit Sub
        End If
        GroupControlComponents.Text = _TranslationService.TranslateFormat("{0} {1}", True, "Components", _ControlComponent.TitleInfo)
    End Sub


    ''' <summary>
    ''' False maps to Never and True to Always, for the relevance flags of the layout groups.
    ''' </summary>
    Private Function GetVisibility(isVisible As Boolean) As DevExpress.XtraLayout.Utils.LayoutVisibility
        If Not isVisible Then
            Return DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        Return DevExpress.XtraLayout.Utils.LayoutVisibility.Always
    End Function

    ''' <summary>
    ''' Reentrancy guard set for the whole refresh, so property changes raised during it, and grid
    ''' focus changes caused by rebinding, are ignored.
    ''' </summary>
    Private _refreshing As Boolean = False
    ''' <summary>
    ''' Runs for any property name, including the empty name InitGui passes, and recomputes every
    ''' group's visibility and header instead of reacting to the specific property.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles _BindingData.PropertyChanged
        If _refreshing Then
            Exit Sub
        End If
        _refreshing = True
        GroupControlComponents.Visibility = GetVisibility(_BindingData.IsControlComponentRelevant)
        GroupModuleExpansions.Visibility = GetVisibility(_BindingData.AreModuleExpansionOptionsRelevant)
        GroupVolumeFlow.Visibility = GetVisibility(_BindingData.IsVolumeFlowRelevant)

        ' The header text is only updated while the group is shown; a hidden group keeps its
        ' previous text.
        If _BindingData.IsVolumeFlowRelevant Then
            If Not IsDisposed Then
                GroupVolumeFlow.Text = _TranslationService.Translate("Volume flow") & " " & _BindingData.VolumnflowInputDataAsString
            End If
        End If

        GroupAcousticInputData.Visibility = GetVisibility(_BindingData.IsAcousticInputRelevant)
        ' When acoustic input is not relevant, the binding data can also ask for the split
        ' container to be collapsed; this method only collapses it and never expands it again.
        If _BindingData.IsAcousticInputRelevant AndAlso Not IsDisposed Then
            GroupAcousticInputData.Text = _TranslationService.Translate("Acoustic input data") & " " & _BindingData.AcousticInputDataAsString
        ElseIf _BindingData.IsSplitContainerControl1Collapsed Then
            SplitContainerControl1.Collapsed = True
        End If

        ' The filter box is only hidden here and not shown again, so a later True does not bring
        ' it back.
        If _BindingData.IsGrpFilterVisible = False Then
            grbFilter.Visible = False
        End If

        ' The silencer filter is re-initialised against the binding data on each refresh, only
        ' when a silencer component was supplied in InitGui.
        If _BindingData.IsSilencerFilterRelevant AndAlso _Silencer IsNot Nothing Then
            _Silencer.InitGui(_BindingData)
        End If

        ' A relevant result list is rebuilt and repriced; otherwise the whole split container with
        ' grid and acoustic panel is hidden.
        If _BindingData.IsResultListRelevant Then
            RefreshResultGrid()
        Else
            SplitContainerControl1.Visible = False
        End If

        RaiseEvent RefreshOrderCodeButtons()
        _refreshing = False
    End Sub

    ''' <summary>
    ''' Writes a newly focused result row into the binding data. Negative row handles are not data
    ''' rows and are skipped.
    ''' </summary>
    Private Sub ResultGrid_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridviewVFCSelection.FocusedRowChanged
        If _refreshing OrElse Not _GridviewVFCSelectionFocusedRowChangedHandlerActive Then Exit Sub
        If gridviewVFCSelection.FocusedRowHandle >= 0 Then
            Dim row As DataRow
            Dim columns As DataColumnCollection
            ' Both flags are set before ChangeSelection so the property changes it triggers
            ' neither rebuild the grid nor reach consumers of BlockMessages as normal changes;
            ' they are cleared after the acoustic data has been updated.
            _BlockMessage = True
            _DoNotCalculate = True
            row = gridviewVFCSelection.GetDataRow(gridviewVFCSelection.FocusedRowHandle)
            If row IsNot Nothing Then
                ' Indices of the first acoustic columns are looked up by name in the grid's
                ' current table; IndexOf yields -1 for an absent column.
                columns = CType(gridviewVFCSelection.DataSource, DataView).Table.Columns
                _BindingData.ChangeSelection(CStr(row.Item("Serie")),
                                             CStr(row.Item("Size")),
                                             row,
                                             columns.IndexOf("GenF63Hz"),
                                             columns.IndexOf("RadF63Hz"),
                                             columns.IndexOf("InsF63Hz"))
                UpdateCladdingControlVisibility()
                RaiseSilencerChangedEvent(CStr(row.Item("Size")))
                ' setData is False because ChangeSelection already received the row and the column
                ' indices.
                SetAccousticData(row, False)
            End If
            _DoNotCalculate = False
            _BlockMessage = False
            RaiseEvent UIChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' Widths are only recomputed for a positive grid width; a zero width would leave negative
    ''' column widths after the 30 pixel margin.
    ''' </summary>
    Private Sub gridVFCSelection_SizeChanged(sender As Object, e As EventArgs) Handles gridVFCSelection.SizeChanged
        If gridVFCSelection.Width > 0 Then
            ResizeResultGrid()
        End If
    End Sub

    ''' <summary>
    ''' The cladding control's visibility follows the binding data's cladding relevance, only when
    ''' the cladding component is a Control.
    ''' </summary>
    Private Sub UpdateCladdingControlVisibility()
        Dim claddingControllAsControl As Control = TryCast(_Cladding, Control)
        If claddingControllAsControl IsNot Nothing Then
            claddingControllAsControl.Visible = _BindingData.IsCladdingFilterRelevant
        End If
    End Sub

    ''' <summary>
    ''' Classifies the focused row's series string and raises one of the three selection events. A
    ''' series without '+' means no silencer. With '+', the string is split on '+' and spaces: if
    ''' the second element starts with 'C', the third is parsed into a length before '/' and a
    ''' thickness after 'x', e.g. 'A+CS 900/2x50' gives 900 and 50; otherwise the second element is
    ''' raised with the size as a VFC silencer series.
    ''' </summary>
    Private Sub RaiseSilencerChangedEvent(size As String)
        ' Any parse failure, such as a missing element or a non-numeric part, is caught and
        ' ignored, and then no event is raised.
        Try
            Dim serie As String = Me.gridviewVFCSelection.GetFocusedRowCellDisplayText("Serie")
            Dim dBAttenuation As String = Me.gridviewVFCSelection.GetFocusedRowCellDisplayText("Size")
            If serie.Contains("+") Then
                ' A size such as '250-400' is cut to the part before the dash, '250'.
                If size.Contains("-") Then
                    size = size.Substring(0, size.IndexOf("-"c))
                End If
                Dim elements() As String = serie.Split(New Char() {"+"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
                If elements(1).StartsWith("C") Then
                    Dim length As String = elements(2).Substring(0, elements(2).IndexOf("/"))
                    ' A third element starting with '/' yields an empty length, which is replaced
                    ' by 0.
                    If String.IsNullOrEmpty(length) Then
                        length = "0"
                    End If
                    Dim insulationThickness As String = elements(2).Substring(elements(2).IndexOf("x") + 1)
                    ' When VolumeFlowMax is NaN, VolumeFlowMaxMax is passed unscaled; otherwise
                    ' VolumeFlowMax is multiplied by 3.6, so 0.5 becomes 1.8.
                    Dim volumeFlow As Double = If(Double.IsNaN(_BindingData.VolumeFlowMax),
                                                  _BindingData.VolumeFlowMaxMax,
                                                  _BindingData.VolumeFlowMax * 3.6)
                    RaiseEvent SelectionWithSilencer(elements(1), CInt(length), CInt(size), CInt(insulationThickness), volumeFlow)
                Else
                    RaiseEvent SelectionWithVFCSilencer(elements(1), size)
                End If
            Else
                RaiseEvent SelectionWithoutSilencer()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes every translatable caption. The message argument is not read, which lets InitGui
    ''' call this with Nothing to set the first captions.
    ''' </summary>
    Private Sub OnLanguageChanged(message As CYSADEX.Core.LanguageChangedMessage)
        If IsDisposed Then
            Exit Sub
        End If
        ' An exception at any step leaves the remaining captions unchanged and is otherwise
        ' ignored.
        Try
            With _TranslationService
                grpInput.Text = .Translate("Input")
                grpMediaControl.Text = .Translate("Application/Photo/Video")
                grpVolumeFlowControllerResult.Text = .Translate("Volume flow controller")
                If _ControlComponent IsNot Nothing Then
                    GroupControlComponents.Text = .TranslateFormat("{0} {1}", True, "Components", _ControlComponent.TitleInfo)
                End If

                GroupModuleExpansions.Text = .Translate("Module expansion options")
                ' Volume flow and acoustic input headers include the binding data's current
                ' summary strings.
                GroupVolumeFlow.Text = .TranslateFormat("{0} {1}", True, "Volume flow", _BindingData.VolumnflowInputDataAsString)
                GroupAcousticInputData.Text = .TranslateFormat("{0} {1}", True, "Acoustic input data", _BindingData.AcousticInputDataAsString)

                GridBandSize.Caption = .Translate("Size")
                gridcolVminFrom.Caption = .Translate("VFCFrom")
                gridcolVMinTo.Caption = .Translate("VFCTo")
                gridcolVMaxFrom.Caption = .Translate("VFCFrom")
                gridcolVMaxTo.Caption = .Translate("VFCTo")
                dbgenColumn.Caption = .Translate("generated")
                dbradColumn.Caption = .Translate("radiated")

                ' The currency code comes from the globally registered price service, not the
                ' injected one; with no current price list the captions show empty brackets.
                Dim iso As String = ServiceLocator.Current.GetInstance(Of IPriceService)()?.CurrentPriceList?.CurrencyIso
                GridBandPrice.Caption = .Translate("Price") & String.Format("{0}[{1}]", Environment.NewLine, iso)
                gridcolPrice.Caption = .Translate("Price") & String.Format("{0}[{1}]", Environment.NewLine, iso)
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Price setting and market area changes only re-evaluate which grid columns and bands are
    ''' visible, including the price band; exceptions are ignored.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(message As CYSADEX.Core.PriceSettingsChangedMessage)
        Try
            ajustVisibleColumns()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnMarketAreaChangedChanged(message As CYSADEX.Core.MarketAreaChangedMessage)
        Try
            ajustVisibleColumns()
        Catch ex As Exception
        End Try
    End Sub

    <Obsolete(
    "This 'Event handler' seems to be obsolete because he hanldes no events.",
    True)>
    Private Sub cmb_MouseEnter(sender As Object, e As System.EventArgs)
        Dim toolTipText As String = String.Empty
        Dim control As System.Windows.Forms.Control = Nothing

        ' Uses the text of a ComboBox or LookUpEdit sender as its tooltip; any other sender gets
        ' an empty tooltip set on this control.
        If TypeOf sender Is ComboBox Then
            Dim cb As ComboBox = CType(sender, ComboBox)
            toolTipText = cb.Text
            control = cb

        ElseIf TypeOf sender Is LookUpEdit Then
            Dim lu As LookUpEdit = CType(sender, LookUpEdit)
            toolTipText = lu.Text
            control = lu

        Else
            toolTipText = ""
            control = Me
        End If
        TTCombo.SetToolTip(control, toolTipText)

    End Sub

#Region "Binding & Calculation Data"
    ''' <summary>
    ''' Exposed through BlockMessages; True only while ResultGrid_FocusedRowChanged writes a
    ''' selection into the binding data.
    ''' </summary>
    Private _BlockMessage As Boolean = False
    Public ReadOnly Property BlockMessages As Boolean
        Get
            Return _BlockMessage
        End Get
    End Property

    ''' <summary>
    ''' Builds the page once binding data and components are known. Each component is optional and
    ''' is hosted and initialised only when its LabControlLayouts key is present; the control
    ''' component prefers the LabControl key over the VariControl key. Grid bands are prepared
    ''' before the first refresh because that refresh rebinds and resizes the grid, and the glass
    ''' pane is removed last.
    ''' </summary>
    Friend Sub InitGui(layoutComponents As Dictionary(Of LabControlLayouts, ILayoutComponent), bindingData As ILabControlBindingData)
        Me.SplitContainerControl1.LookAndFeel.SkinName = "QuaroFen"
        Me.SplitContainerControl1.LookAndFeel.UseDefaultLookAndFeel = False

        ' The old binding data's own handlers are removed before it is replaced, so repeated
        ' InitGui calls leave it unwired.
        If _BindingData IsNot Nothing Then
            _BindingData.RemoveEventHandler()
        End If
        _BindingData = bindingData

        If layoutComponents.ContainsKey(LabControlLayouts.LabControlControlComponent) Then
            _ControlComponent = layoutComponents(LabControlLayouts.LabControlControlComponent)
        ElseIf layoutComponents.ContainsKey(LabControlLayouts.VariControlControlComponent) Then
            _ControlComponent = layoutComponents(LabControlLayouts.VariControlControlComponent)
        Else
            _ControlComponent = Nothing
        End If

        ' The cast requires the binding data to derive from CommonBindingDataBase and throws
        ' otherwise; for wizard members the control component is kept but not hosted or
        ' initialised.
        If _ControlComponent IsNot Nothing AndAlso Not CType(_BindingData, CommonBindingDataBase).Model.IsXAirControlWizardMember Then
            CreateLayoutControlItemWithUserControl(_ControlComponent, 150, _ControlComponent.PreferredParentHeight, GroupControlComponents)
            _ControlComponent.InitGui()
        End If
        If layoutComponents.ContainsKey(LabControlLayouts.LabControlModuleExpansion) Then
            _ModuleExpansionOptions = layoutComponents(LabControlLayouts.LabControlModuleExpansion)
            CreateLayoutControlItemWithUserControl(_ModuleExpansionOptions, 150, _ModuleExpansionOptions.PreferredParentHeight, GroupModuleExpansions)
            _ModuleExpansionOptions.InitGui()
        End If
        If layoutComponents.ContainsKey(LabControlLayouts.Volumeflow) Then
            _Volumeflow = layoutComponents(LabControlLayouts.Volumeflow)
            Dim preferredHeight As Integer = _Volumeflow.PreferredParentHeight
            ' Series 'TVM' gets twice the preferred height for the volume flow control, e.g. 120
            ' becomes 240.
            If _BindingData.Series = "TVM" Then
                preferredHeight = _Volumeflow.PreferredParentHeight * 2
            End If
            Dim VFControlLayout As DevExpress.XtraLayout.LayoutControlItem = CreateLayoutControlItemWithUserControl(_Volumeflow, 150, preferredHeight, GroupVolumeFlow)
            ' With a constant volume flow page the item gets padding 4, 0, 4, 4 instead of the
            ' zero padding set by the helper.
            If _BindingData.HasConstantVolumeFlowPage Then
                VFControlLayout.Padding = New DevExpress.XtraLayout.Utils.Padding(4, 0, 4, 4)
            End If
            _Volumeflow.InitGui()
        End If
        If layoutComponents.ContainsKey(LabControlLayouts.AcousticInput) Then
            _AcousticInput = layoutComponents(LabControlLayouts.AcousticInput)
            CreateLayoutControlItemWithUserControl(_AcousticInput, 150, _AcousticInput.PreferredParentHeight, GroupAcousticInputData)
            _AcousticInput.InitGui()
        End If
        If layoutComponents.ContainsKey(LabControlLayouts.Cladding) Then
            _Cladding = layoutComponents(LabControlLayouts.Cladding)
            ' Cladding and silencer filters go straight into the filter group box rather than into
            ' layout items.
            grbFilter.Controls.Add(_Cladding)
            _Cladding.InitGui()
        End If
        If layoutComponents.ContainsKey(LabControlLayouts.Silencer) Then
            _Silencer = layoutComponents(LabControlLayouts.Silencer)
            grbFilter.Controls.Add(_Silencer)
            _Silencer.InitGui()
        End If
        ' Tab indices run in reverse collection order: with three filter controls the first gets
        ' 2, the second 1 and the last 0.
        Dim tabIndex As Integer = 1
        Dim grbFilterControls As IEnumerable(Of Control) = grbFilter.Controls.OfType(Of Control)()

        For Each ctrl As Control In grbFilterControls
            ctrl.TabIndex = grbFilterControls.Count - tabIndex
            tabIndex += 1
        Next

        If layoutComponents.ContainsKey(LabControlLayouts.AcousticData) Then
            _AcousticData = CType(layoutComponents(LabControlLayouts.AcousticData), IAcousticDataControl)
            SplitContainerControl1.Panel2.Controls.Add(_AcousticData)
        End If

        InitResultGrid()

        _BindingSource = New BindingSource() With {.DataSource = _BindingData}

        ' A single synthetic property change with an empty name performs the first full refresh.
        OnBindingDataPropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Empty))
        OnLanguageChanged(Nothing)
        ExpandDefaultNavigationBars()
        disposeGlassPane()
    End Sub

    ''' <summary>
    ''' Hosts a user control in a new layout item at the top of parentGroup. The minimum size makes
    ''' the group reserve at least minWidth by minHeight; the item caption is hidden with zero
    ''' padding, and both names are derived from the control's ToString.
    ''' </summary>
    Private Function CreateLayoutControlItemWithUserControl(userControl As DevExpress.XtraEditors.XtraUserControl, minWidth As Integer,
                                                            minHeight As Integer, parentGroup As DevExpress.XtraLayout.LayoutControlGroup) As DevExpress.XtraLayout.LayoutControlItem
        userControl.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        userControl.Location = New System.Drawing.Point(12, 202)
        userControl.Name = userControl.ToString()
        userControl.Size = New System.Drawing.Size(minWidth, minHeight)
        userControl.MinimumSize = New System.Drawing.Size(minWidth, minHeight)
        userControl.Visible = True

        Dim layoutControlItem As New DevExpress.XtraLayout.LayoutControlItem()
        layoutControlItem.Control = userControl
        layoutControlItem.Location = New System.Drawing.Point(0, 0)
        layoutControlItem.Name = $"lci{userControl}"
        layoutControlItem.Size = New System.Drawing.Size(minWidth, minHeight)
        layoutControlItem.Text = $"lci{userControl}"
        layoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        layoutControlItem.TextToControlDistance = 0
        layoutControlItem.TextVisible = False
        layoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
        layoutControlItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        parentGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {layoutControlItem})
        Return layoutControlItem
    End Function


    ''' <summary>
    ''' Prepares grid bands for the controller series of the current order code. Setting the flag
    ''' first enables ResultGrid_FocusedRowChanged from here on. Captions use the unit symbol for
    ''' m3/s in the configured unit system.
    ''' </summary>
    Private Sub InitResultGrid()
        If IsDisposed Then
            Exit Sub
        End If
        _GridviewVFCSelectionFocusedRowChangedHandlerActive = True

        gridviewVFCSelection.OptionsView.ColumnAutoWidth = False

        GridBandVmax.Visible = True

        Dim Units As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim VUnit As String = Units.Unit(Tools.Interchange.clsUnits.eUnit.m3_s)

        ' Series in the first list show no volume flow bands, the second list shows Vmin and Vmax,
        ' 'TVM-Vari' shows warm and cold bands, and any other series keeps only the Vmax band
        ' labelled as a plain V.
        Select Case _BindingData.ControllerData.GetOrderCode().Serie
            Case "VFR-Vari", "AK-Vari", "AK-Ex-Vari", "AKK-Vari"
                GridBandVMin.Visible = False
                GridBandVmax.Visible = False
            Case "TVR-Vari", "TVJ-Vari", "TVT-Vari", "RN", "TVA-Vari", "TVZ-Vari", "TVRK-Vari", "LVC-Vari", "TVR-Ex-Vari",
                 "TVR-Easy", "TVJ-Easy", "TVT-Easy", "TVA-Easy", "TVZ-Easy", "RN-Ex", "VFL", "VFC", "EN", "EN-Ex", "VME-Vari",
                 "VMR-Vari", "TA-Silenzio", "TZ-Silenzio", "TVLK-Vari"
                GridBandVMin.Visible = True
                GridBandVMin.Caption = String.Format("Vmin [{0}]", VUnit)
                GridBandVmax.Caption = String.Format("Vmax [{0}]", VUnit)

            Case "TVM-Vari"
                GridBandVWarm.Visible = True
                GridBandVKalt.Visible = True
                GridBandVWarm.Caption = String.Format("Vwarm [{0}]", VUnit)
                GridBandVKalt.Caption = String.Format("Vkalt [{0}]", VUnit)
                GridBandVMin.Visible = False
                GridBandVmax.Visible = False
            Case Else
                GridBandVMin.Visible = False
                GridBandVmax.Caption = String.Format("V [{0}]", VUnit)
        End Select

        ' The acoustic band and radiated column follow the relevance flags; the price band follows
        ' whether the price service currently delivers prices.
        GridBandDB.Visible = _BindingData.IsAcousticDataRelevant
        dbradColumn.Visible = _BindingData.IsRadiatedNoiseOutputRelevant

        GridBandPrice.Visible = _PriceService.DoGetPrices(False)
    End Sub

    ''' <summary>
    ''' A navigation group is expanded only when it is relevant and received an item in InitGui,
    ''' taking its state from the component; volume flow always starts open and acoustic input
    ''' closed.
    ''' </summary>
    Private Sub ExpandDefaultNavigationBars()
        If _BindingData.IsControlComponentRelevant AndAlso GroupControlComponents.Items.Count > 0 Then
            GroupControlComponents.Expanded = _ControlComponent.IsPanelExpanded
        Else
            GroupControlComponents.Expanded = False
        End If

        If _BindingData.AreModuleExpansionOptionsRelevant AndAlso GroupModuleExpansions.Items.Count > 0 Then
            GroupModuleExpansions.Expanded = _ModuleExpansionOptions.IsPanelExpanded
        Else
            GroupModuleExpansions.Expanded = False
        End If

        GroupVolumeFlow.Expanded = True
        GroupAcousticInputData.Expanded = False
    End Sub

    ''' <summary>
    ''' Rebinds the grid to a fresh DataView over the result table and restores the selection. The
    ''' focused row's series and size, columns 0 and 1, are captured before rebinding so a changed
    ''' selection can be reported afterwards. SelectGridRow raises the silencer event itself when it
    ''' falls back to the first row, and the later comparison runs only when that did not happen, so
    ''' a refresh raises the silencer selection at most once.
    ''' </summary>
    Private Sub RefreshResultGrid()
        Dim currentlySelectedRowSerie As String
        Dim currentlySelectedRowSize As String
        Dim newSerie, newSize As String
        Dim newVFCorrespondingSilencerHasChanged As Boolean
        Dim vfcOrderCode As IVolumeFlowControllerData

        ' Skipped while a grid selection is being written back, because that write reaches this
        ' method through PropertyChanged.
        If _DoNotCalculate Then
            Exit Sub
        End If

        ajustVisibleColumns()

        currentlySelectedRowSerie = String.Empty
        currentlySelectedRowSize = String.Empty
        If gridviewVFCSelection.FocusedRowHandle >= 0 Then
            currentlySelectedRowSerie = CStr(gridviewVFCSelection.GetFocusedDataRow()(0))
            currentlySelectedRowSize = CStr(gridviewVFCSelection.GetFocusedDataRow()(1))
        End If
        gridVFCSelection.DataSource = New DataView(_BindingData.ResultTable)
        gridVFCSelection.RefreshDataSource()

        newVFCorrespondingSilencerHasChanged = SelectGridRow(_BindingData.SerieCladdingAndSilencer, _BindingData.Size)

        newSerie = String.Empty
        newSize = String.Empty
        If gridviewVFCSelection.FocusedRowHandle >= 0 Then
            newSerie = CStr(gridviewVFCSelection.GetDataRow(gridviewVFCSelection.FocusedRowHandle)(0))
            newSize = CStr(gridviewVFCSelection.GetDataRow(gridviewVFCSelection.FocusedRowHandle)(1))
        End If

        'the silencer has to be selected after new calculation. (if earlier, this invalidates the result grid calculation)
        If Not newVFCorrespondingSilencerHasChanged AndAlso Not String.IsNullOrEmpty(currentlySelectedRowSerie) AndAlso Not String.IsNullOrEmpty(newSerie) Then
            If Not currentlySelectedRowSerie.Equals(newSerie) OrElse Not currentlySelectedRowSize.Equals(newSize) Then
                Dim row As DataRow = gridviewVFCSelection.GetDataRow(gridviewVFCSelection.FocusedRowHandle)
                If row IsNot Nothing Then
                    RaiseSilencerChangedEvent(CStr(row.Item("Size")))
                End If
            End If
        End If

        ResizeResultGrid()

        ' Acoustic data is copied from the focused row on each refresh with setData True, since
        ' the rebuilt table may carry new values.
        If gridviewVFCSelection.FocusedRowHandle >= 0 Then
            SetAccousticData(gridviewVFCSelection.GetDataRow(gridviewVFCSelection.FocusedRowHandle), True)
        End If

        ' Starts background price preparation for the new table.
        vfcOrderCode = _BindingData.ControllerData
        UpdateResultlistPrices(vfcOrderCode.GetOrderCode(), _BindingData.ResultTable)

    End Sub

    ''' <summary>
    ''' Rearranges the volume flow columns for the current mode. With a constant volume flow a
    ''' single V column is shown by hiding the Vmin 'to' column and attaching gridcolVMaxTo to the
    ''' Vmin band; otherwise gridcolVMaxTo is attached back to the Vmax band. Warm and cold bands
    ''' replace Vmin and Vmax when the binding data marks them relevant.
    ''' </summary>
    Private Sub ajustVisibleColumns()
        If IsDisposed Then
            Exit Sub
        End If
        Dim Serie As String = _BindingData.ControllerData.GetOrderCode().Serie

        Dim Units As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim VUnit As String = Units.Unit(Tools.Interchange.clsUnits.eUnit.m3_s)

        If _BindingData.ConstantVolumeFlow Then
            GridBandVMin.Caption = String.Format("V [{0}]", VUnit)
            GridBandVMin.Visible = True
            GridBandVmax.Visible = False
            gridcolVMinTo.Visible = False
            GridBandVMin.Columns.Add(gridcolVMaxTo)

            ' TVM series show the constant value in the warm band; the listed Vari series show no
            ' volume flow band at all.
            If Serie.StartsWith("TVM") Then
                GridBandVMin.Visible = False
                GridBandVWarm.Visible = True
                GridBandVWarm.Caption = String.Format("V [{0}]", VUnit)
                GridBandVKalt.Visible = False
            ElseIf {"VFR-Vari",
                    "AK-Vari",
                    "AK-Ex-Vari",
                    "AKK-Vari"}.Contains(Serie) Then
                GridBandVMin.Visible = False
                GridBandVmax.Visible = False
            End If
        ElseIf _BindingData.AreVolumeFlowsWarmColdRelevant Then
            GridBandVWarm.Visible = True
            GridBandVKalt.Visible = True

            GridBandVWarm.Caption = String.Format("Vwarm [{0}]", VUnit)
            GridBandVKalt.Caption = String.Format("Vkalt [{0}]", VUnit)
            GridBandVMin.Visible = False
            GridBandVmax.Visible = False
        Else
            GridBandVMin.Caption = String.Format("Vmin [{0}]", VUnit)
            GridBandVmax.Visible = True
            gridcolVMinTo.Visible = True

            GridBandVmax.Columns.Add(gridcolVMaxTo)
        End If

        ' For series 'VMLK' inside the lab control, both acoustic columns are hidden regardless of
        ' relevance.
        If String.Compare(_BindingData.Series, "VMLK", StringComparison.OrdinalIgnoreCase) = 0 AndAlso _BindingData.IsLabControl Then
            dbgenColumn.Visible = False
            dbradColumn.Visible = False
        End If

        GridBandPrice.Visible = _PriceService.DoGetPrices(False)
        ' With exactly two visible columns the second one is centred.
        If gridviewVFCSelection.VisibleColumns.Count = 2 Then gridviewVFCSelection.VisibleColumns(1).AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
    End Sub

    ''' <summary>
    ''' Focuses the result row matching the given series key and size. Returns True only when no
    ''' match exists and the first row is used instead, in which case the silencer event has already
    ''' been raised; a match only moves focus and updates cladding visibility. GetRowHandle converts
    ''' the table index into a view handle, so sorting in the view does not pick the wrong row.
    ''' </summary>
    Private Function SelectGridRow(serieCladdingAndSilencer As String, size As String) As Boolean
        Dim newSilencerDataFound As Boolean = False
        Dim selectedRow As DataRow = _BindingData.GetResultRowBySeriesAndSize(serieCladdingAndSilencer, size)

        If selectedRow IsNot Nothing Then
            Dim rowNumber As Integer = 0
            rowNumber = _BindingData.ResultTable.Rows.IndexOf(selectedRow)
            gridviewVFCSelection.FocusedRowHandle = gridviewVFCSelection.GetRowHandle(rowNumber)

            UpdateCladdingControlVisibility()
        Else
            gridviewVFCSelection.SelectRow(0)
            Dim row As DataRow
            row = gridviewVFCSelection.GetDataRow(gridviewVFCSelection.FocusedRowHandle)
            If row IsNot Nothing Then
                newSilencerDataFound = True
                RaiseSilencerChangedEvent(CStr(row.Item("Size")))
            End If
        End If
        Return newSilencerDataFound
    End Function

    ''' <summary>
    ''' Spreads the grid width over the visible columns: the series column keeps its best width and
    ''' every other visible column gets an equal share. A grid 530 wide leaves 500 after the 30
    ''' margin; with five visible columns the counter is 4, and a series best width of 80 gives
    ''' floor((500 - 80) / 4) = 105 per column. Each visible band is then sized to the sum of its
    ''' visible columns.
    ''' </summary>
    Private Sub ResizeResultGrid()

        Dim setwidth As Integer = Me.gridVFCSelection.Width - 30
        Dim counter As Integer = Me.gridviewVFCSelection.VisibleColumns.Count - 1
        Dim sizewidth As Integer = 0
        Dim bandwidth As Integer = 0

        ' Only the first band's columns are searched for the series column; if it is not there,
        ' both widths stay 0.
        If counter > 0 Then
            For Each band As DevExpress.XtraGrid.Views.BandedGrid.GridBand In Me.gridviewVFCSelection.Bands
                For Each col As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn In band.Columns
                    If col.Name.Contains("Serie") Then
                        bandwidth = CInt(System.Math.Floor((setwidth - col.GetBestWidth()) / counter))
                        sizewidth = col.GetBestWidth()
                        GoTo exitloop
                    End If
                Next
                GoTo exitloop
            Next
        End If

exitloop:
        ' Nothing is resized when at most one column is visible.
        If counter > 0 Then
            For Each band As DevExpress.XtraGrid.Views.BandedGrid.GridBand In Me.gridviewVFCSelection.Bands
                If band.Visible Then
                    Dim sumwidth As Integer = 0
                    Dim width As Integer = 0
                    For Each col As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn In band.Columns
                        If col.Visible Then
                            width = col.GetBestWidth()
                            If col.Name.Contains("Serie") Then
                                width = sizewidth
                            Else
                                width = bandwidth
                            End If
                            col.MinWidth = width
                            col.Width = width
                            sumwidth = sumwidth + width
                        End If
                    Next
                    band.MinWidth = sumwidth
                    band.Width = sumwidth
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' With setData True the row's acoustic values are copied into the binding data using the
    ''' current grid table's column indices; in both cases the acoustic panel is re-initialised when
    ''' a row exists, acoustic data is relevant and the panel was supplied.
    ''' </summary>
    Private Sub SetAccousticData(selectedRow As DataRow, setData As Boolean)
        If setData Then
            Dim Columns As DataColumnCollection = CType(gridviewVFCSelection.DataSource, DataView).Table.Columns
            _BindingData.ChangeAcousticData(selectedRow,
                                           Columns.IndexOf("GenF63Hz"),
                                           Columns.IndexOf("RadF63Hz"),
                                           Columns.IndexOf("InsF63Hz"))
        End If

        If selectedRow IsNot Nothing Then
            If _BindingData.IsAcousticDataRelevant Then
                If _AcousticData IsNot Nothing Then
                    _AcousticData.InitGui(_BindingData)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Glass Pane"

    ''' <summary>
    ''' Displays the glass pane.
    ''' </summary>
    ''' <remarks>Used to hide a changing layout</remarks>
    Private Sub showGlassPane()
        _GlassPane = New Panel With {.Dock = DockStyle.Fill}
        Me.Controls.Add(_GlassPane)
    End Sub

    ''' <summary>
    ''' Disposes the glass pane.
    ''' </summary>
    ''' <remarks>Used to close the glass pane</remarks>
    Private Sub disposeGlassPane()
        ' Must follow showGlassPane, since _GlassPane is used here without a check.
        Me.Controls.Remove(_GlassPane)
        _GlassPane.Dispose()
    End Sub

#End Region


#Region "Pricing"

    ''' <summary>
    ''' Starts a fresh price preparation unless prices are switched off. A running preparation is
    ''' cancelled and the mapping cleared, so until the new one completes InitResultlistPrices
    ''' writes only the empty price placeholder. The state object snapshots the order code and the
    ''' table, so the worker does not read the live grid table.
    ''' </summary>
    Private Sub UpdateResultlistPrices(ordercode As IOrderCode, data As DataTable)
        If IsDisposed OrElse Not _PriceService.DoGetPrices(False) Then
            Exit Sub
        End If
        If _PriceResultListPreparer IsNot Nothing Then
            _PriceResultListPreparer.CancelAsync()
            _PriceResultListPreparer.Dispose()
            _PriceRowMapping = Nothing
        End If

        _PriceResultListPreparer = New BackgroundWorker
        _PriceResultListPreparer.WorkerReportsProgress = False
        _PriceResultListPreparer.WorkerSupportsCancellation = True
        _PriceResultListPreparer.RunWorkerAsync(New ResultlistPricePreparerState(ordercode, data))
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. For every result row it derives the controller order code and, when
    ''' available, the silencer order code, records their strings under the row's RowId and collects
    ''' them for a single price request. Each row gets its own clone of the order code so one row's
    ''' option changes do not carry into the next.
    ''' </summary>
    Private Sub ResultlistPricePreparer_DoWork(sender As Object, arguments As DoWorkEventArgs) Handles _PriceResultListPreparer.DoWork
        Dim worker As BackgroundWorker
        Dim state As ResultlistPricePreparerState

        worker = CType(sender, BackgroundWorker)
        state = CType(arguments.Argument, ResultlistPricePreparerState)
        ' A missing or empty table yields a state with no order codes.
        If state.Data IsNot Nothing AndAlso state.Data.Rows.Count > 0 Then
            For Each row As DataRow In state.Data.Rows
                ' Cancellation is checked for each row; a missing silencer delegate also cancels,
                ' so no prices are requested.
                If worker.CancellationPending OrElse Me.GetSilencersData Is Nothing Then
                    arguments.Cancel = True
                    Exit For
                Else
                    Try
                        Dim controllerData As Tools.Interchange.OrderCode.IOrdercodeBase = Nothing
                        Dim silencerData As Tools.Interchange.OrderCode.IOrdercodeBase = Nothing
                        Dim rowid As String

                        rowid = CStr(row("RowId"))
                        GetControllerAndSilencerOrdecode(row, CType(state.Ordercode.Clone(), IOrderCode), controllerData, silencerData)
                        ' Add throws on a duplicate RowId; the exception is caught and that row
                        ' contributes nothing further.
                        state.RowMapping.Add(rowid, New List(Of String))
                        If controllerData IsNot Nothing Then
                            state.RowMapping.Item(rowid).Add(controllerData.ToStringUnmodified())
                            state.Ordercodes.Add(controllerData)
                        End If
                        If silencerData IsNot Nothing Then
                            state.RowMapping(rowid).Add(silencerData.ToStringUnmodified)
                            state.Ordercodes.Add(silencerData)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        arguments.Result = state
    End Sub

    ''' <summary>
    ''' Applied only when the preparation ran to completion: a cancelled or failed run leaves the
    ''' current mapping untouched and sends no request.
    ''' </summary>
    Private Sub ResultlistPricePreparer_RunWorkerCompleted(sender As Object, arguments As RunWorkerCompletedEventArgs) Handles _PriceResultListPreparer.RunWorkerCompleted
        Dim state As ResultlistPricePreparerState

        If arguments.Cancelled OrElse arguments.Error IsNot Nothing Then
            Exit Sub
        End If
        state = CType(arguments.Result, ResultlistPricePreparerState)
        _PriceRowMapping = state.RowMapping
        If Not IsDisposed Then
            _PriceService.GetPrices(state.Ordercodes, _PriceTaskId)
        End If
    End Sub

    ''' <summary>
    ''' Fills in controller and silencer order codes for one result row. referenceOrdercode is
    ''' changed in place, so callers pass a clone. Part 01 option 01 is set from the row's
    ''' WithCladding flag, or to 'None' when cladding is possible but absent; part 02 option 01
    ''' takes the controller size column.
    ''' </summary>
    Private Sub GetControllerAndSilencerOrdecode(row As DataRow, referenceOrdercode As IOrderCode, ByRef controllerOrdercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByRef silencerOrdercode As Tools.Interchange.OrderCode.IOrdercodeBase)
        Dim newControllerOrdercode As IOrderCode
        Dim vfcSize As String
        Dim controllerSilencerOrderCode, controllerCladdingOrderCode As IOrderCodePart
        Dim isWithinLabControl As Boolean
        Dim nominalWidthMinInt As Integer
        Dim nominalWidthMaxInt As Integer
        Dim vfcOrdercodeAdapter As Tools.Interchange.OrderCode.IOrdercodeBase
        Dim silencerSeries As String
        Dim silencerProductData As CYSADEX.Core.ProductData.IProductDataBase
        Dim midNominalWidth As Integer

        newControllerOrdercode = referenceOrdercode
        ' Boolean.Parse accepts only 'True' or 'False' text, ignoring case and surrounding
        ' whitespace; anything else throws and the caller skips the row.
        If Boolean.Parse(CStr(row("WithCladding"))) Then
            controllerCladdingOrderCode = newControllerOrdercode.GetPart("01")
            controllerCladdingOrderCode.GetOption("01").SetCurrent("D")
        ElseIf _BindingData.CanHaveCladding Then
            controllerCladdingOrderCode = newControllerOrdercode.GetPart("01")
            controllerCladdingOrderCode.GetOption("01").SetCurrent("None")
        End If

        vfcSize = CStr(row("OrderCodeControllerSize"))
        controllerSilencerOrderCode = newControllerOrdercode.GetPart("02")
        controllerSilencerOrderCode.GetOption("01").SetCurrent(vfcSize)
        ' For the RN series, part 01 itself switches to RNS when the row's series starts with
        ' 'RNS'.
        If String.Compare("RN", referenceOrdercode.Serie, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            If CStr(row("Serie")).StartsWith("RNS") Then
                newControllerOrdercode.GetPart("01").SetCurrent("RNS")
            Else
                newControllerOrdercode.GetPart("01").SetCurrent("RN")
            End If
        End If

        nominalWidthMinInt = Integer.Parse(CStr(row("lsMinFrom")))
        nominalWidthMaxInt = Integer.Parse(CStr(row("lsMaxTo")))
        isWithinLabControl = newControllerOrdercode.Serie.Contains("Lab")

        ' Lab series set every non-unit nominal width option of part 08 to the midpoint, e.g. 100
        ' and 250 give floor(350 / 2) = 175; other series write the minimum into option 01 and the
        ' maximum into option 03 when those options exist.
        If isWithinLabControl Then
            midNominalWidth = CInt(System.Math.Floor((nominalWidthMinInt + nominalWidthMaxInt) / 2))
            For Each nominalWidthOrderCodeOption As IOrderCodeOption In newControllerOrdercode.GetPart("08").GetOptions()
                If nominalWidthOrderCodeOption.CurrentSignature.SignaturKey <> "Unit" Then
                    nominalWidthOrderCodeOption.SetCurrentSignatureValue(midNominalWidth, True)
                End If
            Next
        Else
            newControllerOrdercode.GetPart("08").GetOption("01")?.SetCurrentSignatureValue(nominalWidthMinInt, True)

            newControllerOrdercode.GetPart("08").GetOption("03")?.SetCurrentSignatureValue(nominalWidthMaxInt, True)
        End If

        vfcOrdercodeAdapter = New Tools.OrderCode.OrdercodeAdapter(newControllerOrdercode)
        controllerOrdercode = vfcOrdercodeAdapter

        ' TryCast gives Nothing for a DBNull cell, so a row without a silencer leaves
        ' silencerOrdercode unchanged.
        silencerSeries = TryCast(row("OrderCodeSilencer"), String)
        silencerProductData = Nothing
        If Not String.IsNullOrEmpty(silencerSeries) Then
            ' Series starting with 'T' use the binding data's default silencer set to the
            ' controller size; others come from GetSilencersData, called with the row's lsMaxTo
            ' value as the second argument.
            If silencerSeries.StartsWith("T") Then
                silencerProductData = New LabControlData(_BindingData.DefaultSilencer, Nothing)
                CType(silencerProductData, LabControlData).NewOrdercode.GetPart("02").GetOption("01").SetCurrent(vfcSize)
            ElseIf Me.GetSilencersData IsNot Nothing Then
                silencerProductData = Me.GetSilencersData(silencerSeries, nominalWidthMaxInt)
                If silencerProductData IsNot Nothing Then
                    ' The O part of the silencer order code follows the first matching end flag:
                    ' lip seal, flanged at both ends, raised edge at both ends, otherwise '000'.
                    If _BindingData.HasLipSeal Then
                        silencerProductData.OrderCode.Part(Tools.Interchange.eOrderCodePart.O_Code_Part_O) = "VD2"
                    ElseIf _BindingData.IsFlangedAtBothEnds Then
                        silencerProductData.OrderCode.Part(Tools.Interchange.eOrderCodePart.O_Code_Part_O) = "VF2"
                    ElseIf _BindingData.HasRaisedEdgeAtBothEnds Then
                        silencerProductData.OrderCode.Part(Tools.Interchange.eOrderCodePart.O_Code_Part_O) = "BK2"
                    Else
                        silencerProductData.OrderCode.Part(Tools.Interchange.eOrderCodePart.O_Code_Part_O) = "000"
                    End If
                End If
            End If
            If silencerProductData IsNot Nothing Then
                silencerOrdercode = silencerProductData.OrderCode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only results for this page's task id.
    ''' </summary>
    Private Sub PriceService_PricesChanged(prices As IDictionary(Of PriceKey, IPrice), taskId As String) Handles _PriceService.PricesChanged
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            InitResultlistPrices(prices)
        End If
    End Sub

    ''' <summary>
    ''' An aborted request for this task rewrites every row with the empty price placeholder.
    ''' </summary>
    Private Sub PriceService_StateChanged(message As String, state As IPriceService.PriceState, taskId As String) Handles _PriceService.StateChanged
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 AndAlso state = IPriceService.PriceState.Aborted Then
            InitResultlistPrices(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Writes the Price cell of every row in the grid's current table. A row gets a value only when
    ''' all its mapped order codes have a successful price: two for a row with silencer, one
    ''' otherwise. The sum uses each price's external unit value for quantity 1, so 1200 for the
    ''' controller plus 300 for the silencer shows 1500 with an 'Incl. silencer' note. Rows without
    ''' mapping or matching prices, or a Nothing price set, get the placeholder formatted from NaN.
    ''' </summary>
    Public Sub InitResultlistPrices(prices As IDictionary(Of PriceKey, IPrice))
        If IsDisposed OrElse Not _PriceService.DoGetPrices(False) Then
            Exit Sub
        End If
        For Each row As DataRow In CType(gridVFCSelection.DataSource, DataView).Table.Rows
            Dim rowid As String = String.Empty
            Dim filteredPrices As IEnumerable(Of IPrice)
            Dim priceValue As Double = 0.0R
            Dim hasValue As Boolean = False
            Dim withSilencer As Boolean = False
            Dim priceText As String = String.Empty
            ' An error in one row is ignored and the loop continues with the next row.
            Try
                rowid = CStr(row("RowId"))
                If _PriceRowMapping IsNot Nothing AndAlso _PriceRowMapping.ContainsKey(rowid) Then
                    withSilencer = _PriceRowMapping.Item(rowid).Count = 2
                    If prices IsNot Nothing Then
                        filteredPrices = From price As IPrice In prices.Values Where price IsNot Nothing AndAlso _PriceRowMapping.Item(rowid).Contains(price.OrdercodeText) AndAlso price.State = "SUCCESS"
                        ' Any other count, for example only the controller priced on a silencer
                        ' row, leaves the row without a value.
                        hasValue = If(withSilencer, filteredPrices.Count = 2, filteredPrices.Count = 1)
                        If hasValue Then
                            priceValue = filteredPrices.Sum(Function(p) p.GetPriceValue(CYSADEX.Core.PriceType.Extern, CYSADEX.Core.PriceModification.Unit, 1))
                        End If
                    End If
                End If
                If hasValue Then
                    Dim iso As String = ServiceLocator.Current.GetInstance(Of IPriceService)()?.CurrentPriceList?.CurrencyIso
                    priceText = CYSADEX.Core.ProductData.Price.ApplyPriceDisplayFormat(priceValue, iso, "SUCCESS", CYSADEX.Core.PriceType.Extern, False, False)
                    If withSilencer Then
                        priceText &= " (" & If(IsDisposed, "Incl. silencer", _TranslationService.Translate("Incl. silencer")) & ")"
                    End If
                Else
                    priceText = CYSADEX.Core.ProductData.Price.ApplyPriceDisplayFormat(Double.NaN, String.Empty, String.Empty, CYSADEX.Core.PriceType.Extern, False, False)
                End If
                row("Price") = priceText
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Snapshot handed to the preparation worker: the constructor clones the order code and copies
    ''' the table, and the worker fills Ordercodes and RowMapping.
    ''' </summary>
    Private Class ResultlistPricePreparerState

        ''' <summary>
        ''' Private parameterless constructor, so instances from outside the class are created only
        ''' through the snapshot constructor.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub

        Friend Sub New(ordercode As IOrderCode, data As DataTable)
            MyClass.New()
            _Ordercode = CType(ordercode.Clone(), IOrderCode)
            ' DataTable.Copy copies structure and rows, so later changes to the live result table
            ' do not reach the worker.
            _Data = data.Copy()
        End Sub

        Private _Ordercode As IOrderCode
        Friend Property Ordercode As IOrderCode
            Get
                Return _Ordercode
            End Get
            Set(value As IOrderCode)
                _Ordercode = value
            End Set
        End Property

        Private _Data As DataTable
        Friend Property Data() As DataTable
            Get
                Return _Data
            End Get
            Set(value As DataTable)
                _Data = value
            End Set
        End Property

        ''' <summary>
        ''' Filled in row order; the controller and silencer codes of all rows go into one price
        ''' request.
        ''' </summary>
        Private _Ordercodes As List(Of Tools.Interchange.OrderCode.IOrdercodeBase) = New List(Of Tools.Interchange.OrderCode.IOrdercodeBase)
        Friend Property Ordercodes As List(Of Tools.Interchange.OrderCode.IOrdercodeBase)
            Get
                Return _Ordercodes
            End Get
            Set(value As List(Of Tools.Interchange.OrderCode.IOrdercodeBase))
                _Ordercodes = value
            End Set
        End Property

        ''' <summary>
        ''' RowId to order code strings; becomes _PriceRowMapping when the preparation completes.
        ''' </summary>
        Private _RowMapping As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))
        Friend Property RowMapping As Dictionary(Of String, List(Of String))
            Get
                Return _RowMapping
            End Get
            Set(value As Dictionary(Of String, List(Of String)))
                _RowMapping = value
            End Set
        End Property

    End Class

#End Region


End Class
