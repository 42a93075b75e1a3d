' Shows silencer calculation results in a banded grid, with comboboxes for type, casing and number
' of results per series, and passes user actions to the host through events. The host calls
' RefreshBindings with a ResultGridPanelBindingData to wire the comboboxes and fill their items,
' then assigns ResultsTable to feed rows into the grid. Changing the type, clicking Recalculate,
' toggling generic results or changing the price list raises CalculateButtonClick and then reports
' the focused row through SelectionChanged. While cells are drawn, DisplayValue lets the host
' rewrite their text, and cell styling colours values that break the limits in
' ProductSelectionData. Notifications for language, price settings, market area and price list
' keep captions, combobox items and price visibility current.
Imports System.ComponentModel
Imports System.Globalization
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Productgroup.Silencers.Data
Imports NLog
Imports Tools
Imports Tools.Interchange

Public Class ResultGridPanel

#Region "Members"
    Private Shared ReadOnly LogType As String = "ResultGridPanel"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ResultGridPanel).FullName)
#End Region

#Region "Private Vars"

    ''' <summary>
    ''' Grid data source; it is only replaced when a non-Nothing table is assigned to ResultsTable.
    ''' </summary>
    Private _resultTable As DataTable
    ''' <summary>
    ''' Filter state passed in by RefreshBindings. The bindings only read from it; the
    ''' SelectedIndexChanged handlers write back into it directly.
    ''' </summary>
    Private _bindingData As ResultGridPanelBindingData
    ''' <summary>
    ''' Recreated on every RefreshBindings call, so the bindings always point at the most recently
    ''' supplied binding data.
    ''' </summary>
    Private _bindingSource As BindingSource
    ''' <summary>
    ''' Built once in the constructor from the saved unit settings and used to format insertion-loss
    ''' cells. It stays Nothing in the development environment.
    ''' </summary>
    Private _units As clsUnits

#End Region

#Region "Event Declarations"

    ''' <summary>
    ''' Raised by TriggerCalculation with the button's EventArgs, or with Nothing when the
    ''' calculation is triggered from code.
    ''' </summary>
    Public Event CalculateButtonClick As EventHandler
    ''' <summary>
    ''' Raised by OnPositionChanged after each focus change and after each calculation trigger;
    ''' Ordercode is Nothing when the table has no rows.
    ''' </summary>
    Public Event SelectionChanged(ByVal seder As Object, ByVal args As SelectionChangedEventArgs)
    Public Class SelectionChangedEventArgs
        Inherits EventArgs
        Public Property Ordercode As String = Nothing
        Public Property ResultKey As String = Nothing

        ''' <summary>
        ''' The one-argument form leaves ResultKey as Nothing; it is used when there are no rows.
        ''' </summary>
        Public Sub New(ByVal oc As String)
            Ordercode = oc
        End Sub
        Public Sub New(ByVal oc As String, ByVal key As String)
            Ordercode = oc
            ResultKey = key
        End Sub

    End Class
    ''' <summary>
    ''' Handlers set Value on the args object, and the panel reads args.Value back after raising the
    ''' event to get the text to draw.
    ''' </summary>
    Public Delegate Sub DisplayValueEventHandler(ByVal seder As Object, ByRef args As DisplayValueEventArgs)
    Public Event DisplayValue As DisplayValueEventHandler
    Public Class DisplayValueEventArgs
        Inherits EventArgs
        Public Property ResultKey As String = Nothing
        Public Property Header As SilencersHeaders.eHeaders = Nothing
        Public Property Value As String = Nothing

        ''' <summary>
        ''' headerIndex is a grid column's AbsoluteIndex, so Header is only meaningful while the
        ''' column order matches the eHeaders order.
        ''' </summary>
        Public Sub New(ByVal headerIndex As Integer, ByVal key As String)
            Header = CType(headerIndex, SilencersHeaders.eHeaders)
            ResultKey = key
        End Sub

    End Class
