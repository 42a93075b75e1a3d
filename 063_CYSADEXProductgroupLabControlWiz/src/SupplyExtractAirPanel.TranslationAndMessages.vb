' Keeps a wizard panel for supply and extract air devices in step with what the user picks and
' with settings changes across the application. Lookup and text editor handlers write the user's
' choice into the shared _bindingData, mostly through setComboValue. Every caption is built by
' translateProperty, which can add a currency, a unit in brackets or a red required-field marker.
' The language and system-of-units handlers rebuild captions and then convert the unit values held
' in the result and overview grids. The price and market-area handlers recompute the visible
' columns, and the buttons add or delete devices through _assistentData while keeping
' CurrentSupplyExtractAirItem pointing at a shown device.
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Forms.Events
Imports DevExpress.XtraEditors
Imports CYSADEX.Business
Imports CYSADEX.Business.Product
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services.Options
Imports DevExpress.XtraGrid.Columns
Imports CommonServiceLocator
Imports Tools.Interchange
Imports Tools
Imports System.Text
Imports System.Globalization

Partial Public Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAssistentPanel(Of FumeCupboardPanelDatabinding)
    Implements IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlInputPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlOutputPanelDatabinding)

#Region "Events"
    ''' <summary>
    ''' Runs on every EditValueChanged, not only on validation, so _bindingData follows the editor
    ''' as soon as its value changes.
    ''' </summary>
    Private Sub lueVolumeflowType_Validated(sender As Object, e As EventArgs) Handles lueVolumeflowType.EditValueChanged

        ' Whether VolumeflowType is a field or a property, VB writes the value assigned to the
        ' ByRef parameter back to it once setComboValue returns.
        setComboValue(Of VolumeflowTypeData)(sender, VolumeflowTypeData.Values, _bindingData.VolumeflowType)
    End Sub
    Private Sub lueConnectionType_Validated(sender As Object, e As EventArgs) Handles lueConnectionType.EditValueChanged

        ' The list of connection types offered depends on the room system currently in
        ' _bindingData.
        setComboValue(Of ConnectionTypeData)(sender, ConnectionTypeData.Values(_bindingData.RoomSystem), _bindingData.ConnectionType)
    End Sub

    Private Sub lueControllerTypes_Validated(sender As Object, e As EventArgs) Handles lueControllerTypes.EditValueChanged

        ' Controller types depend on both the room system and the supply/extract air type, so both
        ' are read at the moment the value changes.
        setComboValue(Of ControllerTypeData)(sender, ControllerTypeData.Values(_bindingData.RoomSystem, _bindingData.SupplyExtractAirType), _bindingData.ControllerType)
    End Sub

    Private Sub lueExtItemSelection_Validated(sender As Object, e As EventArgs) Handles lueExtItemSelection.EditValueChanged

        setComboValue(Of ExtItemSelectionData)(sender, ExtItemSelectionData.Values, _bindingData.ExtItemSelectionType)
    End Sub

    Private Sub txtExtItem_EditValueChanged(sender As Object, e As EventArgs) Handles txtExtItem.EditValueChanged

        ' An empty editor stores Nothing rather than an empty string, because the null-conditional
        ' skips ToString.
        _bindingData.ThirdPartyItem = txtExtItem.EditValue?.ToString()
    End Sub
