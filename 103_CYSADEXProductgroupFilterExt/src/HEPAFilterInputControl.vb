' Provides a user control for editing the data of one HEPA filter casing held in HEPAFilterData:
' air volume flow, distances A, H1, X and B, single-row arrangement, supply air temperature
' difference and filter medium. Data moves in both directions through UpdateData. With True it
' copies the model into the controls while the change handlers are detached. With False it reads
' the controls back into the model. Between those calls, each field handler writes one user edit
' into the model and raises HEPAFilteInputDataChanged. Initialize must run after HEPAFilterData is
' assigned, and UpdateRanges derives every input limit from the model and the medium rows loaded
' by UpdateAvailableMedia.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools.Interchange.clsUnits

Public Class HEPAFilterInputControl

    ''' <summary>
    ''' Raised after a user edit has been written into HEPAFilterData. It is not raised while
    ''' UpdateData(True) fills the controls, because the handlers are detached during that call.
    ''' </summary>
    Public Event HEPAFilteInputDataChanged As EventHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Refers to <see cref="HEPAFilterData"/> holding the data of the actual HEPA filter casing the <see cref="InputControl"/> is bound to.
    ''' </summary>
    Private _HEPAFilterData As HEPAFilterData
    ''' <summary>
    ''' Setting this stores the reference only. The controls stay unchanged until Initialize or
    ''' UpdateData(True) runs.
    ''' </summary>
    Public Property HEPAFilterData As HEPAFilterData
        Get
            Return _HEPAFilterData
        End Get
        Set(value As HEPAFilterData)
            _HEPAFilterData = value
        End Set
    End Property

    ''' <summary>
    ''' This method is used to initialize the <see cref="InputControl"/> as the constructor must be parameterless (usually called after the creation).
    ''' </summary>
    Public Sub Initialize()
        ' InitializeControls goes through UpdateData(True), which detaches and reattaches the
        ' handlers itself. The following remove-then-add pair still leaves exactly one
        ' subscription per handler, even if Initialize is called more than once, because removing
        ' a handler that is not attached does nothing.
        InitializeControls()
        RemoveEventHandler()
        AddEventHandler()
    End Sub

    ''' <summary>
    ''' Initializes the controls and their binding to the data model (<see cref="HEPAFilterData"/> and subcomponents).
    ''' </summary>
    Private Sub InitializeControls()
        ' Without a model there is nothing to bind, so the whole control is disabled instead of
        ' being filled.
        If HEPAFilterData Is Nothing Then
            Me.Enabled = False
        Else
            airVolumeflowInputControl.ExtendedRangeMax = True
            Me.UpdateData(True)
        End If
    End Sub
    ''' <summary>
    ''' Here the binding of the event handlers to the controls happens.
    ''' </summary>
    Private Sub AddEventHandler()
        ' Validated fires once a control loses focus with accepted input, so the model is updated
        ' per finished entry rather than per keystroke.
        AddHandler Me.airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
        AddHandler Me.distanceAInputControl.Validated, AddressOf OnDistanceAInputControlValidated
        AddHandler Me.distanceH1InputControl.Validated, AddressOf OnDistanceH1InputControlValidated
        AddHandler Me.distanceXInputControl.Validated, AddressOf OnDistanceXInputControlValidated
        AddHandler Me.distanceBInputControl.Validated, AddressOf OnDistanceBInputControlValidated
        AddHandler Me.cbSingleRow.CheckStateChanged, AddressOf OnCbSingleRowCheckStateChanged
        AddHandler Me.temperatureDifferenceInputControl.Validated, AddressOf OnTemperatureDifferenceControlValidated
        AddHandler Me.AvailableMediaTabularCombo.EditValueChanged, AddressOf AvailableMediaTabularCombo_EditValueChanged
    End Sub

    ''' <summary>
    ''' Must name the same handlers as AddEventHandler so that programmatic writes in
    ''' UpdateData(True) do not flow back into the model or raise the change event.
    ''' </summary>
    Private Sub RemoveEventHandler()
        RemoveHandler Me.airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
        RemoveHandler Me.distanceAInputControl.Validated, AddressOf OnDistanceAInputControlValidated
        RemoveHandler Me.distanceH1InputControl.Validated, AddressOf OnDistanceH1InputControlValidated
        RemoveHandler Me.distanceXInputControl.Validated, AddressOf OnDistanceXInputControlValidated
        RemoveHandler Me.distanceBInputControl.Validated, AddressOf OnDistanceBInputControlValidated
        RemoveHandler Me.cbSingleRow.CheckStateChanged, AddressOf OnCbSingleRowCheckStateChanged
        RemoveHandler Me.temperatureDifferenceInputControl.Validated, AddressOf OnTemperatureDifferenceControlValidated
        RemoveHandler Me.AvailableMediaTabularCombo.EditValueChanged, AddressOf AvailableMediaTabularCombo_EditValueChanged
    End Sub

    Public Sub UpdateLanguage()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.cbSingleRow.Text = ts.Translate("single row arrangement")
        Me.volumeflowGroupControl.Text = ts.Translate("Volume flow")
        ' The "%1" placeholder is replaced with the literal unit text, so these captions always
        ' show m and K.
        Me.distancesGroupControl.Text = ts.Translate("Spacing/Distances [%1]").Replace("%1", "m")
        Me.temperatureDifferenceGroupControl.Text = ts.Translate("Temperature difference [%1]").Replace("%1", "K")
        Me.AvailableMediaGroupControl.Text = ts.Translate("Filter: Application")
        Me.AvailableMediaTabularCombo.NullText = ts.Translate("none")
    End Sub
    Public Sub UpdateSystemOfUnits()

    End Sub

    Public Sub UpdatePriceSettings()

    End Sub

    Public Sub UpdateMarketArea()

    End Sub

    Private Sub OnAirVolumeflowInputControlValidated(sender As Object, e As EventArgs)
        ' The model is written only when the value differs at precision argument 2, so leaving an
        ' unchanged field neither touches the model nor raises the event. The same pattern repeats
        ' for the other numeric fields.
        If Not airVolumeflowInputControl.InternalValue.IsEqual(HEPAFilterData.AirVolumeflow.Value, 2) Then
            HEPAFilterData.AirVolumeflow.Value = airVolumeflowInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If
    End Sub
    Private Sub OnDistanceAInputControlValidated(sender As Object, e As EventArgs)
        If Not distanceAInputControl.InternalValue.IsEqual(HEPAFilterData.DistanceA.Value, 2) Then
            HEPAFilterData.DistanceA.Value = distanceAInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If
    End Sub
    Private Sub OnDistanceH1InputControlValidated(sender As Object, e As EventArgs)
        If Not distanceH1InputControl.InternalValue.IsEqual(HEPAFilterData.DistanceH1.Value, 2) Then
            HEPAFilterData.DistanceH1.Value = distanceH1InputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If
    End Sub

    Private Sub OnDistanceXInputControlValidated(sender As Object, e As EventArgs)
        If Not distanceXInputControl.InternalValue.IsEqual(HEPAFilterData.DistanceX.Value, 2) Then
            HEPAFilterData.DistanceX.Value = distanceXInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If
    End Sub
    Private Sub OnDistanceBInputControlValidated(sender As Object, e As EventArgs)
        If Not distanceBInputControl.InternalValue.IsEqual(HEPAFilterData.DistanceB.Value, 2) Then
            HEPAFilterData.DistanceB.Value = distanceBInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If
    End Sub
    Private Sub OnCbSingleRowCheckStateChanged(sender As Object, e As EventArgs)
        ' Only CheckState.Checked counts as single row, so Indeterminate is stored as False.
        ' Distance B is hidden while single row is active, because UpdateData treats B as 0 in
        ' that case.
        HEPAFilterData.SingleRowArrangement = cbSingleRow.CheckState = CheckState.Checked
        If HEPAFilterData.SingleRowArrangement Then
            distanceBInputControl.Visible = False
        Else
            distanceBInputControl.Visible = True
        End If

        RaiseEvent HEPAFilteInputDataChanged(Me, e)
    End Sub

    Private Sub OnTemperatureDifferenceControlValidated(sender As Object, e As EventArgs)
        If Not temperatureDifferenceInputControl.InternalValue.IsEqual(HEPAFilterData.TemperatureDifferenceSupplyAir.Value, 2) Then
            HEPAFilterData.TemperatureDifferenceSupplyAir.Value = temperatureDifferenceInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If
    End Sub

    Private Sub AvailableMediaTabularCombo_EditValueChanged(sender As Object, e As EventArgs)
        ' TryCast yields Nothing when the edit value is cleared or is not a medium row, and that
        ' result goes to the converter unchanged. The event is raised on every edit, without
        ' comparing against the previous medium.
        HEPAFilterData.FilterMedium = HEPAFilterMediaConverter.GetOrderCode(TryCast(AvailableMediaTabularCombo.EditValue, Filter_MediaByCasingLegacy))
        RaiseEvent HEPAFilteInputDataChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Updates the ranges for all input values.
    ''' </summary>
    Public Sub UpdateRanges()
        ' The minimum air flow comes from the model. The maximum comes from the selected medium
        ' row's Volumenstrom, or from the largest Volumenstrom when no medium or row is selected.
        ' Without medium rows, only series "TFP" takes Vmax, and other series keep the control's
        ' previous maximum.
        airVolumeflowInputControl.MinValue = HEPAFilterData.Vmin
        If Me.AvailableMediaTabularCombo.DataSource IsNot Nothing Then
            ' UpdateAvailableMedia assigns a data source only when it has at least one row, so Max
            ' below has a non-empty sequence.
            Dim tabulardData As IEnumerable(Of Filter_MediaByCasingLegacy) = DirectCast(Me.AvailableMediaTabularCombo.DataSource, IEnumerable).Cast(Of Filter_MediaByCasingLegacy)()
            If HEPAFilterData.FilterMedium Is Nothing OrElse Me.AvailableMediaTabularCombo.ItemIndex < 0 Then
                airVolumeflowInputControl.MaxValue = tabulardData.Max(Function(m) m.Volumenstrom)
            Else
                ' ItemIndex is the position of the selected row in the data source list, which is
                ' the same list enumerated here.
                airVolumeflowInputControl.MaxValue = tabulardData.ElementAtOrDefault(Me.AvailableMediaTabularCombo.ItemIndex).Volumenstrom
            End If
        Else
            If HEPAFilterData.OrderCode.Serie = "TFP" Then
                airVolumeflowInputControl.MaxValue = HEPAFilterData.Vmax
            End If
        End If
        Dim maxValue As Double = airVolumeflowInputControl.MaxValue
        Dim minValue As Double = airVolumeflowInputControl.MinValue
        Dim value As Double = airVolumeflowInputControl.InternalValue

        ' Keeps the range non-empty. For example, a minimum of 500 against a maximum of 400 resets
        ' the minimum to 0, giving 0 to 400.
        If minValue.IsGreaterOrEqual(maxValue, 3) Then
            minValue = 0
            airVolumeflowInputControl.MinValue = minValue
        End If

        ' Clamps the current value into the range. With 0 to 400, an input of 450 becomes 400 and
        ' an input of -5 becomes 0.
        airVolumeflowInputControl.InternalValue = Math.Min(Math.Max(minValue, value), maxValue)

        distanceAInputControl.MinValue = HEPAFilterData.DistanceA.MinValue
        distanceAInputControl.MaxValue = HEPAFilterData.DistanceA.MaxValue
        distanceXInputControl.MinValue = HEPAFilterData.DistanceX.MinValue
        distanceXInputControl.MaxValue = HEPAFilterData.DistanceX.MaxValue
        distanceH1InputControl.MinValue = HEPAFilterData.DistanceH1.MinValue
        distanceH1InputControl.MaxValue = HEPAFilterData.DistanceH1.MaxValue
        temperatureDifferenceInputControl.MinValue = HEPAFilterData.TemperatureDifferenceSupplyAir.MinValue
        temperatureDifferenceInputControl.MaxValue = HEPAFilterData.TemperatureDifferenceSupplyAir.MaxValue

        ' Writes the effective limits back, including any reset minimum, so the model's air flow
        ' range matches what the control enforces.
        HEPAFilterData.AirVolumeflow.MinValue = airVolumeflowInputControl.MinValue
        HEPAFilterData.AirVolumeflow.MaxValue = airVolumeflowInputControl.MaxValue

        ' Besides air volume flow, distance X is the only value clamped into its new range here.
        ' The other inputs keep their values.
        If distanceXInputControl.InternalValue < distanceXInputControl.MinValue Then
            distanceXInputControl.InternalValue = distanceXInputControl.MinValue
        End If
        If distanceXInputControl.InternalValue > distanceXInputControl.MaxValue Then
            distanceXInputControl.InternalValue = distanceXInputControl.MaxValue
        End If
    End Sub

    ''' <summary>
    ''' writeToControl True pushes the model into the controls, and False pulls the controls into
    ''' the model. The length label below is refreshed in both cases.
    ''' </summary>
    Public Sub UpdateData(writeToControl As Boolean)
        If HEPAFilterData Is Nothing Then Exit Sub
        If writeToControl Then
            ' Detaching first keeps the checkbox and combo assignments below from firing their
            ' handlers and writing back into the model.
            RemoveEventHandler()
            ' The second UpdateRanges call is needed because UpdateAvailableMedia replaces the
            ' medium list and selection, which set the maximum air flow. That call also clamps the
            ' values just written.
            UpdateRanges()

            airVolumeflowInputControl.InternalValue = HEPAFilterData.AirVolumeflow.Value
            distanceAInputControl.InternalValue = HEPAFilterData.DistanceA.Value
            distanceH1InputControl.InternalValue = HEPAFilterData.DistanceH1.Value
            distanceXInputControl.InternalValue = HEPAFilterData.DistanceX.Value

            If HEPAFilterData.SingleRowArrangement Then
                ' With a single-row arrangement, B is shown as 0 whatever value the model holds.
                distanceBInputControl.InternalValue = 0
            Else
                distanceBInputControl.InternalValue = HEPAFilterData.DistanceB.Value
            End If

            cbSingleRow.Checked = HEPAFilterData.SingleRowArrangement

            temperatureDifferenceInputControl.InternalValue = HEPAFilterData.TemperatureDifferenceSupplyAir.Value

            UpdateAvailableMedia()

            UpdateRanges()

            AddEventHandler()
        Else
            HEPAFilterData.AirVolumeflow.Value = airVolumeflowInputControl.InternalValue
            HEPAFilterData.DistanceA.Value = distanceAInputControl.InternalValue
            HEPAFilterData.DistanceH1.Value = distanceH1InputControl.InternalValue
            HEPAFilterData.DistanceX.Value = distanceXInputControl.InternalValue

            If cbSingleRow.Checked Then
                ' Mirrors the write direction: a single row stores B as 0 instead of the hidden
                ' control's value.
                HEPAFilterData.DistanceB.Value = 0
            Else
                HEPAFilterData.DistanceB.Value = distanceBInputControl.InternalValue
            End If

            HEPAFilterData.SingleRowArrangement = cbSingleRow.Checked

            HEPAFilterData.TemperatureDifferenceSupplyAir.Value = temperatureDifferenceInputControl.InternalValue

            ' The order code of the medium currently chosen in the combo, or whatever the
            ' converter returns for Nothing when no row is selected.
            Dim comboEditValue As IOrderCode = HEPAFilterMediaConverter.GetOrderCode(TryCast(AvailableMediaTabularCombo.EditValue, Filter_MediaByCasingLegacy))

            Dim subItemData As FilterMediaData

            ' The medium data already stored in the project under this casing, or Nothing if none
            ' has been stored yet.
            subItemData = Me.GetSubItem

            ' Check if ComboEditValue is different from the subItemData, or if their orderCodes vary or the availability differs (if both exist)
            If subItemData IsNot Nothing AndAlso Not ComboEditValueChanged(comboEditValue, subItemData) Then
                HEPAFilterData.FilterMedium = subItemData.OrderCode
            Else
                ' ComboEditValue changes (or it's the first time the Filter Medium is configured (subItemData is Nothing)). Because of this, entry data for the filter medium needs to be updated.
                HEPAFilterData.FilterMedium = HEPAFilterMediaConverter.GetOrderCode(TryCast(AvailableMediaTabularCombo.EditValue, Filter_MediaByCasingLegacy))
            End If
            ' The filter medium may have changed above, and the maximum air flow depends on the
            ' selected medium row.
            UpdateRanges()
        End If
        ' Example: H1 = 0.5 and X = 0.3 in SI give lengthSI = 0.8. After conversion to the user's
        ' small-length unit, the value is formatted with two decimals in the culture named by the
        ' settings' two-letter language code, such as "0,80" for "de" when the unit stays metres.
        Dim unitsConversionService As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim lengthSI As Double = HEPAFilterData.DistanceH1.Value + HEPAFilterData.DistanceX.Value
        Dim lengthUI As Double = unitsConversionService.ConvertFromSItoUI(lengthSI, eUnit.kleinelength)
        lengthSumControl.Text = "L = H\1\ + X = " & lengthUI.ToString("N2", New Globalization.CultureInfo(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).LanguageObject.ISO2Letter))
    End Sub

    Private Sub UpdateAvailableMedia()
        Dim filterMediumRepository As IFilter_MediaByCasingRepository = ServiceLocator.Current.GetInstance(Of IFilter_MediaByCasingRepository)()
        Dim availableMedia As IEnumerable(Of Filter_MediaByCasingLegacy) = Nothing

        ' Medium rows are looked up only for series "TFC". They are matched by series, by option
        ' 01 of part 02 as filter size, and by option 03 of part 02 as construction width, and
        ' only rows with ClassNumber above 11 are kept.
        If HEPAFilterData.OrderCode.Serie = "TFC" Then
            Dim width As Integer = CInt(HEPAFilterData.OrderCode.GetPart("02").GetOption("03").CurrentPresentation)
            Dim andCondition As New AndCondition(New IWhereCondition() {
                New EqualCondition(Filter_MediaByCasingLegacy.Column.Serie, HEPAFilterData.OrderCode.Serie),
                New EqualCondition(Filter_MediaByCasingLegacy.Column.FilterSize, HEPAFilterData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation),
                New EqualCondition(Filter_MediaByCasingLegacy.Column.Construction, width)})
            availableMedia = filterMediumRepository.Where(andCondition).Where(Function(i) i.ClassNumber > 11)
        End If

        ' Read before the combo is filled, so the stored medium can override the model's order
        ' code afterwards.
        Dim filterMediaData As FilterMediaData = GetSubItem()

        ' The medium group appears only when rows exist, and UpdateRanges relies on this when it
        ' reads the data source.
        If availableMedia IsNot Nothing AndAlso availableMedia.Count > 0 Then
            AvailableMediaGroupControl.Visible = True
            Me.AvailableMediaTabularCombo.DataSource = availableMedia.ToList
            ' The combo selects the row matching the model's current medium. The model's medium is
            ' then replaced by the stored sub-item's order code when one exists, while the combo
            ' selection stays as chosen.
            Me.AvailableMediaTabularCombo.EditValue = HEPAFilterMediaConverter.SelectByOrderCode(availableMedia, HEPAFilterData.FilterMedium)
            If filterMediaData IsNot Nothing Then
                HEPAFilterData.FilterMedium = filterMediaData.OrderCode
            End If
        Else
            ' With no rows, the data source is cleared, so UpdateRanges takes its branch without
            ' medium rows.
            AvailableMediaGroupControl.Visible = False
            Me.AvailableMediaTabularCombo.DataSource = Nothing
            Me.AvailableMediaTabularCombo.EditValue = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Looks up the project item with the model's Id and returns the FilterMediaData of its first
    ''' ProductSubItem child. It returns Nothing when the item or such a child is missing, and any
    ''' later ProductSubItem children are ignored.
    ''' </summary>
    Private Function GetSubItem() As FilterMediaData
        Dim projectItem As AbstractItem = ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(HEPAFilterData.Id)
        If projectItem IsNot Nothing Then
            For Each item As AbstractItem In projectItem.Items
                If TypeOf item Is ProductSubItem Then
                    Return ServiceLocator.Current.GetInstance(Of IProjectService)().GetDataById(Of FilterMediaData)(item.Id)
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Checks if the selected OrderCode in ComboEditValue and the assigned subItemData's OrderCode are different.
    ''' </summary>
    ''' <param name="comboEditValue">OrderCode selected via AvailableMediaTabularCombo_EditValueChanged .</param>
    ''' <param name="subItemData"></param>
    ''' <returns></returns>
    Private Function ComboEditValueChanged(comboEditValue As IOrderCode, subItemData As FilterMediaData) As Boolean
        ' Outcomes: combo empty gives True; both present with part 01 or 02 differing gives True;
        ' both present and equal gives False; combo set while subItemData is Nothing gives False.
        ' UpdateData checks subItemData before calling, so that last case does not decide anything
        ' there.
        ComboEditValueChanged = False

        ' Are the ordercodes different.
        If comboEditValue IsNot Nothing AndAlso subItemData IsNot Nothing Then
            If Not comboEditValue.GetPart("01").CurrentPresentation.Equals(subItemData.OrderCode.GetPart("01").CurrentPresentation) OrElse
                Not comboEditValue.GetPart("02").CurrentPresentation.Equals(subItemData.OrderCode.GetPart("02").CurrentPresentation) Then
                ComboEditValueChanged = True
            End If
        ElseIf comboEditValue Is Nothing Then
            ComboEditValueChanged = True
        End If
    End Function

    ''' <summary>
    ''' Creates a custom display text, since the Filter_MediaByCasingLegacy does not include an order code record.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AvailableMediaTabularCombo_CustomDisplayText(sender As Object, e As CustomDisplayTextEventArgs) Handles AvailableMediaTabularCombo.CustomDisplayText
        ' Only medium rows get custom text. Any other value, including the empty state showing
        ' NullText, keeps the editor's default display.
        Dim media As Filter_MediaByCasingLegacy = TryCast(e.Value, Filter_MediaByCasingLegacy)
        If media IsNot Nothing Then
            Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' Produces text such as "Serie-Class-Construction / SizexFT (translated construction
            ' text)", because the row carries no order code that could be shown directly.
            e.DisplayText = String.Format("{0}-{1}-{2} / {3}x{4} ({5})", media.FilterSerie, media.Filterklasse, media.Construction, media.FilterSize, media.FT, ts.Translate(media.ConstructionText))
        End If
    End Sub

End Class