#End Region


    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Service subscriptions and unit setup run only outside the development environment.
        If Not (Extensions.EnvironmentHelper.InDevelopmentEnvironment) Then
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            notificationService.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
            notificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged)
            notificationService.AddSubscriber(Of PriceListChangedMessage)(AddressOf OnPriceListChanged)

            Dim service = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            ' Reads the saved settings, while GetMetricShortCut reads the unsaved settings each
            ' time it is called.
            _units = New clsUnits(service.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        End If
    End Sub

    ''' <summary>
    ''' Must run before the combobox handlers, UpdateGridColumns and most notification handlers,
    ''' because they dereference _bindingData. The order matters: the binding source comes first,
    ''' then the bindings that use it, then initGui, which fills items and sets indexes.
    ''' </summary>
    Public Sub RefreshBindings(ByVal dataBinding As ResultGridPanelBindingData)
        _bindingData = dataBinding

        initDatabinding()
        addDatabindings()
        initGui()
    End Sub

    Private Sub initDatabinding()
        _bindingSource = New BindingSource
        _bindingSource.DataSource = _bindingData
    End Sub

    ''' <summary>
    ''' DataSourceUpdateMode.Never makes each binding one-way: the control shows the data's index
    ''' but never writes back through the binding. Clearing first keeps repeated RefreshBindings
    ''' calls from stacking duplicate bindings.
    ''' </summary>
    Private Sub addDatabindings()
        cbType.DataBindings.Clear()
        cbType.DataBindings.Add(New Binding("SelectedIndex", _bindingSource, "TypeIndex", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        cbCasing.DataBindings.Clear()
        cbCasing.DataBindings.Add(New Binding("SelectedIndex", _bindingSource, "CasingIndex", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        cbAnz.DataBindings.Clear()
        cbAnz.DataBindings.Add(New Binding("SelectedIndex", _bindingSource, "NumberOfSelectionsIndex", False, System.Windows.Forms.DataSourceUpdateMode.Never))
    End Sub



    Private Sub cbCasing_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCasing.SelectedIndexChanged
        ' Index changes made while the combobox is hidden, for example when its layout item is set
        ' to Never, are not written into the binding data.
        If cbCasing.Visible Then
            _bindingData.CasingIndex = cbCasing.SelectedIndex
        End If
    End Sub

    Private Sub cbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbType.SelectedIndexChanged
        If cbType.Visible Then
            ' The old index is captured before the setter runs. The second comparison resets
            ' CasingIndex to 0 only if the stored TypeIndex really changed, for example from 0 to
            ' 1.
            Dim oldIndex As Integer = _bindingData.TypeIndex
            If oldIndex <> cbType.SelectedIndex Then
                _bindingData.TypeIndex = cbType.SelectedIndex
                ' The casing list depends on the type, so it is refilled first. FillCasings sets
                ' the text using the old CasingIndex, and the casing text is set again once the
                ' index has been reset.
                FillCasings(_bindingData.CasingTypes)
                If _bindingData.TypeIndex <> oldIndex Then
                    _bindingData.CasingIndex = 0
                End If
                cbCasing.Text = CType(_bindingData.CasingTypes(_bindingData.CasingIndex), String)
                If Not (Extensions.EnvironmentHelper.InDevelopmentEnvironment) Then
                    Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                    ' For circular types the casing combobox is labelled Material instead of
                    ' Casing.
                    If (_bindingData.IsCircularType) Then
                        lciCasing.Text = translatingService.Translate("Material")
                    Else
                        lciCasing.Text = translatingService.Translate("Casing")
                    End If
                End If
                ' Columns are switched before recalculating, and the calculation also raises
                ' SelectionChanged for the new focus.
                UpdateGridColumns()
                TriggerCalculation()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only stores the index, with no Visible guard and no calculation; the new count is used the
    ''' next time a calculation is triggered.
    ''' </summary>
    Private Sub cbAnz_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAnz.SelectedIndexChanged
        _bindingData.NumberOfSelectionsIndex = cbAnz.SelectedIndex

    End Sub

    Private Sub UpdateGridColumns()
        ' Columns is empty until the grid has columns, and Columns(name) would then return
        ' Nothing.
        If gvSilencer.Columns.Count = 0 Then
            Exit Sub
        End If
        ' Circular types show NominalSize; rectangular types show the splitter count, Width and
        ' Height instead.
        gvSilencer.Columns("SplAmount").Visible = Not (_bindingData.IsCircularType)
        bndAnz.Visible = Not (_bindingData.IsCircularType)
        gvSilencer.Columns("NominalSize").Visible = _bindingData.IsCircularType
        gvSilencer.Columns("Width").Visible = Not (_bindingData.IsCircularType)
        gvSilencer.Columns("Height").Visible = Not (_bindingData.IsCircularType)

        ' Set the custom format for total price
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Cloning gives a writable copy, so the culture's own format is left unchanged. A NaN
        ' total price then displays as the translated "on request" text.
        Dim nfi As NumberFormatInfo = CType(CultureInfo.CurrentCulture.NumberFormat.Clone(), NumberFormatInfo)
        nfi.NaNSymbol = translatingService.Translate("on request")
        gvSilencer.Columns("TotalPrice").DisplayFormat.Format = nfi

        ' Whatever the type, the weight band is always shown and the series band is always hidden.
        bndWeight.Visible = True
        bndSerie.Visible = False
    End Sub


    Private Sub initGui()
        SetUnitsInTableHeader()
        FillType(_bindingData.Types)
        FillCasings(_bindingData.CasingTypes)
        FillAnz(_bindingData.NumberOfResultsTypes)
        SetLayoutControlVisibilityDynamic(lciType, _bindingData.AttenuatorTypeComboboxIsVisible)
        SetLayoutControlVisibilityDynamic(lciCasing, _bindingData.AttenuatorTypeComboboxIsVisible)
        SetLayoutControlVisibilityDynamic(spaceAfterType, _bindingData.AttenuatorTypeComboboxIsVisible)
        SetLayoutControlVisibilityDynamic(spaceAfterCasing, _bindingData.AttenuatorTypeComboboxIsVisible)

        ' Items must already be filled by FillAnz for this index to apply. Setting it fires
        ' cbAnz_SelectedIndexChanged, which writes the same index back.
        cbAnz.SelectedIndex = _bindingData.NumberOfSelectionsIndex

        UpdateGridColumns()
        UpdatePricesVisibility()
        SetTranslatedTexts()
        SetUnitsInTableHeader()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Shadows hides the control's own Enabled. Only the grid, the Recalculate button, cbCasing and
    ''' cbAnz are toggled; cbType and chkGenericResults are not.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return gcSilencer.Enabled
        End Get
        Set(ByVal value As Boolean)
            gcSilencer.Enabled = value
            cmdCalculateNew.Enabled = value
            cbCasing.Enabled = value
            cbAnz.Enabled = value
        End Set
    End Property

    Public Property ResultsTable() As DataTable
        Get
            Return _resultTable
        End Get
        Set(ByVal value As DataTable)
            ' Assigning Nothing is ignored, and the previous table stays shown.
            If value IsNot Nothing Then
                _resultTable = value
                gcSilencer.DataSource = _resultTable
            End If
        End Set
    End Property

#End Region

#Region "Public Functions"

    Public Sub SelectFirstResult()
        SelectGridRow(Nothing)
    End Sub

    Public Sub SelectResult(ByVal ordercode As String)
        SelectGridRow(ordercode)
    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' A Nothing or empty ordercode focuses the first row if there is one. An ordercode that
    ''' matches no row also falls back to row handle 0.
    ''' </summary>
    Private Sub SelectGridRow(ByVal ordercode As String)
        If Not String.IsNullOrEmpty(ordercode) Then

            Dim newDR As DataRow = Nothing
            newDR = (From dr As DataRow In ResultsTable.Rows
                Where CStr(dr("Ordercode")) = ordercode
                Select dr).FirstOrDefault()

            If newDR IsNot Nothing Then
                Dim i As Integer = 0
                ' The index is a position in the data table, and GetRowHandle maps it to the
                ' grid's handle, which can differ once the view is sorted; for example, table row
                ' 5 may become handle 2.
                i = ResultsTable.Rows.IndexOf(newDR)
                gvSilencer.FocusedRowHandle = gvSilencer.GetRowHandle(i)
            Else
                gvSilencer.FocusedRowHandle = 0
            End If
        Else
            If ResultsTable.Rows.Count > 0 Then
                gvSilencer.FocusedRowHandle = 0
            End If
        End If

    End Sub

#Region "Public Functions for SilencerDialog Properties"

    ''' <summary>
    ''' Each item is converted to String in the loop. Setting Text afterwards requires CasingIndex
    ''' to be a valid index into CasingTypes.
    ''' </summary>
    Public Sub FillCasings(ByVal items() As Object)
        cbCasing.Properties.Items.Clear()
        For Each item As String In items
            cbCasing.Properties.Items.Add(item)
        Next
        cbCasing.Text = CType(_bindingData.CasingTypes(_bindingData.CasingIndex), String)
    End Sub

    Public Sub FillType(ByVal items() As Object)
        cbType.Properties.Items.Clear()
        For Each item As String In items
            cbType.Properties.Items.Add(item)
        Next
    End Sub

    Public Sub FillAnz(ByVal items() As Object)
        cbAnz.Properties.Items.Clear()
        For Each item As String In items
            cbAnz.Properties.Items.Add(item)
        Next
    End Sub

#End Region

#End Region

#Region "Calculate and FocusedRowChanged Events"

    Private Sub cmdCalculateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalculateNew.Click
        TriggerCalculation(e)
    End Sub

    ''' <summary>
    ''' CalculateButtonClick handlers run synchronously, so by the time OnPositionChanged runs the
    ''' grid's focused row reflects whatever the handlers left in ResultsTable.
    ''' </summary>
    Private Sub TriggerCalculation(ByVal Optional e As EventArgs = Nothing)
        RaiseEvent CalculateButtonClick(Me, e)
        OnPositionChanged()
    End Sub

    Private Sub gvSilencer_PositionChanged(sender As Object, e As EventArgs) _
        Handles gvSilencer.FocusedRowChanged
        OnPositionChanged()
    End Sub

    ''' <summary>
    ''' If the table is empty, SelectionChanged carries Nothing. If there are rows but no focused
    ''' data row, both Ordercode and Key are Nothing.
    ''' </summary>
    Private Sub OnPositionChanged()
        If ResultsTable.Rows.Count > 0 Then
            Dim dr As System.Data.DataRow = gvSilencer.GetFocusedDataRow()
            Dim ordercode As String = Nothing
            Dim key As String = Nothing
            If dr IsNot Nothing Then
                ' The Ordercode and Key columns must hold strings, because DirectCast does not
                ' convert.
                ordercode = DirectCast(dr("Ordercode"), String)
                key = DirectCast(dr("Key"), String)
            End If
            RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs(ordercode, key))
        Else
            RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs(Nothing))
        End If
    End Sub


    Private Sub gvSilencer_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs) Handles gvSilencer.CustomColumnDisplayText

        ' Any negative numeric value displays as "0", for example -3.2 shows 0, while the stored
        ' value stays unchanged.
        If IsNumeric(e.Value) Then
            If CDbl(e.Value) < 0 Then
                e.DisplayText = "0"
            End If
        End If

        ' ----- Remove all conversions here -----
        ' ----- All properties shallready returns value in the desired unitsystem -----
    End Sub

    Private Sub gvSilencer_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gvSilencer.CustomDrawCell
        ' The host sees the default text first through DisplayValue. For the insertion-loss
        ' columns, the unit-formatted value then overwrites whatever the host returned.
        Dim dr As System.Data.DataRow = gvSilencer.GetDataRow(e.RowHandle)

        If dr IsNot Nothing Then
            Dim args As DisplayValueEventArgs = New DisplayValueEventArgs(e.Column.AbsoluteIndex, DirectCast(dr("Key"), String)) With {.Value = e.DisplayText}
            RaiseEvent DisplayValue(Me, args)
            e.DisplayText = args.Value
        End If

        ' Insertion loss columns 63 Hz to 8 kHz
        Select Case e.Column.AbsoluteIndex
            ' This range only works while the eHeaders members from dB63Hz to dB8kHz are
            ' consecutive and match the columns' AbsoluteIndex values.
            Case SilencersHeaders.eHeaders.dB63Hz To SilencersHeaders.eHeaders.dB8kHz
                e.DisplayText = _units.DisplayValue(CDbl(e.CellValue), clsUnits.eUnit.ValueNoUnit)
        End Select
    End Sub

    ''' <summary>
    ''' Colours a cell with the warning colour when its value breaks a limit in
    ''' ProductSelectionData. Size cells are in millimetres and are divided by 1000 before
    ''' comparison; for example, a Width of 1250 becomes 1.25 and is critical if WidthMaxValue is
    ''' 1.2. Attenuation cells are critical below the required value, and LWA, pressure drop and
    ''' slot velocity are critical above it.
    ''' </summary>
    Private Sub gvSilencer_RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs) Handles gvSilencer.RowCellStyle
        Try
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

            Dim critical As Boolean = False

            If (e.Column.FieldName = "NominalSize") AndAlso (_bindingData.ProductSelectionData.IsCircularType) Then
                ' VB's / operator divides as Double, so 1250 / 1000 gives 1.25 instead of
                ' truncating.
                If (CInt(e.CellValue) / 1000) > _bindingData.ProductSelectionData.WidthMaxValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "Length") AndAlso (_bindingData.ProductSelectionData.IsCircularType) Then
                If (CInt(e.CellValue) / 1000) > _bindingData.ProductSelectionData.CircularLengthMaxValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "Width") AndAlso (_bindingData.ProductSelectionData.IsSplitterType) Then
                If (CInt(e.CellValue) / 1000) > _bindingData.ProductSelectionData.WidthMaxValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "Height") AndAlso (_bindingData.ProductSelectionData.IsSplitterType) Then
                If (CInt(e.CellValue) / 1000) > _bindingData.ProductSelectionData.HeightMaxValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "Length") AndAlso (_bindingData.ProductSelectionData.IsSplitterType) Then
                If (CInt(e.CellValue) / 1000) > _bindingData.ProductSelectionData.LengthMaxValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB63Hz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt63Hz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt63HzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB125Hz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt125Hz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt125HzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB250Hz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt250Hz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt250HzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB500Hz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt500Hz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt500HzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB1kHz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt1kHz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt1kHzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB2kHz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt2kHz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt2kHzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB4kHz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt4kHz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt4kHzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "dB8kHz") AndAlso (_bindingData.ProductSelectionData.InvolveAttenuationAt8kHz) Then
                If CInt(e.CellValue) < _bindingData.ProductSelectionData.AttenuationAt8kHzValue Then
                    critical = True
                End If
            ElseIf (e.Column.FieldName = "LWA") Then
                Dim value As Double = 0
                ' An LWA cell whose text does not parse as a number is not checked.
                If Double.TryParse(e.CellValue.ToString, value) Then
                    If value > _bindingData.ProductSelectionData.SoundPowerLevelValue Then critical = True
                End If
            ElseIf e.Column.FieldName = "PressureDrop" Then
                Dim value = CDbl(e.CellValue)
                ' The limit is converted into the selected unit system, so it can be compared with
                ' the cell, whose value is already in that system.
                Dim cmp As Double = GetMetricShortCut().Value(_bindingData.ProductSelectionData.AirPressureDropValue, clsUnits.eUnit.Pressure)
                If value > cmp Then critical = True
            ElseIf e.Column.FieldName = "v_Slot" Then
                Dim value = CDbl(e.CellValue)
                Dim cmp As Double = GetMetricShortCut().Value(_bindingData.ProductSelectionData.AirVelocityValue, clsUnits.eUnit.Velocity)
                If value > cmp Then critical = True
            End If

            If critical Then
                ' The colour comes from the unsaved settings, matching how GetMetricShortCut reads
                ' units.
                Dim warning = settingsService.GetUnsavedSettings(Of SettingsApplicationData)().WarningColor
                e.Appearance.BackColor = System.Drawing.Color.FromArgb(warning.Alpha, warning.Red, warning.Green, warning.Blue)
                e.Appearance.ForeColor = e.Appearance.BackColor.Invert()
            End If
        Catch ex As Exception
            ' avoid all errors thrown by this event handler so darwing won't stop
        End Try
    End Sub