#End Region
#Region "Methods"

    ''' <summary>
    ''' Copies the editor's value into the caller's variable through ByRef, then moves a
    ''' LookUpEdit's highlighted row to the entry equal to that value.
    ''' </summary>
    Private Sub setComboValue(Of T)(sender As Object, selectables As T(), ByRef selection As T)

        Dim combo As LookUpEditBase = DirectCast(sender, LookUpEditBase)
        ' When the editor holds DBNull, the caller's selection is left unchanged and the row index
        ' is not touched.
        If Not VBLang.IsDBNull(combo.EditValue) Then
            ' CType throws InvalidCastException if the editor's value cannot be converted to T.
            selection = CType(combo.EditValue, T)
            If TypeOf combo Is LookUpEdit Then
                Dim lookup As LookUpEdit = DirectCast(combo, LookUpEdit)
                Dim datasource As T() = getDatasourceAsArray(Of T)(combo)
                ' A local copy is needed because VB does not allow a ByRef parameter to be used
                ' inside a lambda.
                Dim currentSelection As T = selection
                ' Array.FindIndex compares with Equals and yields -1 when no entry in the data
                ' source matches the selection.
                lookup.ItemIndex = Array.FindIndex(datasource, Function(item) item.Equals(currentSelection))

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the lookup's data source as an array of T. An array source is checked first and is
    ''' returned as the same instance. Any other IEnumerable(Of T) is copied into a new array by
    ''' ToArray.
    ''' </summary>
    Private Function getDatasourceAsArray(Of T)(combo As LookUpEditBase) As T()

        If TypeOf combo.Properties.DataSource Is T() Then
            ' combo was created using AddEnumList<T>() - No conversion needed
            Return CType(combo.Properties.DataSource, T())
        ElseIf TypeOf combo.Properties.DataSource Is IEnumerable(Of T) Then
            ' combo was created using AddList - No conversion needed
            Return CType(combo.Properties.DataSource, IEnumerable(Of T)).ToArray()
        Else
            ' Any other kind of data source is rejected, and the message names its runtime type.
            Throw New ArgumentException("Unsupported datasource type: " & combo.Properties.DataSource.GetType.Name)
        End If
    End Function

    ''' <summary>
    ''' Builds a caption and assigns it to prop. Passing a control property such as Caption or Text
    ''' ByRef works because VB copies the finished string back into the property after the call. The
    ''' parts are added in a fixed order: translated text, then an optional [metric], then an
    ''' optional asterisk.
    ''' </summary>
    Private Sub translateProperty(ByRef prop As String, key As String, Optional translatingService As ITranslatingService = Nothing, Optional isMandatory As Boolean = False, Optional mandatoryControl As System.Windows.Forms.Control = Nothing, Optional metric As String = Nothing, Optional parameters As String() = Nothing)

        Dim sb As New StringBuilder()
        ' Callers that already hold a translating service pass it in, which saves one
        ' service-locator lookup per caption.
        If translatingService Is Nothing Then translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        If parameters Is Nothing Then
            If key = "Price" Then
                ' The null-conditionals give Nothing when no price service or no current price
                ' list is available; String.Format then renders it as empty brackets " []".
                Dim currency As String = ServiceLocator.Current.GetInstance(Of IPriceService)?.CurrentPriceList?.CurrencyIso
                ' For example, if "Price" translates to "Price" and the currency ISO code is EUR,
                ' the caption becomes "Price [EUR]".
                sb.Append(translatingService.Translate(key) & String.Format(" [{0}]", currency))
            Else
                sb.Append(translatingService.Translate(key))
            End If
        Else
            ' The translated text is used as a format string, so {0} in it is replaced by the
            ' first parameter. The currency suffix for "Price" is added only when no parameters
            ' are given.
            sb.Append(String.Format(translatingService.Translate(key), parameters))
        End If
        ' With metric "m³/h", a translated "Vmin" becomes "Vmin [m³/h]".
        If metric IsNot Nothing Then sb.Append(" [").Append(metric).Append("]")
        If isMandatory Then
            ' The asterisk is wrapped in a color tag, so it shows in red only where the label
            ' renders formatted text.
            sb.Append("<color=255,0,0>*</color>")
            ' The tooltip is set only for InputControl or TextEdit. A Nothing control or any other
            ' type gets the asterisk but no tooltip.
            If TypeOf mandatoryControl Is InputControl Then
                DirectCast(mandatoryControl, InputControl).Tooltip = translatingService.Translate("RequiredField")
            ElseIf TypeOf mandatoryControl Is TextEdit Then
                DirectCast(mandatoryControl, TextEdit).ToolTip = translatingService.Translate("RequiredField")
            End If
        End If
        prop = sb.ToString()
    End Sub

    ''' <summary>
    ''' Re-expresses the four volume flows of every balance in the room overview in the system of
    ''' units and language currently stored in the settings.
    ''' </summary>
    Private Sub updateSystemOfUnitsInOverviewGrid(settingsService As ISettingsService)

        If _bindingData.RoomBalanceOverview IsNot Nothing Then
            Dim unitSettings As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)
            ' SingleOrDefault throws if two languages share the same two-letter code, and passes
            ' Nothing on when none matches.
            Dim languageCulture As CultureInfo = CYSADEXGlobalization.Culture.GetLanguageCultureInfo(SettingsUnitsValues.Languages.SingleOrDefault(Function(lang) lang.ISO2Letter = unitSettings.LanguageShortCut))
            Dim unitSystem As New CYSADEXGlobalization.SystemOfUnits() With {.CYSADEXSystemOfUnits = unitSettings.SystemOfUnitsEnum}
            For Each balance As IStaticBalance In _bindingData.RoomBalanceOverview
                ' Each UnitValue is updated in place, so the grid shows the new units without its
                ' rows being replaced.
                balance.VminUV.UpdateSystemOfUnits(unitSystem, languageCulture)
                balance.VmaxUV.UpdateSystemOfUnits(unitSystem, languageCulture)
                balance.VReducedOperationUV.UpdateSystemOfUnits(unitSystem, languageCulture)
                balance.VIncreasedOperationUV.UpdateSystemOfUnits(unitSystem, languageCulture)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same conversion as for the overview grid, applied to the six volume-flow cells of each
    ''' result row.
    ''' </summary>
    Private Sub updateSystemOfUnitsInResultGrid(settingsService As ISettingsService)

        If _bindingData.ResultGrid IsNot Nothing Then
            Dim unitSettings As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)
            Dim languageCulture As CultureInfo = CYSADEXGlobalization.Culture.GetLanguageCultureInfo(SettingsUnitsValues.Languages.SingleOrDefault(Function(lang) lang.ISO2Letter = unitSettings.LanguageShortCut))
            Dim unitSystem As New CYSADEXGlobalization.SystemOfUnits() With {.CYSADEXSystemOfUnits = unitSettings.SystemOfUnitsEnum}
            ' Each named column must exist in the table, because DataRow's string indexer throws
            ' ArgumentException for an unknown column name.
            For Each row As DataRow In _bindingData.ResultGrid.Rows
                ' The TypeOf test skips cells holding DBNull or any value that is not a UnitValue.
                If TypeOf row("Vmin") Is UnitValue Then DirectCast(row("Vmin"), UnitValue).UpdateSystemOfUnits(unitSystem, languageCulture)
                If TypeOf row("Vmax") Is UnitValue Then DirectCast(row("Vmax"), UnitValue).UpdateSystemOfUnits(unitSystem, languageCulture)
                If TypeOf row("Vminmin") Is UnitValue Then DirectCast(row("Vminmin"), UnitValue).UpdateSystemOfUnits(unitSystem, languageCulture)
                If TypeOf row("Vmaxmin") Is UnitValue Then DirectCast(row("Vmaxmin"), UnitValue).UpdateSystemOfUnits(unitSystem, languageCulture)
                If TypeOf row("Vminmax") Is UnitValue Then DirectCast(row("Vminmax"), UnitValue).UpdateSystemOfUnits(unitSystem, languageCulture)
                If TypeOf row("Vmaxmax") Is UnitValue Then DirectCast(row("Vmaxmax"), UnitValue).UpdateSystemOfUnits(unitSystem, languageCulture)
            Next
        End If
    End Sub
#End Region
#Region " Unit Conversion "

    ''' <summary>
    ''' Converts the panel's input values to the new units, re-captions every volume-flow column
    ''' with the new unit and finally converts the values stored in both grids.
    ''' </summary>
    Private Sub OnSystemOfUnitsChanged(message As SystemOfUnitsChangedMessage)
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim ss As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)

        ' Update UnitValues with new System Of Units
        inpDiversityFactor.ConvertToUIMetric()
        inpQuantity.ConvertToUIMetric()
        inpPaValue.ConvertToUIMetric()

        inpVolumeflow1.ConvertToUIMetric()
        inpVolumeflow2.ConvertToUIMetric()
        inpVolumeflow3.ConvertToUIMetric()
        inpVolumeflowStandby.ConvertToUIMetric()
        inpVolumeflowEmerge.ConvertToUIMetric()


        ' Every volume-flow column takes its unit text from inpVolumeflow1's unit, looked up in
        ' the system of units now stored in the settings.
        Dim unit As String = (New clsUnits(ss.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).Unit(inpVolumeflow1.Unit))

        ' These columns belong to the controller grid; the colV* captions below belong to the
        ' result grid.
        translateProperty(colVolumeflowMin.Caption, "VMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMax.Caption, "VMaxNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMinMin.Caption, "VMinMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMinMax.Caption, "VMinMaxNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMaxMin.Caption, "VMaxMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMaxMax.Caption, "VMaxMaxNOFORMAT", ts, metric:=unit)


        translateProperty(colVMin.Caption, "VMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVMax.Caption, "VMaxNOFORMAT", ts, metric:=unit)
        translateProperty(colVStandby.Caption, "VStandbyNOFORMAT", ts, metric:=unit)
        translateProperty(colVEmerge.Caption, "VEmergeNOFORMAT", ts, metric:=unit)

        ' Update columns of result and overview grid
        updateSystemOfUnitsInResultGrid(ss)
        updateSystemOfUnitsInOverviewGrid(ss)
    End Sub

#Region "Language-selection"

    ''' <summary>
    ''' Re-translates every label, group caption, column caption, check box caption and tooltip of
    ''' the panel, then converts the grid values so their formatting follows the new language
    ''' culture.
    ''' </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)

        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim ss As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' The unit is computed once and reused for all volume-flow column captions below.
        Dim unit As String = (New clsUnits(ss.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).Unit(inpVolumeflow1.Unit))

        translateProperty(lciDiversityFactor.Text, "Factor", ts)

        ' The room's short description fills the {0} placeholder of the translated group caption.
        translateProperty(scpVolumeflowOverview.Text, "VolumeflowOverview", ts, parameters:={_bindingData.RoomShortDescription})

        ' pre-set translation for result grid
        translateProperty(colDescription.Caption, "Name", ts)
        translateProperty(colVMin.Caption, "VMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVMax.Caption, "VMaxNOFORMAT", ts, metric:=unit)
        translateProperty(colVStandby.Caption, "VStandbyNOFORMAT", ts, metric:=unit)
        translateProperty(colVEmerge.Caption, "VEmergeNOFORMAT", ts, metric:=unit)

        translateProperty(grpFumeCupboardSelection.Text, "FumeCupboardSelection", ts, parameters:={_bindingData.RoomShortDescription})

        ' Keys taken from _bindingData differ with the kind of panel being shown, so the same
        ' control gets different captions for fume cupboards and other air devices.
        translateProperty(lciFumeCupboards.Text, _bindingData.ItemSelectionLabelText, ts)
        translateProperty(lciControllerTypes.Text, "ControllerType", ts)
        translateProperty(lciVolumeflowType.Text, "Volume flow", ts)
        translateProperty(lciConnectionType.Text, "Connection to", ts)

        translateProperty(grpFumeCupboardName.Text, _bindingData.NameGroupText, ts)
        ' A mandatory field gets a red asterisk in its label and a "RequiredField" tooltip on the
        ' named editor.
        translateProperty(lciName.Text, "Name", ts, isMandatory:=True, mandatoryControl:=txeName)
        translateProperty(lciCustomerName.Text, "CustomerName", ts)
        translateProperty(grpFumeCupboardData.Text, "Data", ts)
        translateProperty(lciSupplyExtractAirTypes.Text, "SupplyExtractAirTypes", ts)
        translateProperty(lciQuantity.Text, "Quantity", ts)

        translateProperty(lciAirSupplyExtractPart.Text, _bindingData.AirSupplyExtractPartLabel, ts)
        ' These two captions are put together directly as "<label> (<part>)", so they carry
        ' neither a unit nor a required marker.
        lciAirSupplyExtractPartVInc.Text = $"{ts.Translate(_bindingData.AirSupplyExtractPartLabel)} ({ts.Translate("VIncreasedPart")})"
        lciAirSupplyExtractPartVRed.Text = $"{ts.Translate(_bindingData.AirSupplyExtractPartLabel)} ({ts.Translate("VReducedPart")})"

        translateProperty(chkCompleteShutOff.Properties.Caption, "CompleteShutOff", ts)
        ' The layout label is set to a single space so that the translated text appears only on
        ' the check box caption.
        lciCompleteShutOff.Text = " "

        translateProperty(chkVInc.Properties.Caption, "VIncreased", ts)
        lciVinc.Text = " "
        translateProperty(chkVRed.Properties.Caption, "VReduced", ts)
        lciVRed.Text = " "
        translateProperty(chkDiversityControl.Text, "DiversityControl", ts)
        lciDiversityControl.Text = " "

        translateProperty(lciDeviceFunctions.Text, "DeviceFunction", ts)
        translateProperty(lciControlComponent.Text, "Control component", ts)
        translateProperty(lciAdditionalFunctions.Text, "AdditionalFunction", ts)
        translateProperty(lciControlPanels.Text, "ControlPanel", ts)
        translateProperty(lciControlPanelAdapter.Text, "ControlPanelAdapter", ts)

        translateProperty(lciPaValue.Text, "PaValue", ts)

        ' All five volume-flow labels are marked mandatory, and their input controls get the
        ' required-field tooltip.
        translateProperty(lciVolumeflow1.Text, _bindingData.VolumeFlow1Label, ts, isMandatory:=True, mandatoryControl:=inpVolumeflow1)
        translateProperty(lciVolumeflow2.Text, _bindingData.VolumeFlow2Label, ts, isMandatory:=True, mandatoryControl:=inpVolumeflow2)
        translateProperty(lciVolumeflow3.Text, _bindingData.VolumeFlow3Label, ts, isMandatory:=True, mandatoryControl:=inpVolumeflow3)
        translateProperty(lciVolumeflowStandby.Text, "VStandby", ts, isMandatory:=True, mandatoryControl:=inpVolumeflowStandby)
        translateProperty(lciVolumeflowEmerge.Text, "VEmerge", ts, isMandatory:=True, mandatoryControl:=inpVolumeflowEmerge)

        translateProperty(grpVolumeflowControllers.Text, "VolumeflowController", ts)

        translateProperty(colSeries.Caption, "Series", ts)
        translateProperty(colDimension.Caption, "Dimension", ts)
        translateProperty(colVolumeflowMin.Caption, "VMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMax.Caption, "VMaxNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMinMin.Caption, "VMinMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMinMax.Caption, "VMinMaxNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMaxMin.Caption, "VMaxMinNOFORMAT", ts, metric:=unit)
        translateProperty(colVolumeFlowMaxMax.Caption, "VMaxMaxNOFORMAT", ts, metric:=unit)

        ' The metric already contains brackets, so the caption ends in "[Lp [dB(A)]]".
        translateProperty(colGeneratedNoise.Caption, "generated", ts, metric:="Lp [dB(A)]")
        translateProperty(colRadiatedNoise.Caption, "radiated", ts, metric:="Lp [dB(A)]")
        ' No parameters are passed, so the caption gets the current price list's currency
        ' appended.
        translateProperty(colPrice.Caption, "Price", ts)

        ' isMandatory is passed by position here: True, with txeOrdercode as the control that
        ' receives the tooltip.
        translateProperty(lciOrdercode.Text, "Order code", ts, True, txeOrdercode)
        translateProperty(lciExtItemSelection.Text, "Vendor selection", ts)
        translateProperty(lciExtItemText.Text, "Identifier", ts, True, txtExtItem)


        translateProperty(cmdNewFumeCupboard.Text, "New", ts)
        translateProperty(cmdDeleteFumeCupboard.Text, "Delete", ts)
        translateProperty(cmdCopyFumeCupboard.Text, "Copy", ts)

        translateProperty(cmdRoomBalance.Text, "Room balance", ts)

        pedInfoDiversityFactor.ToolTip = ts.Translate("LCRAInfoDiversityFactor")
        pedInfoCompleteShutOff.ToolTip = ts.Translate("LCRAInfoCompleteShutOff")
        pedInfoExternalExtractSupply.ToolTip = ts.Translate("LCRAInfoExternalExtractSupply")

        ' Update columns of result and overview grid
        updateSystemOfUnitsInResultGrid(ss)
        updateSystemOfUnitsInOverviewGrid(ss)
    End Sub

#End Region
#Region " Refresh columns affected by market area or price group "

    ''' <summary>
    ''' The message content is not read; any change to the price settings only triggers a fresh
    ''' decision about which columns are visible.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(message As PriceSettingsChangedMessage)

        Try
            ' Any exception from UpdateVisibleColumns is logged. The columns stay as they were,
            ' and nothing reaches the message sender.
            UpdateVisibleColumns()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' As with price settings, the message content is not read.
    ''' </summary>
    Private Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)

        Try
            ' Same handling as for price settings: a failure is logged and the columns stay
            ' unchanged.
            UpdateVisibleColumns()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region
