' Runs a tabbed air diffuser selection wizard in which the room, selection data, arrangement and
' results pages all edit one AirDiffuserWizardData object. That object is reached through business
' objects, data bindings and child controls, and the results page calculates matching products and
' lists them in a grid. Change handlers set per-page dirty flags and clear IsProductValid, and
' switching to a tab later redoes only the work its flag asks for. Load must bind data, create the
' businesses, set up the controls and then wire the handlers, in that order, because each step
' reads what the one before it built. When a grid row is focused, its result, order codes,
' quantities and layout are written back into the wizard data, and prices arriving later are
' merged into that grid's table.
#Region "Imports"

Imports CommonServiceLocator
Imports DevExpress.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports CYSADEX.Services.AirDiffuser.Wizards.Generic
Imports CYSADEX.Services.Wizard.Data.AirDiffuser
Imports NLog
Imports System.Globalization
Imports System.IO
Imports CYSADEX.Data.DataConditions.Implementations
Imports Tools.Interchange


#End Region


''' <summary>
''' AirDiffuserWizardPanel
''' </summary>

<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class AirDiffuserWizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Fields"

    ''' <summary>
    ''' Shared logger; it records the exception when refocusing a previously selected result fails.
    ''' </summary>
    Private Shared ReadOnly Log As Logger = LogManager.GetLogger(GetType(AirDiffuserWizardPanel).FullName)

    Private Shared ReadOnly LogTypeName As String = "AirDiffuserWizardPanel"

    ''' <summary>
    ''' Checked and cleared by UpdateRoomTabPage each time the room page is shown.
    ''' </summary>
    Private _isRoomPageDirty As Boolean

    ''' <summary>
    ''' Set by room measurement changes; the next visit to the selection data page then recalculates
    ''' once and clears it.
    ''' </summary>
    Private _isComfortDataPageDirty As Boolean

    ''' <summary>
    ''' Set by InitializeArrangementTabPage and by room measurement changes; while set, visiting the
    ''' arrangement page runs the full recalculation and control update, otherwise only the drawings
    ''' are refreshed.
    ''' </summary>
    Private _isArrangementPageDirty As Boolean

    ''' <summary>
    ''' Set by the change handlers and by RearrangeResultGrid; while it is False, UpdateResultPage
    ''' returns at once and keeps the current grid. ReloadGridSource clears it after the table has
    ''' been rebound.
    ''' </summary>
    Private _isResultPageDirty As Boolean

    ''' <summary>
    ''' Nesting depth of BeginUpdate and EndUpdate; layout is suspended at depth 1 and resumed when
    ''' the depth falls back to 0, so every BeginUpdate needs a matching EndUpdate.
    ''' </summary>
    Private _updateCounter As Integer = 0

    Private _IgnoreRowChange As Boolean = False

    ''' <summary>
    ''' The single state object that the businesses, bindings, drawings and result calculation all
    ''' read and write; InitializeDatabinding creates a default one if none was assigned before
    ''' Load.
    ''' </summary>
    Private _wizardData As AirDiffuserWizardData

    ''' <summary>
    ''' Key of the result that was selected before the grid was rebuilt or refiltered, so that
    ''' RestoreOrResetSelectedResult can focus the same product again; an empty string means none.
    ''' </summary>
    Private _PreviousSelectedResultPrimaryKey As String

    ''' <summary>
    ''' Chosen again for every calculation in UpdateResultPage, one kind for slot diffusers and
    ''' another for all other types; its progress messages go to the busy indicator.
    ''' </summary>
    Private _wizardResultsService As GenericResultsService

    ''' <summary>
    ''' Busy indicator for the result calculation; OnNextPatternMessage writes into it, so it is
    ''' created before the results service is started.
    ''' </summary>
    Private _pastime As Pastime

    ''' <summary>
    ''' Shared by all panels: maps short series codes to the display names used in the filter
    ''' gallery. GetThumbs maps codes to names, and ApplyFilter maps the chosen names back to codes.
    ''' </summary>
    Private Shared _replacelist As Dictionary(Of String, String)

    ''' <summary>
    ''' Resolved once when the panel is constructed; its unit settings give the initial unit
    ''' formatter.
    ''' </summary>
    Private _settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

    ' Formate für die Flow und Velocity Values. Für pt - Pressure kann dies gelöscht werden.
    Private _units As New clsUnits(_settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

    ''' <summary>
    ''' Business wrappers around the sections of _wizardData, created in InitializeBuisnesses;
    ''' WithEvents lets the Handles clauses below receive their DataChanged events.
    ''' </summary>
    Private WithEvents _RoomNameBuisness As RoomNameBuisness

    ''' <summary>
    ''' Its changes invalidate the comfort data, arrangement and result pages, because the room size
    ''' feeds all three.
    ''' </summary>
    Private WithEvents _RoomMeasurementsBuisness As RoomMeasurementsBuisness

    ''' <summary>
    ''' Also holds the diffuser type, which AirDiffuserTypeChanged keeps equal to the wizard's type.
    ''' </summary>
    Private WithEvents _GridCeilingSystemBuisness As GridCeilingSystemBuisness

    ''' <summary>
    ''' Built on the room measurement and air temperature businesses, so those two must be created
    ''' before it.
    ''' </summary>
    Private WithEvents _AirPropertyBuisness As AirPropertyBuisness

    Private WithEvents _AirTemperatureBuisness As AirTemperatureBuisness

    Private WithEvents _ComfortCriteriaBuisness As ComfortCriteriaBuisness

#End Region

#Region "Properties"


    ''' <summary>
    ''' Hides the control while the data object is replaced and then shows it again. Bindings and
    ''' businesses are built in Load from whatever object is set at that time; setting a new object
    ''' here does not rebuild them.
    ''' </summary>
    Public Property WizardData() As AirDiffuserWizardData
        Get
            Return _wizardData
        End Get
        Set(ByVal value As AirDiffuserWizardData)
            Visible = False
            _wizardData = value
            Visible = True
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the room data inside _wizardData, so _wizardData must already be
    ''' set or created.
    ''' </summary>
    Public Property AirDiffusersRoomWizardData() As AirDiffusersRoomWizardData
        Get
            Return _wizardData.AirDiffusersRoomWizardData
        End Get
        Set(ByVal value As AirDiffusersRoomWizardData)
            _wizardData.AirDiffusersRoomWizardData = value
        End Set
    End Property


#End Region


#Region "Constructor"


    ''' <summary>
    ''' The replace list is shared, so it is filled only by the first panel built in the process;
    ''' one entry's display name is translated in the language current at that moment, and GetThumbs
    ''' refreshes that entry later.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        If IsNothing(AirDiffuserWizardPanel._replacelist) Then
            AirDiffuserWizardPanel._replacelist = New Dictionary(Of String, String) From {{"HKS", translator.Translate("Ball diffuser rail KS OBMEVAN")}, {"SB", "SB OBMEVAN"}, {"RA", "RA OBMEVAN"}, {"WD", "WAVEDRALL WD OBMEVAN"}, {"HCF", "CENTERFLOW CF OBMEVAN"}, {"PCD", "PROCONDIF OBMEVAN"}, {"PASS", "PASSCLEAN OBMEVAN"}, {"WS", "WAVESTREAM OBMEVAN"}}
        End If
    End Sub

#End Region

#Region "NotificationService"

    ''' <summary>
    ''' Relabels all four tab pages and their child controls in the new language.
    ''' </summary>
    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        UpdateLanguageRoomTabPage()
        UpdateLanguageSelectionDataTabPage()
        UpdateLanguageArrangementTabPage()
        UpdateLanguageResultTabPage()
    End Sub

    ''' <summary>
    ''' Passes the new unit system to each child control, then rebuilds the local formatter from the
    ''' settings service. The grid columns are rebuilt too, because their headers include unit
    ''' names, and the arrangement summary text is refreshed.
    ''' </summary>
    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
        roomMeasurementsControl.UpdateSystemOfUnits(message.SystemOfUnits)
        gridCeilingSystemControl.UpdateSystemOfUnits(message.SystemOfUnits)
        airPropertyControl.UpdateSystemOfUnits(message.SystemOfUnits)
        airTemperaturesControl.UpdateSystemOfUnits(message.SystemOfUnits)
        comfortCriteriaControl.UpdateSystemOfUnits(message.SystemOfUnits)
        arrangementControl.UpdateSystemOfUnits(message.SystemOfUnits)
        _units = New clsUnits(GetCurrentMetric())
        UpdateGridViewColumns()
        UpdateArrangementControl()
    End Sub

    ''' <summary>
    ''' Prices can appear or disappear with the price settings; an exception during the check is
    ''' caught so a message cannot break the panel.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        Try
            UpdatePricesVisibility()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The market area also decides whether prices are available, so the price columns are checked
    ''' again.
    ''' </summary>
    Private Sub OnMarketAreaChangedChanged(ByVal message As MarketAreaChangedMessage)
        Try
            UpdatePricesVisibility()
        Catch ex As Exception

        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Does nothing in the designer. Bindings come first because they create _wizardData when it is
    ''' missing. The businesses come next because the controls use them. IsDirty is reset after
    ''' setup so that changes made during initialisation do not count as edits. The results page is
    ''' marked dirty so the first visit calculates results.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If EnvironmentHelper.InDevelopmentEnvironment Then Return
        InitializeDatabinding()
        InitializeBuisnesses()
        InitializeControls()
        AddEventHandler()
        _wizardData.IsDirty = False
        _isResultPageDirty = True
    End Sub


#Region "ControlEventHandler"
    ''' <summary>
    ''' A page is refreshed only when it is selected and visible; the update methods check their
    ''' page's dirty flag, so switching tabs again costs little.
    ''' </summary>
    Private Sub tabControl_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tabControl.SelectedPageChanged
        If e.Page.Equals(roomTabPage) AndAlso roomTabPage.Visible Then
            UpdateRoomTabPage()
        ElseIf e.Page.Equals(comfortDataTabPage) AndAlso comfortDataTabPage.Visible Then
            UpdateComfortDataTabPage()
        ElseIf e.Page.Equals(arrangementTabPage) AndAlso arrangementTabPage.Visible Then
            UpdateArrangementTabPage()
        ElseIf e.Page.Equals(resultTabPage) AndAlso resultTabPage.Visible Then
            UpdateResultPage()
        End If
    End Sub

    ''' <summary>
    ''' A change in the series gallery reapplies the row filter to the current result table; it does
    ''' not recalculate.
    ''' </summary>
    Private Sub filterGalleryComboEdit_EditValueChanged(sender As Object, e As EventArgs) Handles filterGalleryComboEdit.EditValueChanged
        ApplyFilter()
    End Sub

    ''' <summary>
    ''' A change in the per-series count reapplies the row filter in the same way as a series
    ''' change.
    ''' </summary>
    Private Sub countComboBoxEdit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles countComboBoxEdit.SelectedIndexChanged
        ApplyFilter()
    End Sub

    ''' <summary>
    ''' Custom sort for the price columns and for column 0. Any exception, such as a quantity text
    ''' that does not parse, is caught, and that pair of rows then keeps the default comparison.
    ''' </summary>
    Private Sub gridView_CustomColumnSort(sender As Object, e As CustomColumnSortEventArgs) Handles gridView.CustomColumnSort
        Try
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' The price columns' field names are the translated captions from GetGridHeaders, so
            ' they are matched through the same translation.
            If e.Column.FieldName.StartsWith(translator.Translate("Unit price")) OrElse e.Column.FieldName.StartsWith(translator.Translate("Total price")) Then

                If e.Column.ColumnType Is GetType(Double) Then
                    Dim rowData1 As DataRowView = TryCast(TryCast(gridView.DataSource, DataView)(e.ListSourceRowIndex1), DataRowView)
                    Dim rowData2 As DataRowView = TryCast(TryCast(gridView.DataSource, DataView)(e.ListSourceRowIndex2), DataRowView)

                    If rowData1 IsNot Nothing AndAlso rowData2 IsNot Nothing Then
                        e.Handled = True
                        ' Compares the prices as numbers, so 9.50 sorts before 120.00, which plain
                        ' text order would reverse.
                        e.Result = CDbl(rowData1(e.Column.FieldName)).CompareTo(CDbl(rowData2(e.Column.FieldName)))
                    End If
                End If

            End If
            ' Column 0 holds the quantity text, and its default ascending sort is set in
            ' UpdateGridViewColumns. The leading number is compared, so "2 x" sorts before "10 x".
            If e.Column.AbsoluteIndex = 0 Then
                e.Handled = True
                Dim rowData1 As DataRowView = TryCast(TryCast(gridView.DataSource, DataView)(e.ListSourceRowIndex1), DataRowView)
                Dim rowData2 As DataRowView = TryCast(TryCast(gridView.DataSource, DataView)(e.ListSourceRowIndex2), DataRowView)
                ' The first row's text alone chooses the separator for both rows: with a space, "3
                ' x ..." gives 3; without one, "4x..." is split at 'x' and gives 4.
                If rowData1(0).ToString.Contains(" ") Then
                    e.Result = Comparer.Default.Compare(CDbl(rowData1(0).ToString.Split(" "c)(0)), CDbl(rowData2(0).ToString.Split(" "c)(0)))
                Else
                    e.Result = Comparer.Default.Compare(CDbl(rowData1(0).ToString.Split("x"c)(0)), CDbl(rowData2(0).ToString.Split("x"c)(0)))
                End If


            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Focusing a row writes that row's result into the wizard data.
    ''' </summary>
    Private Sub gridView_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridView.FocusedRowChanged
        SetSelectedProduct(e.FocusedRowHandle)
    End Sub
#End Region


#Region "DataChangedEventHandler"

    ''' <summary>
    ''' A name change only marks the wizard as changed; no page has to be recalculated.
    ''' </summary>
    Private Sub RoomNameBuisness_DataChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _RoomNameBuisness.DataChanged
        _wizardData.IsDirty = True
    End Sub

    ''' <summary>
    ''' Takes over a title change from elsewhere only when the message's item id is this wizard's
    ''' id, and only after the businesses exist.
    ''' </summary>
    Private Sub OnRoomNameChanged(ByVal message As ItemTitleChangedMessage)
        If Not _RoomNameBuisness Is Nothing AndAlso Not (message.ItemId <> _wizardData.Id) Then
            _RoomNameBuisness.RoomName = message.Title
        End If
    End Sub


    ''' <summary>
    ''' Room size drives comfort data, arrangement and results, so all three pages are marked for
    ''' refresh and the chosen product is no longer valid.
    ''' </summary>
    Private Sub RoomMeasurementDataChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _RoomMeasurementsBuisness.DataChanged
        _wizardData.IsDirty = True
        _isComfortDataPageDirty = True
        _isArrangementPageDirty = True
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
    End Sub


    ''' <summary>
    ''' A grid ceiling change redraws the arrangement and the raster at once instead of waiting for
    ''' the next tab visit, because the raster is on the room page now being shown.
    ''' </summary>
    Private Sub GridCeilingSystemBuisness_DataChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _GridCeilingSystemBuisness.DataChanged
        _wizardData.IsDirty = True
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
        Recalculate()
        UpdateArrangementControl()
        UpdateTechnicalRasterControl()
    End Sub

    ''' <summary>
    ''' Air property changes affect only the results, so only the results page is marked dirty.
    ''' </summary>
    Private Sub AirPropertyBuisness_DataChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _AirPropertyBuisness.DataChanged
        _wizardData.IsDirty = True
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
    End Sub

    Private Sub AirTemperatureBuisness_DataChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _AirTemperatureBuisness.DataChanged
        _wizardData.IsDirty = True
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
    End Sub

    ''' <summary>
    ''' Comfort criteria change the ranges and drawings at once and invalidate the result list.
    ''' </summary>
    Private Sub ComfortCriteriaValuesChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _ComfortCriteriaBuisness.DataChanged
        _wizardData.IsDirty = True
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
        Recalculate()
    End Sub

    ' The handling of the event raised form the  <AirDiffuserTypeControl> should be
    ' done here in the <AirDiffuserWizardPanel> because there last resulting product selection
    ' in the result tab page have to be revised.
    Private Sub AirDiffuserTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Clears the chosen series in the gallery; the gallery is filled again from the next
        ' result set.
        filterGalleryComboEdit.EditValue = New String() {}
        _wizardData.DiffuserType = airDiffuserTypeControl.DiffuserType
        ' The slot-specific arrangement options are offered only for the slot diffuser type.
        arrangementControl.WithSlotDiffuserOptions = _wizardData.DiffuserType = DiffuserType.SlotDiffuser
        ' The grid ceiling business gets the new type before its control redraws from it.
        _GridCeilingSystemBuisness.Type = _wizardData.DiffuserType
        gridCeilingSystemControl.UpdateControls()
        UpdateTechnicalRasterControl()
        UpdateArrangementControl()
        _isResultPageDirty = True
        _wizardData.IsProductValid = False

    End Sub

    ''' <summary>
    ''' Shows the result service's progress text in the busy indicator while results are calculated.
    ''' </summary>
    Private Sub OnNextPatternMessage(sender As Object, e As String)

        _pastime.UpdateDescription(e)

    End Sub

    ''' <summary>
    ''' A new orientation changes the layout, so ranges, drawings and the arrangement summary are
    ''' refreshed and the chosen product is no longer valid.
    ''' </summary>
    Private Sub OrientationChanged(ByVal sender As Object, ByVal e As EventArgs)
        Recalculate()
        UpdateArrangementControl()
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
    End Sub

    ''' <summary>
    ''' Spreading is handled the same way as orientation.
    ''' </summary>
    Private Sub SpreadingChanged(ByVal sender As Object, ByVal e As EventArgs)
        Recalculate()
        UpdateArrangementControl()
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
    End Sub

    ''' <summary>
    ''' Reuses the full arrangement update, then shows or hides the drawing panel to suit the new
    ''' auto arrangement state.
    ''' </summary>
    Private Sub AutoArrangementStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        ArrangementValuesChanged(Nothing, Nothing)
        UpdateDrawingControl()
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
    End Sub

    ''' <summary>
    ''' Recomputes the far distances X2 and Y2 from the current arrangement before recalculating.
    ''' Everything runs inside one layout suspension, so the controls redraw once.
    ''' </summary>
    Private Sub ArrangementValuesChanged(ByVal sender As Object, ByVal e As EventArgs)
        BeginUpdate()
        _wizardData.IsDirty = True
        UpdateDistanceX2AndY2()
        Recalculate()
        UpdateArrangementControl()
        EndUpdate()
        _isResultPageDirty = True
        _wizardData.IsProductValid = False

    End Sub

#End Region

#Region "DataBinding"

    ''' <summary>
    ''' Creates default data when none was assigned, then binds the arrangement control and its two
    ''' sub-controls to the matching parts of the arrangement data. Bound values are written back as
    ''' soon as a control property changes.
    ''' </summary>
    Private Sub InitializeDatabinding()
        If EnvironmentHelper.InDevelopmentEnvironment Then Return
        If _wizardData Is Nothing Then
            _wizardData = AirDiffuserWizardData.CreateDefaultData()
        End If

        InitializeArrangementDataBinding(_wizardData.ArrangementData)
        InitializeArrangementWithGridDataBinding(_wizardData.ArrangementData.ArrangementWithGridData)
        InitializeArrangementWithoutGridDataBinding(_wizardData.ArrangementData.ArrangementWithoutGridData)

    End Sub

    ''' <summary>
    ''' Removes the bindings from the arrangement control and both sub-controls; nothing is done
    ''' when no wizard data exists.
    ''' </summary>
    Private Sub ReleaseDatabinding()
        If Not _wizardData Is Nothing Then
            arrangementControl.DataBindings.Clear()
            arrangementControl.arrangementWithoutGridControl.DataBindings.Clear()
            arrangementControl.arrangementWithGridControl.DataBindings.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Clear comes first so that calling this again does not add a second binding for the same
    ''' property.
    ''' </summary>
    Private Sub InitializeArrangementDataBinding(data As ArrangementData)
        With arrangementControl.DataBindings
            .Clear()
            .Add("IsAutoArrangement", data, "IsAutoArrangement", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WithSlotDiffuserOptions", data, "WithSlotDiffuserOptions", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("WithGrid", data, "WithGrid", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("Orientation", data, "Orientation", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("Spreading", data, "Spreading", False, DataSourceUpdateMode.OnPropertyChanged)
        End With
    End Sub

    Private Sub InitializeArrangementWithGridDataBinding(data As ArrangementWithGridData)

        ' A BindingSource wraps the sub-object, and the bindings below are made against that
        ' source.
        Dim arrangementSource As New BindingSource() With {.DataSource = data}

        With arrangementControl.arrangementWithGridControl.DataBindings

            .Clear()
            .Add("IsSymmetric", arrangementSource, "IsSymmetric", False, DataSourceUpdateMode.OnPropertyChanged)
            ' Crossed binding: the control's NumberOfInWidth goes to the data's NumberOfInLength,
            ' and the next line does the reverse; a change to one side has to keep both in step.
            .Add("NumberOfInWidth", arrangementSource, "NumberOfInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfInLength", arrangementSource, "NumberOfInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SpacingA", arrangementSource, "SpacingA", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SpacingB", arrangementSource, "SpacingB", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInLength", arrangementSource, "FrontLengthInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInWidth", arrangementSource, "FrontLengthInWidth", False, DataSourceUpdateMode.OnPropertyChanged)

            ' Not visible
            .Add("NumberOfRowsInWidth", arrangementSource, "NumberOfRowsInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            ' These counts are bound even though the sub-control does not show them, so values the
            ' control sets still reach the data.
            .Add("NumberOfRowsInLength", arrangementSource, "NumberOfRowsInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfGridsInLength", arrangementSource, "NumberOfGridsInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfGridsInWidth", arrangementSource, "NumberOfGridsInWidth", False, DataSourceUpdateMode.OnPropertyChanged)

            ' X2 and Y2 are also written by UpdateDistanceX2AndY2 after each arrangement change,
            ' and the binding passes those values to the control.
            .Add("DistanceX1", arrangementSource, "DistanceX1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceX2", arrangementSource, "DistanceX2", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY1", arrangementSource, "DistanceY1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY2", arrangementSource, "DistanceY2", False, DataSourceUpdateMode.OnPropertyChanged)
        End With

    End Sub

    ''' <summary>
    ''' Same bindings as the grid variant, including the crossed counts, but without the grid
    ''' counts.
    ''' </summary>
    Private Sub InitializeArrangementWithoutGridDataBinding(data As ArrangementWithoutGridData)

        Dim arrangementSource As New BindingSource() With {.DataSource = data}

        With arrangementControl.arrangementWithoutGridControl.DataBindings

            .Clear()
            .Add("IsSymmetric", arrangementSource, "IsSymmetric", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfInWidth", arrangementSource, "NumberOfInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfInLength", arrangementSource, "NumberOfInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SpacingA", arrangementSource, "SpacingA", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("SpacingB", arrangementSource, "SpacingB", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInLength", arrangementSource, "FrontLengthInLength", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("FrontLengthInWidth", arrangementSource, "FrontLengthInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfRowsInWidth", arrangementSource, "NumberOfRowsInWidth", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("NumberOfRowsInLength", arrangementSource, "NumberOfRowsInLength", False, DataSourceUpdateMode.OnPropertyChanged)

            .Add("DistanceX1", arrangementSource, "DistanceX1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceX2", arrangementSource, "DistanceX2", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY1", arrangementSource, "DistanceY1", False, DataSourceUpdateMode.OnPropertyChanged)
            .Add("DistanceY2", arrangementSource, "DistanceY2", False, DataSourceUpdateMode.OnPropertyChanged)

        End With

    End Sub

#End Region

#Region "Initializations"

    ''' <summary>
    ''' Sets up every control inside one layout suspension; the diffuser type control is set before
    ''' the tab pages so they start from the stored type.
    ''' </summary>
    Private Sub InitializeControls()
        BeginUpdate()
        airDiffuserTypeControl.DiffuserType = _wizardData.DiffuserType
        InitializeTabPages()
        InitializeGridView()
        InitializeLayoutControl()
        UpdateTechnicalRasterControl()
        UpdatePricesVisibility()
        EndUpdate()
    End Sub

    ''' <summary>
    ''' Creates one business per data section and gives each to its control. The order matters: the
    ''' air property business needs the room measurement and air temperature businesses.
    ''' </summary>
    Private Sub InitializeBuisnesses()
        _RoomNameBuisness = New RoomNameBuisness(_wizardData.RoomNameData)
        _RoomMeasurementsBuisness = New RoomMeasurementsBuisness(_wizardData.RoomMeasurementsData)
        _GridCeilingSystemBuisness = New GridCeilingSystemBuisness(_wizardData.GridCeilingSystemData, _wizardData.DiffuserType)
        _AirTemperatureBuisness = New AirTemperatureBuisness(_wizardData.AirTemperatureData)
        _AirPropertyBuisness = New AirPropertyBuisness(_wizardData.AirPropertyData, _RoomMeasurementsBuisness, _AirTemperatureBuisness)
        _ComfortCriteriaBuisness = New ComfortCriteriaBuisness(_wizardData.ComfortCriteriaData)
        roomNameControl.Buisness = _RoomNameBuisness
        roomMeasurementsControl.Buisness = _RoomMeasurementsBuisness
        gridCeilingSystemControl.Buisness = _GridCeilingSystemBuisness
        airPropertyControl.Buisness = _AirPropertyBuisness
        airTemperaturesControl.Buisness = _AirTemperatureBuisness
        comfortCriteriaControl.Buisness = _ComfortCriteriaBuisness
    End Sub

    ''' <summary>
    ''' Turns off the runtime customization menu on every LayoutControl inside this panel.
    ''' </summary>
    Private Sub InitializeLayoutControl()
        Me.LoopControls(Of LayoutControl)(
         Sub(ctl)
             ctl.AllowCustomizationMenu = False
         End Sub)
    End Sub

    ''' <summary>
    ''' Options come before the columns so the new columns are created under the final view
    ''' settings.
    ''' </summary>
    Private Sub InitializeGridView()
        SetGridViewOptions()
        UpdateGridViewColumns()
    End Sub

    ''' <summary>
    ''' Each Initialize call sets the tab title; the room and arrangement pages also set their first
    ''' dirty state.
    ''' </summary>
    Private Sub InitializeTabPages()
        InitializeRoomTabPage()
        InitializeSelectionDataTabPage()
        InitializeArrangementTabPage()
        InitializeResultTabPage()
    End Sub

    ''' <summary>
    ''' Paired with RemoveEventHandler; UpdateArrangementControl calls both around its forced
    ''' Spreading change.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler Me.airDiffuserTypeControl.AirDiffuserTypeChanged, AddressOf AirDiffuserTypeChanged
        AddHandler arrangementControl.ArrangementValuesChanged, AddressOf ArrangementValuesChanged
        AddHandler arrangementControl.OrientationChanged, AddressOf OrientationChanged
        AddHandler arrangementControl.SpreadingChanged, AddressOf SpreadingChanged
        AddHandler arrangementControl.AutoArrangementStateChanged, AddressOf AutoArrangementStateChanged

        ' Prices arrive apart from the result calculation and are merged into the grid when they
        ' are ready.
        AddHandler WizardResults.PricesAvailable, AddressOf UpdateResultGridWithPrices

        Dim notify As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        notify.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        notify.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
        notify.AddSubscriber(Of ItemTitleChangedMessage)(AddressOf OnRoomNameChanged)
        notify.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
        notify.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged)
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler Me.airDiffuserTypeControl.AirDiffuserTypeChanged, AddressOf AirDiffuserTypeChanged
        RemoveHandler arrangementControl.ArrangementValuesChanged, AddressOf ArrangementValuesChanged
        RemoveHandler arrangementControl.OrientationChanged, AddressOf OrientationChanged
        RemoveHandler arrangementControl.SpreadingChanged, AddressOf SpreadingChanged
        RemoveHandler arrangementControl.AutoArrangementStateChanged, AddressOf AutoArrangementStateChanged

        RemoveHandler WizardResults.PricesAvailable, AddressOf UpdateResultGridWithPrices

        ' Removes every notification subscription of this panel in one call, so AddEventHandler
        ' must subscribe again afterwards.
        ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
    End Sub

#End Region

#Region "Updates"

    ''' <summary>
    ''' Keeps the arrangement control in step with the grid ceiling, diffuser type and current
    ''' layout, and gives it a summary line showing the total active length in current units.
    ''' </summary>
    Private Sub UpdateArrangementControl()

        Dim withGrid As Boolean = _GridCeilingSystemBuisness.WithGridCeilingSystem
        Dim currentOrientation As Orientation = arrangementControl.Orientation

        If _wizardData.ArrangementData.IsAutoArrangement And _wizardData.DiffuserType = DiffuserType.SlotDiffuser Then
            ' For auto-arranged slot diffusers, spreading is forced to in-width while the handlers
            ' are detached, so the change cannot come back through the arrangement control's
            ' events.
            RemoveEventHandler()
            _wizardData.ArrangementData.Spreading = Spreading.InWidth
            AddEventHandler()
        End If


        ' Read after the forced change above, so it reflects the value that will be passed on.
        Dim currentSpreading As Spreading = arrangementControl.Spreading
        Dim withSlotDiffuser As Boolean = _wizardData.DiffuserType = DiffuserType.SlotDiffuser
        Dim unit = New clsUnits(GetCurrentMetric())

        ' A fresh WizardResults over the current data derives the total active length; nothing is
        ' cached between calls.
        Dim results = New WizardResults(_wizardData)

        Dim unitDesc = unit.Unit(clsUnits.eUnit.cl_Length_m)
        Dim displayvalue = unit.DisplayValue(results.RoomWizardData.ArrangementData.TotalActiveL(), clsUnits.eUnit.cl_Length_m)
        Dim description = $"{Translate("Total length of all devices = ")}{displayvalue} {unitDesc}"
        ' The data's WithGrid follows the grid ceiling business, which decides which arrangement
        ' sub-control is used.
        _wizardData.ArrangementData.WithGrid = withGrid

        arrangementControl.UpdateControls(withGrid, currentOrientation, currentSpreading, withSlotDiffuser, description)
    End Sub

    ''' <summary>
    ''' Manual arrangement shows and enables the drawing panel; auto arrangement hides it and leaves
    ''' only the first panel.
    ''' </summary>
    Private Sub UpdateDrawingControl()
        BeginUpdate()
        Dim enabled As Boolean = Not _wizardData.ArrangementData.IsAutoArrangement
        technicalDrawingControl.Enabled = enabled
        If enabled Then
            ArrangementSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
        Else
            ArrangementSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
        End If
        EndUpdate()
    End Sub

    ''' <summary>
    ''' The raster control and its panel are shown only with a grid ceiling; the raster is redrawn
    ''' only when it is visible.
    ''' </summary>
    Private Sub UpdateTechnicalRasterControl()
        BeginUpdate()
        Dim visible As Boolean = _GridCeilingSystemBuisness.WithGridCeilingSystem
        technicalRasterControl.Visible = visible
        If visible Then
            RoomSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both


            technicalRasterControl.UpdateControl(_wizardData)

        Else
            RoomSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
        End If
        EndUpdate()
    End Sub

    ''' <summary>
    ''' Ranges are refreshed even under auto arrangement, but the drawing is updated only for manual
    ''' arrangement.
    ''' </summary>
    Private Sub UpdateTechnicalDrawingControl()

        technicalDrawingControl.pbtZoom.Visible = True
        UpdateRanges()
        If _wizardData.ArrangementData.IsAutoArrangement Then
            Return
        End If
        Dim visible = _wizardData.GridCeilingSystemData.WithGridCeilingSystem
        technicalDrawingControl.UpdateControl(_wizardData, False, True, visible)
    End Sub

    ''' <summary>
    ''' Draws from the whole wizard data with the given detail flags; SetSelectedProduct calls it
    ''' before it stores the selected result.
    ''' </summary>
    Private Sub UpdateResultTechnicalDrawingControl(forceDetails As Boolean, withoutNumbers As Boolean)

        resultTechnicalDrawingControl.UpdateControl(_wizardData, forceDetails, withoutNumbers, False)

    End Sub

    ''' <summary>
    ''' Draws from the room wizard data, which holds the selected result, and shows the grid ceiling
    ''' only when one is used.
    ''' </summary>
    Private Sub UpdateResultTechnicalDrawingControl()

        UpdateRanges()
        Dim visible = _wizardData.GridCeilingSystemData.WithGridCeilingSystem
        resultTechnicalDrawingControl.UpdateControl(_wizardData.AirDiffusersRoomWizardData, False, False, visible)

    End Sub

    ''' <summary>
    ''' Recomputes the allowed value ranges of the arrangement control from a new WizardResults over
    ''' the current data.
    ''' </summary>
    Private Sub UpdateRanges()
        Dim results As WizardResults = New WizardResults(_wizardData)
        arrangementControl.UpdateRanges(results)
    End Sub

#End Region

#Region "TabPages"

#Region "RoomTabPage"
    ''' <summary>
    ''' The room page is the entry point, so the first result list is calculated fresh and any
    ''' stored product starts out invalid.
    ''' </summary>
    Private Sub InitializeRoomTabPage()
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
        roomTabPage.Text = Translate("Room")
    End Sub

    Private Sub UpdateLanguageRoomTabPage()
        roomTabPage.Text = Translate("Room")
        roomNameControl.UpdateLanguage()
        roomMeasurementsControl.UpdateLanguage()
        airDiffuserTypeControl.UpdateLanguage()
        gridCeilingSystemControl.UpdateLanguage()
        technicalRasterControl.UpdateLanguage()
    End Sub
#End Region

#Region "Auslegungsdaten - Selection data"
    ''' <summary>
    ''' Only sets the title; the page's content is refreshed by UpdateComfortDataTabPage.
    ''' </summary>
    Private Sub InitializeSelectionDataTabPage()
        comfortDataTabPage.Text = Translate("Selection data")
    End Sub

    Private Sub UpdateLanguageSelectionDataTabPage()
        comfortDataTabPage.Text = Translate("Selection data")
        comfortCriteriaControl.UpdateLanguage()
        resultTechnicalDrawingControl.UpdateLanguage()
        technicalDrawingControl.UpdateLanguage()
        airPropertyControl.UpdateLanguage()
        airTemperaturesControl.UpdateLanguage()
        ProductPictureControl.UpdateLanguage()
    End Sub
#End Region

#Region "ArrangementTabPage"
    ''' <summary>
    ''' Starts with only the first split panel until UpdateDrawingControl decides whether the
    ''' drawing panel is shown.
    ''' </summary>
    Private Sub InitializeArrangementTabPage()
        arrangementTabPage.Text = Translate("Arrangement")
        _isArrangementPageDirty = True
        ArrangementSplitContainer.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
    End Sub

    Private Sub UpdateLanguageArrangementTabPage()
        UpdateArrangementControl()
        arrangementTabPage.Text = Translate("Arrangement")
        arrangementControl.UpdateLanguage()
    End Sub
#End Region

#Region "Product Selection - ProductSelection"

    ''' <summary>
    ''' The language update fills the count list first. Then the stored per-series count is
    ''' selected: NaN selects the last item, "All"; otherwise the number's text must equal an item,
    ''' so 10 selects "10" while 7 matches no item and leaves the selection unchanged. Any failure
    ''' is caught and the selection stays as it is.
    ''' </summary>
    Private Sub InitializeResultTabPage()
        UpdateLanguageResultTabPage()
        Try
            Dim settings As CYSADEX.Productgroup.AirDiffuser.Data.SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of CYSADEX.Productgroup.AirDiffuser.Data.SettingsData)()
            Dim resultCount As Double = settings.ResultCount
            Dim itemString As String = CType(resultCount, String)
            If Double.IsNaN(settings.ResultCount) Then
                countComboBoxEdit.SelectedItem = countComboBoxEdit.Properties.Items.Item(countComboBoxEdit.Properties.Items.Count - 1)
            Else
                If countComboBoxEdit.Properties.Items.Contains(itemString) Then
                    countComboBoxEdit.SelectedItem = itemString
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateLanguageResultTabPage()
        resultTabPage.Text = Translate("Results")
        FilterGroupControl.Text = Translate("Filtering options")
        filterLabel.Text = Translate("Product selection") & ":"
        filterLabel.Width = filterLabel.CalcBestSize().Width
        filterGalleryComboEdit.FixedImageSize = New System.Drawing.Size(160, 120)
        countLabel.Text = Translate("Products displayed per Series") & ":"
        countLabel.Width = countLabel.CalcBestSize().Width
        Dim CmbItems As DevExpress.XtraEditors.Controls.ComboBoxItemCollection = countComboBoxEdit.Properties.Items
        CmbItems.Clear()
        ' The last item is the translated "All". It is not numeric, so ApplyFilter then sets no
        ' per-series limit.
        CmbItems.AddRange(New Object() {"2", "5", "10", Translate("All")})
        ' A grid that already holds rows is recalculated so that its headers use the new language.
        If gridView.RowCount > 0 Then
            RearrangeResultGrid()
        End If
    End Sub
