' Lets the user edit a duct installation's air volume flow and pick a filter type or a filter
' combination, and writes those choices back into the DuctInstallationData it is given. Initialize
' fills the controls from that data: it loads filter types of one series from the repository and
' offers those that match the variant read from the order code. Depending on the variant, they go
' into either the filter-type box or the combination box. Each accepted user change updates the
' data and raises DuctInstallationInputDataChanged. SetRange applies volume-flow limits, which
' depend on the configured system of units.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Productgroup.FilterExt.Data
Imports System.ComponentModel
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models

Public Class DuctInstallationInputControl

    ''' <summary>
    ''' Values matched against option "01" of order-code part "01". SPF and SAF variants get
    ''' different tooltips, and the 1/2 prefix decides which combo box is filled.
    ''' </summary>
    Private Const variant1SPF = "1SPF"
    Private Const variant2SPF = "2SPF"
    Private Const variant1SAF = "1SAF"
    Private Const variant2SAF = "2SAF"

    ''' <summary>
    ''' Built once by CreateFilterTypes. GetFilterTypeItems reads it to fill the lists, and
    ''' SetFilterTypeVolumeFlow reads it to map a chosen text back to its volume flow.
    ''' </summary>
    Public Property filterTypes() As BindingList(Of FilterTypeViewModel)

    Public Property DuctInstallationData() As DuctInstallationData


    ''' <summary>
    ''' Raised after a changed volume flow is accepted and after every selection change in either
    ''' combo box.
    ''' </summary>
    Public Event DuctInstallationInputDataChanged As EventHandler

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' DuctInstallationData must be assigned before this is called, or the control is disabled. The
    ''' Validated handler is attached in both cases.
    ''' </summary>
    Public Overridable Sub Initialize()
        InitializeControls()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()

        If DuctInstallationData Is Nothing Then
            Enabled = False
            Exit Sub
        End If

        UpdateLanguage()
        UpdateData(True)

    End Sub

    Public Sub AddEventHandler()
        AddHandler airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
    End Sub

    Public Sub RemoveEventHandler()
        RemoveHandler airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
    End Sub

    Public Sub UpdateLanguage()

        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        selectFilterLabel.Text = translator.Translate("Filter type")
        selectCombinationLabel.Text = translator.Translate("Combination")

    End Sub

    Public Sub UpdateSystemOfUnits()

    End Sub
    Public Sub UpdatePriceSettings()

    End Sub

    Public Sub UpdateMarketArea()

    End Sub


    Private Sub OnAirVolumeflowInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
        ' Only a missing stored value or a value that IsEqual (with 3) reports as different is
        ' written back, so leaving the field unchanged raises no event.
        If Not DuctInstallationData.InputAirVolumeFlow.HasValue OrElse (Not DuctInstallationData.InputAirVolumeFlow.Value.IsEqual(airVolumeflowInputControl.InternalValue, 3)) Then
            DuctInstallationData.InputAirVolumeFlow = airVolumeflowInputControl.InternalValue
            RaiseEvent DuctInstallationInputDataChanged(Me, e)
        End If
    End Sub


    Private Sub EnableCombinationOrFiltertypeChoice()
        ' Each variant fills only one of the two lists, so only that box is enabled. An unmatched
        ' series leaves both disabled.
        selectFiltertype.Enabled = selectFiltertype.Properties.Items.Count > 0
        selectCombination.Enabled = selectCombination.Properties.Items.Count > 0
    End Sub

    Public Overridable Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then
            ' The Validated handler is detached while values are written, so programmatic updates
            ' are not treated as user input. The EditValueChanged handlers are not covered by
            ' this.
            RemoveEventHandler()

            airVolumeflowInputControl.InternalValue = DuctInstallationData.Volumeflow

            ' Has an effect only on the first call, because CreateFilterTypes returns early once
            ' filterTypes exists.
            CreateFilterTypes("DCA")

            CreateFilterAndCombinationItems()

            EnableCombinationOrFiltertypeChoice()

            AddEventHandler()
        End If
    End Sub

    Private Sub CreateFilterAndCombinationItems()
        ' Both lists are cleared first, so repeated calls rebuild them instead of appending
        ' duplicates.
        selectFiltertype.Properties.Items.Clear()
        selectCombination.Properties.Items.Clear()

        Dim orderCodeSeries As String = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation

        Select Case orderCodeSeries

            Case variant1SPF
                Dim filterTypeItems = GetFilterTypeItems(variant1SPF)
                selectFiltertype.Properties.Items.AddRange(filterTypeItems)
                selectFiltertype.SuperTip = GetToolTip(variant1SPF)

            Case variant2SPF
                Dim filterTypeItems = GetFilterTypeItems(variant2SPF)
                selectCombination.Properties.Items.AddRange(filterTypeItems)
                selectCombination.SuperTip = GetToolTip(variant2SPF)

            Case variant1SAF
                Dim filterTypeItems = GetFilterTypeItems(variant1SAF)
                selectFiltertype.Properties.Items.AddRange(filterTypeItems)
                selectFiltertype.SuperTip = GetToolTip(variant1SAF)

            Case variant2SAF
                Dim filterTypeItems = GetFilterTypeItems(variant2SAF)
                selectCombination.Properties.Items.AddRange(filterTypeItems)
                selectCombination.SuperTip = GetToolTip(variant2SAF)

        End Select

        ' The same stored FilterType index is applied to both boxes, although only one of them
        ' holds items. For example, FilterType 1 with three entries selects the second entry.
        selectFiltertype.SelectedIndex = DuctInstallationData.FilterType
        selectCombination.SelectedIndex = DuctInstallationData.FilterType

        ' Falls back to the first entry when the stored index left nothing selected. Like the line
        ' above, this goes through selectFiltertype_EditValueChanged, so FilterTypeVolumeFlow
        ' follows the selection.
        If selectFiltertype.Properties.Items.Count > 0 AndAlso selectFiltertype.SelectedIndex = -1 Then
            selectFiltertype.SelectedIndex = 0
        End If

        If selectCombination.Properties.Items.Count > 0 AndAlso selectCombination.SelectedIndex = -1 Then
            selectCombination.SelectedIndex = 0
        End If
    End Sub

    Protected Function GetFilterTypeItems(ByVal variante As String) As String()
        ' Keeps the repository's order and returns the translated display texts. These texts are
        ' later the only key used to find the model again.
        Return filterTypes.Where(Function(f) f.Variante = variante).ToList().Select(Function(f) f.TranslatedType).ToArray
    End Function

    Protected Sub CreateFilterTypes(ByVal series As String)
        ' Later calls keep the first list even if a different series is passed.
        If filterTypes IsNot Nothing Then Return

        filterTypes = New BindingList(Of FilterTypeViewModel)

        ' Only entries whose Serie equals the argument exactly are kept.
        Dim filterTypesLegacy As List(Of FilterTypeLegacy) =
            (From filterType In
                 ServiceLocator.Current.GetInstance(Of IFilterTypeRepository)().GetAll()
             Where filterType.Serie = series).ToList

        For Each filterType In filterTypesLegacy
            filterTypes.Add(New FilterTypeViewModel(filterType))
        Next

    End Sub

    Private Shared Function GetToolTip(ByVal orderCodeSeries As String) As SuperToolTip

        Dim toolTip = New SuperToolTip
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' HTML text is enabled, and the content lines are joined with vbCrLf.
        toolTip.AllowHtmlText = DefaultBoolean.True
        toolTip.Items.AddTitle(translatingService.Translate("volume flow per filtermedia"))
        toolTip.Items.AddSeparator()

        Dim toolTipContent As String = GetToolTipContent(orderCodeSeries)

        toolTip.Items.Add(toolTipContent)
        Return toolTip
    End Function

    Private Shared Function GetToolTipContent(ByVal orderCodeSeries As String) As String

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' Converts values to the user's configured system of units for display.
        Dim uc As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        Dim text As String

        ' Fixed per-medium volume flows, given in l/s and formatted with units. SPF and SAF
        ' variants list different media. Any other series gives empty content.
        Select Case orderCodeSeries
            Case variant1SPF, variant2SPF
                text = $"{translatingService.Translate("Pocket filter")}, {uc.valueWithUnitsToString(944.4444444444445, Tools.Interchange.clsUnits.eUnit.l_per_s, " ")}{vbCrLf}{translatingService.Translate("Minipleat filter")}, {uc.valueWithUnitsToString(1180.5555555555554, Tools.Interchange.clsUnits.eUnit.l_per_s, " ")}"
            Case variant1SAF, variant2SAF
                text = $"{translatingService.Translate("FilterCartridgesACFC-GAL_ACFC-STA_450")}, {uc.valueWithUnitsToString(43.05555555555556, Tools.Interchange.clsUnits.eUnit.l_per_s, " ")}{vbCrLf}{translatingService.Translate("FilterCartridgesACFC-GAL_ACFC-STA_600")}, {uc.valueWithUnitsToString(56.94444444444444, Tools.Interchange.clsUnits.eUnit.l_per_s, " ")}{vbCrLf}{translatingService.Translate("FilterCartridgesACFC-PLA_450")}, {uc.valueWithUnitsToString(55.55555555555556, Tools.Interchange.clsUnits.eUnit.l_per_s, " ")}{vbCrLf}{translatingService.Translate("FilterCartridgesACFC-PLA_600")}, {uc.valueWithUnitsToString(69.44444444444444, Tools.Interchange.clsUnits.eUnit.l_per_s, " ")}"
            Case Else
                text = String.Empty
        End Select

        Return text

    End Function

    Protected Overridable Sub OnFiltertypeChanged()
        ' UpdateData(False) does nothing in this class. Derived classes can override either method
        ' to react.
        UpdateData(False)
    End Sub

    Private Sub selectFiltertype_EditValueChanged(sender As Object, e As EventArgs) Handles selectFiltertype.EditValueChanged
        ' The selected text is mapped to its volume flow before the change event is raised, so
        ' listeners see the updated FilterTypeVolumeFlow.
        SetFilterTypeVolumeFlow(CStr(selectFiltertype.SelectedItem))
        OnFiltertypeChanged()
        RaiseEvent DuctInstallationInputDataChanged(Me, e)
    End Sub

    Protected Overridable Sub OnSelectCombinationChanged()
        UpdateData(False)
    End Sub

    Private Sub selectCombination_EditValueChanged(sender As Object, e As EventArgs) Handles selectCombination.EditValueChanged
        SetFilterTypeVolumeFlow(CStr(selectCombination.SelectedItem))
        OnSelectCombinationChanged()
        RaiseEvent DuctInstallationInputDataChanged(Me, e)
    End Sub

    Private Sub SetFilterTypeVolumeFlow(selectedFilter As String)
        ' The first model whose translated text matches wins. If nothing matches, for example when
        ' nothing is selected, FilterTypeVolumeFlow keeps its previous value.
        For Each filterType In filterTypes
            If filterType.TranslatedType = selectedFilter Then
                DuctInstallationData.FilterTypeVolumeFlow = filterType.Volumeflow
                Exit Sub
            End If
        Next
    End Sub

    Public Overridable Overloads Sub SetRange()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        ' The maximum is applied and clamped before the minimum is set.
        airVolumeflowInputControl.MaxValue = DuctInstallationData.InputAirVolumeFlowMax

        If airVolumeflowInputControl.InternalValue > airVolumeflowInputControl.MaxValue Then
            airVolumeflowInputControl.InternalValue = airVolumeflowInputControl.MaxValue
        End If

        ' SI and IP round the minimum down, for example 12.7 becomes 12. SI_M3 keeps the fraction.
        ' IP also turns off ExtendedRangeMin, and any other unit system throws
        ' NotSupportedException.
        Select Case settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsEnum
            Case CYSADEXGlobalization.CYSADEXSystemOfUnits.SI
                airVolumeflowInputControl.MinValue = Math.Floor(DuctInstallationData.InputAirVolumeFlowMin)
            Case CYSADEXGlobalization.CYSADEXSystemOfUnits.IP
                airVolumeflowInputControl.MinValue = Math.Floor(DuctInstallationData.InputAirVolumeFlowMin)
                airVolumeflowInputControl.ExtendedRangeMin = False
            Case CYSADEXGlobalization.CYSADEXSystemOfUnits.SI_M3
                airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
            Case Else
                Throw New NotSupportedException
        End Select

        ' Assigns the current value again after both limits have been set.
        airVolumeflowInputControl.InternalValue = airVolumeflowInputControl.InternalValue
    End Sub

    Private Sub airVolumeflowInputControl_Load(sender As Object, e As EventArgs) Handles airVolumeflowInputControl.Load

    End Sub
End Class
