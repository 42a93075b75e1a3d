' Sets up one page of the XAir control wizard and ties its editors to a shared
' XAirControlWizardDataBinding object. Some editors bind to that object directly and others go
' through a BindingSource that wraps it. Assigning a different BindingData object rebuilds the
' BindingSource and all bindings. A language change re-translates null texts, tooltips and
' captions, building each caption key from a control's Name. The supply button asks for
' confirmation, then InitTreeList finds the sibling tab pages, starts the zones/areas tree and
' shows or hides the zones and overview pages depending on whether the project has zones.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.Utils


''' <summary>
''' _BindingData and DataBindingSource come from AbstractXAirControlWizardSubPanel. Because
''' OnBindingDataChanged uses Handles on _BindingData, that field is declared WithEvents in the base
''' class.
''' </summary>
Public Class BordingPanel
    Inherits AbstractXAirControlWizardSubPanel
    ''' <summary>
    ''' VB runs field initializers before the rest of the constructor body, so _projectTypes already
    ''' exists when the sensor lookups use its Sensors list here.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The null text is translated first because all of the lookup setups below copy it.
        _sNullText = Translate("XAir_Lue_NullText")

        ' Add any initialization after the InitializeComponent() call.

        lueWaterTemperatureSensor.Properties.DataSource = _projectTypes.Sensors
        lueWaterTemperatureSensor.Properties.DisplayMember = "SensorDescription"
        lueWaterTemperatureSensor.Properties.ValueMember = "IDN"
        lueWaterTemperatureSensor.Properties.NullText = _sNullText
        ' The columns are rebuilt so the dropdown holds a hidden IDN column and a visible
        ' description. ValueMember is IDN, so the editor's EditValue is the sensor IDN and not the
        ' text shown.
        lueWaterTemperatureSensor.Properties.Columns.Clear()
        lueWaterTemperatureSensor.Properties.Columns.Add(New LookUpColumnInfo("IDN"))
        lueWaterTemperatureSensor.Properties.Columns.Add(New LookUpColumnInfo("SensorDescription"))
        lueWaterTemperatureSensor.Properties.Columns("IDN").Visible = False
        lueWaterTemperatureSensor.Properties.ShowHeader = False
        lueWaterTemperatureSensor.Properties.ShowFooter = False
        ' The dropdown opens on a double click only.
        lueWaterTemperatureSensor.Properties.ShowDropDown = ShowDropDown.DoubleClick
        ' The outdoor sensor lookup gets the same setup and uses the same Sensors list object as
        ' its data source.
        lueOutdoorTemperatureSensor.Properties.DataSource = _projectTypes.Sensors
        lueOutdoorTemperatureSensor.Properties.DisplayMember = "SensorDescription"
        lueOutdoorTemperatureSensor.Properties.ValueMember = "IDN"
        lueOutdoorTemperatureSensor.Properties.NullText = _sNullText
        lueOutdoorTemperatureSensor.Properties.Columns.Clear()
        lueOutdoorTemperatureSensor.Properties.Columns.Add(New LookUpColumnInfo("IDN"))
        lueOutdoorTemperatureSensor.Properties.Columns.Add(New LookUpColumnInfo("SensorDescription"))
        lueOutdoorTemperatureSensor.Properties.Columns("IDN").Visible = False
        lueOutdoorTemperatureSensor.Properties.ShowHeader = False
        lueOutdoorTemperatureSensor.Properties.ShowFooter = False
        lueOutdoorTemperatureSensor.Properties.ShowDropDown = ShowDropDown.DoubleClick

        ' These tooltips are fetched through the Translate helper, because no translating service
        ' is passed to the constructor. OnLanguageChanged sets the same keys again.
        pieSummerWinterCompensation.ToolTip = Translate("XAir_pieSummerWinterCompensation_ToolTip")
        pieOutdoorTemperatureSensor.ToolTip = Translate("XAir_pieOutdoorTemperatureSensor_ToolTip")

        pieAutoChangeOverHeatCoolValve.ToolTip = Translate("XAir_pieAutoChangeOverHeatCoolValve_ToolTip")
        pieWaterTemperatureSensor.ToolTip = Translate("XAir_pieWaterTemperatureSensor_ToolTip")

        pieGLT.ToolTip = Translate("XAir_pieGLT_ToolTip")
        pieWebBrowser.ToolTip = Translate("XAir_pieWebBrowser_ToolTip")

        pieHotelFunction.ToolTip = Translate("XAir_pieHotelFunction_ToolTip")
        pieOptimizerFunction.ToolTip = Translate("XAir_pieOptimizerFunction_ToolTip")
        pieTrendRecording.ToolTip = Translate("XAir_pieTrendRecording_ToolTip")
        pieExhaustAirRegulator.ToolTip = Translate("XAir_pieExhaustAirRegulator_ToolTip")

        pieCommissioning.ToolTip = Translate("XAir_pieCommissioning_ToolTip")

    End Sub

    ''' <summary>
    ''' Kept as a field so OnLanguageChanged can apply a new null text to all three lookups.
    ''' </summary>
    Private _sNullText As String = String.Empty

    ''' <summary>
    ''' Each editor's bindings are cleared before new ones are added. InitializeDatabinding calls
    ''' this again for every new data object, and WinForms rejects two bindings to the same control
    ''' property.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()

        ' The project type lookup is set up here and not in the constructor, because its list
        ' comes from _BindingData.ProjectTypes and only exists once a data object is assigned.
        lueProjectType.Properties.DataSource = _BindingData.ProjectTypes
        lueProjectType.Properties.DisplayMember = "DisplayText"
        lueProjectType.Properties.ValueMember = "ProjectType"
        lueProjectType.Properties.NullText = _sNullText
        lueProjectType.Properties.Columns.Clear()
        lueProjectType.Properties.Columns.Add(New LookUpColumnInfo("ProjectType"))
        lueProjectType.Properties.Columns.Add(New LookUpColumnInfo("DisplayText"))
        lueProjectType.Properties.Columns("ProjectType").Visible = False
        lueProjectType.Properties.ShowHeader = False
        lueProjectType.Properties.ShowFooter = False
        lueProjectType.Properties.ShowDropDown = ShowDropDown.DoubleClick


        ' These bindings use the default update mode, so the value is written back when the editor
        ' validates, not on every keystroke.
        txeProjectName.DataBindings.Clear()
        txeProjectName.DataBindings.Add("EditValue", _BindingData, "ProjectName")

        txeProjectZipCode.DataBindings.Clear()
        txeProjectZipCode.DataBindings.Add("EditValue", _BindingData, "PLZ")

        txeProjectLocation.DataBindings.Clear()
        txeProjectLocation.DataBindings.Add("EditValue", _BindingData, "Locality")

        txeTotalNumbersOfZones.DataBindings.Clear()
        txeTotalNumbersOfZones.DataBindings.Add("EditValue", _BindingData, "TotalNumberOfZones")

        ' The layout groups are shown or hidden by properties of the data object.
        lcgAreas.DataBindings.Clear()
        lcgAreas.DataBindings.Add("Visibility", _BindingData, "AreasVisibility")

        lcgFunctions.DataBindings.Clear()
        lcgFunctions.DataBindings.Add("Visibility", _BindingData, "FunctionsVisibility")

        ' workaround für OnPropertyChanged
        txeProjectZipCode.DataBindings.Clear()
        ' This replaces the zip code binding made a few lines above, this time with
        ' OnPropertyChanged. The Clear is needed because EditValue would otherwise be bound twice.
        ' The ErrorText binding shows the data object's postal code error on the editor.
        txeProjectZipCode.DataBindings.Add("EditValue", _BindingData, "PLZ", False, DataSourceUpdateMode.OnPropertyChanged)
        txeProjectZipCode.DataBindings.Add("ErrorText", _BindingData, "PostalCodeErrorText")

        txeArea1NumbersOfZones.DataBindings.Clear()
        ' Each area count is written to the data object as soon as it changes. Its ErrorText comes
        ' from the matching Areas error property.
        txeArea1NumbersOfZones.DataBindings.Add("EditValue", _BindingData, "Area1Zones", False, DataSourceUpdateMode.OnPropertyChanged)
        txeArea1NumbersOfZones.DataBindings.Add("ErrorText", _BindingData, "Areas1ErrorText")
        txeArea2NumbersOfZones.DataBindings.Clear()
        txeArea2NumbersOfZones.DataBindings.Add("EditValue", _BindingData, "Area2Zones", False, DataSourceUpdateMode.OnPropertyChanged)
        txeArea2NumbersOfZones.DataBindings.Add("ErrorText", _BindingData, "Areas2ErrorText")
        txeArea3NumbersOfZones.DataBindings.Clear()
        txeArea3NumbersOfZones.DataBindings.Add("EditValue", _BindingData, "Area3Zones", False, DataSourceUpdateMode.OnPropertyChanged)
        txeArea3NumbersOfZones.DataBindings.Add("ErrorText", _BindingData, "Areas3ErrorText")
        txeArea4NumbersOfZones.DataBindings.Clear()
        txeArea4NumbersOfZones.DataBindings.Add("EditValue", _BindingData, "Area4Zones", False, DataSourceUpdateMode.OnPropertyChanged)
        txeArea4NumbersOfZones.DataBindings.Add("ErrorText", _BindingData, "Areas4ErrorText")
        txeArea5NumbersOfZones.DataBindings.Clear()
        txeArea5NumbersOfZones.DataBindings.Add("EditValue", _BindingData, "Area5Zones", False, DataSourceUpdateMode.OnPropertyChanged)
        txeArea5NumbersOfZones.DataBindings.Add("ErrorText", _BindingData, "Areas5ErrorText")

        ' Each area row's layout item has its own visibility property on the data object.
        lciArea1NumbersOfZones.DataBindings.Clear()
        lciArea1NumbersOfZones.DataBindings.Add("Visibility", _BindingData, "Areas1Visibility")
        lciArea2NumbersOfZones.DataBindings.Clear()
        lciArea2NumbersOfZones.DataBindings.Add("Visibility", _BindingData, "Areas2Visibility")
        lciArea3NumbersOfZones.DataBindings.Clear()
        lciArea3NumbersOfZones.DataBindings.Add("Visibility", _BindingData, "Areas3Visibility")
        lciArea4NumbersOfZones.DataBindings.Clear()
        lciArea4NumbersOfZones.DataBindings.Add("Visibility", _BindingData, "Areas4Visibility")
        lciArea5NumbersOfZones.DataBindings.Clear()
        lciArea5NumbersOfZones.DataBindings.Add("Visibility", _BindingData, "Areas5Visibility")

        ' Both the outdoor sensor item and the water sensor item are bound to
        ' CentralWaterTemperatureSensorEnable, so they are enabled and disabled together.
        lciCentralOutdoorTemperatureSensor.DataBindings.Clear()
        lciCentralOutdoorTemperatureSensor.DataBindings.Add("Enabled", _BindingData, "CentralWaterTemperatureSensorEnable")
        lciCentralWaterTemperatureSensor.DataBindings.Clear()
        lciCentralWaterTemperatureSensor.DataBindings.Add("Enabled", _BindingData, "CentralWaterTemperatureSensorEnable")

        ' Daten und Liste
        lueProjectType.DataBindings.Clear()
        ' From here on, bindings go through DataBindingSource rather than _BindingData. The
        ' project type value stored is the ProjectType column, since that is the lookup's
        ' ValueMember.
        lueProjectType.DataBindings.Add("EditValue", DataBindingSource, "ProjectType", False, DataSourceUpdateMode.OnPropertyChanged)
        lueWaterTemperatureSensor.DataBindings.Clear()
        ' The sensor properties receive the IDN chosen in the lookup.
        lueWaterTemperatureSensor.DataBindings.Add("EditValue", DataBindingSource, "CentralWaterTemperatureSensor", False, DataSourceUpdateMode.OnPropertyChanged)
        lueOutdoorTemperatureSensor.DataBindings.Clear()
        lueOutdoorTemperatureSensor.DataBindings.Add("EditValue", DataBindingSource, "CentralOutdoorTemperatureSensor", False, DataSourceUpdateMode.OnPropertyChanged)

        btnBordingSupply.DataBindings.Clear()
        ' Whether the supply button can be clicked is decided by SupplyButtonEnabled on the data
        ' object.
        btnBordingSupply.DataBindings.Add("Enabled", DataBindingSource, "SupplyButtonEnabled")

        ' Each function checkbox writes its state at once, with OnPropertyChanged.
        chkCommissioning.DataBindings.Clear()
        chkCommissioning.DataBindings.Add("EditValue", DataBindingSource, "Commissioning", False, DataSourceUpdateMode.OnPropertyChanged)
        chkSummerWinterCompensation.DataBindings.Clear()
        chkSummerWinterCompensation.DataBindings.Add("EditValue", DataBindingSource, "SummerWinterCompensation", False, DataSourceUpdateMode.OnPropertyChanged)
        chkAutoChangeOverHeatCoolValve.DataBindings.Clear()
        chkAutoChangeOverHeatCoolValve.DataBindings.Add("EditValue", DataBindingSource, "AutoChangeOverHeatCoolValve", False, DataSourceUpdateMode.OnPropertyChanged)
        chkOptimizerFunction.DataBindings.Clear()
        chkOptimizerFunction.DataBindings.Add("EditValue", DataBindingSource, "OptimizerFunction", False, DataSourceUpdateMode.OnPropertyChanged)
        chkGLT.DataBindings.Clear()
        chkGLT.DataBindings.Add("EditValue", DataBindingSource, "GLT", False, DataSourceUpdateMode.OnPropertyChanged)
        chkWebBrowser.DataBindings.Clear()
        chkWebBrowser.DataBindings.Add("EditValue", DataBindingSource, "WebBrowser", False, DataSourceUpdateMode.OnPropertyChanged)
        chkHotelFunction.DataBindings.Clear()
        chkHotelFunction.DataBindings.Add("EditValue", DataBindingSource, "HotelFunction", False, DataSourceUpdateMode.OnPropertyChanged)
        chkTrendRecording.DataBindings.Clear()
        chkTrendRecording.DataBindings.Add("EditValue", DataBindingSource, "TrendRecording", False, DataSourceUpdateMode.OnPropertyChanged)
        chkExhaustAirRegulator.DataBindings.Clear()
        chkExhaustAirRegulator.DataBindings.Add("EditValue", DataBindingSource, "ExhaustAirRegulator", False, DataSourceUpdateMode.OnPropertyChanged)
        chkCommissioning.DataBindings.Clear()
        chkCommissioning.DataBindings.Add("EditValue", DataBindingSource, "Commissioning", False, DataSourceUpdateMode.OnPropertyChanged)

    End Sub
    ''' <summary>
    ''' The setter returns early for Nothing, or for an object that Equals the current one, so
    ''' bindings are rebuilt only when a different data object is assigned.
    ''' </summary>
    Public Overrides Property BindingData As XAirControlWizardDataBinding
        Get
            Return _BindingData
        End Get
        Set(ByVal value As XAirControlWizardDataBinding)
            ' For example, assigning the same instance a second time leaves the existing bindings
            ' and BindingSource untouched.
            If value Is Nothing OrElse value.Equals(_BindingData) Then
                Return
            End If

            _BindingData = value
            InitializeDatabinding()

        End Set
    End Property


    ''' <summary>
    ''' A new BindingSource is created on each call so that controls bound through it follow the new
    ''' data object. It must exist before AddDataBindings runs, because that method binds to it.
    ''' </summary>
    Public Overrides Sub InitializeDatabinding()
        DataBindingSource = New BindingSource()
        DataBindingSource.DataSource = _BindingData
        AddDataBindings()
    End Sub


    Private Sub OnBindingDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _BindingData.PropertyChanged
    End Sub


#Region "Switches interactions on/off"
    Private _IsDisposed As Boolean = False

    ''' <summary>
    ''' Runs a parameterless delegate on the UI thread. From another thread it is marshalled with
    ''' Invoke, but only once the handle exists; with no handle the call does nothing. On the UI
    ''' thread it is called directly. An exception is swallowed once _IsDisposed is set and rethrown
    ''' otherwise.
    ''' </summary>
    Private Sub ChangeGuiThreadSafe(ByVal dlgt As [Delegate])
        If _IsDisposed Then
            Return
        End If

        Try
            If InvokeRequired AndAlso IsHandleCreated Then
                Invoke(dlgt)
            ElseIf Not InvokeRequired Then
                ' New Object(-1) {} is an empty argument array, so the delegate must take no
                ' parameters.
                dlgt.DynamicInvoke(New Object(-1) {})
            End If
        Catch ex As Exception
            If _IsDisposed Then
                Return
            End If
            Throw ex
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Null texts and captions use the service passed in, while the tooltips use the Translate
    ''' helper. Caption keys are "XAir_" + Name + "_Text"; for example, a group whose Name is
    ''' lcgAreas is looked up as "XAir_lcgAreas_Text".
    ''' </summary>
    Public Sub OnLanguageChanged(ByVal message As LanguageChangedMessage, ByVal service As ITranslatingService)
        _sNullText = service.Translate("XAir_Lue_NullText")
        lueProjectType.Properties.NullText = _sNullText
        lueWaterTemperatureSensor.Properties.NullText = _sNullText
        lueOutdoorTemperatureSensor.Properties.NullText = _sNullText

        btnBordingSupply.Text = service.Translate("XAir_" + CType(btnBordingSupply, Control).Name + "_Text")
        lcgBoardingPage.Text = service.Translate("XAir_" + lcgBoardingPage.Name + "_Text")

        ' pies
        pieSummerWinterCompensation.ToolTip = Translate("XAir_pieSummerWinterCompensation_ToolTip")
        pieOutdoorTemperatureSensor.ToolTip = Translate("XAir_pieOutdoorTemperatureSensor_ToolTip")

        pieAutoChangeOverHeatCoolValve.ToolTip = Translate("XAir_pieAutoChangeOverHeatCoolValve_ToolTip")
        pieWaterTemperatureSensor.ToolTip = Translate("XAir_pieWaterTemperatureSensor_ToolTip")

        pieGLT.ToolTip = Translate("XAir_pieGLT_ToolTip")
        pieWebBrowser.ToolTip = Translate("XAir_pieWebBrowser_ToolTip")

        pieHotelFunction.ToolTip = Translate("XAir_pieHotelFunction_ToolTip")
        pieOptimizerFunction.ToolTip = Translate("XAir_pieOptimizerFunction_ToolTip")
        pieTrendRecording.ToolTip = Translate("XAir_pieTrendRecording_ToolTip")
        pieExhaustAirRegulator.ToolTip = Translate("XAir_pieExhaustAirRegulator_ToolTip")
        pieCommissioning.ToolTip = Translate("XAir_pieCommissioning_ToolTip")

        ' Only two levels are renamed: groups placed directly in lcgBoardingPage, and the
        ' LayoutControlItems placed directly in those groups. Items sitting directly in
        ' lcgBoardingPage, and anything nested deeper, keep their captions.
        For Each layoutControl As BaseLayoutItem In lcgBoardingPage.Items
            If TypeOf layoutControl Is LayoutControlGroup Then
                Dim lcg As LayoutControlGroup = TryCast(layoutControl, LayoutControlGroup)
                lcg.Text = service.Translate("XAir_" + lcg.Name + "_Text")
                For Each c As BaseLayoutItem In lcg.Items
                    If TypeOf c Is LayoutControlItem Then
                        Dim lci As LayoutControlItem = TryCast(c, LayoutControlItem)
                        lci.Text = service.Translate("XAir_" + lci.Name + "_Text")
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks up ITranslatingService from the service locator on every call. The constructor relies
    ''' on this, since it is given no service.
    ''' </summary>
    Private Function Translate(ByVal _s As String) As String
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_s)
    End Function
    ''' <summary>
    ''' Shared parse handler for the total and per-area zone count editors. A value that passes
    ''' IsNumeric and converts to more than zero is stored as an integer, with Handled set. Anything
    ''' else, such as "abc" or an empty text, is set to 0 and Handled stays False.
    ''' </summary>
    Private Sub TextEdit_ParseEditValue(sender As Object, e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeArea5NumbersOfZones.ParseEditValue, txeArea4NumbersOfZones.ParseEditValue, txeArea3NumbersOfZones.ParseEditValue, txeArea2NumbersOfZones.ParseEditValue, txeArea1NumbersOfZones.ParseEditValue, txeTotalNumbersOfZones.ParseEditValue
        If IsNumeric(e.Value) AndAlso ToInt(e.Value) > 0 Then
            e.Value = ToInt(e.Value)
            e.Handled = True
        Else
            e.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' If the project already has zones, a different message is shown. Answering No leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub btnSupply_Click(sender As Object, e As EventArgs) Handles btnBordingSupply.Click
        Dim sMsg As String = String.Format(Translate("XAir_msgCreateSystem"))
        If _BindingData.HasZonesInProject Then
            sMsg = String.Format(Translate("XAir_msgDeleteAndCreateSystem"))
        End If
        If XtraMessageBox.Show(sMsg.ToString(), "", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        Else
            ' InitTreeList must run first, because it fills _tpZonesAreasPanel, which the next
            ' line reads. It also selects that page itself.
            InitTreeList(True)
            CType(_tpZonesAreasPanel.Parent, DevExpress.XtraTab.XtraTabControl).SelectedTabPage = _tpZonesAreasPanel
        End If
    End Sub
    ''' <summary>
    ''' Expects this panel to sit on a tab page whose parent is an XtraTabControl. Each page is
    ''' classified by its first control. When several pages match one panel type, the last one wins;
    ''' when none matches, the field keeps its earlier value.
    ''' </summary>
    Public Sub InitTreeList(ByVal _new As Boolean)
        Dim tc As DevExpress.XtraTab.XtraTabControl = CType(Parent.Parent, DevExpress.XtraTab.XtraTabControl)
        For Each tp As DevExpress.XtraTab.XtraTabPage In tc.TabPages
            If tp.Controls.Count > 0 Then
                If TypeOf tp.Controls(0) Is BordingPanel Then
                    _tpBoardingPanel = tp
                End If
                If TypeOf tp.Controls(0) Is OverviewPanel Then
                    _tpOverviewPanel = tp
                End If
                If TypeOf tp.Controls(0) Is ZonesAreasPanel Then
                    _tpZonesAreasPanel = tp
                End If
            End If
        Next

        ' _new is passed on to the zones/areas panel, which decides whether to start the tree from
        ' scratch.
        CType(_tpZonesAreasPanel.Controls(0), ZonesAreasPanel).InitAerasZonesTreeList(_new)

        CType(_tpZonesAreasPanel.Parent, DevExpress.XtraTab.XtraTabControl).SelectedTabPage = _tpZonesAreasPanel
        ' Handles queued window messages, such as those from the tab switch, before page
        ' visibility is set. Other queued events can also run at this point.
        Application.DoEvents()
        ' With no zones, the zones page is hidden even though it was just selected, and the
        ' overview page is hidden with it.
        _tpZonesAreasPanel.PageVisible = BindingData.HasZonesInProject
        _tpOverviewPanel.PageVisible = BindingData.HasZonesInProject

    End Sub
    ''' <summary>
    ''' Supplies the sensor list for both sensor lookups. It is created once for each panel
    ''' instance.
    ''' </summary>
    Private _projectTypes As ProjectTyps = New ProjectTyps
    ''' <summary>
    ''' These page references are filled by InitTreeList and stay Nothing until it first runs.
    ''' </summary>
    Private _tpBoardingPanel As DevExpress.XtraTab.XtraTabPage = Nothing
    Private _tpZonesAreasPanel As DevExpress.XtraTab.XtraTabPage = Nothing
    Private _tpOverviewPanel As DevExpress.XtraTab.XtraTabPage = Nothing
End Class
