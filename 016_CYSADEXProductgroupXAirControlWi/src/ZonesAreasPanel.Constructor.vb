' Sets up the zones-and-areas wizard panel: it resolves the translating service, creates the
' volume-flow controller data, and fills localized captions and tooltips for layout groups, check
' boxes and valve pictures. It then builds the accessories, routes the area-function check boxes
' to one shared click handler, and hides the layout labels. Editing in the areas/zones tree list
' is switched on only by a double-click on a node or by F2, and is switched off again when the
' editor hides. Last, it fills a table that maps codes to voltage-range text.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraLayout
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Business.Product.ObjectSelectors
Imports CYSADEX.Business.Product.Utilities
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Forms
Imports CYSADEX.Presentation.Win
Imports CYSADEX.Presentation.Win.Grid
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports Tools
Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

    Private _IsDisposed As Boolean = False
#Region "Field Definitions"

    Public _bChangeZone As Boolean = True


    Private _CentralWaterSensorIsSelected As Boolean = False

    Private _CurrentVolumeFlowController As String = String.Empty
    Private _CurrentControlComponent As String = String.Empty

    ''' <summary>
    ''' Field initializers run before the constructor body, so the service locator must already be
    ''' configured when this panel is created, or construction fails here.
    ''' </summary>
    Private WithEvents _LastSelectedCurrentItem As IProduct = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct(1327, systemOfUnits:=CYSADEXSystemOfUnits.Metric)
    Private list As List(Of MyRecord) = New List(Of MyRecord)
    ''' <summary>
    ''' This selector is built during field initialization and then replaced by a fresh instance in
    ''' the constructor.
    ''' </summary>
    Private WithEvents _ProductSelector As ListProductSelectorLabControl = New ListProductSelectorLabControl(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)())
    Private _LastSelectedSerie As String = String.Empty

    ''' <summary>
    ''' NaN marks that no limit has been recorded yet. Keep in mind that NaN = NaN is False, so
    ''' equality tests against these starting values never match.
    ''' </summary>
    Private _LastVMin As Double = Double.NaN
    Private _LastVMax As Double = Double.NaN

    Private _GetDefaultList As Boolean = False


#End Region