#End Region


#End Region

#Region "Calculations"

    ''' <summary>
    ''' Derives X2 and Y2 from the other arrangement values and writes them into the grid or
    ''' non-grid sub-object, depending on whether a grid ceiling is used.
    ''' </summary>
    Private Sub UpdateDistanceX2AndY2()
        Dim results = New WizardResults(_wizardData)
        Dim distanceX2 As Double = results.RoomWizardData.ArrangementData.X2()
        Dim distanceY2 As Double = results.RoomWizardData.ArrangementData.Y2()
        If _wizardData.GridCeilingSystemData.WithGridCeilingSystem Then
            _wizardData.ArrangementData.ArrangementWithGridData.DistanceX2 = distanceX2
            _wizardData.ArrangementData.ArrangementWithGridData.DistanceY2 = distanceY2
        Else
            _wizardData.ArrangementData.ArrangementWithoutGridData.DistanceX2 = distanceX2
            _wizardData.ArrangementData.ArrangementWithoutGridData.DistanceY2 = distanceY2
        End If

    End Sub

    ''' <summary>
    ''' Marks the wizard and the results as changed and refreshes ranges, drawing and raster; the
    ''' product list itself is calculated only when the results page is visited.
    ''' </summary>
    Private Sub Recalculate()
        _wizardData.IsDirty = True
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
        UpdateRanges()
        UpdateTechnicalDrawingControl()
        UpdateTechnicalRasterControl()
    End Sub

