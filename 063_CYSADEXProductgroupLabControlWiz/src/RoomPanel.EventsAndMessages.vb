' Keeps the room panel's editor controls and the _bindingData object in step in both directions.
' Property-change notifications from _bindingData switch controls on or off, show or hide layout
' items and set captions, and InitialBinding applies much the same state once up front. Checkbox
' CheckedChanged, editor Validated and lookup EditValueChanged handlers write user input back into
' _bindingData, while SetComboContent fills the lookup editors and binds their displayed value one
' way from _bindingSource. Message handlers react to changes of unit system, language and room
' title, and Dispose unsubscribes the panel and releases _bindingData.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Units
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Data.Product.LabControl
Imports CYSADEX.Productgroup.LabControl.Common.Configuration

Partial Public Class RoomPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAssistentPanel(Of RoomPanelDatabinding)

#Region "Variables"

    'Required by the Windows Form Designer

#End Region

#Region "Events"

    ''' <summary>
    ''' Dispatches on the changed property's name and copies only that one flag or text onto its
    ''' control, so property names not listed here are ignored. NameOf keeps the cases in step when
    ''' a property is renamed. When a case is added here, the matching assignment usually also
    ''' belongs in InitialBinding, which sets the starting state before any change is raised.
    ''' </summary>
    Private Sub OnBindingDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _bindingData.PropertyChanged
        Select Case e.PropertyName
            Case NameOf(_bindingData.IsDisplayEmergeEnabled)
                chkDisplayEmerge.Enabled = _bindingData.IsDisplayEmergeEnabled

            Case NameOf(_bindingData.IsAllowedTotalExhaustVisible)
                SetVisibilityOf(lciAllowedTotalExhaust, _bindingData.IsAllowedTotalExhaustVisible)

            Case NameOf(_bindingData.IsExhaustBalanceOptimizationVisible)
                SetContentVisibilityOf(lciExhaustBalanceOptimization, _bindingData.IsExhaustBalanceOptimizationVisible)
                SetContentVisibilityOf(lciInfoExhaustBalanceOptimization, _bindingData.IsExhaustBalanceOptimizationVisible)

            Case NameOf(_bindingData.IsExhaustBalanceOptimizationEnabled)
                chkExhaustBalanceOptimization.Enabled = _bindingData.IsExhaustBalanceOptimizationEnabled

            Case NameOf(_bindingData.IsSimultaneousnessControlEnabled)
                chkSimultaneousnessControl.Enabled = _bindingData.IsSimultaneousnessControlEnabled

            Case NameOf(_bindingData.IsVolumeFlowShearVisible)
                ' Assigned directly instead of through SetVisibilityOf, so this property's value
                ' is used as the layout item's Visibility as it stands.
                lciVolumeFlowShear.Visibility = _bindingData.IsVolumeFlowShearVisible

            Case NameOf(_bindingData.IsRoomPressureEnabled)
                inpRoomPressure.Enabled = _bindingData.IsRoomPressureEnabled

            Case NameOf(_bindingData.IsStandbyExhaustSupplyEnabled)
                inpStandbyExhaustSupply.Enabled = _bindingData.IsStandbyExhaustSupplyEnabled

            Case NameOf(_bindingData.IsEmergeExhaustEnabled)
                inpEmergeExhaust.Enabled = _bindingData.IsEmergeExhaustEnabled

            Case NameOf(_bindingData.IsFactorEnabled)
                inpFactor.Enabled = _bindingData.IsFactorEnabled

            Case NameOf(_bindingData.IsMinimumRoomExhaustEnabled)
                inpMinimumRoomExhaust.Enabled = _bindingData.IsMinimumRoomExhaustEnabled

            Case NameOf(_bindingData.IsSystemsEnabled)
                lueSystems.Enabled = _bindingData.IsSystemsEnabled

            Case NameOf(_bindingData.IsControlTypesEnabled)
                lueControlTypes.Enabled = _bindingData.IsControlTypesEnabled

            Case NameOf(_bindingData.IsMinimumRoomExhaustVisible)
                SetVisibilityOf(lciMinimumRoomExhaust, _bindingData.IsMinimumRoomExhaustVisible)

            Case NameOf(_bindingData.IsDinExhaustVisible)
                SetVisibilityOf(lciDinExhaust, _bindingData.IsDinExhaustVisible)
                SetContentVisibilityOf(lciInfoDinExhaust, _bindingData.IsDinExhaustVisible)

            Case NameOf(_bindingData.IsSimultaneousnessControlVisible)
                SetContentVisibilityOf(lciSimultaneousnessControl, _bindingData.IsSimultaneousnessControlVisible)
                SetContentVisibilityOf(lciInfoSimultaneousnessControl, _bindingData.IsSimultaneousnessControlVisible)

            Case NameOf(_bindingData.IsFactorVisible)
                SetVisibilityOf(lciFactor, _bindingData.IsFactorVisible)
                SetContentVisibilityOf(lciInfoFactor, _bindingData.IsFactorVisible)

            ' This caption is used as given, while the comment, standby and emergency captions
            ' below go through the translator first; OnLanguageChanged treats them the same way.
            Case NameOf(_bindingData.PlannedExhaustSupplyText)
                lciPlannedExhaust.Text = _bindingData.PlannedExhaustSupplyText

            Case NameOf(_bindingData.UserCommentText)
                ' The translator is fetched from the service locator on every notification rather
                ' than cached, so whichever service is registered at that moment is used.
                lciUserComment.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_bindingData.UserCommentText)

            Case NameOf(_bindingData.StandbyExhaustSupplyText)
                lciStandbyExhaustSupply.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_bindingData.StandbyExhaustSupplyText)

            Case NameOf(_bindingData.EmergeExhaustSupplyText)
                lciEmergeExhaustSupply.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_bindingData.EmergeExhaustSupplyText)

        End Select
    End Sub

