' Drives a wizard for choosing air-water system products for a room, across room, selection-data,
' arrangement and results tabs. On load it binds each input control to one part of an
' AirWaterSystemsWizardData, creating default data when none was set, builds the result grid's
' columns and only then attaches the change handlers. Input changes mark the data and the result
' page dirty and refresh ranges and drawings, but the product calculation runs only when the
' results tab is shown, filling a DataTable that the grid shows with unit formatting, series and
' count filters, and prices that arrive later through an event. Focusing a row turns its
' RoomWizardResult into the order code, picture and arrangement kept in the room data, and a
' selection saved with the room is refocused by order code and quantity after calculation.
' Notification messages about language, units, prices, market area and item titles refresh texts,
' formatting, price columns and the room name.
Imports CommonServiceLocator
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.ControlExtensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data
Imports CYSADEX.Services.AirWaterSystem.Wizards.Generic
Imports CYSADEX.Services.Wizard.Data.AirWaterSystem
Imports Tools.OrderCode
Imports Tools.Interchange
Imports Tools.Zalnero
Imports Tools.Zalnero.eOrientation
Imports System.IO

Public Class AirWaterSystemsWizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Plain accessor for the wizard state. Setting it before OnLoad makes InitializeDatabinding
    ''' bind to this object instead of creating defaults; the setter only assigns the field, so
    ''' controls bound earlier stay bound to the previous objects.
    ''' </summary>
    Public Property WizardData As AirWaterSystemsWizardData
        Get
            Return _wizardData
        End Get
        Set(value As AirWaterSystemsWizardData)
            _wizardData = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards to the room data inside _wizardData, so it needs _wizardData to be set.
    ''' UpdateResultPage replaces this object on each calculation, and the selection code writes the
    ''' order code and selected result into it.
    ''' </summary>
    Public Property AirWaterSystemsRoomWizardData As Data.AirWaterSystemsRoomWizardData
        Get
            Return _wizardData.AirWaterSystemsRoomWizardData
        End Get
        Set(value As Data.AirWaterSystemsRoomWizardData)
            _wizardData.AirWaterSystemsRoomWizardData = value
        End Set
    End Property

    ''' <summary>
    ''' True until the first AirOutletTypeChanged event arrives; OutletTypeChanged uses it to ignore
    ''' exactly that one event and react to every later one.
    ''' </summary>
    Private IsInit As Boolean = True
    Private _wizardData As AirWaterSystemsWizardData
    ''' <summary>
    ''' Makes InitializeControls run its column and tab setup once per instance, even if OnLoad runs
    ''' again.
    ''' </summary>
    Private _ControlsInitialized As Boolean = False
    ''' <summary>
    ''' Set by every input change and by OnLoad; UpdateResultPage recalculates only while it is True
    ''' and clears it once the grid is filled.
    ''' </summary>
    Private _isResultPageDirty As Boolean
    ''' <summary>
    ''' Order code and quantity of a result saved with the room, captured in InitializeControls.
    ''' UpdateResultPage looks for the grid row holding both and refocuses it; an empty order code
    ''' means nothing to restore.
    ''' </summary>
    Private _reloadedOrdercode As String = String.Empty
    Private _reloadedQuantity As String = String.Empty

    Public Sub New()

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		If CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
			' Stops here when running in the development environment, so the services stay
			' unresolved and no message subscription is made there.
			Return
		End If

		' Get Services
		_translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		_settingService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()

		' These three subscriptions live for the whole instance; RemoveEventHandler drops them
		' together with the ones added in AddEventHandler.
		Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
		notificationService.AddSubscriber(Of Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)
		notificationService.AddSubscriber(Of Core.PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
		notificationService.AddSubscriber(Of Core.MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged)
	End Sub

    ''' <summary>
    ''' Needs _wizardData, which InitializeDatabinding supplies just before it in OnLoad. The
    ''' columns must exist before UpdateGridView and UpdatePricesVisibility run, because both
    ''' address columns by position.
    ''' </summary>
    Private Sub InitializeControls()
        If Not _ControlsInitialized Then
            ' The grid ceiling control takes its grid type from the wizard data before its
            ' controls are updated further down.
            gridCeilingSystemControl.GridType = _wizardData.GridType

            InitializeTabPages()
            InitializeGridView()
            InitializeLayoutControl()
            ProductPictureControl.ProductPictureEdit.BackColor = Color.Transparent
            UpdateGridView(_wizardData)

			UpdateRasterControl()
			UpdateTechnicalDrawingControl()
            UpdateResultDrawingControl()
            UpdateGridCeilingSystemControl()
            UpdateRanges()
            ' The air volume's range follows the room, as after each change of its measurements.
            airPropertyControl.UpdateRanges(_wizardData.RoomMeasurementsData)
            UpdatePricesVisibility()

            _ControlsInitialized = True

            ' The saved selection is only read here; it is matched against grid rows later, once
            ' UpdateResultPage has filled the grid.
            If AirWaterSystemsRoomWizardData?.SelectedResult IsNot Nothing Then
                ' Stored as text so it can be compared directly with column 1 of the result rows.
                _reloadedOrdercode = CType(AirWaterSystemsRoomWizardData.OrderCode, Tools.OrderCode.Ordercode).ToString()
                _reloadedQuantity = AirWaterSystemsRoomWizardData.SelectedResult.QTYHidden.ToString()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns off the customization menu of each LayoutControl that LoopControls passes to the
    ''' lambda, so users cannot rearrange the layout.
    ''' </summary>
    Private Sub InitializeLayoutControl()
        Me.LoopControls(Of DevExpress.XtraLayout.LayoutControl)(Sub(ctl)
                                                                  ctl.AllowCustomizationMenu = False
                                                              End Sub)
    End Sub

    Private Sub InitializeGridView()
        SetGridViewOptions()
        AddColumns()
    End Sub

    ''' <summary>
    ''' Adds one column per entry in GridHeaders, using the header text as name, caption and field
    ''' name, so a header shows data only where it matches a column of the result DataTable. The
    ''' first header becomes index 0, and later code relies on these positions.
    ''' </summary>
    Private Sub AddColumns()
        Dim gridHeaders = AirWaterSystemsRoomWizardCalculations.GridHeaders

        For c As Integer = 0 To gridHeaders.Length - 1
            AddGridColumn(c, gridHeaders(c), gridHeaders(c))
        Next

        ' Column 0 is ordered by GridViewCustomColumnSort instead of by its text; column 4 is
        ' added to the sort as ascending as well.
        gridView.Columns(0).SortMode = DevExpress.XtraGrid.ColumnSortMode.Custom
        gridView.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        gridView.Columns(4).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        ' Column 4 gets filtering back after AddGridColumn turned it off, and starts with an empty
        ' filter.
        gridView.Columns(4).OptionsFilter.AllowFilter = True
        gridView.Columns(4).FilterInfo = New ColumnFilterInfo
        ' Runs after every column exists, since it indexes columns up to 34.
        EnableAllowFilter()
    End Sub

    ''' <summary>
    ''' The column's position doubles as its visibility rule: indexes 0 to 17 and 26 start visible.
    ''' Index 17 shows, 18 stays hidden until UpdateGridView shows it, and 21 and 22 follow
    ''' UpdatePricesVisibility.
    ''' </summary>
    Private Sub AddGridColumn(visibleIndex As Integer, columnName As String, fieldName As String)
        Dim column As New GridColumn With {
        .Name = columnName,
        .Caption = columnName,
        .FieldName = fieldName,
        .VisibleIndex = visibleIndex,
        .Visible = visibleIndex < 18 Or visibleIndex = 26
    }
        column.OptionsColumn.AllowEdit = False
        ' Filtering starts off for every column; AddColumns and EnableAllowFilter turn it back on
        ' for chosen indexes.
        column.OptionsFilter.AllowFilter = False
        ' The minimum width is taken from the caption alone, before any data is bound.
        column.MinWidth = column.GetBestWidth()
        column.AppearanceHeader.Options.UseTextOptions = True
        With column.AppearanceHeader.TextOptions
            .WordWrap = WordWrap.Wrap
            .Trimming = Trimming.None
            .VAlignment = VertAlignment.Center
        End With

        ' Indexes 0 and 1 get a memo editor and stay pinned to the left while scrolling; index 13
        ' keeps the default alignment; every other index is right aligned.
        If visibleIndex < 2 Then
            ' Type/Order code
            column.ColumnEdit = New RepositoryItemMemoEdit
            column.Fixed = FixedStyle.Left
        ElseIf visibleIndex <> 13 Then
            ' Not grid type
            column.AppearanceCell.Options.UseTextOptions = True
            column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
        End If

        gridView.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Sorts column 0 by the number before its first space rather than as text. With cells "3 ..."
    ''' and "12 ..." the comparison is between 3.0 and 12.0, so "3" comes first, where a text sort
    ''' would put "12" first.
    ''' </summary>
    Private Sub GridViewCustomColumnSort(sender As Object, e As CustomColumnSortEventArgs) Handles gridView.CustomColumnSort
        Try
            If e.Column.AbsoluteIndex = 0 Then
                ' Both rows are read through the grid's data source as a DataView, indexed by the
                ' list source positions the event supplies.
                Dim row1 As DataRowView = CType(gridView.DataSource, DataView).Item(e.ListSourceRowIndex1)
                Dim row2 As DataRowView = CType(gridView.DataSource, DataView).Item(e.ListSourceRowIndex2)

                e.Handled = True

                ' CDbl follows the current culture when parsing the leading token; any exception
                ' from the cast or the parse is swallowed by the empty Catch, so a bad cell never
                ' stops sorting.
                e.Result = Collections.Comparer.Default.Compare(CDbl(row1(0).ToString().Split(" "c)(0)), CDbl(row2(0).ToString().Split(" "c)(0)))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Columns can be moved, resized, sorted and filtered, but not grouped, and the column, footer
    ''' and group panel menus are disabled. Only a single row can be selected, and its focus is
    ''' shown as a whole-row highlight.
    ''' </summary>
    Private Sub SetGridViewOptions()
        gridView.OptionsCustomization.AllowColumnMoving = True
        gridView.OptionsCustomization.AllowColumnResizing = True
        gridView.OptionsCustomization.AllowFilter = True
        gridView.OptionsCustomization.AllowGroup = False
        gridView.OptionsCustomization.AllowSort = True
        gridView.OptionsMenu.EnableColumnMenu = False
        gridView.OptionsMenu.EnableFooterMenu = False
        gridView.OptionsMenu.EnableGroupPanelMenu = False
        gridView.OptionsSelection.EnableAppearanceFocusedCell = False
        gridView.OptionsSelection.EnableAppearanceFocusedRow = True
        gridView.OptionsSelection.MultiSelect = False
        gridView.OptionsHint.ShowColumnHeaderHints = True
        gridView.OptionsNavigation.UseTabKey = False
        ' Automatic column width is off so BestFitColumns, called after each refresh, sizes every
        ' column to its content.
        gridView.OptionsView.ColumnAutoWidth = False
        gridView.OptionsView.ShowColumnHeaders = True
        gridView.OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
        gridView.OptionsView.ShowGroupPanel = False
        gridView.OptionsView.ShowIndicator = False
        gridView.FocusRectStyle = DrawFocusRectStyle.RowFocus
        ' Tall enough for the wrapped header text set up in AddGridColumn.
        gridView.ColumnPanelRowHeight = 50
    End Sub

    ''' <summary>
    ''' Sets translated captions on all four tabs and their controls; OnLanguageChanged calls it
    ''' again so texts follow the current language.
    ''' </summary>
    Private Sub InitializeTabPages()

        InitializeRoomTabPage()
        InitializeSelectionDataTabPage()
        InitializeArrangementTabPage()
        InitializeResultTabPage()

    End Sub

    ''' <summary>
    ''' Attached in OnLoad only after binding and initialization, so the values pushed into controls
    ''' while setting up do not mark the data dirty or trigger recalculation.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler roomNameControl.RoomNameDataChanged, AddressOf RoomNameDataChanged
        AddHandler roomMeasurementsControl.RoomMeasurementDataChanged, AddressOf RoomMeasurementDataChanged
        AddHandler gridCeilingSystemControl.GridValuesChanged, AddressOf GridValuesChanged
        AddHandler gridCeilingSystemControl.WithGridCeilingSystemChanged, AddressOf WithGridCeilingSystemChanged
        AddHandler airPropertyControl.AirPropertyValuesChanged, AddressOf AirPropertyValuesChanged
        AddHandler comfortCriteriaControl.ComfortCriteriaValuesChanged, AddressOf ComfortCriteriaValuesChanged
        AddHandler arrangementControl.ArrangementValuesChanged, AddressOf ArrangementValuesChanged
        AddHandler arrangementControl.OrientationChanged, AddressOf OrientationChanged
        AddHandler arrangementControl.SpreadingChanged, AddressOf SpreadingChanged
        AddHandler arrangementControl.AutoArrangementStateChanged, AddressOf AutoArrangementStateChanged
        AddHandler airOutletTypeControl.AirOutletTypeChanged, AddressOf OutletTypeChanged
        AddHandler performanceDataControl.PerformanceDataChanged, AddressOf PerformanceDataChanged
        AddHandler mountingTypeControl.MountingTypeChanged, AddressOf MountingTypeChanged

		' Row focus drives product selection; ApplyFilter detaches this handler while it changes
		' the filter and attaches it again afterwards.
		AddHandler gridView.FocusedRowChanged, AddressOf GridViewFocusedRowChanged
		Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
		' PricesAvailable is raised on the WizardResults type rather than on one instance, so this
		' single handler receives prices from every calculation.
		AddHandler WizardResults.PricesAvailable, AddressOf UpdateResultGridWithPrices

		notificationService.AddSubscriber(Of Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)
		notificationService.AddSubscriber(Of Core.SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
		notificationService.AddSubscriber(Of Core.ItemTitleChangedMessage)(AddressOf OnRoomnameChanged)

	End Sub

    ''' <summary>
    ''' Mirrors AddEventHandler for each control event and the grid event.
    ''' </summary>
    Private Sub RemoveEventHandler()
        RemoveHandler roomNameControl.RoomNameDataChanged, AddressOf RoomNameDataChanged
        RemoveHandler roomMeasurementsControl.RoomMeasurementDataChanged, AddressOf RoomMeasurementDataChanged
        RemoveHandler gridCeilingSystemControl.GridValuesChanged, AddressOf GridValuesChanged
        RemoveHandler gridCeilingSystemControl.WithGridCeilingSystemChanged, AddressOf WithGridCeilingSystemChanged
        RemoveHandler airPropertyControl.AirPropertyValuesChanged, AddressOf AirPropertyValuesChanged
        RemoveHandler comfortCriteriaControl.ComfortCriteriaValuesChanged, AddressOf ComfortCriteriaValuesChanged
        RemoveHandler arrangementControl.ArrangementValuesChanged, AddressOf ArrangementValuesChanged
        RemoveHandler arrangementControl.OrientationChanged, AddressOf OrientationChanged
        RemoveHandler arrangementControl.SpreadingChanged, AddressOf SpreadingChanged
        RemoveHandler arrangementControl.AutoArrangementStateChanged, AddressOf AutoArrangementStateChanged
        RemoveHandler airOutletTypeControl.AirOutletTypeChanged, AddressOf OutletTypeChanged
        RemoveHandler performanceDataControl.PerformanceDataChanged, AddressOf PerformanceDataChanged
        RemoveHandler mountingTypeControl.MountingTypeChanged, AddressOf MountingTypeChanged

        RemoveHandler WizardResults.PricesAvailable, AddressOf UpdateResultGridWithPrices
        RemoveHandler gridView.FocusedRowChanged, AddressOf GridViewFocusedRowChanged
        ' RemoveSubscriber with this instance drops every message subscription it holds, including
        ' the three made in the constructor.
        ServiceLocator.Current.GetInstance(Of INotificationService).RemoveSubscriber(Me)
    End Sub

    ''' <summary>
    ''' Shows the result service's progress text on the busy form. It is wired only while
    ''' BuildWizardGridData runs, which is the only time _pastime is freshly created.
    ''' </summary>
    Private Sub OnNextPatternMessage(sender As Object, e As String)
        _pastime.UpdateDescription(e)
    End Sub

    ''' <summary>
    ''' Creates default data when none was set, then binds every input control to its part of the
    ''' wizard data. Both arrangement variants are bound at once; which one counts is decided
    ''' elsewhere by the grid ceiling flag.
    ''' </summary>
    Private Sub InitializeDatabinding()
        If _wizardData Is Nothing Then
            _wizardData = CreateDefaultData()
        End If

        InitializeRoomNameDataBinding(_wizardData.RoomNameData)
        InitializeRoomMeasurementsDataBinding(_wizardData.RoomMeasurementsData)
        InitializeGridCeilingSystemDataBinding(_wizardData.GridCeilingSystemData)
        InitializeAirPropertyDataBinding(_wizardData.AirPropertyData)
        InitializeComfortCriteriaDataBinding(_wizardData.ComfortCriteriaData)
        InitializeArrangementDataBinding(_wizardData.ArrangementData)
        InitializeArrangementWithGridDataBinding(_wizardData.ArrangementData.ArrangementWithGridData)
        InitializeArrangementWithoutGridDataBinding(_wizardData.ArrangementData.ArrangementWithoutGridData)
        InitializeMountingTypeDataBinding(_wizardData.MountingType)
        InitializeAirOutletTypeDataBinding(_wizardData.AirOutletType)
        InitializePerformanceDataDataBinding(_wizardData.PerformanceData)

    End Sub

    ''' <summary>
    ''' Removes every binding added by InitializeDatabinding, and does nothing when there is no
    ''' wizard data.
    ''' </summary>
    Private Sub ReleaseDatabinding()
        If _wizardData IsNot Nothing Then
            gridCeilingSystemControl.DataBindings.Clear()
            airPropertyControl.DataBindings.Clear()
            comfortCriteriaControl.DataBindings.Clear()
            arrangementControl.DataBindings.Clear()
            arrangementControl.arrangementWithoutGridControl.DataBindings.Clear()
            arrangementControl.arrangementWithGridControl.DataBindings.Clear()
            roomMeasurementsControl.DataBindings.Clear()
            roomNameControl.DataBindings.Clear()
            performanceDataControl.DataBindings.Clear()
            mountingTypeControl.DataBindings.Clear()
            airOutletTypeControl.DataBindings.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The three flags write back to the data as soon as the control property changes. X, Y, the
    ''' offsets and GridType use the default binding mode, which writes back only when the control
    ''' validates.
    ''' </summary>
    Private Sub InitializeGridCeilingSystemDataBinding(data As Object)
        With gridCeilingSystemControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("WithGridCeilingSystem", bindingSource, "WithGridCeilingSystem", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WithManualOffset", bindingSource, "WithManualOffset", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WithGridType", bindingSource, "WithGridType", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("X", bindingSource, "X")
            .Add("Y", bindingSource, "Y")
            .Add("OffsetX", bindingSource, "OffsetX")
            .Add("OffsetY", bindingSource, "OffsetY")
            .Add("GridType", bindingSource, "GridType")
        End With
    End Sub

    ''' <summary>
    ''' Each binding method wraps its data in its own BindingSource and clears the control's old
    ''' bindings first, so calling it twice leaves one set of bindings.
    ''' </summary>
    Private Sub InitializeMountingTypeDataBinding(data As Object)
        With mountingTypeControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("MountingType", bindingSource, "MountingType", False, DataSourceUpdateMode.OnPropertyChanged)

        End With
    End Sub

    Private Sub InitializeAirOutletTypeDataBinding(data As Object)
        With airOutletTypeControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("AirOutletType", bindingSource, "AirOutletType", False, DataSourceUpdateMode.OnPropertyChanged)

        End With
    End Sub

    ''' <summary>
    ''' The BindingSource is created without data so that all the bindings can be added before any
    ''' value flows into the control.
    ''' </summary>
    Private Sub InitializePerformanceDataDataBinding(data As Object)
        With performanceDataControl.DataBindings
            Dim bindingSource As New BindingSource

            .Clear()
            .Add("RoomAirTemperatureCooling", bindingSource, "RoomAirTemperatureCooling", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("RoomAirTemperatureHeating", bindingSource, "RoomAirTemperatureHeating", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("PrimaryAirTemperatureCooling", bindingSource, "PrimaryAirTemperatureCooling", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("PrimaryAirTemperatureHeating", bindingSource, "PrimaryAirTemperatureHeating", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WaterFlowTemperatureCooling", bindingSource, "WaterFlowTemperatureCooling", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WaterFlowTemperatureHeating", bindingSource, "WaterFlowTemperatureHeating", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("TotalThermalCapacityCooling", bindingSource, "TotalThermalCapacityCooling", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("TotalThermalCapacityHeating", bindingSource, "TotalThermalCapacityHeating", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("Humidity", bindingSource, "Humidity", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("Heating", bindingSource, "Heating", False, DataSourceUpdateMode.OnPropertyChanged)
            ' The data come once the Heating binding stands, as its check box handler writes it.
            bindingSource.DataSource = data
        End With
    End Sub

    ''' <summary>
    ''' The mode flags are copied into the control once rather than bound; UpdateAirProperties
    ''' copies them back from the control. The two values bind straight to the data object, without
    ''' a BindingSource.
    ''' </summary>
    Private Sub InitializeAirPropertyDataBinding(data As AirWaterSystemsAirPropertyData)
        airPropertyControl.IsAirChangeRate = data.IsAirChangeRate
        airPropertyControl.IsAirVolumeFlow = data.IsAirVolumeFlow

        With airPropertyControl.DataBindings
            .Clear()
            .Add("AirChangeRate", data, "AirChangeRate", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("AirVolumeFlow", data, "AirVolumeFlow", False, DataSourceUpdateMode.OnPropertyChanged)
        End With
    End Sub

    ''' <summary>
    ''' Binds the comfort values and their upper velocity limit, the room category and the comfort
    ''' norm category; the minimum limits and the other maximum limits in the data have no binding
    ''' here.
    ''' </summary>
    Private Sub InitializeComfortCriteriaDataBinding(data As ComfortCriteriaData)
        With comfortCriteriaControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("AirVelocity", bindingSource, "AirVelocity", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SoundPressureLevel", bindingSource, "SoundPressureLevel", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("RoomAttenuation", bindingSource, "RoomAttenuation", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("AirVelocityMaxValue", bindingSource, "AirVelocityMaxValue", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("RoomCategory", bindingSource, "RoomCategory", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("ComfortNormCategory", bindingSource, "ComfortNormCategory", False, DataSourceUpdateMode.OnPropertyChanged)
        End With
    End Sub

    ''' <summary>
    ''' Binds the top-level arrangement choices; the with-grid and without-grid details are bound on
    ''' the two nested controls.
    ''' </summary>
    Private Sub InitializeArrangementDataBinding(data As ArrangementData)
        With arrangementControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("IsAutoArrangement", bindingSource, "IsAutoArrangement", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("WithOrientation", bindingSource, "WithOrientation", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WithSpreading", bindingSource, "WithSpreading", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WithGrid", bindingSource, "WithGrid", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("Orientation", bindingSource, "Orientation", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("Spreading", bindingSource, "Spreading", False, DataSourceUpdateMode.OnPropertyChanged)
        End With
    End Sub

    ''' <summary>
    ''' DistanceX2 and DistanceY2 are written by UpdateDistanceX2AndY2 after each arrangement
    ''' change, so these bindings carry computed values as well as user input.
    ''' </summary>
    Private Sub InitializeArrangementWithGridDataBinding(data As ArrangementWithGridData)
        With arrangementControl.arrangementWithGridControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("IsSymmetric", bindingSource, "IsSymmetric", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("NumberOfInWidth", bindingSource, "NumberOfInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfInLength", bindingSource, "NumberOfInWidth", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("SpacingA", bindingSource, "SpacingA", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SpacingB", bindingSource, "SpacingB", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInLength", bindingSource, "FrontLengthInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInWidth", bindingSource, "FrontLengthInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfRowsInWidth", bindingSource, "NumberOfRowsInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfRowsInLength", bindingSource, "NumberOfRowsInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfGridsInLength", bindingSource, "NumberOfGridsInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfGridsInWidth", bindingSource, "NumberOfGridsInWidth", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("DistanceX1", bindingSource, "DistanceX1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceX2", bindingSource, "DistanceX2", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY1", bindingSource, "DistanceY1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY2", bindingSource, "DistanceY2", False, DataSourceUpdateMode.OnPropertyChanged)
        End With
    End Sub

    ''' <summary>
    ''' Same set of bindings as the grid variant, without the NumberOfGrids pair.
    ''' </summary>
    Private Sub InitializeArrangementWithoutGridDataBinding(data As ArrangementWithoutGridData)
        With arrangementControl.arrangementWithoutGridControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("IsSymmetric", bindingSource, "IsSymmetric", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("NumberOfInWidth", bindingSource, "NumberOfInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfInLength", bindingSource, "NumberOfInWidth", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("SpacingA", bindingSource, "SpacingA", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SpacingB", bindingSource, "SpacingB", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInLength", bindingSource, "FrontLengthInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInWidth", bindingSource, "FrontLengthInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfRowsInWidth", bindingSource, "NumberOfRowsInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfRowsInLength", bindingSource, "NumberOfRowsInLength", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("DistanceX1", bindingSource, "DistanceX1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceX2", bindingSource, "DistanceX2", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY1", bindingSource, "DistanceY1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY2", bindingSource, "DistanceY2", False, DataSourceUpdateMode.OnPropertyChanged)
        End With
    End Sub

    ''' <summary>
    ''' Measurements use the default binding mode, so the data changes when the control validates;
    ''' RoomMeasurementDataChanged then recalculates and updates the air volume range.
    ''' </summary>
    Private Sub InitializeRoomMeasurementsDataBinding(data As RoomMeasurementsData)
        With roomMeasurementsControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("RoomHeight", bindingSource, "RoomHeight")
            .Add("RoomWidth", bindingSource, "RoomWidth")
            .Add("RoomLength", bindingSource, "RoomLength")
        End With
    End Sub

    ''' <summary>
    ''' Room name and description also use the default mode; OnRoomnameChanged writes a new title to
    ''' both the control and the data.
    ''' </summary>
    Private Sub InitializeRoomNameDataBinding(data As RoomNameData)
        With roomNameControl.DataBindings
            Dim bindingSource As New BindingSource With {.DataSource = data}

            .Clear()
            .Add("RoomName", bindingSource, "RoomName")
            .Add("RoomDescription", bindingSource, "RoomDescription")
        End With
    End Sub

    ''' <summary>
    ''' Builds the starting state for a new room, with name and description translated into the
    ''' current language. The air values agree with each other: the room volume is 2.8 × 7 × 12 =
    ''' 235.2, and 235.2 × 3.0 / 3.6 = 196, which is what CalculateAirVolumeFlow gives for the
    ''' change rate 3.0.
    ''' </summary>
    Public Function CreateDefaultData() As AirWaterSystemsWizardData
        Dim arrGrid = New ArrangementWithGridData With {
                        .NumberOfRowsInWidth = 2, .NumberOfRowsInLength = 2,
                        .FrontLengthInWidth = 11, .FrontLengthInLength = 20,
                        .NumberOfInLength = 2, .NumberOfInWidth = 2,
                        .NumberOfGridsInLength = 2, .NumberOfGridsInWidth = 2,
                        .SpacingA = 1.1, .SpacingB = 2.6,
                        .IsSymmetric = True,
                        .DistanceX1 = 0, .DistanceX2 = 0,
                        .DistanceY1 = 3, .DistanceY2 = 3
                    }
        Dim arrWithoutGrid = New ArrangementWithoutGridData With {
                            .NumberOfRowsInWidth = 2, .NumberOfRowsInLength = 2,
                            .FrontLengthInWidth = 10, .FrontLengthInLength = 15,
                            .NumberOfInLength = 2, .NumberOfInWidth = 2,
                            .SpacingA = 6.0, .SpacingB = 3.5,
                            .IsSymmetric = True,
                            .DistanceX1 = 0, .DistanceX2 = 0,
                            .DistanceY1 = 3, .DistanceY2 = 3
                        }

        ' Auto arrangement starts on, so UpdateDrawingControl initially hides the technical
        ' drawing panel.
        Dim data = New AirWaterSystemsWizardData With {
            .RoomNameData = New RoomNameData With {.RoomName = _translatingService.Translate("Name"), .RoomDescription = _translatingService.Translate("Description")},
            .RoomMeasurementsData = New RoomMeasurementsData With {.RoomHeight = 2.8, .RoomWidth = 7.0, .RoomLength = 12.0},
            .GridType = GridType.Grid625,
            .GridCeilingSystemData = New GridCeilingSystemData With {
                                                 .WithGridCeilingSystem = False,
                                                 .WithManualOffset = True,
                                                 .OffsetX = 0.12,
                                                 .OffsetY = 0.25,
                                                 .X = 0.625,
                                                 .Y = 0.625,
                                                 .GridType = GridType.Grid625,
                                                 .WithGridType = False
                                             },
            .AirPropertyData = New AirWaterSystemsAirPropertyData With {.AirChangeRate = 3.0, .AirVolumeFlow = 196, .IsAirChangeRate = False, .IsAirVolumeFlow = True},
            .ComfortCriteriaData = New ComfortCriteriaData With {
                                               .AirVelocity = 0.21,
                                               .SoundPressureLevel = 40.0,
                                               .RoomAttenuation = 5,
                                               .AirVelocityMinValue = 0.1,
                                               .AirVelocityMaxValue = 0.5,
                                               .SoundPressureLevelMinValue = 35.0,
                                               .SoundPressureLevelMaxValue = 45.0,
                                               .RoomAttenuationMinValue = 2,
                                               .RoomAttenuationMaxValue = 10,
                                               .RoomCategory = "Offices\Landscaped offices",
                                               .ComfortNormCategory = ComfortNormCategoryFactory.GetComfortNormCategoryByKey("EN15251 Category II")
                                           },
            .AirTemperatureData = New AirTemperatureData With {.RoomAirTemperature = 24.0, .SupplyAirTemperature = 16.0},
            .ArrangementData = New ArrangementData With {
                                            .IsAutoArrangement = True,
                                            .WithOrientation = True,
                                            .WithSpreading = True,
                                            .Orientation = Orientation.Widthwise,
                                            .Spreading = Spreading.Continuous,
                                            .WithGrid = True,
                                            .ArrangementWithoutGridData = arrWithoutGrid,
                                            .ArrangementWithGridData = arrGrid
                                        },
            .MountingType = New MountingTypeData With {.MountingType = MountingType.FlushMounted},
            .AirOutletType = New AirOutletTypeData With {.AirOutletType = AirOutletType.Linear},
            .PerformanceData = New PerformanceDataData With {
                                               .Humidity = 50.0,
                                               .Heating = False,
                                               .PrimaryAirTemperatureCooling = 16.0,
                                               .PrimaryAirTemperatureHeating = 20.0,
                                               .RoomAirTemperatureCooling = 26.0,
                                               .RoomAirTemperatureHeating = 20.0,
                                               .TotalThermalCapacityCooling = 110.0,
                                               .TotalThermalCapacityHeating = 110.0,
                                               .WaterFlowTemperatureCooling = 15.0,
                                               .WaterFlowTemperatureHeating = 50.0
                                           },
           .ProductPicture = String.Empty
        }
		Return data
    End Function

    ''' <summary>
    ''' Order matters: binding supplies _wizardData, InitializeControls reads it and builds the
    ''' columns, and handlers are attached last so none of the setup counts as a user change.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Set DataBinding
        InitializeDatabinding()

        InitializeControls()

        AddEventHandler()

        UpdateValidity(True)
        UpdateDrawingControl()
		' Clears the dirty flag raised while setting up, and marks the results as needing a
		' calculation so the first visit to the results tab fills the grid.
		_wizardData.IsDirty = False
		_isResultPageDirty = True

		MyBase.OnLoad(e)

	End Sub

    ''' <summary>
    ''' Retranslates captions, rebuilds the result grid so headers and contents follow the new
    ''' language, and refreshes the arrangement information text.
    ''' </summary>
    Private Sub OnLanguageChanged(message As Core.LanguageChangedMessage)
        InitializeTabPages()
        RearangeResultGrid()
        UpdateArrangementControl()
    End Sub

    Private Sub OnSystemOfUnitsChanged(message As Core.SystemOfUnitsChangedMessage)
        UpdateUnits()
    End Sub

    ''' <summary>
    ''' Arrangement-affecting changes all follow one pattern: mark the results stale, refresh the
    ''' arrangement control's information text, then Recalculate.
    ''' </summary>
    Private Sub WithGridCeilingSystemChanged(sender As Object, e As EventArgs)
        _isResultPageDirty = True
        UpdateArrangementControl()
        Recalculate()
    End Sub

    Private Sub OrientationChanged(sender As Object, e As EventArgs)
        _isResultPageDirty = True
        UpdateArrangementControl()
        Recalculate()
    End Sub

    Private Sub SpreadingChanged(sender As Object, e As EventArgs)
        _isResultPageDirty = True
        UpdateArrangementControl()
        Recalculate()
    End Sub

    ''' <summary>
    ''' Turning auto arrangement on or off also changes whether the technical drawing panel is
    ''' shown.
    ''' </summary>
    Private Sub AutoArrangementStateChanged(sender As Object, e As EventArgs)
        _isResultPageDirty = True
        UpdateDrawingControl()
        UpdateArrangementControl()
        Recalculate()
    End Sub

    Private Sub MountingTypeChanged(sender As Object, e As EventArgs)
        _isResultPageDirty = True
        UpdateArrangementControl()
        Recalculate()
    End Sub

    ''' <summary>
    ''' The Heating flag lives in the performance data, so the heating columns are shown or hidden
    ''' again after each change.
    ''' </summary>
    Private Sub PerformanceDataChanged(sender As Object, e As EventArgs)
        _isResultPageDirty = True
        UpdateArrangementControl()
        Recalculate()
        UpdateGridView(_wizardData)
    End Sub

    ''' <summary>
    ''' The first event after the instance is created only clears IsInit; every later event is
    ''' handled like the other arrangement changes.
    ''' </summary>
    Private Sub OutletTypeChanged(sender As Object, e As EventArgs)
        If Not IsInit Then
            _isResultPageDirty = True
            UpdateArrangementControl()
            Recalculate()
        Else
            IsInit = False
        End If
    End Sub

    ''' <summary>
    ''' Both the series gallery and the count box rebuild the same row filter.
    ''' </summary>
    Private Sub FilterGalleryValueChanged(sender As Object, e As EventArgs) Handles filterGalleryComboEdit.EditValueChanged
        ApplyFilter()
    End Sub

	Private Sub OnCountComboBoxSelectedIndexChanged(sender As Object, e As EventArgs) Handles countComboBoxEdit.SelectedIndexChanged
		ApplyFilter()
	End Sub

	''' <summary>
	''' Builds a row filter on the result table's default view from the selected series and the
	''' per-series count, then focuses the first row so the selection follows the filtered list. It
	''' does nothing before results exist.
	''' </summary>
	Private Sub ApplyFilter()
		If resultGridControl.DataSource IsNot Nothing Then
			' Detached while the filter changes so the rows shifting under the focus do not select
			' products one after another.
			RemoveHandler gridView.FocusedRowChanged, AddressOf GridViewFocusedRowChanged
			Dim filter As New List(Of String)
			filter.Add(filterGalleryComboEdit.EditValue.ToFilterClause("Serie"))
			If VBLang.IsNumeric(countComboBoxEdit.EditValue) Then
				' With count 5 the clause is "SeriePos < 5", which keeps only rows whose series
				' position is below 5.
				filter.Add($"SeriePos < {countComboBoxEdit.EditValue}")
			End If
			' Empty clauses are dropped before joining; with a series clause and count 5 the
			' filter reads "<series clause> and SeriePos < 5", and with neither it is empty and
			' shows every row.
			CType(resultGridControl.DataSource, DataTable).DefaultView.RowFilter = String.Join(" and ", filter.Where(Function(i) Not String.IsNullOrEmpty(i)))
			gridView.BestFitColumns()
			filter.Clear()
			AddHandler gridView.FocusedRowChanged, AddressOf GridViewFocusedRowChanged
			' Focusing the row that already has focus raises no FocusedRowChanged, so the first row
			' of a new table is then selected directly.
			If gridView.FocusedRowHandle = 0 Then SetSelectedProduct(0) Else gridView.FocusedRowHandle = 0
		End If
	End Sub

	''' <summary>
	''' Builds the information line for the arrangement control from the current wizard data,
	''' converted into the unit system read fresh from settings, and passes it on with the grid,
	''' orientation, spreading and auto flags.
	''' </summary>
	Private Sub UpdateArrangementControl()
        Dim withGridCeilingSystem = gridCeilingSystemControl.WithGridCeilingSystem
        Dim currentOrientation = arrangementControl.Orientation
        Dim currentSpreading = arrangementControl.Spreading
        Dim newUnits = New clsUnits(_settingService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
        Dim isAutoArrangement As Boolean = False

        ' Auto arrangement is reported only when the radio group holds a value that converts to
        ' False; no value at all counts as manual.
        If Not VBLang.IsNothing(arrangementControl.arragementRadioGroup.EditValue) Then
            If Not CBool(arrangementControl.arragementRadioGroup.EditValue) Then
                isAutoArrangement = True
            End If
        End If

        ' A fresh WizardResults is built just to derive the room data, from which the total active
        ' device length is read.
        Dim data = New WizardResults(_wizardData)
        data.CreateAirWaterSystemsRoomWizardData()
        Dim unitAbbreviation = newUnits.Unit(clsUnits.eUnit.[Length])
        Dim roomTotalActiveL = newUnits.DisplayValue(data.RoomWizardData.ArrangementData.TotalActiveL, clsUnits.eUnit.[Length])
        Dim information As String = _translatingService.Translate("Total length of all devices = {0}")
        ' The translated text keeps its "{0}" for the displayed length, and " {1}" is appended for
        ' the unit abbreviation, so the length always ends up followed by its unit.
        information = String.Format(information & " {1}", roomTotalActiveL, unitAbbreviation)
        arrangementControl.UpdateControls(withGridCeilingSystem, currentOrientation, currentSpreading, isAutoArrangement, information)
    End Sub

    ''' <summary>
    ''' In auto arrangement the technical drawing is disabled and only the first split panel is
    ''' shown; in manual arrangement both panels are visible.
    ''' </summary>
    Private Sub UpdateDrawingControl()

        Dim visibility = Not _wizardData.ArrangementData.IsAutoArrangement
        technicalDrawingControl.Enabled = visibility
        If visibility Then
            ArrangementSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
        Else
            ArrangementSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
        End If

    End Sub

    ''' <summary>
    ''' With heating, columns 10 to 16 and 18 to 20 are shown. Without it, 10 to 14 are hidden and
    ''' 18 to 20 are shown; 15 and 16 are left as they are. Column widths are fitted afterwards.
    ''' </summary>
    Private Sub UpdateGridView(wizardData As AirWaterSystemsWizardData)
        With gridView
            If wizardData.PerformanceData.Heating Then
                .Columns.Item(12).Visible = True
                .Columns.Item(11).Visible = True
                .Columns.Item(10).Visible = True

                .Columns.Item(14).Visible = True
                .Columns.Item(13).Visible = True

                .Columns.Item(15).Visible = True
                .Columns.Item(16).Visible = True

                .Columns.Item(18).Visible = True
                .Columns.Item(19).Visible = True
                .Columns.Item(20).Visible = True
            Else
                .Columns.Item(12).Visible = False
                .Columns.Item(11).Visible = False
                .Columns.Item(10).Visible = False

                .Columns.Item(14).Visible = False
                .Columns.Item(13).Visible = False

                .Columns.Item(18).Visible = True
                .Columns.Item(19).Visible = True
                .Columns.Item(20).Visible = True
            End If
            .BestFitColumns()
        End With
    End Sub

    ''' <summary>
    ''' Results are calculated only when the results tab is selected and visible, and
    ''' UpdateResultPage itself skips the work unless something changed.
    ''' </summary>
    Private Sub OnSelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tabControl.SelectedPageChanged
        If e.Page.Equals(resultTabPage) Then
            If resultTabPage.PageVisible Then
                UpdateResultPage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Busy form shown while results are calculated; OnNextPatternMessage writes progress text into
    ''' it.
    ''' </summary>
    Private _pastime As Core.Forms.Pastime
    Private _wizardResultsService As GenericResultServiceAWS

    ''' <summary>
    ''' Runs the product calculation when the inputs changed since the last one: builds room data
    ''' from the wizard state, asks the results service for grid data, fills a new DataTable through
    ''' ToPopulate and binds it. The busy form is disposed in Finally even if the calculation
    ''' throws.
    ''' </summary>
    Private Sub UpdateResultPage()
        If _isResultPageDirty Then

            ' Lets pending window messages run before the busy form appears and the long
            ' calculation blocks the thread.
            Application.DoEvents()
            _pastime = New Core.Forms.Pastime("Calculating ...", False)
            Try
                Dim dataTable As DataTable = AirWaterSystemsRoomWizardCalculations.InitializeDataTable()

                Dim data = New WizardResults(_wizardData)
                Dim roomWizardData = data.CreateAirWaterSystemsRoomWizardData().GetBaseData()

                ' A new service is created for each calculation, and the progress handler is
                ' attached only for the duration of BuildWizardGridData.
                _wizardResultsService = New AWSWizardResultsService
                AddHandler _wizardResultsService.OnNextPatternMessage, AddressOf OnNextPatternMessage
                Dim results = _wizardResultsService.BuildWizardGridData(roomWizardData)

                RemoveHandler _wizardResultsService.OnNextPatternMessage, AddressOf OnNextPatternMessage
                ' ToPopulate fills the table and returns the room data, which replaces the
                ' wizard's room data; the grid rows refer to its results by primary key.
                AirWaterSystemsRoomWizardData = data.ToPopulate(dataTable, results)

                ' Sets the grid, gallery and drawing; ApplyFilter inside it already focuses the
                ' first row and selects its product.
                ReloadGridSource(dataTable)
                _isResultPageDirty = False

                ' Runs only when a saved selection is waiting. The wizard is marked clean again
                ' after refocusing it, since restoring a saved product is not a user change.
                If Not _reloadedOrdercode.Equals(String.Empty) Then
                    Dim selectedRow As DataRowView
                    For i As Integer = 0 To gridView.RowCount - 1
                        selectedRow = CType(gridView.GetRow(i), DataRowView)
                        ' Restores the product saved with the room: column 1 must equal the saved
                        ' order code, and the leading token of column 0 must equal the saved
                        ' quantity. The first such row in the current grid order wins.
                        If selectedRow.Row.ItemArray(1).Equals(_reloadedOrdercode) AndAlso selectedRow.Row.ItemArray(0).ToString().Split(" "c)(0).Equals(_reloadedQuantity) Then
                            gridView.FocusedRowHandle = i
                            SetSelectedProduct(i)
                            _wizardData.IsDirty = False
                            _reloadedOrdercode = String.Empty
                            Return
                        End If
                    Next

                    ' No row matched, so the first row is focused and the saved order code stays,
                    ' to be looked for again after the next calculation.
                    gridView.FocusedRowHandle = 0
                End If
            Finally
                _pastime.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The gallery is filled from the new table before it becomes the data source, and ApplyFilter
    ''' runs last, so its filter and first-row focus apply to the new rows.
    ''' </summary>
    Private Sub ReloadGridSource(dataTable As DataTable)
        LoadResultFilter(dataTable)
        resultGridControl.DataSource = dataTable
        UpdateResultDrawingControl()
        ApplyFilter()
    End Sub

    ''' <summary>
    ''' Writes price texts into the current result table when prices arrive. Column 36 holds the key
    ''' looked up in the price dictionary, column 33 the quantity, column 21 the unit price and
    ''' column 22 the price for that quantity; with quantity 4, column 22 is the display text for
    ''' four units.
    ''' </summary>
    Private Sub UpdateResultGridWithPrices(prices As IDictionary(Of Core.PriceKey, Core.IPrice))
        Dim tab As DataTable = resultGridControl.DataSource
        Dim updatePrices As Boolean = False
        ' A missing dictionary leaves the table unchanged.
        If Not VBLang.IsNothing(prices) Then
            For Each drow As DataRow In tab.Rows
                Dim pricekey1 As New Core.PriceKey(CStr(drow(36)), String.Empty, String.Empty)
                Dim orderCodeQuantity As Integer = CInt(drow(33))
                If prices.ContainsKey(pricekey1) Then
                    drow(21) = prices(pricekey1).GetPriceDisplayString(Core.PriceType.UnitNetPrice, Core.PriceModification.None, True, 1)
                    drow(22) = prices(pricekey1).GetPriceDisplayString(Core.PriceType.UnitNetPrice, Core.PriceModification.None, True, orderCodeQuantity)
                    updatePrices = True
                Else
                    ' Rows without a price whose unit-price cell reads "Nothing" are blanked;
                    ' every other unpriced row gets the formatted text for a price of NaN in both
                    ' cells.
                    If drow(21).ToString() = "Nothing" Then
                        drow(21) = String.Empty
                        drow(22) = String.Empty
                    Else
                        drow(21) = Core.ProductData.Price.ApplyPriceDisplayFormat(Double.NaN, String.Empty, String.Empty, Core.PriceType.UnitNetPrice)
                        drow(22) = Core.ProductData.Price.ApplyPriceDisplayFormat(Double.NaN, String.Empty, String.Empty, Core.PriceType.UnitNetPrice)
                    End If
                End If
            Next
            ' The price columns are shown only when at least one row got a price, and the table is
            ' reassigned so the grid shows the new values.
            If updatePrices Then
                resultGridControl.DataSource = tab
                With gridView
                    .Columns(21).Visible = True
                    .Columns(22).Visible = True
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the gallery with one 160 × 160 thumbnail for each series found in the table, clears
    ''' the gallery's selection and enables it only when at least one thumbnail was found. An empty
    ''' table disables the gallery.
    ''' </summary>
    Private Sub LoadResultFilter(dt As DataTable)
        filterImageList.Images.Clear()

        If dt.Rows.Count > 0 Then
            filterImageList.ImageSize = New System.Drawing.Size(160, 160)

            For Each thumb As KeyValuePair(Of String, Image) In GetThumbs(GetDistinctSeries(dt))
                filterImageList.Images.Add(thumb.Key, thumb.Value)
            Next

            filterGalleryComboEdit.EditValue = New String() {}
            filterGalleryComboEdit.ImageList = filterImageList
            filterGalleryComboEdit.Enabled = filterImageList.Images.Count > 0
        Else
            filterGalleryComboEdit.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Turns filtering back on for chosen columns after AddGridColumn disabled it for all; together
    ''' with column 4 in AddColumns, only indexes 1, 23 and 27 of 0 to 34 stay without a filter. The
    ''' grid must have at least 35 columns.
    ''' </summary>
    Private Sub EnableAllowFilter()
        Dim columnView = gridView.Columns.View
        columnView.Columns(24).OptionsFilter.AllowFilter = True
        columnView.Columns(15).OptionsFilter.AllowFilter = True
        columnView.Columns(16).OptionsFilter.AllowFilter = True
        columnView.Columns(8).OptionsFilter.AllowFilter = True
        columnView.Columns(5).OptionsFilter.AllowFilter = True
        columnView.Columns(6).OptionsFilter.AllowFilter = True
        columnView.Columns(9).OptionsFilter.AllowFilter = True
        columnView.Columns(7).OptionsFilter.AllowFilter = True
        columnView.Columns(3).OptionsFilter.AllowFilter = True
        columnView.Columns(19).OptionsFilter.AllowFilter = True
        columnView.Columns(20).OptionsFilter.AllowFilter = True
        columnView.Columns(29).OptionsFilter.AllowFilter = True
        columnView.Columns(30).OptionsFilter.AllowFilter = True
        columnView.Columns(13).OptionsFilter.AllowFilter = True
        columnView.Columns(10).OptionsFilter.AllowFilter = True
        columnView.Columns(11).OptionsFilter.AllowFilter = True
        columnView.Columns(14).OptionsFilter.AllowFilter = True
        columnView.Columns(12).OptionsFilter.AllowFilter = True
        columnView.Columns(34).OptionsFilter.AllowFilter = True
        columnView.Columns(32).OptionsFilter.AllowFilter = True
        columnView.Columns(28).OptionsFilter.AllowFilter = True
        columnView.Columns(0).OptionsFilter.AllowFilter = True
        columnView.Columns(33).OptionsFilter.AllowFilter = True
        columnView.Columns(31).OptionsFilter.AllowFilter = True
        columnView.Columns(25).OptionsFilter.AllowFilter = True
        columnView.Columns(26).OptionsFilter.AllowFilter = True
        columnView.Columns(22).OptionsFilter.AllowFilter = True
        columnView.Columns(21).OptionsFilter.AllowFilter = True
        columnView.Columns(2).OptionsFilter.AllowFilter = True
        columnView.Columns(17).OptionsFilter.AllowFilter = True
        columnView.Columns(18).OptionsFilter.AllowFilter = True
    End Sub


    ''' <summary>
    ''' Maps each series to an image from the media gallery directory, skipping duplicates and
    ''' series without a matching file.
    ''' </summary>
    Private Shared Function GetThumbs(ParamArray series As String()) As Dictionary(Of String, Image)
        Dim imagesLookup As New Dictionary(Of String, Image)
        Dim nodeDescriptionRepsitory = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository)()
        For Each serie As String In series
            If Not imagesLookup.ContainsKey(serie) Then
                Dim serieCopy As String = serie

                ' The file name pattern is the Thumb of the first node description with that
                ' series, followed by ".*", so any extension matches and the first file found is
                ' used.
                Dim fileInfos As FileInfo() = ServiceLocator.Current.GetInstance(Of Core.IEnvironmentService)().MediaGalleryDirectory _
                                                             .GetFiles(nodeDescriptionRepsitory.GetAll().Where(Function(i) i.Serie = serieCopy).FirstOrDefault().Thumb & ".*")

                If fileInfos.Count > 0 Then imagesLookup.Add(serie, fileInfos.First().GetImage())
            End If
        Next

        Return imagesLookup
    End Function

    ''' <summary>
    ''' Collects the Serie value of every row once each, in the order first seen.
    ''' </summary>
    Private Shared Function GetDistinctSeries(dt As DataTable) As String()
        Dim list As New List(Of String)
        For Each drow As DataRow In dt.Rows
            If Not list.Contains(drow("Serie").ToString) Then list.Add(drow("Serie").ToString)
        Next
        Return list.ToArray
    End Function

    Private Sub UpdateGridCeilingSystemControl()
        gridCeilingSystemControl.UpdateControls()
    End Sub

	''' <summary>
	''' With a grid ceiling the raster panel is shown and redrawn from the wizard data; without it
	''' only the first split panel remains.
	''' </summary>
	Private Sub UpdateRasterControl()
		Dim withGridCeilingSystem = gridCeilingSystemControl.WithGridCeilingSystem
		technicalRasterControl.Visible = withGridCeilingSystem
		If withGridCeilingSystem Then
			RoomSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
			technicalRasterControl.UpdateControl(_wizardData)
		Else
			RoomSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
		End If
	End Sub

	''' <summary>
	''' The technical drawing is redrawn only in manual arrangement, using the arrangement's
	''' WithGrid flag rather than the grid ceiling flag.
	''' </summary>
	Private Sub UpdateTechnicalDrawingControl()
		Dim withGridCeilingSystem = _wizardData.ArrangementData.WithGrid
		If _wizardData.ArrangementData.IsAutoArrangement = False Then technicalDrawingControl.UpdateControl(_wizardData, withGridCeilingSystem)
	End Sub

    ''' <summary>
    ''' Draws the result from the room data of the last calculation, which UpdateResultPage replaces
    ''' on each run.
    ''' </summary>
    Private Sub UpdateResultDrawingControl()
        Dim withGridCeilingSystem = _wizardData.ArrangementData.WithGrid
        resultTechnicalDrawingControl.UpdateControl(_wizardData.AirWaterSystemsRoomWizardData, withGridCeilingSystem, True)
    End Sub

    ''' <summary>
    ''' Refreshes the limits of the grid ceiling and arrangement controls: the grid limits come from
    ''' the room length and width shown in the measurement control, the arrangement limits from room
    ''' data derived anew.
    ''' </summary>
    Private Sub UpdateRanges()
        Dim data = New WizardResults(_wizardData)
        data.CreateAirWaterSystemsRoomWizardData()

        gridCeilingSystemControl.UpdateRanges(roomMeasurementsControl.RoomLength, roomMeasurementsControl.RoomWidth)

        arrangementControl.UpdateRanges(data)
    End Sub

    ''' <summary>
    ''' Each tab initializer sets the tab caption and asks its controls to retranslate themselves.
    ''' </summary>
    Private Sub InitializeRoomTabPage()
        Dim language = _translatingService

        roomTabPage.Text = language.Translate("Room")
        roomNameControl.SetLanguage()
        roomMeasurementsControl.SetLanguage()

        mountingTypeControl.SetLanguage()
        gridCeilingSystemControl.SetLanguage()

		technicalRasterControl.groupControl.Text = language.Translate("Raster")
    End Sub

    Private Sub InitializeSelectionDataTabPage()
        Dim language = _translatingService

        comfortDataTabPage.Text = language.Translate("Selection data")

        resultTechnicalDrawingControl.SetLanguage()

        technicalDrawingControl.SetLanguage()
        airPropertyControl.SetLanguage()
        comfortCriteriaControl.SetLanguage()
    End Sub

    Private Sub InitializeArrangementTabPage()
        arrangementTabPage.Text = _translatingService.Translate("Arrangement")
        arrangementControl.SetLanguage()
    End Sub

	Private Sub InitializeResultTabPage()
		Dim language = _translatingService

		resultTabPage.Text = language.Translate("Results")
		FilterGroupControl.Text = language.Translate("Filtering options")
		filterLabel.Text = language.Translate("Product selection") & ":"
		' The label width is fitted to the translated text, whose length varies by language.
		filterLabel.Width = filterLabel.CalcBestSize().Width()

		filterGalleryComboEdit.FixedImageSize = New System.Drawing.Size(160, 120)

		countLabel.Text = language.Translate("Products displayed per Series") & ":"
		countLabel.Width = countLabel.CalcBestSize().Width()
	End Sub

	''' <summary>
	''' A new name or description only marks the wizard dirty; it has no effect on the calculated
	''' results.
	''' </summary>
	Private Sub RoomNameDataChanged(sender As Object, e As EventArgs)
        _wizardData.IsDirty = True
    End Sub

    Private Sub RoomMeasurementDataChanged(sender As Object, e As EventArgs)
        Recalculate()
        airPropertyControl.UpdateRanges(WizardData.RoomMeasurementsData)
    End Sub

    Private Sub GridValuesChanged(sender As Object, e As EventArgs)
        Recalculate()
    End Sub

    Private Sub RoomAirTemperatureChanged(sender As Object, e As EventArgs)
        Recalculate()
    End Sub

    Private Sub ComfortCriteriaValuesChanged(sender As Object, e As EventArgs)
        Recalculate()
    End Sub

    ''' <summary>
    ''' The right and bottom distances are recomputed first so the drawing refreshed in Recalculate
    ''' and the information text both use them.
    ''' </summary>
    Private Sub ArrangementValuesChanged(sender As Object, e As EventArgs)
        UpdateDistanceX2AndY2()
        Recalculate()
        UpdateArrangementControl()
    End Sub

    ''' <summary>
    ''' Derives the distances from the current wizard data and stores them in the with-grid or
    ''' without-grid arrangement, depending on whether a grid ceiling is used.
    ''' </summary>
    Private Sub UpdateDistanceX2AndY2()
        Dim data = New WizardResults(_wizardData)
        data.CreateAirWaterSystemsRoomWizardData()
        Dim currentDistanceX2 = data.RoomWizardData.ArrangementData.X2
        Dim currentDistanceY2 = data.RoomWizardData.ArrangementData.Y2

        If _wizardData.GridCeilingSystemData.WithGridCeilingSystem Then
            _wizardData.ArrangementData.ArrangementWithGridData.DistanceX2 = currentDistanceX2
            _wizardData.ArrangementData.ArrangementWithGridData.DistanceY2 = currentDistanceY2
        Else
            _wizardData.ArrangementData.ArrangementWithoutGridData.DistanceX2 = currentDistanceX2
            _wizardData.ArrangementData.ArrangementWithoutGridData.DistanceY2 = currentDistanceY2
        End If
    End Sub

    ''' <summary>
    ''' Marks the wizard and the result page dirty and refreshes ranges and drawings; the products
    ''' themselves are calculated only later in UpdateResultPage.
    ''' </summary>
    Private Sub Recalculate()
        _wizardData.IsDirty = True
        _isResultPageDirty = True
        UpdateRanges()
        UpdateTechnicalDrawingControl()
		UpdateRasterControl()
	End Sub

    ''' <summary>
    ''' Loads the product photo for a key and series into the picture control, sized to the control.
    ''' The control's Tag remembers the last key and series, so repeated calls for the same product
    ''' skip loading.
    ''' </summary>
    Public Sub UpdateProductPictureControl(photoKey As String, serie As String)
        Dim control = Me.ProductPictureControl.ProductPictureEdit
        control.BackColor = Color.Transparent
        Dim tagKey = TryCast(control.Tag, String)

        If String.IsNullOrWhiteSpace(tagKey) OrElse String.Compare(tagKey, photoKey & serie, System.StringComparison.InvariantCulture) <> 0 Then
            Dim mediaCollection As MediaCollection = ServiceLocator.Current.GetInstance(Of Core.Services.IMediaService)() _
                                                                        .GetMediaCollectionUnique(photoKey, serie)

            ' An empty or missing media collection clears the image; otherwise the first item is
            ' rendered at the control's current width and height.
            control.Image = If(mediaCollection Is Nothing OrElse mediaCollection.Count <= 0, Nothing, New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToBitmap(mediaCollection(0).GetCustomImage(New Global.SkiaSharp.SKSize(control.Width, control.Height))))

            control.Tag = photoKey & serie
            control.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Finds the result behind a grid row by the primary key in column 34. Negative handles, rows
    ''' without data and room data without results all give Nothing, which SetSelectedProduct treats
    ''' as no selection.
    ''' </summary>
    Private Function GetRoomWizardResultByRowHandle(rowHandle As Integer) As RoomWizardResult
        If rowHandle > -1 Then
            Dim dRow = gridView.GetDataRow(rowHandle)
            If dRow Is Nothing Then
                Return Nothing
            ElseIf VBLang.IsNothing(AirWaterSystemsRoomWizardData.Results) Then
                Return Nothing
            Else
                Dim oC As String = dRow(34).ToString()
                Dim result As RoomWizardResult = Nothing
                ' The first result whose primary key equals the cell text is taken and then read
                ' from the dictionary by that key.
                For Each result1 As KeyValuePair(Of String, RoomWizardResult) In AirWaterSystemsRoomWizardData.Results.Where(Function(r) r.Value.PrimaryKey = oC)
                    result = AirWaterSystemsRoomWizardData.Results(result1.Value.PrimaryKey)
                    Exit For
                Next

                Return result
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Replaces the room's order code with one built from the chosen result.
    ''' </summary>
    Private Sub UpdateOrderCode(roomWizardResult As RoomWizardResult)
        AirWaterSystemsRoomWizardData.OrderCode = New CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsOrderCode(roomWizardResult.Ordercode)
    End Sub

    Private Sub GridViewFocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
        SetSelectedProduct(e.FocusedRowHandle)
    End Sub

    ''' <summary>
    ''' Copies the chosen result into the room data: water volume flows, order code, outlet size,
    ''' orientation, slot type and, for the wizard's auto arrangement, spacing, active length and
    ''' element counts.
    ''' </summary>
    Private Sub UpdateCurrentArrangementData(roomWizardResult As RoomWizardResult)
        Dim data = AirWaterSystemsRoomWizardData
        With data.ProductSelectionData
            .CoolWaterVolumeflow = roomWizardResult.dCoolVWater
            .HeatWaterVolumeflow = roomWizardResult.dHeatQWater
        End With

        AirWaterSystemsRoomWizardData.OrderCode = New CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsOrderCode(roomWizardResult.Ordercode)

        With data.ArrangementData

            ' The order code's length and width are divided by 1000, so 1200 becomes 1.2; NaN
            ' stays NaN.
            .OutletLength = If(Double.IsNaN(data.OrderCode.Length), Double.NaN, data.OrderCode.Length / 1000)
            .OutletWidth = If(Double.IsNaN(data.OrderCode.Width), Double.NaN, data.OrderCode.Width / 1000)

            ' A result of continuous rows gives them as a slot. An automatic one names the direction
            ' they are set out in, as the wizard's orientation does, where the outlet names the one
            ' they run along; a manual one is drawn as the wizard's arrangement sets them out.
            If .AutomaticalArrangement Then .OutletType = roomWizardResult.OutletType Else WizardResults.CreateOutletArrangementData(data.ArrangementData, _wizardData, roomWizardResult.OutletType)
            ' Manual room arrangement keeps the result's orientation. Automatic arrangement swaps
            ' it: Lengthwise becomes Widthwise, and any other value becomes Lengthwise.
            .Orientation = If(Not .AutomaticalArrangement, roomWizardResult.Orientation, If(roomWizardResult.Orientation = eOrientation.Lengthwise, eOrientation.Widthwise, eOrientation.Lengthwise))

            If .AutomaticalArrangement Then
                ' A result lacking either spacing is drawn as a linear slot. With A = 1.2 and B =
                ' 0 the type is Linear; with A = 1.2 and B = 2.4 it is Slot_asterisk.
                If roomWizardResult.A = 0 Or roomWizardResult.B = 0 Or Double.IsNaN(roomWizardResult.A) Or Double.IsNaN(roomWizardResult.B) Then
                    .SlotType = eSlotType.Linear
                Else
                    .SlotType = eSlotType.Slot_asterisk
                End If
            End If

            If .SlotType = eSlotType.Slot_asterisk Then
                .OutletLength = .OutletLength
            End If

            ' This checks the wizard's auto arrangement flag, while the tests above use the room
            ' data's AutomaticalArrangement.
            If _wizardData.ArrangementData.IsAutoArrangement Then
                .A.Value = roomWizardResult.A
                .B.Value = roomWizardResult.B
                .ActiveL.Value = roomWizardResult.DiffLength
                .ElementsInLength.Value = roomWizardResult.DiffInLength
                .ElementsInWidth.Value = roomWizardResult.DiffInWidth

                .A = .A
                .B = .B
                .ActiveL = .ActiveL

                'distances
				If .Orientation = eOrientation.Lengthwise Then
					.RealDistanceA = roomWizardResult.B
					.RealDistanceB = roomWizardResult.A
				Else
					.RealDistanceA = roomWizardResult.A
					.RealDistanceB = roomWizardResult.B
				End If

				.ElementsInLength = .ElementsInLength
				.ElementsInWidth = .ElementsInWidth
			End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the chosen mode and both values from the control into the wizard data, then
    ''' recomputes the value that was not chosen from the room volume and shows it in the control.
    ''' </summary>
    Private Sub UpdateAirProperties()
        Dim airWaterSystemsAirPropertyData = _wizardData.AirPropertyData

        With airWaterSystemsAirPropertyData
            .IsAirChangeRate = airPropertyControl.IsAirChangeRate
            .IsAirVolumeFlow = airPropertyControl.IsAirVolumeFlow
        End With

        ' Calculate the missing property
        Dim roomMeasurements = WizardData.RoomMeasurementsData
        Dim airWaterSystemsAirPropertyData1 = WizardData.AirPropertyData

        airWaterSystemsAirPropertyData.AirChangeRate = airPropertyControl.AirChangeRate
        airWaterSystemsAirPropertyData.AirVolumeFlow = airPropertyControl.AirVolumeFlow

        If airWaterSystemsAirPropertyData.IsAirChangeRate Then
            ' Calculate AirVolumeFlow
            Dim airVolumeFlow = CalculateAirVolumeFlow(airWaterSystemsAirPropertyData1.AirChangeRate, roomMeasurements)
            airWaterSystemsAirPropertyData.AirVolumeFlow = airVolumeFlow
            airPropertyControl.UpdateValues(airVolumeFlow)
        ElseIf airWaterSystemsAirPropertyData.IsAirVolumeFlow Then
            ' Calculate AirChangeRate
            Dim airChangeRate = CalculateAirChangeRate(airWaterSystemsAirPropertyData1.AirVolumeFlow, roomMeasurements)
            airWaterSystemsAirPropertyData.AirChangeRate = airChangeRate
            airPropertyControl.UpdateValues(airChangeRate:=airChangeRate)
        Else
            ' The control is expected to have exactly one mode chosen; with neither, the update
            ' throws instead of leaving the values unmatched.
            Throw New InvalidOperationException()
        End If

    End Sub

    ''' <summary>
    ''' With the default room of 2.8 × 12 × 7 = 235.2 and a volume flow of 196, the result is 196 /
    ''' 235.2 × 3.6 = 3.0.
    ''' </summary>
    Private Shared Function CalculateAirChangeRate(airVolumeFlow As Double, roomMeasure As RoomMeasurementsData) As Double
        ' AirChangeRate 1/h = 3.6* AirVolumeFlow / Volume
        Dim volume = roomMeasure.RoomHeight * roomMeasure.RoomLength * roomMeasure.RoomWidth
        ' A room volume that the IsEqual extension reports as zero, compared with 3 as its second
        ' argument, raises DivideByZeroException instead of producing an infinite rate.
        If volume.IsEqual(0, 3) Then Throw New DivideByZeroException
        Return airVolumeFlow / volume * 3.6
    End Function

    ''' <summary>
    ''' Inverse of CalculateAirChangeRate: 235.2 × 3.0 / 3.6 = 196. A zero room volume simply gives
    ''' 0, since there is no division by it here.
    ''' </summary>
    Private Shared Function CalculateAirVolumeFlow(airChangeRate As Double, roomMeasure As RoomMeasurementsData) As Double
        ' AirVolumeFlow m3/s = Volume * AirChangeRate / 3.6
        Return roomMeasure.RoomHeight * roomMeasure.RoomLength * roomMeasure.RoomWidth * airChangeRate / 3.6
    End Function

    ''' <summary>
    ''' Air changes do not go through Recalculate; they set both dirty flags directly, so ranges and
    ''' drawings are not refreshed here.
    ''' </summary>
    Private Sub AirPropertyValuesChanged(sender As Object, e As EventArgs)
        UpdateAirProperties()
        _wizardData.IsDirty = True
        _isResultPageDirty = True
    End Sub

    ''' <summary>
    ''' Applies the result behind a focused row to the wizard: order code, picture, arrangement
    ''' data, dirty and valid flags, then stores it as the selected result that InitializeControls
    ''' reads back for restoring. Without a result only the picture is cleared; the result drawing
    ''' is refreshed in both cases.
    ''' </summary>
    Private Sub SetSelectedProduct(focusedRowHandle As Integer)
        Dim roomWizardResult = GetRoomWizardResultByRowHandle(focusedRowHandle)
        If roomWizardResult Is Nothing Then
            ProductPictureControl.ProductPictureEdit.Image = Nothing
        Else
            UpdateOrderCode(roomWizardResult)
            UpdateProductPictureControl(roomWizardResult.ProductPicture, roomWizardResult.Serie)
            UpdateCurrentArrangementData(roomWizardResult)
            WizardData.IsDirty = True
            UpdateDrawingControl()
            UpdateValidity(True)
            WizardData.AirWaterSystemsRoomWizardData.SelectedResult = roomWizardResult
        End If
        resultTechnicalDrawingControl.UpdateControl(AirWaterSystemsRoomWizardData, False, True)
    End Sub

    Private Sub UpdateValidity(isValid As Boolean)
        _wizardData.IsProductValid = isValid
    End Sub

    ''' <summary>
    ''' Each input control converts its own values; the unit object used by gridView_CustomDrawCell
    ''' is rebuilt before the grid is rebuilt, so the cells are formatted in the new system.
    ''' </summary>
    Private Sub UpdateUnits()
        arrangementControl.UpdateSystemOfUnits()
        performanceDataControl.UpdateSystemOfUnits()
        roomMeasurementsControl.UpdateSystemOfUnits()
        gridCeilingSystemControl.UpdateSystemOfUnits()
        airPropertyControl.UpdateSystemOfUnits()
        _units = New clsUnits(_settings.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
        RearangeResultGrid()
    End Sub

    ''' <summary>
    ''' Both price messages only switch the price columns on or off; any exception from the price
    ''' service is swallowed.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(message As Core.PriceSettingsChangedMessage)
        Try
            UpdatePricesVisibility()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnMarketAreaChangedChanged(message As Core.MarketAreaChangedMessage)
        Try
            UpdatePricesVisibility()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The price service decides whether prices are shown; columns 21 and 22 hold the unit and
    ''' quantity prices.
    ''' </summary>
    Private Sub UpdatePricesVisibility()
        Dim isPriceVisible As Boolean = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.Prices.IPriceService)().DoGetPrices()
        With gridView
            .Columns(21).Visible = isPriceVisible
            .Columns(22).Visible = isPriceVisible
        End With
    End Sub

    ''' <summary>
    ''' Resolved in the constructor; they stay unset in the development environment.
    ''' </summary>
    Private _translatingService As ITranslatingService
    Private _settingService As Core.Settings.ISettingsService
    ''' <summary>
    ''' A field initializer, so it runs before the constructor body, even when the constructor
    ''' returns early.
    ''' </summary>
    Private _settings As Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
    ''' <summary>
    ''' Built when the instance is created and again when the system of units changes.
    ''' UpdateArrangementControl reads the unit setting anew on every call.
    ''' </summary>
    Private _units As New clsUnits(_settings.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

    Dim myRessourcesDisposed As Boolean = False

	''' <summary>
	''' Detaches every handler and subscription, then drops the wizard data; afterwards the
	''' properties that read _wizardData throw.
	''' </summary>
	Private Sub DisposeMe()
        RemoveEventHandler()

        DisposeObjects()
    End Sub

    Private Sub DisposeObjects()
        _wizardData = Nothing
    End Sub

    ''' <summary>
    ''' Clears the columns and the shared GridHeaders, then forces a new calculation even when the
    ''' results tab is not showing.
    ''' </summary>
    Private Sub RearangeResultGrid()
        gridView.Columns.Clear()
        gridView.ClearSelection()
        AirWaterSystemsRoomWizardCalculations.GridHeaders = Nothing
        _isResultPageDirty = True
        UpdateResultPage()
    End Sub

    ''' <summary>
    ''' Applies a title change only when the message belongs to this wizard's item, writing it to
    ''' both the control and the data.
    ''' </summary>
    Private Sub OnRoomnameChanged(message As Core.ItemTitleChangedMessage)
        If roomNameControl IsNot Nothing AndAlso message.ItemId = _wizardData.Id Then
            Dim title As String = message.Title
            roomNameControl.RoomName = title
            _wizardData.RoomNameData.RoomName = title
        End If
    End Sub

    ''' <summary>
    ''' Formats numeric cells by their column position in the current unit system; a cell holding
    ''' Nothing shows as empty, except in column 2, which always converts.
    ''' </summary>
    Private Sub gridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gridView.CustomDrawCell
        Select Case e.Column.AbsoluteIndex
            Case 2
                e.DisplayText = _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.AirVolumeFlow)
            Case 3
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.Pressure))
            Case 4
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.SoundPowerLevel))
            Case 17
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.Velocity3))
            Case 19
                ' Both temperature difference columns pass 2 as an extra argument to DisplayValue.
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.AirTempDiff2, 2))
            Case 18
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.Velocity3))
            Case 20
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.AirTempDiff2, 2))
            Case 15, 16
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.Length))
            Case 5, 6, 10, 11
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.Power))
            Case 7, 12
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.WaterVolumeFlow))
            Case 8, 13
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.WaterPressure))
            Case 9, 14
                e.DisplayText = If(e.CellValue Is Nothing, String.Empty, _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.Temperature))
        End Select
    End Sub

End Class
