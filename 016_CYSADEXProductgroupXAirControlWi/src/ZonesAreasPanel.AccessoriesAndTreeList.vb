' Builds the accessory and sensor checkboxes from the order-code catalogue, fills the area/zone
' tree, and loads the product result list for the selected zone's volume-flow controller. The
' accessory data objects are kept in fields and in checkbox tags so the click handlers can read
' them. InitAerasZonesTreeList creates or keeps the Area and Zone objects in _BindingData and then
' calls CreatTreeList, which turns them into records in list for the bound tree.
' ShowProductResultListView depends on the selection state in _SelectedZone, _SelectedArea and
' _SelectedZoneData. It writes the chosen product back to the zone through
' SetSelectedVolumeController.
Option Explicit On
Option Infer Off
Imports CYSADEX.Core.Service
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data.XAirControlWizardProjectData
Imports CYSADEX.Presentation.Product
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.GenericAdapter.Data.GenericAdapterBindingData
Imports NLog
Imports CYSADEX.Tools
Imports CYSADEX.DAL.Product
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data.XAirControlWizardSystemData
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.XAirControl

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

#Region "Public methods"

    ''' <summary>
    ''' Rebuilds the operating-unit and sensor checkbox groups, one checkbox per signature of part
    ''' 01 / option 01 of the series order code. It also loads the fixed data for the ZMO cover and
    ''' the two processor cases. Both groups are cleared first, so calling it again replaces the
    ''' generated checkboxes instead of adding to them.
    ''' </summary>
    Public Sub CreateAccessories()
        Dim _DataService As CYSADEX.Core.Services.UI.IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)()
        Dim Label As String = String.Empty
        Dim _Serie As String
        lcgOperatingUnits.Clear()
        _Serie = "X-AIR-CP"

        ' Each signature of the X-AIR-CP series becomes one checkbox. The list is copied with
        ' ToList before the loop body fetches further order codes.
        For Each signature As CYSADEX.Core.Model.IOC.ISignature In OCService.GetInstance.GetOrdercode(_Serie, True).GetPart("01").GetOption("01").GetSignatures().ToList()

            ' A default order code is requested for every signature and then switched to that
            ' signature, so each checkbox gets its own accessories data object.
            Dim _oc As CYSADEX.Core.Model.Positions.ICode = _DataService.GetDefaultOrderCodeBySerie(_Serie, "LabControlAccessories")
            _oc.OriginalOrderCode.GetPart("01").GetOption("01").SetCurrent(signature.Presentation)
            Dim _newData As LabControlAccessoriesData = _DataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(_oc, "LabControlAccessories")

            ' The loaded data's NewOrdercode is also set to the signature here, so its
            ' CurrentSignature title below matches this checkbox. The sensor loop does not repeat
            ' this step.
            _newData.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(signature.Presentation)

            Dim checkBox As New CheckEdit
            ' Only the first layout item created is kept in _lcgOperatingUnit. Because the field
            ' is checked for Nothing, a later call leaves the item from the first call in place.
            Dim _lcgOperatingUnits As DevExpress.XtraLayout.LayoutControlItem = lcgOperatingUnits.AddItem()
            If _lcgOperatingUnit Is Nothing Then
                _lcgOperatingUnit = _lcgOperatingUnits
            End If

            Label = Translate(_newData.NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.Title.ToString())
            checkBox.Name = signature.Presentation
            ' The caption is the translated signature title followed by the code. For example, a
            ' title translated as T with signature X-AIR-CP-2T shows "T (X-AIR-CP-2T)".
            checkBox.Text = String.Format("{0} ({1})", Label, signature.Presentation)
            checkBox.Tag = _newData
            ' Two operating units are also kept in dedicated fields, with their checkboxes, so
            ' other code can reach them without searching the group.
            If signature.Presentation = "X-AIR-CP-2T" Then
                _XAIRCP2T = _newData
                _chbXAIRCP2T = checkBox
            End If
            If signature.Presentation = "X-AIR-CP-TS" Then
                _XAIRCPTS = _newData
                _chbXAIRCPTS = checkBox
            End If

            _lcgOperatingUnits.Control = checkBox
            ' The handler reads the accessory data back from the clicked checkbox's Tag.
            AddHandler checkBox.Click, AddressOf XAirOperatingUnits_Click
        Next

        ' The group starts collapsed after it is rebuilt.
        lcgOperatingUnits.Expanded = False

        lcgSensors.Clear()
        _Serie = "X-SENS"

        ' Same pattern for the X-SENS series. Here the first layout item goes to _lcgXAirSensors,
        ' and only X-SENS-SPLITTER is kept in its own fields.
        For Each signature As CYSADEX.Core.Model.IOC.ISignature In OCService.GetInstance.GetOrdercode(_Serie, True).GetPart("01").GetOption("01").GetSignatures().ToList()

            Dim _oc As CYSADEX.Core.Model.Positions.ICode = _DataService.GetDefaultOrderCodeBySerie(_Serie, "LabControlAccessories")
            _oc.OriginalOrderCode.GetPart("01").GetOption("01").SetCurrent(signature.Presentation)
            Dim _newData As LabControlAccessoriesData = _DataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(_oc, "LabControlAccessories")

            Dim checkBox As New CheckEdit
            Dim _lcgSensors As DevExpress.XtraLayout.LayoutControlItem = lcgSensors.AddItem()
            If _lcgXAirSensors Is Nothing Then
                _lcgXAirSensors = _lcgSensors
            End If

            Label = Translate(_newData.NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.Title.ToString())
            checkBox.Name = signature.Presentation
            checkBox.Text = String.Format("{0} ({1})", Label, signature.Presentation)
            checkBox.Tag = (_newData)
            If signature.Presentation = "X-SENS-SPLITTER" Then
                _XSensSplitter = _newData
                _chbXSensSplitter = checkBox
            End If
            _lcgSensors.Control = checkBox

            ' Sensor checkboxes share XAirSensors_Click rather than the operating-unit handler.
            AddHandler checkBox.Click, AddressOf XAirSensors_Click

        Next

        lcgSensors.Expanded = False
        ' The ZMO cover is a single fixed signature, not a generated list. Its data is kept in
        ' _XAIRZMOCOVER and only the caption of the existing chkXAIRZMOCOVER is set here.
        _Serie = "X-AIR-ZMO"
        Dim _oc_ As CYSADEX.Core.Model.Positions.ICode = _DataService.GetDefaultOrderCodeBySerie(_Serie, "LabControlAccessories")
        _oc_.OriginalOrderCode.GetPart("01").GetOption("01").SetCurrent("X-AIR-ZMO-COVER")
        _XAIRZMOCOVER = _DataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(_oc_, "LabControlAccessories")
        chkXAIRZMOCOVER.Text = String.Format("{0} ({1})", Translate(_XAIRZMOCOVER.NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.Title.ToString()), _XAIRZMOCOVER.OrderCodePresentation)

        'Processor Case 230 VAC
        Dim _serie_ As String
        _serie_ = "X-AIR-PCASE"
        ' Two separate default order codes are fetched for the same series because each one is
        ' switched to a different signature below.
        Dim _ocPCase230VAC As CYSADEX.Core.Model.Positions.ICode = _DataService.GetDefaultOrderCodeBySerie(_serie_, "LabControlAccessories")
        Dim _ocPCaseC As CYSADEX.Core.Model.Positions.ICode = _DataService.GetDefaultOrderCodeBySerie(_serie_, "LabControlAccessories")
        _ocPCase230VAC.OriginalOrderCode.GetPart("01").GetOption("01").SetCurrent("X-AIR-PCASE230V")
        _ocPCaseC.OriginalOrderCode.GetPart("01").GetOption("01").SetCurrent("X-AIR-PCASE-C")
        _XAIRPCASE230V = _DataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(_ocPCase230VAC, "LabControlAccessories")
        _XAIRPCASEC = _DataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(_ocPCaseC, "LabControlAccessories")
        chkXAIRPCASE230V.Text = String.Format("{0} ({1})", Translate(_XAIRPCASE230V.NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.Title.ToString()), _XAIRPCASE230V.OrderCodePresentation)
        chkXAIRPCASEC.Text = String.Format("{0} ({1})", Translate(_XAIRPCASEC.NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.Title.ToString()), _XAIRPCASEC.OrderCodePresentation)
        ' The processor-case checkboxes carry their data in Tag, like the generated checkboxes.
        chkXAIRPCASE230V.Tag = _XAIRPCASE230V
        chkXAIRPCASEC.Tag = _XAIRPCASEC
    End Sub

    ''' <summary>
    ''' Removes the three listed controller types from the exhaust-side selection data. The
    ''' dictionary is keyed by the enum's integer value, and keys that are absent are skipped.
    ''' </summary>
    Private Sub RemoveExhaustAirFlowController()
        For Each Controller As CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers In New List(Of CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers) From {CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers.ARV, CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers.X_AIR_CB_VAV, CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers.X_AIR_CP_2T}
            If ControlSelectionCriteriaExhaust.MyDataSource.VolumeFlowControllersNew.ContainsKey(CInt(Controller)) Then
                ControlSelectionCriteriaExhaust.MyDataSource.VolumeFlowControllersNew.Remove(CInt(Controller))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Supply-side counterpart of RemoveExhaustAirFlowController, removing the same three
    ''' controller types from the supply selection data.
    ''' </summary>
    Private Sub RemoveSupplyAirFlowController()
        For Each Controller As CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers In New List(Of CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers) From {CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers.ARV, CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers.X_AIR_CB_VAV, CYSADEX.Productgroup.XAirControl.Wizards.Data.EnumVolumeFlowControllers.X_AIR_CP_2T}
            If ControlSelectionCriteriaSupply.MyDataSource.VolumeFlowControllersNew.ContainsKey(CInt(Controller)) Then
                ControlSelectionCriteriaSupply.MyDataSource.VolumeFlowControllersNew.Remove(CInt(Controller))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the product result list for the given controller series and the selected zone. It
    ''' picks the start product, applies the control component, sets up the product selector and
    ''' stores the chosen product on the zone.
    ''' </summary>
    Private Sub ShowProductResultListView(ByVal _Serie As String)

        ' An empty series, or one containing "hidden" or "none", only hides the list and does
        ' nothing else.
        If _Serie = String.Empty OrElse _Serie.Contains("hidden") OrElse _Serie.Contains("none") Then
            lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            ' Without a selected zone nothing happens, and the list keeps its current visibility.
            If _SelectedZone IsNot Nothing Then

                lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                Cursor = Cursors.WaitCursor

                ' Any previous wait dialog is disposed before a new one is created, so only one is
                ' open at a time.
                If CYSADEX.Core.Extensions.VBLang.IsNothing(_pastime) Then
                    _pastime = New CYSADEX.Core.Forms.Pastime("Please wait ...", False)
                Else
                    _pastime.Dispose()
                    _pastime = New CYSADEX.Core.Forms.Pastime("Please wait ...", False)
                End If

                Try
                ' The description names the zone alone, or the area and the zone when an area is
                ' selected.
                If _SelectedArea Is Nothing Then
                    _pastime.UpdateDescription(String.Format(Translate("XAir_wsp_Text_Zone"), _SelectedZone.ZoneName))
                Else
                    _pastime.UpdateDescription(String.Format(Translate("XAir_wsp_Text_Area_Zone"), _SelectedArea.AreaName, _SelectedZone.ZoneName))
                End If

                Dim _PRE As String
                Dim _PRESerie As String = _Serie

                ' A series ending in Easy is searched under its base name. The Easy variant is
                ' then applied later through part 04 of the product's order code.
                Dim _serieEasy As Boolean = _Serie.EndsWith("Easy")

                If _serieEasy Then
                    _PRESerie = _Serie.Replace("-Easy", "")
                End If

                ' Builds the generic-adapter series name. For example, TA-Silenzio-Easy becomes
                ' TA-Silenzio and then TA-Silenzio-2014, while a series X not in the list becomes
                ' X-Vari-2014.
                If New String() {"TZ-Silenzio", "TA-Silenzio", "EN"}.Contains(_PRESerie) Then
                    _PRE = String.Format("{0}", _PRESerie)
                Else
                    _PRE = String.Format("{0}-Vari", _PRESerie)
                End If

                _PRE = _PRE & "-2014"

                ' Assigned before the check below, so that check tests whether the zone's stored
                ' controller is the serie now being shown.
                _CurrentVolumeFlowController = _Serie

                ' Selection criteria stay disabled during the search and are enabled again in Finally.
                ControlSelectionCriteria_Enabled(False)

                Dim _SetZoneData As Boolean = False
                Dim _SelectedInitializerTypeCode As String = String.Empty

                ' The data service is resolved per call through the common service locator.
                Dim _DataService As IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)()

                ' _SelectedInitializerTypeCode takes the stored series only when the zone already
                ' has a controller under the selected tag.
                If Me.IsInVolumeFlowControllerDictionary Then
                    _SelectedInitializerTypeCode = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).Serie
                End If

                Dim _Dimensions As CYSADEX.Core.Model.Dimensions.DimensionsDefinition = Nothing
                ' The zone's attachment key is read before the product is chosen. The value "none"
                ' is replaced below by the product's own part 04 setting.
                _CurrentControlComponent = _SelectedZoneData.CurrentAttachement.SignaturKey



                Dim _oc As CYSADEX.Core.Model.Positions.ICode = Nothing

                'Suche der generischen Produkt DB Nummer
                _oc = _DataService.GetDefaultOrderCodeBySerie(_PRE, "GENERIC_ADAPTER")


                ' Chooses the start product. If the zone has a controller for this tag, the choice
                ' depends on whether its series is the one now shown; otherwise the series default
                ' is used.
                If Me.IsInVolumeFlowControllerDictionary Then
                    ' Same series as stored: the stored product is reused unless _GetDefaultList
                    ' asks for the series default.
                    If _CurrentVolumeFlowController = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).Serie Then

                        Dim _CurrentCladdingTypeCode As String = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).CladdingType
                        Dim _SelectedSilencerType As String = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).SilencerType

                        If _GetDefaultList = True Then
                            _LastSelectedCurrentItem = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct(CInt(_oc.OriginalOrderCode.SerieId), systemOfUnits:=CYSADEX.Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.Current)
                        Else
                            _LastSelectedCurrentItem = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).GenericProductData.Business
                        End If

                    Else
                        ' A different series was chosen: the start product comes from the series
                        ' default, but the stored flow limits are still shown below.
                        Dim _CurrentCladdingTypeCode As String = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).CladdingType
                        Dim _SelectedSilencerType As String = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).SilencerType
                        _LastSelectedCurrentItem = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct(CInt(_oc.OriginalOrderCode.SerieId), systemOfUnits:=CYSADEX.Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.Current)
                    End If
                    ' In both stored cases the min and max flow fields take the zone's stored
                    ' selected values.
                    icVolumeFlowMin.InternalValue = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).SelectedVMin
                    icVolumeFlowMax.InternalValue = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).SelectedVMax
                Else

                    ' The zone has no controller under the selected tag yet, so the list starts
                    ' from the serie's default product, with empty flow fields.
                    _SetZoneData = True
                    _LastSelectedCurrentItem = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct(CInt(_oc.OriginalOrderCode.SerieId), systemOfUnits:=CYSADEX.Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.Current)
                    icVolumeFlowMin.InternalValue = Double.NaN
                    icVolumeFlowMax.InternalValue = Double.NaN

                End If


                ' When the zone has no attachment, the product's current part 04 / option 01
                ' presentation becomes the control component.
                If _CurrentControlComponent = "none" Then
                    _CurrentControlComponent = _LastSelectedCurrentItem.Ordercode.GetPart("04").GetOption("01").CurrentPresentation
                End If


                ' The Easy variant takes precedence over the zone's control component. Otherwise
                ' the component is applied only when it is neither empty nor "none".
                If _serieEasy Then
                    _LastSelectedCurrentItem.Ordercode.GetPart("04").GetOption("01").SetCurrentSignatureValue("Easy", True)
                ElseIf Not (_CurrentControlComponent = String.Empty Or _CurrentControlComponent = "none") Then
                    _LastSelectedCurrentItem.Ordercode.GetPart("04").GetOption("01").SetCurrentSignatureValue(_CurrentControlComponent, True)
                End If


                ' Dimensions are looked up by the order-code ID of the product after part 04 has
                ' been set.
                _Dimensions = DimensionsFactory.GetDimensionsDefinition(_LastSelectedCurrentItem.Ordercode.OrdercodeID)

                ' Anything other than a DimensionSetList raises InvalidOperationException. The
                ' Finally block still re-enables the criteria and closes the wait dialog, and the
                ' exception goes on to the caller.
                If _Dimensions Is Nothing OrElse _Dimensions.Dimensions Is Nothing OrElse Not TypeOf _Dimensions.Dimensions Is CYSADEX.Core.Model.Dimensions.DimensionSetList Then
                    Throw New InvalidOperationException
                End If

                _ProductSelector.SetDimensions(DirectCast(_Dimensions.Dimensions, CYSADEX.Core.Model.Dimensions.DimensionSetList))
                Dim _result As Boolean

                ' Init decides whether the selector has a usable start product. When it returns
                ' False, viewModel keeps whatever it held before.
                _result = _ProductSelector.Init(_LastSelectedCurrentItem, Nothing, True)
                If _result Then
                    viewModel = New CYSADEX.Presentation.Product.ViewModels.ProductResultListViewModel(_ProductSelector)
                End If
                ' _SetZoneData is set to True unconditionally here. As a result, every successful
                ' Init stores the start product on the zone through SetSelectedVolumeController.
                _SetZoneData = True

                If _result Then
                    If _SetZoneData Then
                        SetSelectedVolumeController(_LastSelectedCurrentItem)
                    End If
                    Me.ProductResultListView.SetViewModel(viewModel)
                End If

                ' RowItems.Count is used as a Boolean: any non-zero count shows the list, and zero
                ' leaves it hidden from the start of the call.
                If viewModel.RowItems.Count Then
                    lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                End If

                Me.SupplyAir.ResumeLayout()
                Me.ProductResultListView.ResumeLayout()
                ' The tree node that was selected before the search is selected again.
                _SelectedNode.Selected = True
                Finally
                Me.ControlSelectionCriteria_Enabled(True)

                _pastime.Dispose()
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the tree caption by project type and makes sure the area and zone lists exist. When
    ''' _new is True it regenerates the areas and zones from the counts in _BindingData, then
    ''' rebuilds the tree. When _new is False the existing data is kept and only the tree is
    ''' rebuilt.
    ''' </summary>
    Public Sub InitAerasZonesTreeList(ByVal _new As Boolean)

        ' Central projects show zones only; other projects show areas with their zones.
        If _BindingData.ProjectType = ProjectTypeEnum.Central Then
            Me.lcgZonesAreas.Text = Translate("XAir_lcgZonesAreas_Text_Zones")
        Else
            Me.lcgZonesAreas.Text = Translate("XAir_lcgZonesAreas_Text_Areas_Zones")
        End If

        ' Null lists are replaced with empty ones so the code below and CreatTreeList can iterate
        ' them.
        If _BindingData.Areas Is Nothing Then
            _BindingData.Areas = New List(Of CYSADEX.Productgroup.XAirControl.Wizards.Data.Area)
        End If

        If _BindingData.Zones Is Nothing Then
            _BindingData.Zones = New List(Of CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone)
        End If

        ' Nodes and columns are cleared inside an unbound-load block. CreatTreeList repeats the
        ' clearing anyway.
        Me.trlAerasZones.BeginUnboundLoad()
        Me.trlAerasZones.Nodes.Clear()
        trlAerasZones.Columns.Clear()

        ' A new layout drops every existing area and zone, together with the selection and copy
        ' state that points at them.
        If _new Then
            _BindingData.Areas.Clear()
            _BindingData.Zones.Clear()
            _SelectedArea = Nothing
            _SelectedZone = Nothing
            _SelectedZoneData = Nothing
            _ZoneToCopy = Nothing


            'Standard
            If _BindingData.ProjectType = ProjectTypeEnum.Central Then


                ' Central projects get TotalNumberOfZones zones, numbered 1 to N and named with
                ' the translated zone word plus the number. For example, 3 gives Zone 1, Zone 2
                ' and Zone 3.
                For i As Int32 = 1 To _BindingData.TotalNumberOfZones
                    Dim _zone As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone With {.ZoneName = Translate("XAir_colZone") & " " & i.ToString, .ZoneNumber = i}

                    _BindingData.Zones.Add(_zone)
                Next
            Else

                'Area 1
                If _BindingData.Area1Zones <> 0 AndAlso _BindingData.Area1Zones <= 25 Then
                    ' Each of areas 1 to 5 is created only when its zone count is non-zero and at
                    ' most 25. A count of 30 skips the area, while a negative count passes the
                    ' check and adds an area with no zones.
                    Dim _area As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Area With {.AreaName = Translate("XAir_colArea") & " 1", .AreaNumber = 1}
                    ' Area 1 gets the central sensors when the setting is 1 or 2. Areas 2 to 5 get
                    ' them only for 2, so 1 means the first area alone and 2 means every created
                    ' area.
                    If _BindingData.CentralOutdoorTemperatureSensor = 1 Or _BindingData.CentralOutdoorTemperatureSensor = 2 Then
                        _area.CentralOutdoorTemperatureSensor = True
                    End If
                    If _BindingData.CentralWaterTemperatureSensor = 1 Or _BindingData.CentralWaterTemperatureSensor = 2 Then
                        _area.CentralWaterTemperatureSensor = True
                    End If

                    ' Zone numbers restart at 1 in every area, so a zone number is only unique
                    ' within its area.
                    For i As Int32 = 1 To _BindingData.Area1Zones
                        Dim _zone As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone With {.ZoneName = String.Format(Translate("XAir_colZone") & " {0}", i.ToString), .ZoneNumber = i}
                        _area.Zones.Add(_zone)
                    Next


                    _BindingData.Areas.Add(_area)

                End If
                'Area 2
                If _BindingData.Area2Zones <> 0 AndAlso _BindingData.Area2Zones <= 25 Then
                    ' Area 2 starts with both sensor flags cleared and sets them only when the
                    ' central setting is 2.
                    Dim _area As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Area With {.AreaName = Translate("XAir_colArea") & " 2", .AreaNumber = 2}
                    _area.CentralOutdoorTemperatureSensor = False
                    _area.CentralWaterTemperatureSensor = False
                    If _BindingData.CentralOutdoorTemperatureSensor = 2 Then
                        _area.CentralOutdoorTemperatureSensor = True
                    End If
                    If _BindingData.CentralWaterTemperatureSensor = 2 Then
                        _area.CentralWaterTemperatureSensor = True
                    End If
                    For i As Int32 = 1 To _BindingData.Area2Zones
                        Dim _zone As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone With {.ZoneName = String.Format(Translate("XAir_colZone") & " {0}", i.ToString), .ZoneNumber = i}
                        _area.Zones.Add(_zone)
                    Next


                    _BindingData.Areas.Add(_area)

                End If
                ' Area 3 follows the same rules as area 2.
                If _BindingData.Area3Zones <> 0 AndAlso _BindingData.Area3Zones <= 25 Then
                    Dim _area As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Area With {.AreaName = Translate("XAir_colArea") & " 3", .AreaNumber = 3}
                    _area.CentralOutdoorTemperatureSensor = False
                    _area.CentralWaterTemperatureSensor = False
                    If _BindingData.CentralOutdoorTemperatureSensor = 2 Then
                        _area.CentralOutdoorTemperatureSensor = True
                    End If
                    If _BindingData.CentralWaterTemperatureSensor = 2 Then
                        _area.CentralWaterTemperatureSensor = True
                    End If
                    For i As Int32 = 1 To _BindingData.Area3Zones
                        Dim _zone As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone With {.ZoneName = String.Format(Translate("XAir_colZone") & " {0}", i.ToString), .ZoneNumber = i}
                        _area.Zones.Add(_zone)
                    Next


                    _BindingData.Areas.Add(_area)

                End If


                ' Area 4 follows the same rules as area 2.
                If _BindingData.Area4Zones <> 0 AndAlso _BindingData.Area4Zones <= 25 Then
                    Dim _area As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Area With {.AreaName = Translate("XAir_colArea") & " 4", .AreaNumber = 4}
                    _area.CentralOutdoorTemperatureSensor = False
                    _area.CentralWaterTemperatureSensor = False
                    If _BindingData.CentralOutdoorTemperatureSensor = 2 Then
                        _area.CentralOutdoorTemperatureSensor = True
                    End If
                    If _BindingData.CentralWaterTemperatureSensor = 2 Then
                        _area.CentralWaterTemperatureSensor = True
                    End If
                    For i As Int32 = 1 To _BindingData.Area4Zones
                        Dim _zone As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone With {.ZoneName = String.Format(Translate("XAir_colZone") & " {0}", i.ToString), .ZoneNumber = i}
                        _area.Zones.Add(_zone)
                    Next


                    _BindingData.Areas.Add(_area)

                End If
                'Area 5
                If _BindingData.Area5Zones <> 0 AndAlso _BindingData.Area5Zones <= 25 Then
                    ' Area 5 follows the same rules as area 2.
                    Dim _area As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Area With {.AreaName = Translate("XAir_colArea") & " 5", .AreaNumber = 5}
                    _area.CentralOutdoorTemperatureSensor = False
                    _area.CentralWaterTemperatureSensor = False
                    If _BindingData.CentralOutdoorTemperatureSensor = 2 Then
                        _area.CentralOutdoorTemperatureSensor = True
                    End If
                    If _BindingData.CentralWaterTemperatureSensor = 2 Then
                        _area.CentralWaterTemperatureSensor = True
                    End If
                    For i As Int32 = 1 To _BindingData.Area5Zones
                        Dim _zone As New CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone With {.ZoneName = String.Format(Translate("XAir_colZone") & " {0}", i.ToString), .ZoneNumber = i}
                        _area.Zones.Add(_zone)
                    Next


                    _BindingData.Areas.Add(_area)

                End If


            End If

        End If


        Me.trlAerasZones.EndUnboundLoad()

        ' The tree is always rebuilt from _BindingData, whether or not the data was regenerated.
        CreatTreeList()


    End Sub

    ''' <summary>
    ''' Rebuilds the tree's records and its single NodeText column from _BindingData, then binds
    ''' list as the tree's data source. Nothing happens when Areas is Nothing, even for a central
    ''' project whose zones sit in Zones.
    ''' </summary>
    Public Sub CreatTreeList()
        If _BindingData.Areas IsNot Nothing Then
            Me.trlAerasZones.BeginUnboundLoad()
            Me.trlAerasZones.Nodes.Clear()
            trlAerasZones.Columns.Clear()
            trlAerasZones.ClearNodes()
            ' list is the shared data source. Clearing it first keeps records from a previous
            ' build out of the new tree.
            list.Clear()

            Dim TreeColBez As DevExpress.XtraTreeList.Columns.TreeListColumn

            If _BindingData.ProjectType = ProjectTypeEnum.Central Then
                TreeColBez = New DevExpress.XtraTreeList.Columns.TreeListColumn() With {.Caption = Translate("XAir_Zones"), .FieldName = "NodeText", .MinWidth = 52, .Name = "NodeText", .Visible = True, .VisibleIndex = 0, .Width = 111}
                ' In central mode MyID is counted but never passed on; each zone record uses its
                ' own zone number with -1 as the second argument.
                Dim MyID As Int32 = 1000
                For Each _zone As CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone In _BindingData.Zones
                    list.Add(New MyRecord(_zone.ZoneNumber, -1, _zone.ZoneName, _zone))
                    MyID += 1

                Next

            Else
                TreeColBez = New DevExpress.XtraTreeList.Columns.TreeListColumn() With {.Caption = Translate("XAir_Areas and Zones"), .FieldName = "NodeText", .MinWidth = 52, .Name = "NodeText", .Visible = True, .VisibleIndex = 0, .Width = 111}
                Dim MyID As Int32 = 1000

                'Areas
                For Each _area As CYSADEX.Productgroup.XAirControl.Wizards.Data.Area In _BindingData.Areas
                    ' Area records get the area number first and -1 second.
                    list.Add(New MyRecord(_area.AreaNumber, -1, _area.AreaName, _area))
                    MyID += 1
                    'Zones
                    For Each _zone As CYSADEX.Productgroup.XAirControl.Wizards.Data.Zone In _area.Zones
                        ' Zone records get MyID first and their area number second. MyID is raised
                        ' after every area and zone, so values start at 1001 and cannot match area
                        ' numbers 1 to 5. For example, area 1 with two zones gives 1001 and 1002,
                        ' and the next area's zones start at 1004.
                        list.Add(New MyRecord(MyID, _area.AreaNumber, _zone.ZoneName, _zone))
                        MyID += 1

                    Next

                Next
            End If


            ' The single column shows the NodeText field of each record.
            Me.trlAerasZones.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {TreeColBez})

            ' Bind Tree List to the data collection.
            Me.trlAerasZones.DataSource = list
            ' The data source is assigned inside the unbound-load block, so the tree refreshes
            ' once at EndUnboundLoad.
            Me.trlAerasZones.EndUnboundLoad()


            ' The tree is read-only with single row selection, and double-clicking a node does not
            ' expand it.
            Me.trlAerasZones.OptionsBehavior.AllowExpandOnDblClick = False
            Me.trlAerasZones.OptionsBehavior.Editable = False
            Me.trlAerasZones.OptionsSelection.MultiSelect = False
            Me.trlAerasZones.OptionsSelection.MultiSelectMode = DevExpress.XtraTreeList.TreeListMultiSelectMode.RowSelect
        End If
    End Sub

#End Region

End Class