#Region "Methods"

    ''' <summary>
    ''' Standard constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _tls = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        _VolumeFlowControllerData = New XAirVolumeFlowControllerData()

        ' Passing "" fills a {0} placeholder in the translated text with nothing. Extra arguments
        ' are ignored if there is no placeholder, but a {1} or higher in the translation would
        ' throw a FormatException.
        lcgFunctions.Text = String.Format(Translate("XAir_lcgFunctions_Text"), "")
        lcgHeatingCoolingValves.Text = String.Format(Translate("XAir_lcgHeatingCoolingValves_Text"), "")
        lcgOperatingUnits.Text = String.Format(Translate("XAir_lcgOperatingUnits_Text"), "")
        lcgSensors.Text = String.Format(Translate("XAir_lcgSensors_Text"), "")
        lcgProductResultListView.Text = String.Format(Translate("XAir_lcgVolumeFlowGrid_Default_Text"), "")
        lcgZoneCriteria.Text = String.Format(Translate("XAir_lcgZoneCriteria_Text"), "")
        ' These produce labels such as "Volume flow min" and "Volume flow max", with only the
        ' quantity name translated.
        icVolumeFlowMin.LabelID = String.Format("{0} min", Translate("Volume flow"))
        icVolumeFlowMax.LabelID = String.Format("{0} max", Translate("Volume flow"))
        chkCentralOutdoorAirTemperatureSensor.Text = String.Format(Translate("XAir_chkCentralOutdoorAirTemperatureSensor_Text"), "")
        chkCentralWaterTemperatureSensor.Text = String.Format(Translate("XAir_chkCentralWaterTemperatureSensor_Text"), "")
        chkPrecursorBranchControlling.Text = String.Format(Translate("XAir_chkPrecursorBranchControlling_Text"), "")
        chkHeatingValve.Text = String.Format(Translate("XAir_chkHeatingValve_Text"), "")
        chkCoolingValve.Text = String.Format(Translate("XAir_chkCoolingValve_Text"), "")
        chkCombiValve.Text = String.Format(Translate("XAir_chkCombiValve_Text"), "")
        chkWay6Valve.Text = String.Format(Translate("XAir_chkWay6Valve_Text"), "")

        pieHeatingValve.ToolTip = Translate("XAir_HeatingValve_Text")
        pieCoolingValve.ToolTip = Translate("XAir_CoolingValve_Text")
        pieCombiValve.ToolTip = Translate("XAir_CombiValve_Text")
        pieWay6Valve.ToolTip = Translate("XAir_Way6Valve_Text")
        piePrecursorBranchControlling.ToolTip = Translate("XAir_PrecursorBranchControlling_ToolTip")

        ' Requires at least two tab pages. Index 0 is the supply side and index 1 the exhaust
        ' side.
        SupplyAir.TabPages(0).Text = Translate("supply")
        SupplyAir.TabPages(1).Text = Translate("exhaust")

        ' Kept ahead of the caption below that reads _XAIRPCASEC, so the accessory setup has run
        ' before that field is used.
        CreateAccessories()

        chkXAIRPCASE230V.Text = Translate("XAir_chkXAIR-PCASE230V_Area_Text")

        ' The caption is the title followed by the order code in parentheses, for example "Title
        ' (Code)".
        chkXAIRPCASEC.Text = $"{_XAIRPCASEC.Title} ({_XAIRPCASEC.OrderCodePresentation})"

        ' All five check boxes share AreaFunction_Click, so that handler has to tell them apart by
        ' sender.
        AddHandler chkPrecursorBranchControlling.Click, AddressOf AreaFunction_Click
        AddHandler chkCommonExtractAirController.Click, AddressOf AreaFunction_Click
        AddHandler chkXAIRZMOCOVER.Click, AddressOf AreaFunction_Click
        AddHandler chkXAIRPCASE230V.Click, AddressOf AreaFunction_Click
        AddHandler chkXAIRPCASEC.Click, AddressOf AreaFunction_Click

        ' The check boxes carry their own text, so the surrounding layout-item labels are hidden
        ' to avoid showing the caption twice.
        lciCentralOutdoorAirTempSensor.TextVisible = False
        lciCentralWaterTempSensor.TextVisible = False
        lciPrecursorBranchControlling.TextVisible = False
        lciCommonExtractAirController.TextVisible = False
        lciZoneModuleCover.TextVisible = False
        lciXAirPCase230V.TextVisible = False
        lciXAirPCaseC.TextVisible = False
        lciHeatingValve.TextVisible = False
        lciCoolingValve.TextVisible = False
        lciCombiValve.TextVisible = False
        lciWay6Valve.TextVisible = False
        lciHeatingValveInfo.TextVisible = False
        lciCoolingValveInfo.TextVisible = False
        lciCombiValveInfo.TextVisible = False
        lciWay6ValveInfo.TextVisible = False
        lciPrecursorBranchControllingInfo.TextVisible = False

        AddHandler trlAerasZones.DoubleClick, AddressOf trlAerasZones_DoubleClick
        AddHandler trlAerasZones.KeyDown, AddressOf trlAerasZones_KeyDown
        AddHandler trlAerasZones.HiddenEditor, AddressOf trlAerasZones_HiddenEditor

        ' -1 leaves no tab page selected when the panel opens.
        SupplyAir.SelectedTabPageIndex = -1

        ' E0 and F0 map to "0-10V", and E2 and F2 map to "2-10V". Dictionary.Add throws on a
        ' duplicate key, so each code may appear only once.
        _MappingForCurrentControl = New Dictionary(Of String, String)
        _ProductSelector = New ListProductSelectorLabControl(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)())
        _MappingForCurrentControl.Add("E0", "0-10V")
        _MappingForCurrentControl.Add("F0", "0-10V")
        _MappingForCurrentControl.Add("E2", "2-10V")
        _MappingForCurrentControl.Add("F2", "2-10V")
    End Sub

    ''' <summary>
    ''' Only a double-click that lands on a node turns editing on and opens the editor at once.
    ''' Double-clicks on empty tree space change nothing.
    ''' </summary>
    Private Sub trlAerasZones_DoubleClick(sender As Object, e As EventArgs)

        Dim hi As DevExpress.XtraTreeList.TreeListHitInfo = trlAerasZones.CalcHitInfo((CType(e, System.Windows.Forms.MouseEventArgs)).Location)

        If hi.Node IsNot Nothing Then
            trlAerasZones.OptionsBehavior.Editable = True
            trlAerasZones.ShowEditor()
        End If

    End Sub

    Private Sub trlAerasZones_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' F2 only sets Editable. Unlike a double-click, it does not call ShowEditor itself.
        If (e.KeyCode = Keys.F2) Then
            trlAerasZones.OptionsBehavior.Editable = True
        End If
    End Sub
    ''' <summary>
    ''' Resetting Editable after every edit means each new edit again needs a double-click on a node
    ''' or F2.
    ''' </summary>
    Private Sub trlAerasZones_HiddenEditor(sender As Object, e As EventArgs)
        trlAerasZones.OptionsBehavior.Editable = False
    End Sub

#End Region
End Class