#End Region

#Region "ProductSelection"

    ''' <summary>
    ''' Applies the result of a grid row: order codes, picture, arrangement, drawings and the stored
    ''' selection. The wizard is marked dirty even when the handle has no result; in that case only
    ''' the picture is cleared and IsProductValid is left as it was.
    ''' </summary>
    Private Sub SetSelectedProduct(ByVal focusedRowHandle As Integer)
        _wizardData.IsDirty = True
        Dim roomWizardResult As RoomWizardResult = GetRoomWizardResultByRowHandle(focusedRowHandle)
        If roomWizardResult Is Nothing Then
            ProductPictureControl.ProductPictureEdit.Image = Nothing
            Return
        End If
        UpdateOrderCode(roomWizardResult)
        UpdateProductPictureControl(roomWizardResult.ProductPicture, roomWizardResult.Serie)
        UpdateCurrentArrangementData(roomWizardResult)
        UpdateResultTechnicalDrawingControl(False, False)
        ' Valid is set only after the result's data has been copied into the wizard.
        _wizardData.IsProductValid = True
        WizardData.AirDiffusersRoomWizardData.SelectedResult = roomWizardResult
        UpdateResultTechnicalDrawingControl()
    End Sub

    ''' <summary>
    ''' Remembers the selected result's key before the grid changes; with no room data or no
    ''' selection the key is cleared, and a later restore then falls back to row 0.
    ''' </summary>
    Private Sub SaveSelectedResult()
        If (Not AirDiffusersRoomWizardData Is Nothing) AndAlso Not AirDiffusersRoomWizardData.SelectedResult Is Nothing Then
            _PreviousSelectedResultPrimaryKey = AirDiffusersRoomWizardData.SelectedResult.PrimaryKey
        Else
            _PreviousSelectedResultPrimaryKey = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Focuses the previously selected result again, or row 0 when it is gone.
    ''' </summary>
    Private Sub RestoreOrResetSelectedResult()
        Dim restoredRowHandle As Integer = 0
        Try
            'Restore previously stored
            If Not String.IsNullOrWhiteSpace(_PreviousSelectedResultPrimaryKey) Then
                ' LocateByValue returns Integer.MinValue, the grid's invalid row handle, when the
                ' key is not shown, and that case falls back to row 0.
                restoredRowHandle = gridView.LocateByValue("Key", _PreviousSelectedResultPrimaryKey)
                If restoredRowHandle = Integer.MinValue Then restoredRowHandle = 0
            End If
        Catch ex As Exception
            Log.Error(ex)
            restoredRowHandle = 0
        End Try

        ' If the target row is already focused, FocusedRowChanged will not fire, so the selection
        ' is applied directly.
        If restoredRowHandle = gridView.FocusedRowHandle Then
            SetSelectedProduct(restoredRowHandle)
        Else
            gridView.FocusedRowHandle = restoredRowHandle
        End If

    End Sub

    ''' <summary>
    ''' Builds the internal order code from the result, with the grid extension for slot diffusers
    ''' only. A second order code is kept only when the result has one; otherwise it is cleared.
    ''' </summary>
    Private Sub UpdateOrderCode(roomWizardResult As RoomWizardResult)
        AirDiffusersRoomWizardData.OrdercodeIntern = New AirDiffusersOrdercode(roomWizardResult.Ordercode)
        'slot - save the extension from the grid
        If AirDiffusersRoomWizardData.OrdercodeIntern.ProductType = Tools.Interchange.OrderCode.eProductGroupType.cProductGroupSlotdiffuser Then
            AirDiffusersRoomWizardData.OrdercodeIntern.FrontOrdercodeExtension = roomWizardResult.FrontOrdercodeExtension
        End If
        If String.IsNullOrEmpty(roomWizardResult.Ordercode2) Then
            AirDiffusersRoomWizardData.OrdercodeIntern2 = Nothing
            Return
        End If
        AirDiffusersRoomWizardData.OrdercodeIntern2 = New AirDiffusersOrdercode(roomWizardResult.Ordercode2)
        AirDiffusersRoomWizardData.OrdercodeIntern2.FrontOrdercodeExtension = roomWizardResult.FrontOrdercodeExtension2
    End Sub

    ''' <summary>
    ''' The picture edit's Tag holds photo key plus series, so a picture is loaded only when that
    ''' pair changes. The image is drawn at the edit's current size, and no image is shown when the
    ''' media service finds nothing.
    ''' </summary>
    Private Sub UpdateProductPictureControl(photoKey As String, serie As String)

        With Me.ProductPictureControl.ProductPictureEdit
            .BackColor = Color.Transparent
            Dim cts = TryCast(.Tag, String)
            If String.IsNullOrWhiteSpace(cts) OrElse String.Compare(cts, photoKey & serie, StringComparison.InvariantCulture) <> 0 Then
                Dim cl = ServiceLocator.Current.GetInstance(Of IMediaService)().GetMediaCollectionUnique(photoKey, serie)
                .Image = If(cl IsNot Nothing AndAlso cl.Count > 0, New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToBitmap(cl.First().GetCustomImage(New Global.SkiaSharp.SKSize(.Width, .Height), Integer.MinValue)), Nothing)
                .Tag = photoKey & serie
                .Invalidate()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Copies the outlet and layout of the chosen result into the room arrangement data and sets
    ''' the quantities parsed from its QTY text.
    ''' </summary>
    Private Sub UpdateCurrentArrangementData(roomWizardResult As RoomWizardResult)

        With roomWizardResult
            'Alles übernehmen
            AirDiffusersRoomWizardData.ArrangementData.OutletForm = .DiffForm
            AirDiffusersRoomWizardData.ArrangementData.OutletWidth = .DiffWidth

            ' The outlet length is taken from the result only for this slot type.
            If AirDiffusersRoomWizardData.ArrangementData.SlotType = Tools.Zalnero.eSlotType.cl_TXSlot Then
                AirDiffusersRoomWizardData.ArrangementData.OutletLength = .DiffLength
            End If

            ' Only auto arrangement takes orientation, spacing, counts and start offsets from the
            ' result; a manual layout keeps the user's values.
            If _wizardData.ArrangementData.IsAutoArrangement Then
                AirDiffusersRoomWizardData.ArrangementData.Orientation = .Orientation
                AirDiffusersRoomWizardData.ArrangementData.OutletType = .OutletType

                AirDiffusersRoomWizardData.ArrangementData.A.Value = .A
                AirDiffusersRoomWizardData.ArrangementData.B.Value = .B

                ' Rows of slots run along the result's orientation and are counted across it, as
                ' the wizard's own rows are; the result counts them under its orientation.
                Dim slotRows = .OutletType = Tools.Zalnero.eOutletType.Slot
                AirDiffusersRoomWizardData.ArrangementData.ElementsInLength.Value = If(slotRows, .DiffInWidth, .DiffInLength)
                AirDiffusersRoomWizardData.ArrangementData.ElementsInWidth.Value = If(slotRows, .DiffInLength, .DiffInWidth)

                AirDiffusersRoomWizardData.ArrangementData.RealDistanceA = .A
                AirDiffusersRoomWizardData.ArrangementData.RealDistanceB = .B
                AirDiffusersRoomWizardData.ArrangementData.X1.Value = roomWizardResult.X1
                AirDiffusersRoomWizardData.ArrangementData.Y1.Value = roomWizardResult.Y1

                If AirDiffusersRoomWizardData.ArrangementData.SlotType = Tools.Zalnero.eSlotType.cl_TXActiveSlot Then
                    AirDiffusersRoomWizardData.ArrangementData.ActiveL.Value = .DiffLength
                End If
            End If
            ' X1 and Y1 are taken from the result for auto and manual arrangement alike.
            AirDiffusersRoomWizardData.ArrangementData.X1.Value = roomWizardResult.X1
            AirDiffusersRoomWizardData.ArrangementData.Y1.Value = roomWizardResult.Y1
            ' An automatic row of slots is centred along the room (its offsets are the same at
            ' both ends), so it begins half the length it leaves free from the wall.
            If _wizardData.ArrangementData.IsAutoArrangement AndAlso .OutletType = Tools.Zalnero.eOutletType.Slot Then
                With AirDiffusersRoomWizardData.ArrangementData
                    ' For example, a room length of 6 and a diffuser length of 2 give Y1 = (6 − 2)
                    ' / 2 = 2 when lengthwise; for any other orientation the room width sets X1.
                    If .Orientation = Tools.Zalnero.eOrientation.Lengthwise Then .Y1.Value = (.Length.Value - roomWizardResult.DiffLength) / 2 Else .X1.Value = (.Width.Value - roomWizardResult.DiffLength) / 2
                End With
            End If

            ' The first quantity is the number before the first space or 'x', so "4 x ..." gives
            ' 4.
            Dim quantity1 As Integer = Integer.Parse(.QTY.Substring(0, .QTY.IndexOfAny(" x".ToCharArray())).Trim)
            Dim quantity2 As Integer
            If String.IsNullOrEmpty(.Ordercode2) Then
                quantity2 = 0
            Else
                ' The second quantity lies between the first line break and the last 'x'. For "4 x
                ' A", a line break, then "2 x B", the cut is the line break plus "2 ", which trims
                ' to 2. This relies on the last 'x' in the text following the second quantity.
                quantity2 = Integer.Parse(.QTY.Substring(.QTY.IndexOf(Environment.NewLine), .QTY.LastIndexOf("x") - .QTY.IndexOf(Environment.NewLine)).Trim)
            End If

            AirDiffusersRoomWizardData.SetQuantities(quantity1, quantity2)
        End With
    End Sub

#End Region

#Region "Updates"
#Region "RoomTabPage"
    ''' <summary>
    ''' The room page has no work to redo; only its flag is cleared.
    ''' </summary>
    Private Sub UpdateRoomTabPage()
        If Not _isRoomPageDirty Then Return
        _isRoomPageDirty = False
    End Sub