#End Region

#Region "Private Kernfunktionen"

#Region "Databinding-Methoden"

    ''' <summary>
    ''' Pushes the current _bindingData state onto the controls in one pass, covering the same
    ''' enable, visibility and caption flags that OnBindingDataChanged updates one at a time.
    ''' Property changes raised before the handler is attached would otherwise never reach the
    ''' controls.
    ''' </summary>
    Private Sub InitialBinding()
        chkDisplayEmerge.Enabled = _bindingData.IsDisplayEmergeEnabled
        SetVisibilityOf(lciAllowedTotalExhaust, _bindingData.IsAllowedTotalExhaustVisible)
        SetContentVisibilityOf(lciExhaustBalanceOptimization, _bindingData.IsExhaustBalanceOptimizationVisible)
        chkExhaustBalanceOptimization.Enabled = _bindingData.IsExhaustBalanceOptimizationEnabled
        chkSimultaneousnessControl.Enabled = _bindingData.IsSimultaneousnessControlEnabled
        lciVolumeFlowShear.Visibility = _bindingData.IsVolumeFlowShearVisible
        inpRoomPressure.Enabled = _bindingData.IsRoomPressureEnabled
        inpStandbyExhaustSupply.Enabled = _bindingData.IsStandbyExhaustSupplyEnabled
        inpEmergeExhaust.Enabled = _bindingData.IsEmergeExhaustEnabled
        inpFactor.Enabled = _bindingData.IsFactorEnabled
        inpMinimumRoomExhaust.Enabled = _bindingData.IsMinimumRoomExhaustEnabled
        lueSystems.Enabled = _bindingData.IsSystemsEnabled
        lueControlTypes.Enabled = _bindingData.IsControlTypesEnabled
        SetVisibilityOf(lciMinimumRoomExhaust, _bindingData.IsMinimumRoomExhaustVisible)
        SetVisibilityOf(lciDinExhaust, _bindingData.IsDinExhaustVisible)
        SetContentVisibilityOf(lciSimultaneousnessControl, _bindingData.IsSimultaneousnessControlVisible)
        SetVisibilityOf(lciFactor, _bindingData.IsFactorVisible)
        lciPlannedExhaust.Text = _bindingData.PlannedExhaustSupplyText

        lciUserComment.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_bindingData.UserCommentText)

        lciStandbyExhaustSupply.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_bindingData.StandbyExhaustSupplyText)

        lciEmergeExhaustSupply.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_bindingData.EmergeExhaustSupplyText)
    End Sub

    ''' <summary>
    ''' Checkbox handlers write on every toggle, so _bindingData sees each change at once, not only
    ''' when focus leaves the box.
    ''' </summary>
    Private Sub chkDisplayEmerge_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayEmerge.CheckedChanged
        _bindingData.DisplayEmerge = chkDisplayEmerge.Checked
    End Sub

    Private Sub chkDisplayStandby_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayStandby.CheckedChanged
        _bindingData.DisplayStandby = chkDisplayStandby.Checked
    End Sub

    Private Sub chkExhaustBalanceOptimization_CheckedChanged(sender As Object, e As EventArgs) Handles chkExhaustBalanceOptimization.CheckedChanged
        _bindingData.ExhaustBalanceOptimization = chkExhaustBalanceOptimization.Checked
    End Sub

    Private Sub chkRoomPressureControl_CheckedChanged(sender As Object, e As EventArgs) Handles chkRoomPressureControl.CheckedChanged
        _bindingData.RoomPressureControl = chkRoomPressureControl.Checked
    End Sub

    Private Sub chkSimultaneousnessControl_CheckedChanged(sender As Object, e As EventArgs) Handles chkSimultaneousnessControl.CheckedChanged
        _bindingData.SimultaneousnessControl = chkSimultaneousnessControl.Checked
    End Sub

    ''' <summary>
    ''' Validated fires only after the editor has passed validation and is losing focus, so
    ''' _bindingData receives a value once per edit, not on every keystroke.
    ''' </summary>
    Private Sub inpRoomHeight_Validated(sender As Object, e As EventArgs) Handles inpRoomHeight.Validated
        _bindingData.RoomHeight = inpRoomHeight.InternalValue
    End Sub

    Private Sub inpRoomSize_Validated(sender As Object, e As EventArgs) Handles inpRoomSize.Validated
        _bindingData.RoomSize = inpRoomSize.InternalValue
    End Sub

    ''' <summary>
    ''' Text editors write their raw Text, so an empty box stores an empty string.
    ''' </summary>
    Private Sub ShortDescription_Validated(sender As Object, e As EventArgs) Handles txeShortDescription.Validated
        _bindingData.ShortDescription = txeShortDescription.Text
    End Sub

    Private Sub txeLongDescription_Validated(sender As Object, e As EventArgs) Handles txeLongDescription.Validated
        _bindingData.LongDescription = txeLongDescription.Text
    End Sub

    ''' <summary>
    ''' The memo's text becomes UserComment, while its caption comes from UserCommentText via
    ''' OnBindingDataChanged.
    ''' </summary>
    Private Sub mmeDinDeviationComment_Validated(sender As Object, e As EventArgs) Handles mmeDinDeviationComment.Validated
        _bindingData.UserComment = mmeDinDeviationComment.Text
    End Sub

    Private Sub inpPlannedExhaustSupply_Validated(sender As Object, e As EventArgs) Handles inpPlannedExhaustSupply.Validated
        _bindingData.PlannedExhaustSupply = inpPlannedExhaustSupply.InternalValue
    End Sub

    Private Sub inpOverflow_Validated(sender As Object, e As EventArgs) Handles inpOverflow.Validated
        _bindingData.Overflow = inpOverflow.InternalValue
    End Sub

    Private Sub inpMinimumRoomExhaust_Validated(sender As Object, e As EventArgs) Handles inpMinimumRoomExhaust.Validated
        _bindingData.MinimumRoomExhaust = inpMinimumRoomExhaust.InternalValue
    End Sub

    Private Sub inpRoomPressure_Validated(sender As Object, e As EventArgs) Handles inpRoomPressure.Validated
        _bindingData.RoomPressure = inpRoomPressure.InternalValue
    End Sub

    Private Sub inpStandbyExhaustSupply_Validated(sender As Object, e As EventArgs) Handles inpStandbyExhaustSupply.Validated
        _bindingData.StandbyExhaustSupply = inpStandbyExhaustSupply.InternalValue
    End Sub

    Private Sub inpEmergeExhaustSupply_Validated(sender As Object, e As EventArgs) Handles inpEmergeExhaust.Validated
        _bindingData.EmergeExhaustSupply = inpEmergeExhaust.InternalValue
    End Sub

    Private Sub inpFactor_Validated(sender As Object, e As EventArgs) Handles inpFactor.Validated
        _bindingData.Factor = inpFactor.InternalValue
    End Sub

    Private Sub inpAllowedTotalExhaust_Validated(sender As Object, e As EventArgs) Handles inpAllowedTotalExhaust.Validated
        _bindingData.AllowedTotalExhaust = inpAllowedTotalExhaust.InternalValue
    End Sub

    Private Sub inpVolumeFlowShear_Validated(sender As Object, e As EventArgs) Handles inpVolumeFlowShear.Validated
        _bindingData.VolumeFlowShear = inpVolumeFlowShear.InternalValue
    End Sub

    ''' <summary>
    ''' Despite the name, this runs on EditValueChanged, so every selection reaches _bindingData at
    ''' once. CurrentSystem is a property passed ByRef, so Visual Basic copies it in and writes it
    ''' back through its setter after the call, even when the edit value was DBNull and nothing
    ''' changed.
    ''' </summary>
    Private Sub lueSystems_Validated(sender As Object, e As EventArgs) Handles lueSystems.EditValueChanged
        setComboValue(sender, SystemData.Values, _bindingData.CurrentSystem)
    End Sub

    ''' <summary>
    ''' Same pattern as the system lookup: the control-type selection is written back into
    ''' CurrentControlType through the ByRef copy-back.
    ''' </summary>
    Private Sub lueControlTypes_Validated(sender As Object, e As EventArgs) Handles lueControlTypes.EditValueChanged
        setComboValue(sender, ControlTypeData.Values, _bindingData.CurrentControlType)
    End Sub

    ''' <summary>
    ''' Leaves selection untouched when the edit value is DBNull. Otherwise it casts the edit value
    ''' to T, stores it, and sets ItemIndex to that item's position in the combo's DataSource array,
    ''' matched with Equals. If no element matches, FindIndex returns -1. The DataSource must be a
    ''' T() array, or the cast throws.
    ''' </summary>
    Private Sub setComboValue(Of T)(ByVal sender As Object, ByVal selectables As T(), ByRef selection As T)
        Dim combo As LookUpEdit = CType(sender, LookUpEdit)
        If (Not (VBLang.IsDBNull(combo.EditValue))) Then
            selection = CType(combo.EditValue, T)
            ' A local copy is needed because a lambda cannot capture a ByRef parameter in Visual
            ' Basic.
            Dim selected As T = selection
            combo.ItemIndex = Array.FindIndex(Of T)(CType(combo.Properties.DataSource, T()), Function(d As T) selected.Equals(d))
        End If
    End Sub

    ''' <summary>
    ''' The cast to LookUpEditBase selects the other overload instead of calling this one again; the
    ''' drop-down then gets one row per item.
    ''' </summary>
    Private Sub SetComboContent(Of I)(ByRef currentItem As I,
                                      ByVal defaultItem As I,
                                      ByVal items As I(),
                                      ByVal combo As LookUpEdit,
                                      ByVal bindingMember As String,
                                      ByVal displayMember As String)
        SetComboContent(Of I)(currentItem, defaultItem, items, DirectCast(combo, DevExpress.XtraEditors.LookUpEditBase), bindingMember, displayMember)
        combo.Properties.DropDownRows = items.Count
    End Sub

    ''' <summary>
    ''' Rebuilds a lookup's contents. It disposes an old disposable data source, clears old
    ''' bindings, sets items as the new source and binds EditValue to bindingMember on
    ''' _bindingSource with DataSourceUpdateMode.Never. That binding only ever flows into the
    ''' control, so user choices reach _bindingData through setComboValue instead. It finally
    ''' decides which item the caller's currentItem holds.
    ''' </summary>
    Private Sub SetComboContent(Of I)(ByRef currentItem As I,
                             ByVal defaultItem As I,
                             ByVal items As I(),
                             ByVal combo As LookUpEditBase,
                             ByVal bindingMember As String,
                             ByVal displayMember As String)

        ' Taken before the combo is rebound so the final check uses the value the caller had on
        ' entry.
        Dim oldItem As I = currentItem

        'wenn vorher ein datasource gesetzt, dann entsorgen
        If Not combo.Properties.DataSource Is Nothing AndAlso TypeOf combo.Properties.DataSource Is IDisposable Then
            ' Only a disposable data source is disposed; a plain array left from an earlier call
            ' is simply replaced.
            DirectCast(combo.Properties.DataSource, IDisposable).Dispose()
        End If

        'bindings löschen
        combo.DataBindings.Clear()

        'datasource festlegen
        combo.Properties.DataSource = items

        'binding von editValue eines controls
        combo.DataBindings.Add("EditValue", _bindingSource, bindingMember, False, DataSourceUpdateMode.Never)

        'definieren, welche spalte angezeigt werden soll
        combo.Properties.DisplayMember = displayMember

        ' Column setup and the default edit value apply only to a LookUpEdit; any other
        ' LookUpEditBase gets just the data source, binding and display member.
        If TypeOf combo Is LookUpEdit Then
            TryCast(combo, LookUpEdit).Properties.Columns.Clear()
            TryCast(combo, LookUpEdit).Properties.Columns.Add(New LookUpColumnInfo(displayMember))
            TryCast(combo, LookUpEdit).Properties.DropDownRows = items.Count
            TryCast(combo, LookUpEdit).Properties.ShowHeader = False
            ' A DBNull edit value is not Nothing, so only a truly unset value is replaced by the
            ' default.
            If TryCast(combo, LookUpEdit).EditValue Is Nothing Then
                TryCast(combo, LookUpEdit).EditValue = defaultItem
            End If
        End If

        'alter wert scheint im neuen array vorhanden zu sein, dann alter wert beibehalten
        If oldItem IsNot Nothing AndAlso items.Contains(oldItem) Then
            ' Example: old item B with items {A, B} keeps B; with items {A, C}, or with no old
            ' item, currentItem becomes defaultItem. Contains compares with Equals.
            currentItem = oldItem
        Else
            currentItem = defaultItem
        End If
    End Sub

