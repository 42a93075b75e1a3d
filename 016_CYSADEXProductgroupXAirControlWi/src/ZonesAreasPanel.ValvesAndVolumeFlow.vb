' This partial panel turns check-box and volume-flow edits into changes on the selected area, zone
' and zone controller data. It keeps the zone valve choices exclusive: the handlers raise
' _bChangeZone while they reset the other boxes, so the CheckedChanged events that this triggers
' return at once. Volume-flow entries are kept in l/s in the fields and in the product's own unit
' on the selected product, and the two are converted in both directions. A product selection
' copies a clone of the current list item into the zone's controller dictionary under the current
' controller tag. Beside the panel sit a wizard that builds its page, a fixed sensor list, a tree
' record type and two layout interfaces.
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Business.Product.ObjectSelectors
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings.Settings
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Settings
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.XAirControl.Objects
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Support
Imports CYSADEX.Presentation.Product.ViewModels
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data.LabControlDeviceData
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.GenericAdapter.Data

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

    Private Sub chkXAIRPCASE230V_CheckedChanged(sender As Object, e As EventArgs) Handles chkXAIRPCASE230V.CheckedChanged
        If Not _bChangeZone Then
            ' Runs only when the tree node's record wraps an Area. The zone rule after this block
            ' runs for any node type.
            If TypeOf CType(trlAerasZones.GetDataRecordByNode(_SelectedNode), MyRecord).MyObject Is Area Then
                Select Case CType(sender, CheckEdit).CheckState
                    Case CheckState.Checked
                        Dim accessoryData As New Area.SelectedXAirAccessoriesData()
                        accessoryData.Signatur = CType(sender, CheckEdit).Name
                        accessoryData.SelectedXAirAccessoriesData = CType(CType(sender, CheckEdit).Tag, LabControlAccessoriesData)
                        ' Each accessory is keyed by the check box name. A second check of the
                        ' same box updates the existing entry instead of adding a duplicate key.
                        If Not _SelectedArea.AreaFunctions.ContainsKey(CType(sender, CheckEdit).Name) Then
                            _SelectedArea.AreaFunctions.Add(CType(sender, CheckEdit).Name, accessoryData)
                            _SelectedArea.XAIRPCASE230V = True
                        Else
                            _SelectedArea.AreaFunctions(CType(sender, CheckEdit).Name).Signatur = CType(sender, CheckEdit).Name
                            _SelectedArea.AreaFunctions(CType(sender, CheckEdit).Name).SelectedXAirAccessoriesData = accessoryData.SelectedXAirAccessoriesData
                            _SelectedArea.XAIRPCASE230V = True
                        End If
                    ' The flag is cleared only when an entry was really removed, so unchecking a
                    ' box with no entry leaves XAIRPCASE230V as it was.
                    Case CheckState.Unchecked
                        If _SelectedArea.AreaFunctions.ContainsKey(CType(sender, CheckEdit).Name) Then
                            _SelectedArea.AreaFunctions.Remove(CType(sender, CheckEdit).Name)
                            _SelectedArea.XAIRPCASE230V = False
                        End If
                End Select
            End If
            ' In standard projects a checked 230V case rules out the zone module cover, so the
            ' cover box and the zone flag are both cleared.
            If _SelectedZone IsNot Nothing AndAlso _BindingData.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.Standard AndAlso chkXAIRPCASE230V.Checked Then
                chkXAIRZMOCOVER.Checked = False
                _SelectedZone.ZoneModuleCoverXAIRZMOCOVER = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking the combi valve clears the heating, cooling and 6-way valves, and turns on auto
    ''' change-over and the central water sensor for the first area. Unchecking it writes the
    ''' heating and cooling box states back to the zone.
    ''' </summary>
    Private Sub HeatingCoolingValve_Combi_Click(sender As Object, e As EventArgs) Handles chkCombiValve.CheckStateChanged
        If Not _bChangeZone Then
            If chkCombiValve.CheckState = CheckState.Unchecked Then
                If chkHeatingValve.CheckState = CheckState.Checked Then
                    _SelectedZone.HeatingValve = True
                End If
                If chkCoolingValve.CheckState = CheckState.Checked Then
                    _SelectedZone.CoolingValve = True
                End If
                If Not _BindingData.AutoChangeOverHeatCoolValve Then
                    BindingData.Areas.First().CentralWaterTemperatureSensor = False
                    _BindingData.AutoChangeOverHeatCoolValve = False
                    _BindingData.CentralWaterTemperatureSensor = 0
                End If
            Else
                ' The message is shown before the sensor is switched on, and only when the first
                ' area lacks it. Areas.First() throws when the area list is empty.
                If Not _BindingData.Areas.First().CentralWaterTemperatureSensor Then
                    MessageBox.Show(String.Format(Translate("XAir_msgCombiValveChecked"), _BindingData.Areas.First().AreaName))
                End If
                If Not _BindingData.AutoChangeOverHeatCoolValve Then
                    _BindingData.Areas.First().CentralWaterTemperatureSensor = True
                    _BindingData.AutoChangeOverHeatCoolValve = True
                    ' The 1 written here and the 0 written in the other branch are the IDN values
                    ' of the first two entries in ProjectTyps.Sensors.
                    _BindingData.CentralWaterTemperatureSensor = 1
                End If
                _SelectedZone.HeatingValve = False
                _SelectedZone.CoolingValve = False
                _SelectedZone.Way6Valve = False
                ' The guard stops the three assignments below from re-entering the valve handlers
                ' while the boxes are being synced to the cleared zone flags.
                _bChangeZone = True
                chkHeatingValve.Checked = _SelectedZone.HeatingValve
                chkCoolingValve.Checked = _SelectedZone.CoolingValve
                chkWay6Valve.Checked = _SelectedZone.Way6Valve
                _bChangeZone = False
            End If
            _SelectedZone.CombiValve = chkCombiValve.Checked
        End If
    End Sub

    ''' <summary>
    ''' Picking heating or cooling drops combi and 6-way. The two box assignments are not guarded,
    ''' so unchecking a checked combi box here runs the combi handler's unchecked branch.
    ''' </summary>
    Private Sub HeatingCoolingValve_Click(sender As Object, e As EventArgs) Handles chkHeatingValve.CheckedChanged, chkCoolingValve.CheckedChanged
        If Not _bChangeZone Then
            _SelectedZone.HeatingValve = chkHeatingValve.Checked
            _SelectedZone.CoolingValve = chkCoolingValve.Checked
            _SelectedZone.CombiValve = False
            _SelectedZone.Way6Valve = False
            chkCombiValve.Checked = _SelectedZone.CombiValve
            chkWay6Valve.Checked = _SelectedZone.Way6Valve
        End If
    End Sub

    ''' <summary>
    ''' The 6-way valve excludes heating, cooling and combi in the same guarded way as the combi
    ''' handler. The zone's Way6Valve flag always ends equal to the box.
    ''' </summary>
    Private Sub Way6Valve_Click(sender As Object, e As EventArgs) Handles chkWay6Valve.CheckedChanged
        If Not _bChangeZone Then
            If chkWay6Valve.CheckState = CheckState.Unchecked Then
                If chkHeatingValve.CheckState = CheckState.Checked Then
                    _SelectedZone.HeatingValve = True
                End If
                If chkCoolingValve.CheckState = CheckState.Checked Then
                    _SelectedZone.CoolingValve = True
                End If
                If chkCombiValve.CheckState = CheckState.Checked Then
                    _SelectedZone.CoolingValve = True
                End If
            Else
                _SelectedZone.HeatingValve = False
                _SelectedZone.CoolingValve = False
                _SelectedZone.CombiValve = False
                _bChangeZone = True
                chkHeatingValve.Checked = _SelectedZone.HeatingValve
                chkCoolingValve.Checked = _SelectedZone.CoolingValve
                chkCombiValve.Checked = _SelectedZone.CombiValve
                _bChangeZone = False
            End If
            _SelectedZone.Way6Valve = chkWay6Valve.Checked
        End If
    End Sub

    Private Sub chkCentralWaterTemperatureSensor_CheckedChanged(sender As Object, e As EventArgs) Handles chkCentralWaterTemperatureSensor.CheckedChanged
        ' Without a selected area the box change is ignored, so the box and the area can differ
        ' until the box is next set.
        If _SelectedArea IsNot Nothing Then
            _SelectedArea.CentralWaterTemperatureSensor = chkCentralWaterTemperatureSensor.Checked
        End If
    End Sub

    Private Sub chkCentralOutdoorAirTemperatureSensor_CheckedChanged(sender As Object, e As EventArgs) Handles chkCentralOutdoorAirTemperatureSensor.CheckedChanged
        If _SelectedArea IsNot Nothing Then
            _SelectedArea.CentralOutdoorTemperatureSensor = chkCentralOutdoorAirTemperatureSensor.Checked
        End If
    End Sub

    ''' <summary>
    ''' Both fields share this handler, so leaving either field writes both values.
    ''' </summary>
    Private Sub icVolumeFlowMin_Validated(sender As Object, e As EventArgs) Handles icVolumeFlowMin.Validated, icVolumeFlowMax.Validated
        ' Nothing is stored until a controller series is chosen and the zone has a controller
        ' entry under the selected controller.
        If _CurrentVolumeFlowController <> String.Empty AndAlso IsInVolumeFlowControllerDictionary() Then
            Me.Cursor = Cursors.WaitCursor
            ' The zone data keeps the raw l/s field values, NaN included, while only the product
            ' properties below get the converted values.
            _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag()).SelectedVMin = icVolumeFlowMin.InternalValue
            _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag()).SelectedVMax = icVolumeFlowMax.InternalValue
            Try
                ' The fields are in l/s; the product properties hold them in the product's own
                ' unit, so an entry of 100 is stored as 360 under m³/h. An empty field (NaN) is
                ' stored as 0. The write happens only when the stored value differs.
                If If(Double.IsNaN(icVolumeFlowMin.InternalValue), 0.0, UnitsHelper.Convert(icVolumeFlowMin.InternalValue, "l/s", _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MIN).DisplayUnit)) <> _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MIN).Value Then
                    _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MIN).Value = If(Double.IsNaN(icVolumeFlowMin.InternalValue), 0.0, UnitsHelper.Convert(icVolumeFlowMin.InternalValue, "l/s", _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MIN).DisplayUnit))
                End If
                If If(Double.IsNaN(icVolumeFlowMax.InternalValue), 0.0, UnitsHelper.Convert(icVolumeFlowMax.InternalValue, "l/s", _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MAX).DisplayUnit)) <> _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MAX).Value Then
                    _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MAX).Value = If(Double.IsNaN(icVolumeFlowMax.InternalValue), 0.0, UnitsHelper.Convert(icVolumeFlowMax.InternalValue, "l/s", _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MAX).DisplayUnit))
                End If
            Catch ex As Exception
            End Try
            ' Only real zeros count here. An empty field holds NaN, and NaN = 0.0 is False, so
            ' clearing both fields does not set _GetDefaultList.
            If icVolumeFlowMin.InternalValue = 0.0 AndAlso icVolumeFlowMax.InternalValue = 0.0 Then
                _GetDefaultList = True
            End If
            ' Any exception in the block above is caught, so the cursor is always reset.
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Validating fires before Validated, so these hold the field values from just before a store
    ''' is attempted.
    ''' </summary>
    Private Sub icVolumeFlowMin_Validating(sender As Object, e As EventArgs) Handles icVolumeFlowMin.Validating, icVolumeFlowMax.Validating
        If _CurrentVolumeFlowController <> String.Empty Then
            _LastVMin = icVolumeFlowMin.InternalValue
            _LastVMax = icVolumeFlowMax.InternalValue
        End If
    End Sub

    ''' <summary>
    ''' Copies a clone of viewModel.CurrentItem, its product data and the filter's cladding and
    ''' silencer choices into the zone's entry for the current controller tag. When the zone has no
    ''' selected controller, any existing entry is replaced by a new one first. The selectedProduct
    ''' argument is not read.
    ''' </summary>
    Private Sub SetSelectedVolumeController(selectedProduct As IProduct)
        Try
            Dim clonedProduct As IProduct = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetClonedProduct(viewModel.CurrentItem)
            Dim productData As New GenericProductData(clonedProduct)
            ' CType throws if the filter is another view-model type. The catch below then skips
            ' the whole update and the caption.
            Dim filter As ProductResultListFilterSilencersViewModel = CType(viewModel.Filter, ProductResultListFilterSilencersViewModel)
            If _SelectedZoneData.SelectedController IsNot Nothing AndAlso _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag()) Then
                With _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag())
                    .LabControlBindingData = Nothing
                    .SelectedLabControlBindingData = Nothing
                    .SelectedLabControlData = Nothing
                    ' The stored row index lets the list selection be restored, and it overwrites
                    ' the -1 that a new entry starts with.
                    .SelectedIndex = viewModel.CurrentItemRow
                    .Serie = _CurrentVolumeFlowController
                    .IProduct = clonedProduct
                    .GenericProductData = productData
                    .CladdingType = CType(filter.CladdingSelectedIndex, ListProductSelectorFilterType)
                    .SilencerType = CType(filter.SilencerSelectedIndex, ListProductSelectorFilterType)
                    .SelectedVMin = icVolumeFlowMin.InternalValue
                    .SelectedVMax = icVolumeFlowMax.InternalValue
                End With
            Else
                If _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag()) Then
                    _SelectedZoneData.VolumeFlowControllersNew.Remove(GetSelectedControllerTag())
                End If
                ' The new entry starts with product data built from the uncloned current item.
                ' That data is overwritten with the clone's data in the With block below.
                _SelectedZoneData.VolumeFlowControllersNew.Add(GetSelectedControllerTag(), New ControlSelectionCriteriaBindingData.SelectedControllerData(_CurrentVolumeFlowController, Nothing, Nothing, -1, New GenericProductData(viewModel.CurrentItem)))
                With _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag())
                    .LabControlBindingData = Nothing
                    .SelectedLabControlBindingData = Nothing
                    .SelectedLabControlData = Nothing
                    .SelectedIndex = viewModel.CurrentItemRow
                    .Serie = _CurrentVolumeFlowController
                    .IProduct = clonedProduct
                    .GenericProductData = productData
                    .CladdingType = CType(filter.CladdingSelectedIndex, ListProductSelectorFilterType)
                    .SilencerType = CType(filter.SilencerSelectedIndex, ListProductSelectorFilterType)
                    .SelectedVMin = icVolumeFlowMin.InternalValue
                    .SelectedVMax = icVolumeFlowMax.InternalValue
                End With
            End If
            ' The caption is built from the clone, so it matches what was stored and not the live
            ' list item.
            SetSelectedControllerCaption(clonedProduct)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True when the zone already has a controller entry under the current tag. Validation stores
    ''' nothing without one.
    ''' </summary>
    Private Function IsInVolumeFlowControllerDictionary() As Boolean
        GetSelectedControllerTag()
        Return _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag())
    End Function

    ''' <summary>
    ''' The selector's Changed event records the new selection for the zone.
    ''' </summary>
    Private Sub _ProductSelector_Changed(sender As Object, e As EventArgs) Handles _ProductSelector.Changed
        SetSelectedVolumeController(_LastSelectedCurrentItem)
    End Sub

    ''' <summary>
    ''' When a change is refused, the fields are refilled from the values stored on the last
    ''' selected product, undoing the user's edit.
    ''' </summary>
    Private Sub _ProductSelector_ChangeDenied(sender As Object, e As EventArgs) Handles _ProductSelector.ChangeDenied
        Dim storedVMin As Double = _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MIN).Value
        Dim storedVMax As Double = _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MAX).Value

        ' This reverses the conversion used on validation, so a stored 360 m³/h shows as 100. A
        ' stored 0 shows as an empty field (NaN), so 0 and NaN map onto each other in both
        ' directions.
        icVolumeFlowMin.InternalValue = If(storedVMin = 0, Double.NaN, UnitsHelper.Convert(storedVMin, _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MIN).DisplayUnit, "l/s"))
        icVolumeFlowMax.InternalValue = If(storedVMax = 0, Double.NaN, UnitsHelper.Convert(storedVMax, _LastSelectedCurrentItem.TechnicalPropertiesByIdDict(ListProductSelectorLabControl.ID_SELECT_V_MAX).DisplayUnit, "l/s"))
    End Sub

    ''' <summary>
    ''' Enables or disables the undo button and every combo on both supply and exhaust criteria
    ''' controls. The one combo equal to _currentKindOfController is skipped and keeps its enabled
    ''' state.
    ''' </summary>
    Private Sub ControlSelectionCriteria_Enabled(_Enabled As Boolean)

        ' Supply Controls - Enabled
        ControlSelectionCriteriaSupply.btnUndo.Enabled = _Enabled

        If Not ControlSelectionCriteriaSupply.cmbAirFlowController1.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbAirFlowController1.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaSupply.cmbSegmentAirFlowController.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbSegmentAirFlowController.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaSupply.cmbAirFlowController2.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbAirFlowController2.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaSupply.cmbAirFlowController3.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbAirFlowController3.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaSupply.cmbControl.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbControl.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaSupply.cmbAttachement.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbAttachement.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaSupply.cmbZoneModules.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaSupply.cmbZoneModules.Enabled = _Enabled
        End If

        ' Exhaust Controls - Enabled
        ControlSelectionCriteriaExhaust.btnUndo.Enabled = _Enabled

        If Not ControlSelectionCriteriaExhaust.cmbAirFlowController1.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbAirFlowController1.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaExhaust.cmbAirFlowController2.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbAirFlowController2.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaExhaust.cmbAirFlowController3.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbAirFlowController3.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaExhaust.cmbControl.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbControl.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaExhaust.cmbAttachement.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbAttachement.Enabled = _Enabled
        End If
        If Not ControlSelectionCriteriaExhaust.cmbZoneModules.Equals(_currentKindOfController) Then
            ControlSelectionCriteriaExhaust.cmbZoneModules.Enabled = _Enabled
        End If

    End Sub

    ''' <summary>
    ''' One row of the areas/zones tree list. ID and ParentID form the hierarchy, and MyObject holds
    ''' the domain object behind the node, which the accessory handler tests for Area.
    ''' </summary>
    Public Class MyRecord

        Private _ID As Integer
        Private _ParentID As Integer
        Private _NodeTextValue As String
        Private _MyObject As Object

        Public Property ID() As Integer
            Get
                Return (_ID)
            End Get
            Set(ByVal value As Integer)
                _ID = value
            End Set
        End Property

        Public Property ParentID() As Integer
            Get
                Return _ParentID
            End Get
            Set(ByVal value As Integer)
                _ParentID = value
            End Set
        End Property

        Public Property NodeText As String
            Get
                Return _NodeTextValue
            End Get
            Set(value As String)
                _NodeTextValue = value
            End Set
        End Property

        Public Property MyObject As Object
            Get
                Return _MyObject
            End Get
            Set(value As Object)
                _MyObject = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor sets the backing fields directly, giving the same result as setting each
        ''' property.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal parentID As Integer, ByVal nodeText As String, MyObject As Object)
            _ID = id
            _ParentID = parentID
            _NodeTextValue = nodeText
            _MyObject = MyObject
        End Sub

    End Class

End Class


''' <summary>
''' Wizard that builds the XAirControl panel and its default data. The shared field holds the page
''' built last.
''' </summary>
Public Class XAirControlWizard
    Inherits Wizard

    Private Shared wizardPanel As XAirControlWizardPanel

    Public Overrides Function GetWizardPage(ByVal dataObject As IWizardData) As System.Windows.Forms.Control
        ' The page built here is the one handed back: binding it processes pending messages, and an
        ' open of the item that runs in between replaces the shared panel.
        Dim page As New XAirControlWizardPanel()
        XAirControlWizard.wizardPanel = page
        ' The cast throws InvalidCastException when the wizard data is not XAirControlWizardData.
        page.BindingData = New XAirControlWizardDataBinding(CType(dataObject, XAirControlWizardData))
        Return page
    End Function

    ''' <summary>
    ''' The product data argument is ignored, so every call returns a new, empty data object.
    ''' </summary>
    Public Overrides Function GetDefaultDataObject(Optional ByVal productData As IProductData = Nothing) As IWizardData
        Return New XAirControlWizardData
    End Function

    ''' <summary>
    ''' Standard dispose pattern. Dispose(True) only sets the disposed flag, and SuppressFinalize
    ''' skips finalization for this instance.
    ''' </summary>
    Public Overrides Sub Dispose()
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Later calls find the flag already set and change nothing.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If

        Me.disposedValue = True
    End Sub

    Private disposedValue As Boolean ' Doppelte Aufrufe ermitteln