#End Region


#Region "DataTabPage"
    ''' <summary>
    ''' DoEvents lets the tab switch paint before the recalculation runs.
    ''' </summary>
    Private Sub UpdateComfortDataTabPage()
        If Not _isComfortDataPageDirty Then Return
        Application.DoEvents()
        Recalculate()
        _isComfortDataPageDirty = False
    End Sub
#End Region


#Region "ArrangementTabPage"
    ''' <summary>
    ''' Even when the page is clean, the drawing panel and drawing are refreshed, because the auto
    ''' state or the data may have changed elsewhere.
    ''' </summary>
    Private Sub UpdateArrangementTabPage()
        If Not _isArrangementPageDirty Then
            UpdateDrawingControl()
            UpdateTechnicalDrawingControl()
            Return
        End If
        Application.DoEvents()
        Recalculate()
        UpdateArrangementControl()
        UpdateDrawingControl()
        UpdateTechnicalDrawingControl()
        _isArrangementPageDirty = False
    End Sub

#End Region

#Region "Results"

    ''' <summary>
    ''' Recalculates the product list when the results page is dirty. Columns are rebuilt first, and
    ''' the current selection is saved before the table is replaced. toShowInvalid is passed through
    ''' to the result service unchanged.
    ''' </summary>
    Private Sub UpdateResultPage(Optional toShowInvalid As Boolean = False)
        If Not _isResultPageDirty Then Return
        UpdateGridViewColumns()
        Application.DoEvents()
        _pastime = New Pastime("Calculating ...", False)
        Try

            SaveSelectedResult()
            ' The empty result table is created first and filled by ToPopulate from the sorted
            ' results.
            Dim table As DataTable = AirDiffusersRoomWizardCalculations.InitializeDataTable()
            Dim results = New WizardResults(_wizardData)
            Dim roomdata As AirDiffusersRoomWizardData = results.CreateAirDiffusersRoomWizardData()
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            ' The market area of the selected country is passed to the result service with the
            ' room data.
            Dim marktarea4Country As String = settingsService.GetSettings(Of SettingsUnitsData).CountryObject.Marketarea4Country

            ' Slot diffusers use their own result service; every other type shares one.
            If roomdata.ProductSelectionData.Diffusertype = Tools.Interchange.OrderCode.eProductGroupType.cProductGroupSlotdiffuser Then
                _wizardResultsService = New SlotWizardResultsService()
            Else
                _wizardResultsService = New NonSlotWizardResultService()
            End If

            ' Attached only for this calculation and removed after the table is bound.
            AddHandler _wizardResultsService.OnNextPatternMessage, AddressOf OnNextPatternMessage


            ' The results come back keyed and sorted, and ToPopulate keeps that order in the
            ' table.
            Dim resultsSorted As SortedList(Of String, RoomWizardResult) = _wizardResultsService.BuildWizardGridData(roomdata.GetBaseData(), marktarea4Country, toShowInvalid)

            ' The populated room data replaces the wizard's room data, so earlier results and
            ' selections are discarded.
            AirDiffusersRoomWizardData = results.ToPopulate(table, resultsSorted)

            ReloadGridSource(table)

            RemoveHandler _wizardResultsService.OnNextPatternMessage, AddressOf OnNextPatternMessage

        Finally
            ' The finally closes the busy indicator even when the calculation throws.
            _pastime.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the series gallery from the table before binding it, then focuses the saved result
    ''' again, filters, redraws and clears the dirty flag.
    ''' </summary>
    Private Sub ReloadGridSource(dataTable As DataTable)
        LoadResultFilter(dataTable)
        resultGridControl.DataSource = dataTable
        RestoreOrResetSelectedResult()
        ApplyFilter()
        UpdateResultTechnicalDrawingControl()
        _isResultPageDirty = False
        _pastime.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a DataView row filter from the chosen series and the per-series count. With count 5
    ''' and no series the filter is "SeriePos &lt; 5"; with series chosen it is "(series clause) and
    ''' SeriePos &lt; 5". With "All" only the series clause applies, and no filter is set when no
    ''' series is chosen either.
    ''' </summary>
    Private Sub ApplyFilter()
        Dim filters As List(Of String)
        If (Not resultGridControl.DataSource Is Nothing) Then
            SaveSelectedResult()
            ' The gallery holds display names, while the table's Serie column holds codes.
            filters = New List(Of String) From {filterGalleryComboEdit.EditValue.ToFilterClause("Serie")}
            If Not IsNothing(filters(0)) Then
                ' Turns each display name in the clause back into its code by reversing the
                ' replace list.
                For Each item In _replacelist
                    filters(0) = filters(0).Replace(item.Value, item.Key)
                Next

            End If
            Dim resultRowFilter As String = String.Empty
            If IsNumeric(countComboBoxEdit.EditValue) Then
                If filters.Count = 1 AndAlso IsNothing(filters(0)) Then
                    resultRowFilter = String.Format("SeriePos < {0}", _
                      countComboBoxEdit.EditValue)
                Else
                    resultRowFilter = "(" & String.Join(" or ", filters.Where(Function(i) Not String.IsNullOrEmpty(i))) & ")"
                    resultRowFilter &= " and %0".Replace("%0", String.Format("SeriePos < {0}", _
                      countComboBoxEdit.EditValue))
                End If
            Else
                resultRowFilter = String.Join(" or ", filters.Where(Function(i) Not String.IsNullOrEmpty(i)))

            End If
            ' Filtering the table's default view hides rows without rebuilding them; the columns
            ' are then refitted and the saved result is focused again, because filtering can hide
            ' or move it.
            DirectCast(resultGridControl.DataSource, DataTable).DefaultView.RowFilter = resultRowFilter
            gridView.BestFitColumns()
            filters.Clear()
            RestoreOrResetSelectedResult()
        End If
    End Sub

    ''' <summary>
    ''' With no rows the gallery is disabled; otherwise it is filled with one thumbnail per distinct
    ''' series and enabled only when at least one thumbnail was found.
    ''' </summary>
    Private Sub LoadResultFilter(dt As DataTable)

        filterImageList.Images.Clear()
        If dt.Rows.Count <= 0 Then
            filterGalleryComboEdit.Enabled = False
        Else
            filterImageList.ImageSize = New Size(160, 160)
            For Each item In GetThumbs(GetDistinctSeries(dt))
                filterImageList.Images.Add(item.Key, item.Value)
            Next


            filterGalleryComboEdit.ImageList = filterImageList
            filterGalleryComboEdit.Enabled = (filterImageList.Images.Count > 0)

        End If

    End Sub

