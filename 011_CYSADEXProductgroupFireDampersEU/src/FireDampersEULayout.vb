' Shows the selection page for EU dampers: a binding-data object built from a DampersEUData drives
' the input fields, tab pages, one technical-data grid and the acoustic result panel. InitGui must
' run first, because every other routine reads _BindingData. User input flows into the binding
' data through data bindings, check boxes and the grid selection. The binding data reports back
' through PropertyChanged, which refreshes the grid, visibility, cursor or recalculation under a
' reentrancy flag. After a recalculation, a worker thread waits briefly and then marshals a
' request back to the UI thread to show a translated warning.
Imports System.Threading
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.FireDampersEU.Data
Imports CommonServiceLocator
Imports DevExpress
Imports DevExpress.XtraEditors
Imports Tools

Public Class FireDampersEULayout
    ''' <summary>
    ''' Raised only from the "Ordercode" branch of OnBindingDataPropertyChanged, after the cover
    ''' grille info and selector have been updated.
    ''' </summary>
    Public Event RefreshOrderCodeButtons()

    ''' <summary>
    ''' Declared WithEvents so that OnBindingDataPropertyChanged follows whatever instance InitGui
    ''' assigns; notifications from an earlier instance are no longer handled.
    ''' </summary>
    Private WithEvents _BindingData As FireDampersEUBindingData
    ''' <summary>
    ''' Every control binding in InitDataBinding goes through this source, which wraps the current
    ''' _BindingData.
    ''' </summary>
    Private _BindingSource As BindingSource
    Private _disposed As Boolean
    ''' <summary>
    ''' True while a PropertyChanged notification is handled; any notification raised during that
    ''' work is dropped instead of re-entering the handler.
    ''' </summary>
    Private _refreshing As Boolean = False

    ''' <summary>
    ''' The order matters: bindings need _BindingData, and InitData restores the grid selection
    ''' before the visibility routines run. ShowInfoCoverGrill must follow SetTranslatedTexts,
    ''' because it appends " *" to label texts that SetTranslatedTexts has just written.
    ''' </summary>
    Public Sub InitGui(ByVal dataObject As DampersEUData)
        _BindingData = FireDampersBindingDataFactory.CreateBindingDataByData(dataObject)
        InitDataBinding()
        InitGridBindings()
        InitData()

        SetCoverGrilleInstEndSelectionVisibility(_BindingData.HasCoverGrille() AndAlso Not _BindingData.IsAirTransferAA())
        SetAcousticControlValues()
        SetTranslatedTexts()
        CheckUIContent(dataObject)
        setCalculationMode()
        SetRanges()
        ShowInfoCoverGrill()

    End Sub

    ''' <summary>
    ''' Each collection is cleared before Add, because WinForms throws when two bindings target the
    ''' same control property, which would happen if InitGui ran twice.
    ''' </summary>
    Private Sub InitDataBinding()
        _BindingSource = New BindingSource
        _BindingSource.DataSource = _BindingData

        tpUpstreamVelocity.DataBindings.Clear()
        ' The bindings are crossed: the upstream velocity grid tab shows in volume flow mode and
        ' the volume flow tab in upstream velocity mode. The quantity that is not being entered is
        ' the one shown as a grid tab.
        tpUpstreamVelocity.DataBindings.Add("PageVisible", _BindingSource, "CalculationModeByVolumeflow")

        tpVolumeflow.DataBindings.Clear()
        tpVolumeflow.DataBindings.Add("PageVisible", _BindingSource, "CalculationModeByUpstreamVelocity")

        iptUpstreamVelocity.DataBindings.Clear()
        iptUpstreamVelocity.DataBindings.Add("InternalValue", _BindingSource, "UpstreamVelocity")
        ' Each input is editable only in its own calculation mode.
        iptUpstreamVelocity.DataBindings.Add("Enabled", _BindingSource, "CalculationModeByUpstreamVelocity")

        iptVolumeflow.DataBindings.Clear()
        iptVolumeflow.DataBindings.Add("InternalValue", _BindingSource, "VolumeflowEU")
        iptVolumeflow.DataBindings.Add("Enabled", _BindingSource, "CalculationModeByVolumeflow")

        iptUpstreamVelocityMin.DataBindings.Clear()
        iptUpstreamVelocityMin.DataBindings.Add("InternalValue", _BindingSource, "UpstreamVelocityMin")

        iptUpstreamVelocityMax.DataBindings.Clear()
        iptUpstreamVelocityMax.DataBindings.Add("InternalValue", _BindingSource, "UpstreamVelocityMax")

        iptPressureDropMin.DataBindings.Clear()
        iptPressureDropMin.DataBindings.Add("InternalValue", _BindingSource, "PressureDropMin")

        iptPressureDropMax.DataBindings.Clear()
        iptPressureDropMax.DataBindings.Add("InternalValue", _BindingSource, "PressureDropMax")

        iptSoundPowerMin.DataBindings.Clear()
        iptSoundPowerMin.DataBindings.Add("InternalValue", _BindingSource, "SoundPowerMin")

        iptSoundPowerMax.DataBindings.Clear()
        iptSoundPowerMax.DataBindings.Add("InternalValue", _BindingSource, "SoundPowerMax")

        rgpCoverGrilleInstEnd.DataBindings.Clear()
        ' Besides this binding, rgpCoverGrilleInstEnd_SelectedIndexChanged also writes the value
        ' whenever the selected radio item changes.
        rgpCoverGrilleInstEnd.DataBindings.Add("EditValue", _BindingSource, "CoverGrilleInstallationEnd")
    End Sub

    Private Sub InitGridBindings()
        gridTechnicalData.ColumnHeaderBinding = _BindingData.ColumnHeaderBinding
        gridTechnicalData.RowHeaderBinding = _BindingData.RowHeaderBinding
    End Sub

    ''' <summary>
    ''' Sets the unit captions for weight, pressure drop and free area from the current unit
    ''' settings; derived layouts can override this to adjust the panel for their data object.
    ''' </summary>
    Protected Overridable Sub CheckUIContent(ByVal dataObject As DampersEUData)
        AcousticDataCtrl.lblWeightUnit.Text = UnitsHelper.ActualUnit(CYSADEXGlobalization.eUnit.kg)
        AcousticDataCtrl.lblPressureDropUnit.Text = UnitsHelper.ActualUnit(CYSADEXGlobalization.eUnit.Pa)
        AcousticDataCtrl.lblFreeAreaUnit.Text = UnitsHelper.ActualUnit(CYSADEXGlobalization.eUnit.m2)
    End Sub

    ''' <summary>
    ''' The selected column and row are read before the grid is rebound. They are then selected
    ''' again by header while SilentMode is on, and SilentMode is switched off afterwards.
    ''' </summary>
    Private Sub InitData()
        Dim column As String = _BindingData.SelectedColumn
        Dim row As String = _BindingData.SelectedRow
        gridTechnicalData.SilentMode = True
        SetGridDatabinding()
        SetResultVisibility()
        SetEffectiveFreeProfileVisibility()
        gridTechnicalData.SelectCellByHeaders(column, row)
        gridTechnicalData.SilentMode = False
    End Sub

    Private Sub SetAcousticControlValues()
        If (_BindingData.IsAcousticDataRelevant) Then
            ' In VB, values(7) declares indices 0 to 7, so eight octave values are copied.
            ' GenOctave must therefore hold at least eight entries, or Array.Copy throws.
            Dim values(7) As Double
            Array.Copy(_BindingData.GenOctave, 0, values, 0, values.Length)
            AcousticDataCtrl.FrequencyLWValues = values
        End If
    End Sub

    Private Sub SetRanges()

        ' Ranges are shown only when Serie equals "EK-EU" exactly; for any other series the range
        ' markers are hidden and the min/max values are left untouched.
        Dim rangeIsVisible As Boolean = _BindingData.Serie = "EK-EU"

        iptVolumeflow.RangeIsVisible = rangeIsVisible
        iptUpstreamVelocity.RangeIsVisible = rangeIsVisible

        If rangeIsVisible Then
            iptVolumeflow.MinValue = _BindingData.VolumeflowEUMin
            iptVolumeflow.MaxValue = _BindingData.VolumeflowEUMax
            iptUpstreamVelocity.MinValue = _BindingData.UpstreamVelocityMin
            ' For this series, the upper velocity limit is fixed at 10, while the lower limit
            ' comes from UpstreamVelocityMin.
            iptUpstreamVelocity.MaxValue = 10
        End If

    End Sub
    ''' <summary>
    ''' The tab page and the three free-area result widgets share one flag, so they always appear or
    ''' disappear together.
    ''' </summary>
    Private Sub SetEffectiveFreeProfileVisibility()
        tpEffectiveFreeProfile.PageVisible = _BindingData.IsEffectiveFreeProfileRelevant
        AcousticDataCtrl.lblFreeArea.Visible = _BindingData.IsEffectiveFreeProfileRelevant
        AcousticDataCtrl.lblFreeAreaUnit.Visible = _BindingData.IsEffectiveFreeProfileRelevant
        AcousticDataCtrl.txtFreeArea.Visible = _BindingData.IsEffectiveFreeProfileRelevant
    End Sub

    Private Sub MyBase_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub chkUpstreamVelocity_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpstreamVelocity.CheckedChanged
        ' setCalculationMode also sets Checked, which fires this handler and writes back the same
        ' value it already holds.
        _BindingData.CalculationModeByUpstreamVelocity = chkUpstreamVelocity.Checked
    End Sub

    Private Sub chkVolumeflow_CheckedChanged(sender As Object, e As EventArgs) Handles chkVolumeflow.CheckedChanged
        _BindingData.CalculationModeByVolumeflow = chkVolumeflow.Checked
    End Sub

    Private Sub tabSelection_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tabSelection.SelectedPageChanged

        ' A mode switch hides one of the two crossed tabs through its binding. If that tab was the
        ' one selected, its counterpart is made visible and selected, so the user stays on the
        ' flow/velocity view.
        If e.PrevPage IsNot Nothing AndAlso Not e.PrevPage.PageVisible Then
            If e.PrevPage.Equals(tpVolumeflow) Then
                tpUpstreamVelocity.PageVisible = True
                tabSelection.SelectedTabPage = tpUpstreamVelocity
            ElseIf e.PrevPage.Equals(tpUpstreamVelocity) Then
                tpVolumeflow.PageVisible = True
                tabSelection.SelectedTabPage = tpVolumeflow
            End If
        End If

        ' UpdateGrid runs for every page change, including the corrective reselection above, which
        ' fires this handler once more.
        UpdateGrid()
    End Sub

    Private Sub UpdateGrid()
        With gridTechnicalData
            .BeginUpdate()
            ' Places the shared grid on the newly selected page while keeping the focused row.
            .SetParentAndKeepFocusedRow(tabSelection.SelectedTabPage)
            ' Both arrays are indexed by SelectedTabPageIndex, so their order must match the tab
            ' order: volume flow, upstream velocity, pressure drop, sound power, weight, free
            ' profile. For example, index 2 binds "PressureDrop" and
            ' "PressureDropWarningMessages"; an index outside 0 to 5 throws
            ' IndexOutOfRangeException.
            .CellErrorBinding = {"VolumeflowWarningMessages", "UpstreamVelocityWarningMessages", "PressureDropWarningMessages", "SoundPowerLevelWarningMessages", "WeightWarningMessages", "EffectiveFreeProfileWarningMessages"}(tabSelection.SelectedTabPageIndex)
            .CellValueBinding = {"Volumeflow", "UpstreamVelocity", "PressureDrop", "SoundPowerLevel", "Weight", "EffectiveFreeProfile"}(tabSelection.SelectedTabPageIndex)
            .RefreshDataSource()
            .EndUpdate()
        End With
    End Sub

    Private Sub grid_SelectedValueChanged(sender As Object, e As SelectedValueChangedEventArgs) _
    Handles gridTechnicalData.SelectedValueChanged

        ' A cleared selection leaves the previous results and the selected technical data
        ' unchanged.
        If e.NewValue Is Nothing Then
            Return
        End If

        Dim data As IFireDamperTechnicalDataGridPresentation = e.NewValue
        _BindingData.SelectedTechnicalData = data.TechnicalData
        AcousticDataCtrl.txtVolumeflowResult.Text = data.VolumeflowResult
        AcousticDataCtrl.txtUpstreamVelocityResult.Text = data.UpstreamVelocityResult
        AcousticDataCtrl.txtPressureDrop.Text = data.PressureDropResult
        AcousticDataCtrl.txtSoundPowerLevel.Text = data.SoundPowerLevelResult
        AcousticDataCtrl.txtWeight.Text = data.WeightResult
        AcousticDataCtrl.txtFreeArea.Text = data.EffectiveFreeProfile
        ' Runs after SelectedTechnicalData is assigned, so the octave chart reflects the newly
        ' selected cell.
        SetAcousticControlValues()

        ' The flag is cleared after the synchronous recalculation request, so that only one
        ' delayed info dialog is scheduled per recalculation.
        If _BindingData.IsRecalculationNeeded Then
            _BindingData.RaisePropertyChangedEvent("Recalculate")
            _BindingData.IsRecalculationNeeded = False

            Dim start As New ParameterizedThreadStart(AddressOf RaiseDelayedEvent)
            Dim thread As New Thread(start)
            ' The worker receives the current binding data; the dialog notification is raised on
            ' that instance.
            thread.Start(_BindingData)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by grid_SelectedValueChanged. Because the event is raised
    ''' on the instance passed in, it reaches OnBindingDataPropertyChanged only if that instance is
    ''' still held in _BindingData.
    ''' </summary>
    Private Sub RaiseDelayedEvent(o As Object)
        Dim data As FireDampersEUBindingData = o
        System.Threading.Thread.Sleep(500)
        ' PropertyChanged is raised on the UI thread, so ShowInfo runs there. A page closed in the
        ' meantime has no handle and gets no dialog.
        If IsHandleCreated Then BeginInvoke(New Action(Sub() data.RaisePropertyChangedEvent("SendInfoDialog")))
    End Sub

    ''' <summary>
    ''' Dispatches on the property name. Any name without a case is ignored, but it still sets and
    ''' clears the guard.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles _BindingData.PropertyChanged
        If _refreshing Then
            Return
        End If
        _refreshing = True
        Select Case e.PropertyName
            Case "SelectedTechnicalData"
                ' Keeps the grid cell in step when the binding data changes its selection itself.
                gridTechnicalData.SelectCellByHeaders(_BindingData.SelectedColumn, _BindingData.SelectedRow)
            Case "TechnicalDataMatrix"
                Me.SetGridDatabinding()
            Case "GridPresentation"
                gridTechnicalData.RefreshDataSource()
            Case "CalculationMode"
                SetResultVisibility()
            Case "Ordercode"
                ShowInfoCoverGrill()
                SetCoverGrilleInstEndSelectionVisibility(_BindingData.HasCoverGrille() AndAlso Not _BindingData.IsAirTransferAA())
                RaiseEvent RefreshOrderCodeButtons()
            Case "Busy"
                ' Toggles the wait cursor to follow the Busy flag.
                Me.Cursor = If(_BindingData.Busy, Cursors.WaitCursor, Cursors.Default)
            Case "Recalculate"
                ' Recalculate runs synchronously on the UI thread before the grid redraws; it is
                ' skipped if the request arrives while _refreshing is set.
                _BindingData.Recalculate()
                gridTechnicalData.RefreshDataSource()
            Case "SendInfoDialog"
                ' The guard is released before the modal box opens, so notifications raised while
                ' the box is shown are still processed.
                _refreshing = False
                ShowInfo()
        End Select
        _refreshing = False
    End Sub

    Private Sub ShowInfo()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim infoText As String = ts.Translate(_BindingData.InfoText)
        ' An InfoText that translates to an empty string shows no box and leaves the cursor as it
        ' is.
        If infoText <> String.Empty Then
            ' Invoke runs the call on the UI thread and returns when the box closes.
            ' Application.OpenForms(0) requires at least one open form.
            Invoke(New Action(Sub() XtraMessageBox.Show(Application.OpenForms(0), infoText, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Warning)))
            ' Resets the cursor after the box closes, in case a Busy notification left the wait
            ' cursor set.
            Invoke(New Action(Sub() Cursor = Cursors.Default))
        End If
    End Sub

    ''' <summary>
    ''' With a cover grille but no calculation data, the pressure drop and sound power captions get
    ''' an asterisk and the info note is shown. The Contains check keeps repeated calls from
    ''' stacking marks: "Pressure drop" becomes "Pressure drop *" once and stays so. The other
    ''' branch retranslates the captions, which removes the mark.
    ''' </summary>
    Private Sub ShowInfoCoverGrill()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        If _BindingData.HasCoverGrille AndAlso Not _BindingData.HasCalcData Then
            Dim sPressureDrop = AcousticDataCtrl.lblPressureDrop.Text
            Dim sSoundPowerLevel = AcousticDataCtrl.lblSoundPowerLevel.Text
            AcousticDataCtrl.lblPressureDrop.Text = If(sPressureDrop.Contains("*"), sPressureDrop, sPressureDrop & " *")
            AcousticDataCtrl.lblSoundPowerLevel.Text = If(sSoundPowerLevel.Contains("*"), sSoundPowerLevel, sSoundPowerLevel & " *")
            AcousticDataCtrl.lblInfoCoverGrill.Text = ts.Translate("InfoCoverGrillText")
            AcousticDataCtrl.lblInfoCoverGrill.Visible = True

        Else
            AcousticDataCtrl.lblPressureDrop.Text = ts.Translate("Pressure drop")
            AcousticDataCtrl.lblSoundPowerLevel.Text = ts.Translate("Sound power level")
            AcousticDataCtrl.lblInfoCoverGrill.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The selector is shown only with a cover grille, with calculation data and for binding data
    ''' other than EkEuBindingData. When shown with no selection, it defaults to index 0 (Supply);
    ''' when hidden, the value is forced to None and the selection is cleared.
    ''' </summary>
    Private Sub SetCoverGrilleInstEndSelectionVisibility(ByVal hasCoverGrille As Boolean)
        Dim oldKindOfCoverGrille = _BindingData.CoverGrilleInstallationEnd

        If hasCoverGrille AndAlso _BindingData.HasCalcData AndAlso TypeOf _BindingData IsNot EkEuBindingData Then
            LayoutControlItem1.Visibility = XtraLayout.Utils.LayoutVisibility.Always
            SplitterItem1.Visibility = XtraLayout.Utils.LayoutVisibility.Always
            If rgpCoverGrilleInstEnd.SelectedIndex < 0 Then
                rgpCoverGrilleInstEnd.SelectedIndex = 0
                _BindingData.CoverGrilleInstallationEnd = KindOfCoverGrille.Supply
            End If
        Else
            LayoutControlItem1.Visibility = XtraLayout.Utils.LayoutVisibility.Never
            SplitterItem1.Visibility = XtraLayout.Utils.LayoutVisibility.Never
            _BindingData.CoverGrilleInstallationEnd = KindOfCoverGrille.None
            rgpCoverGrilleInstEnd.SelectedIndex = -1
        End If

        ' The matrix is rebound only if the installation end actually changed, because
        ' TechnicalDataMatrix is read from the binding data; a plain refresh happens either way.
        If oldKindOfCoverGrille <> _BindingData.CoverGrilleInstallationEnd Then
            Me.SetGridDatabinding()
        End If
        gridTechnicalData.RefreshDataSource()
    End Sub

    Private Sub SetGridDatabinding()
        ' SuppressEvents is on only while the grid is given the matrix and is switched off right
        ' after.
        _BindingData.SuppressEvents = True
        gridTechnicalData.DataSource = _BindingData.TechnicalDataMatrix
        _BindingData.SuppressEvents = False
    End Sub

    Private Sub SetResultVisibility()
        ' The result fields show the computed quantity: volume flow in upstream velocity mode, and
        ' upstream velocity in volume flow mode.
        AcousticDataCtrl.lblVolumeflowResult.Visible = _BindingData.CalculationModeByUpstreamVelocity
        AcousticDataCtrl.txtVolumeflowResult.Visible = _BindingData.CalculationModeByUpstreamVelocity
        AcousticDataCtrl.lblVolumeflowUnit.Visible = _BindingData.CalculationModeByUpstreamVelocity

        AcousticDataCtrl.lblUpstreamVelocityResult.Visible = _BindingData.CalculationModeByVolumeflow
        AcousticDataCtrl.txtUpstreamVelocityResult.Visible = _BindingData.CalculationModeByVolumeflow
        AcousticDataCtrl.lblUpstreamVelocityUnit.Visible = _BindingData.CalculationModeByVolumeflow

        AcousticDataCtrl.OctaveBandData.Visible = _BindingData.IsAcousticDataRelevant
        AcousticDataCtrl.tpGraphics.PageVisible = _BindingData.IsAcousticDataRelevant
    End Sub

    ''' <summary>
    ''' Inverts both loaded mode flags. For example, ByUpstreamVelocity=True and ByVolumeflow=False
    ''' become False and True, and chkVolumeflow ends up checked. The check boxes and input
    ''' enablement are then synced, and ResetDirty comes last so these writes do not leave the data
    ''' marked as changed.
    ''' </summary>
    Private Sub setCalculationMode()
        _BindingData.CalculationModeByUpstreamVelocity = Not _BindingData.CalculationModeByUpstreamVelocity
        _BindingData.CalculationModeByVolumeflow = Not _BindingData.CalculationModeByVolumeflow
        chkVolumeflow.Checked = _BindingData.CalculationModeByVolumeflow
        chkUpstreamVelocity.Checked = _BindingData.CalculationModeByUpstreamVelocity
        iptVolumeflow.Enabled = _BindingData.CalculationModeByVolumeflow
        iptUpstreamVelocity.Enabled = _BindingData.CalculationModeByUpstreamVelocity

        _BindingData.ResetDirty()
    End Sub

    Private Sub SetTranslatedTexts()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        TranslateTopLevelGroupBoxes(ts)
        TranslateSelectionMatrix(ts)
    End Sub

    Private Sub TranslateTopLevelGroupBoxes(ByVal service As ITranslatingService)
        grpInput.Text = service.Translate("Input")
        grpMediaControl.Text = service.Translate("Application/Photo/Video")
        grpResult.Text = service.Translate("Results")
        chkVolumeflow.Text = service.Translate("Volume flow")
        chkUpstreamVelocity.Text = service.Translate("Upstream velocity filter")

        grpThreshold.Text = service.Translate("Thresholds")

        tpVolumeflow.Text = service.Translate("Volume flow")
        tpUpstreamVelocity.Text = service.Translate("Upstream velocity filter")
        tpPressureDrop.Text = service.Translate("Pressure drop")
        tpSoundPowerLevel.Text = service.Translate("Sound power level")
        tpWeight.Text = service.Translate("Weight")
        tpEffectiveFreeProfile.Text = service.Translate("EffectiveFreeProfile")

        AcousticDataCtrl.lblVolumeflowResult.Text = service.Translate("Volume flow")
        AcousticDataCtrl.lblVolumeflowUnit.Text = iptVolumeflow.UnitString
        AcousticDataCtrl.lblUpstreamVelocityResult.Text = service.Translate("Upstream velocity filter")
        AcousticDataCtrl.lblUpstreamVelocityUnit.Text = iptUpstreamVelocity.UnitString
        AcousticDataCtrl.lblPressureDrop.Text = service.Translate("Pressure drop")
        AcousticDataCtrl.lblSoundPowerLevel.Text = service.Translate("Sound power level")
        AcousticDataCtrl.lblWeight.Text = service.Translate("Weight ca")
        AcousticDataCtrl.lblFreeArea.Text = service.Translate("EffectiveFreeProfile")

        grpThreshold.Text = service.Translate("Thresholds")
        iptUpstreamVelocityMin.LabelID = service.Translate("Upstream velocity filter")
        grpCtrlCoverGrilleInstEnd.Text = service.Translate("Cover grille installation end")
        ' Item 0 must stay "Supply air", because SetCoverGrilleInstEndSelectionVisibility pairs
        ' index 0 with KindOfCoverGrille.Supply.
        rgpCoverGrilleInstEnd.Properties.Items(0).Description = service.Translate("Supply air")
        rgpCoverGrilleInstEnd.Properties.Items(1).Description = service.Translate("Extract air")

        ' The result group caption depends on the binding data type created by the factory.
        If TypeOf _BindingData Is EkEuBindingData Then
            grpResultTab.Text = service.Translate("SmokeExtractDampers")
        Else
            grpResultTab.Text = service.Translate("FireDampers")
        End If
    End Sub

    Private Sub TranslateSelectionMatrix(ByVal service As ITranslatingService)
        Dim crossHeaderText As String = service.Translate(_BindingData.CrossHeaderKey)
        ' Pads each backslash with spaces, e.g. "A\B" becomes "A \ B".
        crossHeaderText = crossHeaderText.Replace("\", " \ ")
        gridTechnicalData.CrossHeader = crossHeaderText
        gridTechnicalData.RefreshDataSource()
    End Sub

    Private Sub rgpCoverGrilleInstEnd_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgpCoverGrilleInstEnd.SelectedIndexChanged
        ' The radio item's EditValue is converted with CInt, so item values must be integers that
        ' map to KindOfCoverGrille; an EditValue of Nothing converts to 0.
        _BindingData.CoverGrilleInstallationEnd = CInt(CType(sender, DevExpress.XtraEditors.BaseEdit).EditValue)
    End Sub

End Class