#End Region
#Region "Workaround Comboboxes"

    ''' <summary>
    ''' Each handler below repaints its lookup editor when the description of any item in the
    ''' matching template changes, so the text shown picks up the new description.
    ''' </summary>
    Private Sub AdditionalFunctionsSelection_DescriptionChanged(sender As NamedBaseData) Handles _AdditionalFunctionTemplate.AnyDescriptionChanged
        lueAdditionalFunctions.Refresh()

    End Sub

    Private Sub ConnectionTypeSelection_DescriptionChanged(sender As NamedBaseData) Handles _ConnectionTypeTemplate.AnyDescriptionChanged
        lueConnectionType.Refresh()

    End Sub

    Private Sub ControlComponentsSelection_DescriptionChanged(sender As NamedBaseData) Handles _ControlComponentTemplate.AnyDescriptionChanged
        lueControlComponents.Refresh()

    End Sub

    Private Sub ControllerTypesSelection_DescriptionChanged(sender As NamedBaseData) Handles _ControllerTypeTemplate.AnyDescriptionChanged
        lueControllerTypes.Refresh()

    End Sub

    Private Sub ControlPanelsSelection_DescriptionChanged(sender As NamedBaseData) Handles _ControlPanelTemplate.AnyDescriptionChanged
        lueControlPanels.Refresh()

    End Sub

    Private Sub ControlPanelAdapterSelection_DescriptionChanged(sender As NamedBaseData) Handles _ControlPanelAdapterTemplate.AnyDescriptionChanged
        lueControlPanelAdapter.Refresh()

    End Sub

    Private Sub DeviceFunctionsSelection_DescriptionChanged(sender As NamedBaseData) Handles _DeviceFunctionTemplate.AnyDescriptionChanged
        lueDeviceFunctions.Refresh()

    End Sub

    Private Sub SupplyExtractAirTypesSelection_DescriptionChanged(sender As NamedBaseData) Handles _SupplyExtractAirTypeTemplate.AnyDescriptionChanged
        lueSupplyExtractAirTypes.Refresh()

    End Sub

    Private Sub VolumeflowTypeSelection_DescriptionChanged(sender As NamedBaseData) Handles _VolumeflowTypeTemplate.AnyDescriptionChanged
        lueVolumeflowType.Refresh()

    End Sub

    Private Sub ExtItemSelectionTypeSelection_DescriptionChanged(sender As NamedBaseData) Handles _ExtItemSelectionTypeTemplate.AnyDescriptionChanged
        lueExtItemSelection.Refresh()

    End Sub