#End Region

#End Region

#Region "GridView"

    ''' <summary>
    ''' Rebuilds every column from the current diffuser type and units, then sets the default sort
    ''' and the price format. A failure, for example too few columns, is caught and leaves the
    ''' columns unsorted.
    ''' </summary>
    Private Sub UpdateGridViewColumns()
        gridView.Columns.Clear()
        AddColumns()

        ' Set default sort column (ie. selection of image #1 - this way the orientation of the selected image does not change)

        Try
            With gridView
                ' Column 0 is sorted by gridView_CustomColumnSort, so quantities compare as
                ' numbers.
                .Columns(0).SortMode = ColumnSortMode.Custom
                .Columns(0).SortOrder = ColumnSortOrder.Ascending
                .Columns(8).SortOrder = ColumnSortOrder.Ascending ' default sort by LwA
                Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

                Dim numberFormatInfo As NumberFormatInfo = DirectCast(CultureInfo.CurrentCulture.NumberFormat.Clone(), NumberFormatInfo)
                ' Missing prices are stored as NaN and shown as the translated "on request"
                ' through this format's NaN symbol.
                numberFormatInfo.NaNSymbol = translator.Translate("on request")

                ' Columns 18 and 19 are the unit and total price columns created in
                ' GetGridHeaders.
                .Columns(18).SortMode = ColumnSortMode.Custom
                .Columns(19).SortMode = ColumnSortMode.Custom
                .Columns(18).DisplayFormat.Format = numberFormatInfo
                .Columns(19).DisplayFormat.Format = numberFormatInfo
            End With
        Catch
        End Try

    End Sub

    ' Zugeordnetes Selektion/Angebot aus dem RoomWizardResult abrufen
    Private Function GetRoomWizardResultByRowHandle(ByVal rowHandle As Integer) As RoomWizardResult
        ' Negative handles, for rows that are not data rows, and rows without data give no result.
        If rowHandle <= -1 Then Return Nothing
        Dim drv As DataRow = gridView.GetDataRow(rowHandle)
        If drv Is Nothing Then
            Return Nothing
        End If
        ' Column 35 of the row holds the key that matches a result's PrimaryKey.
        Dim resultVal As String = drv(35).ToString()
        Dim firstorDefault As RoomWizardResult = Nothing
        ' Returns the first result whose PrimaryKey equals the row's key, or Nothing when none
        ' does.
        For Each item In AirDiffusersRoomWizardData.Results.Where(Function(result1) result1.Value.PrimaryKey = resultVal)
            firstorDefault = AirDiffusersRoomWizardData.Results(item.Value.PrimaryKey)
            Exit For
        Next
        Return firstorDefault
    End Function

    ''' <summary>
    ''' One column per eHeaders member, added in enum order, so each column's position equals its
    ''' header index.
    ''' </summary>
    Private Sub AddColumns()
        Dim headers() As GridColumn

        headers = InitializeHeaders()

        For i = 0 To headers.Length - 1
            AddGridColumn(i, headers(i))
        Next

    End Sub

    ''' <summary>
    ''' The array length is the number of eHeaders members, and each slot is filled by
    ''' GetGridHeaders for the current diffuser type.
    ''' </summary>
    Private Function InitializeHeaders() As GridColumn()
        Dim headers(System.Enum.GetValues(GetType(eHeaders)).Length - 1) As GridColumn
        For i = 0 To headers.Length - 1
            headers(i) = GetGridHeaders(i, _wizardData.DiffuserType)
        Next
        Return headers
    End Function

    ''' <summary>
    ''' Returns the column for one header index; the name becomes the field name, so it must match a
    ''' column of the result table for the column to show data, while the caption may differ.
    ''' </summary>
    Private Function GetGridHeaders(ByVal i As Integer, Optional diffuserType As DiffuserType = Nothing) As GridColumn

        Dim unit = New clsUnits(GetCurrentMetric())
        Select Case i
            Case eHeaders.QTY
                Return CreateGridColumn(Translate("QTY"))
            Case eHeaders.OrderCode
                Return CreateGridColumn(Translate("Order code", True))
            ' The field name is always the V/m text; only the caption changes, to velocity per
            ' metre for slot diffusers and to flow per diffuser otherwise.
            Case eHeaders.V ' V/m
                ' Two situations because value is in different units (m² -> m / Air diffuser -> per diffuser)
                Dim column As String = $"V/m{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Velocity_ms)}]"
                Dim area As String = String.Empty
                If diffuserType = DiffuserType.SlotDiffuser Then
                    area = $"V/m{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Velocity_ms)}]"
                Else
                    'same for DE_lps
                    Dim pdText As String = Translate("per diffuser")
                    area = $"V [{unit.Unit(clsUnits.eUnit.cl_Flow_lps)}]{Environment.NewLine}{pdText}"
                End If
                Return CreateGridColumn(column, area)
            Case eHeaders.vH1
                Dim column As String = $"{Translate("v at H1")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_RadiusOfAction)}]"
                Return CreateGridColumn(column)

            Case eHeaders.dtH1
                Dim column As String = $"{Translate("Δt at H1")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Temperature_K)}]"
                Return CreateGridColumn(column)
            Case eHeaders.vL
                Dim column As String = $"{Translate("v at L")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_RadiusOfAction)}]"
                Return CreateGridColumn(column)
            Case eHeaders.dtL
                Dim column As String = $"{Translate("Δt at L")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Temperature_K)}]"
                Return CreateGridColumn(column)
            Case eHeaders.dp
                Dim column As String = $"{Translate("Δpt")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Pressure_Pa)}]"
                Return CreateGridColumn(column)
            Case eHeaders.LWA
                Dim column As String = $"{Translate("LWA")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Noise_dBA)}]"
                Return CreateGridColumn(column)
            Case eHeaders.NC
                Return CreateGridColumn(Translate("LWNC"))
            ' Graphics
            Case eHeaders.A
                Dim column As String = $"{Translate("A")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            Case eHeaders.B
                Dim column As String = $"{Translate($"B{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}")}]"
                Return CreateGridColumn(column)
            Case eHeaders.FaceL
                Dim column As String = $"{Translate("Face L.")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            Case eHeaders.ActiveL
                Dim column As String = $"{Translate("Act.L.")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            Case eHeaders.X1
                Dim column As String = $"{Translate("X1")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            Case eHeaders.X2
                Dim column As String = $"{Translate("X2")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            Case eHeaders.Y1
                Dim column As String = $"{Translate("Y1")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            Case eHeaders.Y2
                Dim column As String = $"{Translate("Y2")}{Environment.NewLine}[{unit.Unit(clsUnits.eUnit.cl_Length_m)}]"
                Return CreateGridColumn(column)
            ' Index 18 is the unit price; without a price list the currency is Nothing and the
            ' caption ends in " []".
            Case 18
                Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
                Dim currencyIso As String = priceService?.CurrentPriceList?.CurrencyIso
                Dim gridColumn = CreateGridColumn(Translate("Unit price"), $"{Translate("Unit price")}{$" [{currencyIso}]"}")
                gridColumn.DisplayFormat.FormatString = "#,##0.00"
                Return gridColumn
            Case 19
                Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
                Dim currencyIso As String = priceService?.CurrentPriceList?.CurrencyIso
                Dim gridColumn = CreateGridColumn(Translate("Total price"), $"{Translate("Total price")}{$" [{currencyIso}]"}")
                gridColumn.DisplayFormat.FormatString = "#,##0.00"
                Return gridColumn
            ' Any other index uses its eHeaders member name as both field name and caption.
            Case Else
                Return CreateGridColumn(DirectCast(i, eHeaders).ToString)
        End Select

    End Function

    ''' <summary>
    ''' The caption defaults to the name when none is given.
    ''' </summary>
    Private Shared Function CreateGridColumn(name As String, Optional caption As String = Nothing) As GridColumn
        Dim captionOpt As String = IIf(caption Is Nothing, name, caption)
        Return New GridColumn() With {.Caption = captionOpt, .Name = name}
    End Function

    Private Sub AddGridColumn(visibleIndex As Integer, column As GridColumn)
        column.FieldName = column.Name
        column.VisibleIndex = visibleIndex
        ' Columns 18 and up, the prices, start hidden until UpdatePricesVisibility or arriving
        ' prices show them.
        column.Visible = visibleIndex < 18
        column.OptionsColumn.AllowEdit = False
        column.MinWidth = 50

        ' Header text format
        column.AppearanceHeader.Options.UseTextOptions = True
        With column.AppearanceHeader.TextOptions
            .WordWrap = WordWrap.Wrap
            .Trimming = Trimming.None
            .VAlignment = VertAlignment.Center
            .HAlignment = HorzAlignment.Center
        End With

        ' The first two columns are multi-line memo cells fixed on the left; all others except
        ' column 13 are right-aligned as numbers.
        If visibleIndex < 2 Then ' Order code, QTY - Text-Left
            column.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
            column.Fixed = FixedStyle.Left
        ElseIf visibleIndex <> 13 Then ' All others -> Number format
            column.AppearanceCell.Options.UseTextOptions = True
            column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

        End If

        gridView.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Sorting and filtering are allowed, but grouping, column menus and the filter panel are
    ''' turned off. Selection is one whole row at a time, and columns keep their own widths instead
    ''' of fitting the view.
    ''' </summary>
    Private Sub SetGridViewOptions()
        ' Columns
        gridView.OptionsCustomization.AllowColumnMoving = True
        gridView.OptionsCustomization.AllowColumnResizing = True
        gridView.OptionsCustomization.AllowFilter = True
        gridView.OptionsCustomization.AllowGroup = False
        gridView.OptionsCustomization.AllowSort = True

        ' Menu
        gridView.OptionsMenu.EnableColumnMenu = False
        gridView.OptionsMenu.EnableFooterMenu = False
        gridView.OptionsMenu.EnableGroupPanelMenu = False

        ' Selection
        gridView.OptionsSelection.EnableAppearanceFocusedCell = False
        gridView.OptionsSelection.EnableAppearanceFocusedRow = True
        gridView.OptionsSelection.MultiSelect = False
        gridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect

        ' Hint
        gridView.OptionsHint.ShowColumnHeaderHints = True

        ' Navigation
        gridView.OptionsNavigation.UseTabKey = False

        ' View
        gridView.OptionsView.ColumnAutoWidth = False

        gridView.OptionsView.ShowColumnHeaders = True
        gridView.OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
        gridView.OptionsView.ShowGroupPanel = False
        gridView.OptionsView.ShowIndicator = False
        gridView.ColumnPanelRowHeight = 50
    End Sub

    ''' <summary>
    ''' Removes the displayed rows from the top, then marks the results dirty and recalculates them.
    ''' </summary>
    Private Sub RearrangeResultGrid()
        For i = 0 To gridView.RowCount
            gridView.DeleteRow(0)
        Next
        _isResultPageDirty = True
        _wizardData.IsProductValid = False
        UpdateResultPage()
    End Sub

    ''' <summary>
    ''' Reads the leading number of a quantity text such as "3 x ..." (3); CInt throws when that
    ''' part is not a number.
    ''' </summary>
    Private Shared Function GetQuantity(qty As String) As Integer
        Dim values As String() = qty.Split(" "c, "x"c)
        Return If(values.Count() <= 0, 0, CInt(values(0)))
    End Function