#End Region

#Region "Textreplacements"

    Private Sub SetTranslatedTexts()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        ' With no service or no current price list, currencyIso is Nothing, and the total price
        ' caption ends with empty brackets.
        Dim currencyIso = priceService?.CurrentPriceList?.CurrencyIso

        grpSilencer.Text = translatingService.Translate("Silencers")
        lcgFilter.Text = translatingService.Translate("Filters")
        ' _bindingData can still be Nothing if the language changes before RefreshBindings; in
        ' that case the label falls back to Casing.
        lciCasing.Text = translatingService.Translate(If(_bindingData IsNot Nothing AndAlso _bindingData.IsCircularType, "Material", "Casing"))
        lciNumberOfResults.Text = translatingService.Translate("Products displayed per Series")
        cmdCalculateNew.Text = translatingService.Translate("Recalculate")
        bndOC.Caption = translatingService.Translate("Order code")
        bndAnz.Caption = translatingService.Translate("Splitters")
        bndSize.Caption = String.Format("{0} [mm]", translatingService.Translate("Dimensions"))
        bndTotalPrice.Caption = translatingService.Translate("Price")
        bndWeight.Caption = translatingService.Translate("Weight")
        bndHz.Caption = String.Format("{0} [dB]", translatingService.Translate("Insertion loss"))
        cbAnz.ToolTip = translatingService.Translate("Show maximum number of solutions per model sorted by weight ascending")
        colNominalSize.Caption = (translatingService.Translate("Nominal size"))
        colSize.Caption = (translatingService.Translate("T"))
        colAnz.Caption = (translatingService.Translate("n"))
        colTotalPrice.Caption = String.Format("{0} [{1}]", translatingService.Translate("Total price"), currencyIso)
    End Sub

