' Edits the duct installation inputs for DCA filter types. With writeToControl set, UpdateData
' shows the stored air volume flow, loads the DCA filter types once, fills the filter-type combo
' and restores its selection. With writeToControl cleared, it stores the selected index back into
' FilterType. A tooltip lists fixed volume flows per filter media in the current unit system.
' SetRange clamps the air volume flow first to the data's maximum and then to its minimum, and the
' minimum's rounding depends on the unit system.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Tools.Interchange

Public Class DCADuctInstallationInputControl

    ''' <summary>
    ''' These are translation keys, not display text: each is passed through Translate when the
    ''' tooltip content is built.
    ''' </summary>
    Private Const STR_MFCGAL As String = "Filter cell Serie MFC GAL"
    Private Const STR_MFCMDF As String = "Filter cell Serie MFC MDF"
    Private Const STR_ACF As String = "Filter cell Serie ACF"

    Public Overrides Sub Initialize()
        MyBase.Initialize()
        ' The combination selector stays hidden here, although CreateFilterItems still clears its
        ' items.
        selectCombination.Visible = False
        selectCombinationLabel.Visible = False
    End Sub

    Public Overrides Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then

            ' The controls are filled between RemoveEventHandler and AddEventHandler, so the
            ' handlers those calls manage are detached while values are set in code.
            RemoveEventHandler()

            ' A missing input volume flow is shown as NaN rather than zero.
            airVolumeflowInputControl.InternalValue = If(DuctInstallationData.InputAirVolumeFlow.HasValue, DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN)

            CreateFilterTypes()
            CreateFilterItems()

            AddEventHandler()
        Else
            ' The combo index is stored as is; it matches the position in filterTypes because the
            ' combo items are built from that list in the same order.
            DuctInstallationData.FilterType = selectFiltertype.SelectedIndex
        End If
    End Sub

    Private Function GetFilterTypeItems() As String()
        Return filterTypes.Select(Function(f) f.TranslatedType).ToArray()
    End Function

    Private Sub CreateFilterTypes()

        ' The list is built only on the first call, and later calls reuse it without querying the
        ' repository again.
        If filterTypes Is Nothing Then

            filterTypes = New BindingList(Of FilterTypeViewModel)()
            ' Only types whose Serie is "DCA" are kept, sorted ascending by Volumenstrom, so index
            ' 0 is the smallest.
            Dim items = ServiceLocator.Current.GetInstance(Of IFilterTypeRepository)().GetAll().Where(Function(f) f.Serie = "DCA").OrderBy(Function(item) item.Volumenstrom).ToList()

            For Each item In items
                filterTypes.Add(New FilterTypeViewModel(item))
            Next
        End If
    End Sub

    Private Sub CreateFilterItems()

        ' Both lists are cleared first so that repeated UpdateData calls do not add duplicate
        ' items.
        selectFiltertype.Properties.Items.Clear()
        selectCombination.Properties.Items.Clear()

        Dim filterTypeItems = GetFilterTypeItems()

        selectFiltertype.Properties.Items.AddRange(filterTypeItems)

        ' -1 means no filter type has been chosen yet: the first entry is selected and written
        ' back, so the data and the combo agree.
        If DuctInstallationData.FilterType = -1 Then
            selectFiltertype.SelectedIndex = 0
            DuctInstallationData.FilterType = 0
        Else
            selectFiltertype.SelectedIndex = DuctInstallationData.FilterType
        End If

        ' The tooltip is rebuilt on every fill, so it follows the current language and unit
        ' settings.
        selectFiltertype.SuperTip = GetToolTip()
    End Sub

    Protected Overrides Sub OnFiltertypeChanged()
        MyBase.OnFiltertypeChanged()
    End Sub

    Private Shared Function GetToolTip() As SuperToolTip
        Dim toolTip As SuperToolTip = New SuperToolTip()
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        toolTip.AllowHtmlText = DefaultBoolean.True
        toolTip.Items.AddTitle(translationService.Translate("volume flow per filtermedia"))
        toolTip.Items.AddSeparator()

        Dim body As String = GetToolTipContent()
        toolTip.Items.Add(body)

        Return toolTip
    End Function

    Private Shared Function GetToolTipContent() As String
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        ' The converter takes the unit system shortcut from the current settings, so the tooltip
        ' values appear in the user's units.
        Dim convertUnits As Clsunits = New Clsunits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        ' Three lines joined with CRLF; each is a translated series name, a comma and a fixed
        ' volume flow formatted with its unit after a space.
        Dim content As String = translationService.Translate(STR_ACF) & ", " & convertUnits.valueWithUnitsToString(555.5555555555555, Clsunits.eUnit.Airvolumeflow, " ") & vbCrLf + translationService.Translate(STR_MFCMDF) & ", " & convertUnits.valueWithUnitsToString(833.3333333333333, Clsunits.eUnit.Airvolumeflow, " ") & vbCrLf + translationService.Translate(STR_MFCGAL) & ", " & convertUnits.valueWithUnitsToString(944.4444444444445, Clsunits.eUnit.Airvolumeflow, " ")

        Return content
    End Function

    Public Overrides Sub SetRange()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        ' The maximum is applied and enforced before the minimum, so if the minimum exceeds the
        ' maximum the value ends at the minimum.
        airVolumeflowInputControl.MaxValue = DuctInstallationData.InputAirVolumeFlowMax

        If airVolumeflowInputControl.InternalValue > airVolumeflowInputControl.MaxValue Then
            airVolumeflowInputControl.InternalValue = airVolumeflowInputControl.MaxValue
        End If

        ' SIBaseUnitsBagFilter rounds the minimum down to a whole number, FP keeps it exact and
        ' enables the extended minimum range with a comparison precision, and other systems use it
        ' exact.
        If settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsEnum.Equals(CYSADEXSystemOfUnits.SIBaseUnitsBagFilter) Then
            airVolumeflowInputControl.MinValue = Math.Floor(DuctInstallationData.InputAirVolumeFlowMin)
        ElseIf settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsEnum.Equals(CYSADEXSystemOfUnits.FP) Then
            airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
            airVolumeflowInputControl.ExtendedRangeMin = True
            airVolumeflowInputControl.ComparisonPrecisionMinValue = 1.22227
        Else
            airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
        End If


        ' Example: with a minimum of 100, a value of 80 becomes 100.
        If airVolumeflowInputControl.InternalValue < airVolumeflowInputControl.MinValue Then
            airVolumeflowInputControl.InternalValue = airVolumeflowInputControl.MinValue
        End If

        airVolumeflowInputControl.InternalValue = airVolumeflowInputControl.InternalValue
    End Sub

End Class