#End Region

#Region "PricesGridView"

    ''' <summary>
    ''' The price columns follow whether the price service will deliver prices.
    ''' </summary>
    Private Sub UpdatePricesVisibility()
        Dim pricesAvailable As Boolean = CType(ServiceLocator.Current.GetInstance(Of IPriceService)(), IPriceService).DoGetPrices(False)
        gridView.Columns(18).Visible = pricesAvailable
        gridView.Columns(19).Visible = pricesAvailable
    End Sub

    ''' <summary>
    ''' Merges delivered prices into the result table, keyed by each row's order code.
    ''' </summary>
    Private Sub UpdateResultGridWithPrices(prices As IDictionary(Of PriceKey, IPrice))
        Dim dataTable = DirectCast(_resultGridControl.DataSource, DataTable)
        Dim gotPrices As Boolean = False

        If (Not IsNothing(prices)) AndAlso (Not IsNothing(dataTable)) Then
            For Each dataRow As DataRow In dataTable.Rows
                ' The key uses the order code in column 1 with empty secondary parts.
                Dim key = New PriceKey(CType(dataRow(1), String), String.Empty, String.Empty)
                If prices.ContainsKey(key) Then
                    ' Unit price is the customer delivery price for 1 piece, and total price is
                    ' the same price for the row's quantity, e.g. quantity 3 for "3 x ...".
                    Dim qty As Integer = GetQuantity(dataRow(0).ToString())
                    dataRow(18) = prices(key).GetPriceValue(PriceType.Customer, PriceModification.PriceDelivery, 1).ToString("#,##0.00")
                    dataRow(19) = prices(key).GetPriceValue(PriceType.Customer, PriceModification.PriceDelivery, qty).ToString("#,##0.00")
                    gotPrices = True
                Else
                    ' NaN marks a row without a price; the column format shows it as "on request".
                    dataRow(18) = Double.NaN
                    dataRow(19) = Double.NaN
                End If
            Next

            ' The columns are shown only when at least one row received a price.
            If gotPrices Then
                Me._resultGridControl.DataSource = dataTable

                With Me._gridView
                    .Columns(18).Visible = True
                    .Columns(19).Visible = True
                End With
            End If
        End If
    End Sub