#End Region

#Region "Handle Message-Methods"

    ''' <summary>
    ''' Reagiert auf eine Aenderung des Einheitensystems
    ''' </summary>
    ''' <param name="message">Die Nachricht von der Aenderung</param>
    ''' <remarks></remarks>
    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)

        ' Each editor that shows a unit-bearing value re-converts its display for the new unit
        ' system; an editor missing from this list keeps showing the old units.
        inpFactor.ConvertToUIMetric()
        inpRoomHeight.ConvertToUIMetric()
        inpRoomSize.ConvertToUIMetric()
        inpRoomPressure.ConvertToUIMetric()
        inpDinExhaust.ConvertToUIMetric()
        inpPlannedExhaustSupply.ConvertToUIMetric()
        inpOverflow.ConvertToUIMetric()
        inpMinimumRoomExhaust.ConvertToUIMetric()
        inpStandbyExhaustSupply.ConvertToUIMetric()
        inpEmergeExhaust.ConvertToUIMetric()
        inpAllowedTotalExhaust.ConvertToUIMetric()
        inpVolumeFlowShear.ConvertToUIMetric()
    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' The translator is resolved once and reused for every caption in this pass.
        Dim translator As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        grpRoomDescription.Text = translator.Translate("RoomDescription")

        ' The appended color markup shows a red asterisk after the caption, and the tooltip
        ' explains that the field is required. Room size below is marked the same way.
        lciShortDescription.Text = translator.Translate("ShortDescription") & "<color=255,0,0>*"
        txeShortDescription.ToolTip = translator.Translate("RequiredField")
        lciLongDescription.Text = translator.Translate("LongDescription")
        grpBaseData.Text = translator.Translate("BaseData")
        lciSystems.Text = translator.Translate("Systems")
        lciControlTypes.Text = translator.Translate("ControlTypes")
        lciRoomHeight.Text = translator.Translate("RoomHeight")
        lciRoomSize.Text = translator.Translate("RoomSize") & "<color=255,0,0>*"
        inpRoomSize.Tooltip = translator.Translate("RequiredField")
        lciDinExhaust.Text = translator.Translate("DinExhaust")
        ' Captions that depend on the binding state are rebuilt from the current _bindingData
        ' texts, so they match what OnBindingDataChanged would set. The planned-exhaust caption is
        ' again used without translation.
        lciPlannedExhaust.Text = _bindingData.PlannedExhaustSupplyText
        lciOverflow.Text = translator.Translate("Overflow")
        lciMinimumRoomExhaust.Text = translator.Translate("MinimumRoomExhaust")
        lciUserComment.Text = translator.Translate(_bindingData.UserCommentText)

        grpExtendedData.Text = translator.Translate("ExtendedData")
        chkRoomPressureControl.Text = translator.Translate("RoomPressureControl")
        chkDisplayStandby.Text = translator.Translate("DisplayStandby")
        chkDisplayEmerge.Text = translator.Translate("DisplayEmerge")
        chkExhaustBalanceOptimization.Text = translator.Translate("ExhaustBalanceOptimization")
        chkSimultaneousnessControl.Text = translator.Translate("SimultaneousnessControl")
        lciRoomPressure.Text = translator.Translate("RoomPressure")
        lciStandbyExhaustSupply.Text = translator.Translate(_bindingData.StandbyExhaustSupplyText)
        lciEmergeExhaustSupply.Text = translator.Translate(_bindingData.EmergeExhaustSupplyText)
        lciFactor.Text = translator.Translate("Factor")
        lciAllowedTotalExhaust.Text = translator.Translate("AllowedTotalExhaust")
        lciVolumeFlowShear.Text = translator.Translate("VolumeFlowShear")

        ' Info icons show their help text only as tooltips, keyed by the LCRAInfo prefix.
        pedInfoAirTransfer.ToolTip = translator.Translate("LCRAInfoAirTransfer")
        pedInfoBalanceOptimization.ToolTip = translator.Translate("LCRAInfoBalanceOptimization")
        pedInfoControlType.ToolTip = translator.Translate("LCRAInfoControlType")
        pedInfoDinExhaust.ToolTip = translator.Translate("LCRAInfoDinExhaust")
        pedInfoDisplayEmerge.ToolTip = translator.Translate("LCRAInfoDisplayEmerge")
        pedInfoDisplayStandby.ToolTip = translator.Translate("LCRAInfoDisplayStandby")
        pedInfoFactor.ToolTip = translator.Translate("LCRAInfoFactor")
        pedInfoSimultaneousnessControl.ToolTip = translator.Translate("LCRAInfoSimultaneousnessControl")
        pedInfoSystem.ToolTip = translator.Translate("LCRAInfoSystem")

    End Sub

    ''' <summary>
    ''' Renaming any system template changes the text the lookup displays, so the editor is
    ''' repainted to show the new description.
    ''' </summary>
    Private Sub System_DescriptionChanged(sender As NamedBaseData) Handles _SystemTemplate.AnyDescriptionChanged
        lueSystems.Refresh()
    End Sub

    ''' <summary>
    ''' Same as for systems: a changed control-type description only needs a repaint of its lookup.
    ''' </summary>
    Private Sub ControlType_DescriptionChanged(sender As NamedBaseData) Handles _ControlTypeTemplate.AnyDescriptionChanged
        lueControlTypes.Refresh()
    End Sub

    Private Sub OnRoomnameChanged(message As ItemTitleChangedMessage)
        ' Titles for other assistant items are ignored by comparing ItemId with _assistentData.Id.
        ' The Nothing check skips the update when the short-description editor does not exist.
        If txeShortDescription Is Nothing OrElse message.ItemId <> _assistentData.Id Then
            Return
        End If

        Dim roomName As String = message.Title
        ' The new title goes into _bindingData, not into the text box.
        _bindingData.ShortDescription = roomName
    End Sub

#End Region

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Cleanup runs only while myRessourcesDisposed is False. Designer components are disposed only
    ''' when disposing is True, the panel is removed as a subscriber from the notification service,
    ''' and _bindingData is cleared. Any exception is logged and swallowed, and the base Dispose
    ''' always runs from Finally.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
                Dim service As INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()
                If (service IsNot Nothing) Then
                    service.RemoveSubscriber(Me)
                End If
                ' _bindingData is wired with Handles, so setting it to Nothing also detaches
                ' OnBindingDataChanged from its PropertyChanged event.
                _bindingData = Nothing
            End If

            ' If anything above throws, this line is skipped and the flag stays False, so a later
            ' Dispose call tries the cleanup again.
            myRessourcesDisposed = True

        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