End Class

''' <summary>
''' Holds the fixed choices for the central sensor setting.
''' </summary>
Public Class ProjectTyps
    ''' <summary>
    ''' The parameterless constructor lets the list below build entries with object initializers.
    ''' </summary>
    Public Class Sensor
        Public Sub New()
        End Sub

        Public Property IDN As Int32
            Get
                Return _id
            End Get
            Set(value As Int32)
                _id = value
            End Set
        End Property

        Public Property SensorDescription As String
            Get
                Return _SensorDescription
            End Get
            Set(value As String)
                _SensorDescription = value
            End Set
        End Property

        Private _id As Integer
        Private _SensorDescription As String
    End Class

    ''' <summary>
    ''' A new list is built on each access, so changes to it are not kept and two reads never return
    ''' the same instance. IDN runs 0, 1, 2 in list order.
    ''' </summary>
    Public ReadOnly Property Sensors As List(Of Sensor)
        Get

            Return New List(Of Sensor) From {
                New Sensor With {
                    .IDN = 0,
                    .SensorDescription = "Keine Auswahl"
                },
                New Sensor With {
                    .IDN = 1,
                    .SensorDescription = "Sensor für alle Bereiche"
                },
                New Sensor With {
                    .IDN = 2,
                    .SensorDescription = "Sensor pro Bereich"
                }
            }
        End Get
    End Property
End Class

''' <summary>
''' A criteria panel exposes a title, its expanded state and InitGui, which receives the wizard's
''' binding data. Through ILayoutComponent it also reports the parent height it needs.
''' </summary>
Friend Interface IControlSelectionCriteriaControl
    Inherits ILayoutComponent

    ReadOnly Property TitleInfo As String
    ReadOnly Property IsPanelExpanded As Boolean
    Sub InitGui(bindingData As ICommonAirControlWizardDataBinding)

End Interface

''' <summary>
''' Lets a component report the height it prefers for its parent container.
''' </summary>
Friend Interface ILayoutComponent
    ReadOnly Property PreferredParentHeight As Integer
End Interface