#End Region

#Region "GridViewEvents"

    ''' <summary>
    ''' Draws stored values in the current unit system, chosen by the column's absolute index; cells
    ''' of other columns keep their default text.
    ''' </summary>
    Private Sub gridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gridView.CustomDrawCell
        Select Case e.Column.AbsoluteIndex
            Case 2
                e.DisplayText = _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Flow_lps)
            Case 3
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_RadiusOfAction))
            Case 4
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Temperature_K))
            Case 5
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_RadiusOfAction))
            Case 6
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Temperature_K))
            Case 7
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Pressure_Pa))
            Case 8
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Noise_dBA))
            Case 9
                ' Values below 9 show as "< 9"; others are rounded, so 7.4 shows "< 9" and 23.6
                ' shows "24".
                e.DisplayText = If(CType(e.CellValue, Double) < 9, "< 9", CType(e.CellValue, Double).ToString("0"))
            Case 10, 11
                e.DisplayText = If(e.CellValue Is Nothing, "", _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Length_m))
            Case eHeaders.FaceL, eHeaders.X1, eHeaders.X2, eHeaders.Y1, eHeaders.Y2
                e.DisplayText = _units.DisplayValue(CType(e.CellValue, Double), clsUnits.eUnit.cl_Length_m)
            ' This column keeps its default text.
            Case eHeaders.ActiveL
            Case Else
                Return
        End Select
    End Sub

