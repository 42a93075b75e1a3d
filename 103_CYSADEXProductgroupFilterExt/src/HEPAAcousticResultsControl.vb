' Shows a HEPA filter's supply-air acoustic results as a read-only Name/Value/Units grid on a tab
' page, or switches to a "No Data" tab when there are none. Initialize must be called first: it
' reads the unit system, hides the extract-air tab, builds the translated table through
' UpdateLanguage and binds a new grid to it. UpdateData passes
' HEPAFilterResultData.AcousticResults to SetData, which refills the table from the first result
' set and picks which tab is visible.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools.Interchange

Public Class HEPAAcousticResultsControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Resolved once through the service locator when the class is first used, so a registration
    ''' must exist by then.
    ''' </summary>
    Private Shared ReadOnly TranslatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Private Shared ReadOnly SettingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Initialize()
        ' The stored system-of-units shortcut chooses how clsUnits converts values and labels
        ' units in every row.
        Dim settingsUnitsData = SettingsService.GetSettings(Of SettingsUnitsData)(Nothing)
        Dim settingsUnits As New clsUnits(settingsUnitsData.SystemOfUnitsShortCut)
        _supplyAirControl = New GridControl()
        _supplyAirView = New GridView()
        _settingsUnits = settingsUnits
        Me.ExtractAirTab.PageVisible = False
        Me.XtraTabPage1.PageVisible = False
        Me.SupplyAirTab.PageVisible = True

        ' Must run before the grid is bound below, because it creates the table used as the
        ' DataSource; bound earlier, the grid would get Nothing.
        UpdateLanguage()

        ' Support for displaying acoustics data
        CType(_supplyAirControl, ISupportInitialize).BeginInit()
        CType(_supplyAirView, ISupportInitialize).BeginInit()

        With _supplyAirControl
            .Parent = Me._SupplyAirTab
            .Dock = Windows.Forms.DockStyle.Fill
            .BringToFront()
            .DataSource = _tableFilterSupplyAirAcousticalData
            .MainView = _supplyAirView
            .ViewCollection.AddRange(New BaseView() {_supplyAirView})
        End With

        With _supplyAirView
            .GridControl = _supplyAirControl
            .OptionsView.ColumnAutoWidth = True
            .OptionsView.ShowGroupPanel = False
            .OptionsBehavior.Editable = False
        End With

        CType(_supplyAirView, ISupportInitialize).EndInit()
        CType(_supplyAirControl, ISupportInitialize).EndInit()

        UpdateData(True)
    End Sub

    Public Sub UpdateLanguage()
        ' Creates a fresh table with translated column headers and no rows, so the grid keeps
        ' showing its earlier table until SetData binds this one.
        Me.NoDataLabel.Text = String.Empty
        Me.SupplyAirTab.Text = TranslatingService.Translate("Supply air")
        Me.XtraTabPage1.Text = TranslatingService.Translate("No Data")

        _tableFilterSupplyAirAcousticalData = New DataTable()
        Dim colName = New System.Data.DataColumn()
        colName.ColumnName = TranslatingService.Translate("Name")
        colName.DataType = GetType(String)
        Dim colValue = New System.Data.DataColumn()
        colValue.ColumnName = TranslatingService.Translate("Value")
        colValue.DataType = GetType(String)
        Dim colUnit = New System.Data.DataColumn()
        colUnit.ColumnName = TranslatingService.Translate("Units")
        colUnit.DataType = GetType(String)
        _tableFilterSupplyAirAcousticalData.Columns.AddRange(New System.Data.DataColumn() {colName, colValue, colUnit})

    End Sub

    ''' <summary>
    ''' Set this before UpdateData; while it is Nothing, UpdateData leaves the grid unchanged.
    ''' </summary>
    Public Property HEPAFilterResultData As HEPAFilterResultData

    Private _tableFilterSupplyAirAcousticalData As DataTable
    Private _supplyAirControl As GridControl
    Private _supplyAirView As GridView
    Private _settingsUnits As clsUnits

    Private Sub SetData(ByVal acousticResults As ReadOnlyCollection(Of AirDiffusersCalculationFacade.AcousticResultSet))
        ' A Nothing or empty collection shows the "No Data" tab and keeps the existing rows.
        If (acousticResults Is Nothing OrElse acousticResults.Count = 0) Then
            Me.SupplyAirTab.PageVisible = False
            Me.XtraTabPage1.PageVisible = True
            Return
        End If

        ' Only element 0 is read, and the values go in the order Name, Value, Units to match the
        ' columns. For example, a Dp of 120 becomes the row "Δpt", its display value in the
        ' current pressure unit, and that unit's label.
        _tableFilterSupplyAirAcousticalData.Rows.Clear()
        _tableFilterSupplyAirAcousticalData.Rows.Add("Δpt", _settingsUnits.DisplayValue(acousticResults(0).Dp, clsUnits.eUnit.ePressure), _settingsUnits.Unit(clsUnits.eUnit.ePressure))
        _tableFilterSupplyAirAcousticalData.Rows.Add("LWA", _settingsUnits.DisplayValue(acousticResults(0).LWA, clsUnits.eUnit.eSPL), _settingsUnits.Unit(clsUnits.eUnit.eSPL))
        _tableFilterSupplyAirAcousticalData.Rows.Add("LWNC", _settingsUnits.DisplayValue(acousticResults(0).NC, clsUnits.eUnit.eWeightFactor), _settingsUnits.Unit(clsUnits.eUnit.eWeightFactor))

        Me._supplyAirControl.DataSource = Me._tableFilterSupplyAirAcousticalData


        Me.SupplyAirTab.PageVisible = True
        Me.XtraTabPage1.PageVisible = False
    End Sub

    ''' <summary>
    ''' Does nothing when writeToControl is False or when no result data has been set.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)
        If (Me.HEPAFilterResultData Is Nothing = False) Then
            If (writeToControl = True) Then
                SetData(HEPAFilterResultData.AcousticResults)
            End If
        End If
    End Sub

End Class