#End Region

#Region "Set controls visibility"

    ''' <summary>
    ''' Assigns only when the visibility differs. The overload below does the same for empty space
    ''' items.
    ''' </summary>
    Private Sub SetLayoutControlVisibilityDynamic(ByVal control As LayoutControlItem, ByVal visible As Boolean)
        Dim visibility As LayoutVisibility = If(visible, LayoutVisibility.Always, LayoutVisibility.Never)
        If visibility <> control.Visibility Then
            control.Visibility = visibility
        End If
    End Sub

    Private Sub SetLayoutControlVisibilityDynamic(ByVal control As EmptySpaceItem, ByVal visible As Boolean)
        Dim visibility As LayoutVisibility = If(visible, LayoutVisibility.Always, LayoutVisibility.Never)
        If visibility <> control.Visibility Then
            control.Visibility = visibility
        End If
    End Sub

#End Region

    Private myRessourcesDisposed As Boolean = False

    ''' <summary>
    ''' Captions are set first; then the combobox items are refilled from the binding data lists and
    ''' reselected by their stored indexes.
    ''' </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        SetTranslatedTexts()
        UpdateCasingAndNumberOfSelections()
    End Sub

    ''' <summary>
    ''' Each stored index must be valid for its list, or the lookup throws.
    ''' </summary>
    Private Sub UpdateCasingAndNumberOfSelections()
        If IsDisposed Then Exit Sub

        FillType(_bindingData.Types)
        cbType.Text = CType(_bindingData.Types(_bindingData.TypeIndex), String)
        FillCasings(_bindingData.CasingTypes)
        cbCasing.Text = CType(_bindingData.CasingTypes(_bindingData.CasingIndex), String)
        FillAnz(_bindingData.NumberOfResultsTypes)
        cbAnz.Text = CType(_bindingData.NumberOfResultsTypes(_bindingData.NumberOfSelectionsIndex), String)
    End Sub

    ''' <summary>
    ''' Any exception from the price service is swallowed, so nothing is thrown back to the
    ''' notifier.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        Try
            UpdatePricesVisibility()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnMarketAreaChangedChanged(ByVal message As MarketAreaChangedMessage)
        Try
            UpdatePricesVisibility()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The currency in the total price caption is refreshed, and then a recalculation is triggered.
    ''' </summary>
    Private Sub OnPriceListChanged(ByVal message As PriceListChangedMessage)
        SetTranslatedTexts()
        TriggerCalculation()
    End Sub

    ''' <summary>
    ''' DoGetPrices controls both the price column and its band. The column lookup can be Nothing
    ''' before columns exist.
    ''' </summary>
    Private Sub UpdatePricesVisibility()
        Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        Dim visible = priceService.DoGetPrices()

        Dim col As DevExpress.XtraGrid.Columns.GridColumn = gvSilencer.Columns("TotalPrice")
        If col IsNot Nothing Then col.Visible = visible
        bndTotalPrice.Visible = visible
    End Sub

    ''' <summary>
    ''' Unit captions follow the current, possibly unsaved, unit system.
    ''' </summary>
    Private Sub SetUnitsInTableHeader()
        Dim units = GetMetricShortCut()
        ' ----- Remove all conversions here -----
        colWeight.Caption = $"[{units.Unit(clsUnits.eUnit.Weight)}]"
        colPa.Caption = $"[{units.Unit(clsUnits.eUnit.Pressure)}]"
        colvs.Caption = $"[{units.Unit(clsUnits.eUnit.Velocity)}]"
    End Sub

    ''' <summary>
    ''' Builds a new converter on every call, including once per pressure-drop or velocity cell
    ''' while the grid is styled.
    ''' </summary>
    Private Shared Function GetMetricShortCut() As clsUnits
        Dim service = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' Reason for not using the cache but reloading from disk:
        ' User opens Options Dialog, changes some setting in Products tab and cancels.
        ' A few seconds later one silencer is calculated.
        ' Then the cache is deleted when the Options Dialog is cancelled.
        ' Next time the calculation runs, a null reference exception is thrown.
        Dim shortCut As String = service.GetUnsavedSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut
        Dim units As New clsUnits(shortCut)
        Return units
    End Function

    ''' <summary>
    ''' Any change to the check state triggers a recalculation; the checkbox value itself is not
    ''' read here.
    ''' </summary>
    Private Sub chkGenericResults_CheckStateChanged(sender As Object, e As EventArgs) Handles chkGenericResults.CheckStateChanged
        TriggerCalculation()
    End Sub
End Class