#End Region


#Region "Helper"

    ''' <summary>
    ''' Loads one thumbnail per series, keyed by display name, which is the value the gallery
    ''' offers. A series whose lookup fails is skipped, and the remaining series are still loaded.
    ''' </summary>
    Private Shared Function GetThumbs(ParamArray series() As String) As Dictionary(Of String, Image)

        Dim nodeDescriptionRepository = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository)()
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim environmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
        ' ReSharper disable UnusedVariable
        Dim dictionary As New Dictionary(Of String, Image)()

        For Each serie In series

            Try
                Dim originalSerie As String = serie
                If Not dictionary.ContainsKey(originalSerie) Then

                    ' Austausch der Keys, welche in der Tabelle CYSADEX_ZLIKarte.Thumb nicht verfügbar sind.
                    _replacelist.Remove("HKS")
                    ' The entry is removed and added again on every pass so that its display name
                    ' follows the current language; this changes the shared list for all panels.
                    _replacelist.Add("HKS", translator.Translate("Ball diffuser rail KS OBMEVAN"))
                    For Each item In _replacelist
                        serie = serie.Replace(item.Key, item.Value)
                    Next

                    ' Suchen im Media Directory je nach Typ der Grafik (Thumb)
                    If serie.EndsWith("2014") Then

                        ' Thumb Sachen anpassen
                        Dim thumb As String = nodeDescriptionRepository.Where(New EqualCondition(NodeDescriptionLegacy.Column.Serie, serie)).Single().Thumb

                        ' For series with the first suffix, the repository must hold exactly one
                        ' matching row; the bmp, png and jpg files are tried in that order, and
                        ' the series is skipped when none exists.
                        Dim di = environmentService.MediaGalleryDirectory
                        Dim fi As FileInfo

                        If File.Exists(Path.Combine(di.FullName, thumb & ".bmp")) Then
                            fi = New FileInfo(Path.Combine(di.FullName, thumb & ".bmp"))
                        ElseIf File.Exists(Path.Combine(di.FullName, thumb & ".png")) Then
                            fi = New FileInfo(Path.Combine(di.FullName, thumb & ".png"))
                        ElseIf File.Exists(Path.Combine(di.FullName, thumb & ".jpg")) Then
                            fi = New FileInfo(Path.Combine(di.FullName, thumb & ".jpg"))
                        Else
                            Throw New NotSupportedException()
                        End If

                        dictionary.Add(serie, fi.GetImage())

                    ElseIf originalSerie.StartsWith("XARTO") AndAlso Not originalSerie.Contains("2014") Then

                        ' For series with the prefix and without the suffix, the image comes from
                        ' the media collection whose photo key is the series plus a hyphen.
                        Dim mediaService As IMediaService = ServiceLocator.Current.GetInstance(Of IMediaService)()
                        Dim mediaCollection As MediaCollection = mediaService.GetMediaCollectionByPhotoKey(originalSerie & "-")
                        If Not mediaCollection Is Nothing Then
                            dictionary.Add(serie, New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToBitmap(mediaCollection.First().GetSmallImage()))
                        End If

                    Else
                        ' Otherwise the first file named after the thumbnail with any extension is
                        ' used; a series missing from the repository throws and is skipped.
                        Dim fis As FileInfo() = environmentService.MediaGalleryDirectory.GetFiles(nodeDescriptionRepository.GetAll().Where(Function(item) item.Serie = originalSerie).FirstOrDefault().Thumb & ".*")

                        If fis.Count > 0 Then
                            dictionary.Add(serie, fis.First().GetImage())
                        End If

                    End If

                End If
            Catch ex As Exception
                ' Ignore!
                Continue For
            End Try

        Next

        Return dictionary
        ' ReSharper restore UnusedVariable
    End Function


    ''' <summary>
    ''' Liefert ein Array Serien aus der DataTable.
    ''' </summary>
    ''' <param name="dt">Die Datatable.</param>
    ''' <returns>Die Serien oder Nothing.</returns>
    Private Shared Function GetDistinctSeries(dt As DataTable) As String()
        ' Collects the distinct Serie values in first-seen order; an empty table gives an empty
        ' array.
        Dim data As List(Of String) = New List(Of String)

        For Each row As DataRow In dt.Rows

            If (data.Contains(row("Serie").ToString()) = False) Then
                data.Add(row("Serie").ToString())
            End If

        Next

        Return data.ToArray()
    End Function

    ' Updatesperrung von edts
    Private Sub BeginUpdate()
        ' Only the outermost call suspends layout: InitializeControls reaches depth 1,
        ' UpdateTechnicalRasterControl inside it reaches depth 2, and layout resumes only when
        ' both EndUpdate calls bring the depth back to 0.
        _updateCounter += 1
        If _updateCounter <= 1 Then SuspendLayout()
    End Sub

    Private Sub EndUpdate()
        ' Resumes layout once the depth reaches 0 or below.
        _updateCounter -= 1
        If _updateCounter <= 0 Then ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returns the unit system shortcut from the settings, or "DE_lps" in the designer, where
    ''' services are unavailable.
    ''' </summary>
    Private Function GetCurrentMetric() As String
        Dim currentMetric As String = "DE_lps"
        If EnvironmentHelper.InDevelopmentEnvironment Then
            currentMetric = "DE_lps"
        Else
            currentMetric = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut
        End If
        Return currentMetric
    End Function

#End Region


#Region "Translating"

    ''' <summary>
    ''' Returns the text unchanged in the designer; otherwise the translating service is resolved on
    ''' each call.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return text
        Else
            Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
        End If
    End Function

    ''' <summary>
    ''' Same as the single-argument form, but also passes the title formatting flag to the
    ''' translating service.
    ''' </summary>
    Private Function Translate(ByVal text As String, formatAsTitle As Boolean) As String

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return text
        Else
            Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text, formatAsTitle)
        End If
    End Function

#End Region

End Class