#End Region
#Region "New- CopyFumecupboard"

    ''' <summary>
    ''' Creates a device for the current room system, adds it to the assistant data, makes it
    ''' current and puts the cursor in the name field with its text selected, so typing replaces the
    ''' default name.
    ''' </summary>
    Private Sub cmdNewFumeCupboard_Click(sender As System.Object, e As System.EventArgs) Handles cmdNewFumeCupboard.Click

        Dim newFume As AbstractSupplyExtractAirData = createSupplyExtractAirData(_bindingData.RoomSystem)
        ' Add fume cupboard to room, or room control
        _assistentData.addSupplyExtractAirDevice(newFume)
        CurrentSupplyExtractAirItem = newFume
        txeName.SelectAll()
        txeName.Focus()

    End Sub

    ''' <summary>
    ''' Removes the current device and then shows the one that moved into its place, the new last
    ''' one, or a fresh device if none remain.
    ''' </summary>
    Private Sub cmdDeleteFumeCupboard_Click(sender As Object, e As EventArgs) Handles cmdDeleteFumeCupboard.Click

        ' The position is taken before removal, because it is needed afterwards to choose the next
        ' device.
        Dim index As Integer = _assistentData.indexOfSupplyExtractAirDevice(CurrentSupplyExtractAirItem)
        Dim toDelete As AbstractSupplyExtractAirData = CurrentSupplyExtractAirItem
        ' The current item is cleared before it is removed from the assistant data.
        CurrentSupplyExtractAirItem = Nothing
        _assistentData.removeSupplyExtractAirDevice(toDelete)

        ' Evaluate next device to show
        If index < SupplyExtractAirItems.Count Then
            ' With devices A, B and C, deleting B (index 1) leaves a count of 2; since 1 is less
            ' than 2, C, now at index 1, becomes current.
            CurrentSupplyExtractAirItem = SupplyExtractAirItems.ElementAtOrDefault(index)
        ElseIf SupplyExtractAirItems.Count > 0 Then
            ' Deleting C (index 2) from A, B and C leaves a count of 2; 2 is not less than 2, so
            ' B, the new last device, becomes current.
            CurrentSupplyExtractAirItem = SupplyExtractAirItems.Last
        Else
            'If no device is displayed set a new device, to ensure setting a new device is possible
            CurrentSupplyExtractAirItem = createSupplyExtractAirData(_bindingData.RoomSystem)
        End If
    End Sub

#End Region
End Class
