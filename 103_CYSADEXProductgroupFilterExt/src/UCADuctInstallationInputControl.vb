' Handles the UCA input panel: it shows the entered air volume flow and fills either the filter
' type dropdown (SPF variants) or the combination dropdown (SAF variants) with items and a tooltip
' giving the volume flow per filter medium. Both dropdowns store their selected index in the
' shared FilterType field. UpdateData(True) first fills the lists, then applies or sets the
' initial index, and only then enables the controls, because enabling depends on the item counts.
' SetRange applies the flow bounds held in the duct installation data to the input control and
' clamps the current value into them.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.DXErrorProvider
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools
Imports Tools.Interchange

Public Class UCADuctInstallationInputControl
    Inherits DuctInstallationInputControl

    ''' <summary>
    ''' Presentations of part 01, option 01 that decide which dropdown gets items; any other variant
    ''' leaves both empty.
    ''' </summary>
    Private Const variant1SPF As String = "1SPF"
    Private Const variant2SPF As String = "2SPF"
    Private Const variant1SAF As String = "1SAF"
    Private Const variant2SAF As String = "2SAF"


    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            ' A missing input flow is shown as NaN.
            Me.airVolumeflowInputControl.InternalValue = If(Me.DuctInstallationData.InputAirVolumeFlow, Double.NaN)
            CreateFilterTypes("UCA")
            CreateFilterAndCombinationItems()
            EnableCombinationOrFiltertypeChoice()
            AddEventHandler()
        Else
            ' Both dropdowns write the same field; the combination is written last, so its index
            ' wins if both have a selection, and an index of -1 leaves FilterType unchanged.
            If Me.selectFiltertype.SelectedIndex <> -1 Then
                Me.DuctInstallationData.FilterType = selectFiltertype.SelectedIndex
            End If
            If Me.selectCombination.SelectedIndex <> -1 Then
                Me.DuctInstallationData.FilterType = selectCombination.SelectedIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both lists are cleared first, so at most one holds items afterwards. The initial index
    ''' depends on the variant: 1SPF gives 1, 2SPF 2, 1SAF 0, 2SAF 2.
    ''' </summary>
    Private Sub CreateFilterAndCombinationItems()
        Me.selectFiltertype.Properties.Items.Clear()
        Me.selectCombination.Properties.Items.Clear()
        Dim initialIndex = 0
        Select Case ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
            Case variant1SPF
                Dim items = GetFilterTypeItems(variant1SPF)
                Me.selectFiltertype.Properties.Items.AddRange(items)
                Me.selectFiltertype.SuperTip = GetToolTip(variant1SPF)
                initialIndex = 1
            Case variant2SPF
                Dim items = GetFilterTypeItems(variant2SPF)
                Me.selectFiltertype.Properties.Items.AddRange(items)
                Me.selectFiltertype.SuperTip = GetToolTip(variant2SPF)
                initialIndex = 2
            Case variant1SAF
                Dim items = GetFilterTypeItems(variant1SAF)
                Me.selectCombination.Properties.Items.AddRange(items)
                Me.selectCombination.SuperTip = GetToolTip(variant1SAF)
                initialIndex = 0
            Case variant2SAF
                Dim items = GetFilterTypeItems(variant2SAF)
                Me.selectCombination.Properties.Items.AddRange(items)
                Me.selectCombination.SuperTip = GetToolTip(variant2SAF)
                initialIndex = 2
        End Select

        ' A FilterType of -1 means nothing has been chosen yet: the variant's initial index is
        ' selected and stored. Otherwise the stored index is applied to both controls.
        If Me.ductInstallationData.FilterType = -1 Then
            If Me.selectFiltertype.Properties.Items.Count > 0 Then
                Me.selectFiltertype.SelectedIndex = initialIndex
            End If
            If Me.selectCombination.Properties.Items.Count > 0 Then
                Me.selectCombination.SelectedIndex = initialIndex
            End If

            Me.ductInstallationData.FilterType = initialIndex
        Else
            Me.selectFiltertype.SelectedIndex = Me.ductInstallationData.FilterType
            Me.selectCombination.SelectedIndex = Me.ductInstallationData.FilterType
        End If
    End Sub

    ''' <summary>
    ''' A control is enabled only while it has items. When it goes from disabled to enabled, its
    ''' selection is reset to 0, which overrides the initial index chosen just before. For example,
    ''' switching from 1SAF to 1SPF selects 0 rather than 1 in the filter type list, while
    ''' FilterType keeps 1 until UpdateData(False) reads the control.
    ''' </summary>
    Private Sub EnableCombinationOrFiltertypeChoice()
        Dim buttonIsDisabledFiltertyp = Not Me.selectFiltertype.Enabled
        Dim buttonIsDisabledCombination = Not Me.selectCombination.Enabled
        Me.selectFiltertype.Enabled = Me.selectFiltertype.Properties.Items.Count > 0
        Me.selectCombination.Enabled = Me.selectCombination.Properties.Items.Count > 0
        If buttonIsDisabledFiltertyp AndAlso Me.selectFiltertype.Enabled Then
            Me.selectFiltertype.SelectedIndex = 0
        End If
        If buttonIsDisabledCombination AndAlso Me.selectCombination.Enabled Then
            Me.selectCombination.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds an HTML-capable tooltip with a translated title, a separator, and the per-medium
    ''' lines from GetToolTipContent.
    ''' </summary>
    Private Shared Function GetToolTip(orderCodeSeries As String) As SuperToolTip
        Dim toolTip As New SuperToolTip()
        Dim langService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        toolTip.AllowHtmlText = DefaultBoolean.True
        toolTip.Items.AddTitle(langService.Translate("volume flow per filtermedia"))
        toolTip.Items.AddSeparator()

        Dim toolTipContent As String = GetToolTipContent(orderCodeSeries)
        toolTip.Items.Add(toolTipContent)
        Return toolTip
    End Function

    ''' <summary>
    ''' Each line pairs a translated medium name with a flow formatted in the user's unit system.
    ''' SPF and SAF series get different media, and any other series gets empty text.
    ''' </summary>
    Private Shared Function GetToolTipContent(orderCodeSeries As String) As String
        Dim toolTipContent As String
        Dim langService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim settings As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New clsUnits(settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Select Case orderCodeSeries
            Case variant1SPF, variant2SPF ' Filtertype
                toolTipContent = langService.Translate("Pocket filter") & ", " &
                                 units.valueWithUnitsToString(944.4444444444445, clsUnits.eUnit.VOLUMEFLOW, " ") & vbCrLf &
                           langService.Translate("Minipleat filter") & ", " &
                           units.valueWithUnitsToString(1180.5555555555554, clsUnits.eUnit.VOLUMEFLOW, " ")
            Case variant1SAF, variant2SAF 'Combination
                toolTipContent = langService.Translate("FilterCartridgesACFC-GAL_ACFC-STA_450") & ", " &
                                 units.valueWithUnitsToString(43.05555555555556, clsUnits.eUnit.VOLUMEFLOW, " ") & vbCrLf &
                           langService.Translate("FilterCartridgesACFC-GAL_ACFC-STA_600") & ", " &
                           units.valueWithUnitsToString(56.94444444444444, clsUnits.eUnit.VOLUMEFLOW, " ") & vbCrLf &
                           langService.Translate("FilterCartridgesACFC-PLA_450") & ", " &
                                 units.valueWithUnitsToString(55.55555555555556, clsUnits.eUnit.VOLUMEFLOW, " ") & vbCrLf &
                           langService.Translate("FilterCartridgesACFC-PLA_600") & ", " &
                           units.valueWithUnitsToString(69.44444444444444, clsUnits.eUnit.VOLUMEFLOW, " ")
            Case Else
                toolTipContent = String.Empty
        End Select

        Return toolTipContent
    End Function


    ''' <summary>
    ''' The maximum is applied and enforced before the minimum, so a value above the new maximum is
    ''' lowered before the minimum check runs.
    ''' </summary>
    Public Overrides Sub SetRange()
        Dim settings As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Me.airVolumeflowInputControl.MaxValue = Me.DuctInstallationData.InputAirVolumeFlowMax
        If Me.airVolumeflowInputControl.InternalValue > Me.airVolumeflowInputControl.MaxValue Then
            Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.MaxValue
        End If

        If settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum.Equals(CYSADEXSystemOfUnits.SI) Then
            ' In SI and USCS the minimum is rounded down, for example 12.7 becomes 12; any other
            ' unit system uses the raw value.
            Me.airVolumeflowInputControl.MinValue = Math.Floor(Me.DuctInstallationData.InputAirVolumeFlowMin)
        ElseIf settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum.Equals(CYSADEXSystemOfUnits.USCS) Then
            Dim orderCodeSeries = ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
            Me.airVolumeflowInputControl.MinValue = Math.Floor(Me.DuctInstallationData.InputAirVolumeFlowMin)
            ' In USCS, SPF variants get an extended lower range with comparison precision 0.4, and
            ' all other variants get a normal range with 0.068.
            If orderCodeSeries = variant1SPF OrElse orderCodeSeries = variant2SPF Then
                airVolumeflowInputControl.ExtendedRangeMin = True
                airVolumeflowInputControl.ComparisonPrecisionMinValue = 0.4
            Else
                airVolumeflowInputControl.ExtendedRangeMin = False
                airVolumeflowInputControl.ComparisonPrecisionMinValue = 0.068
            End If
        Else
            Me.airVolumeflowInputControl.MinValue = Me.DuctInstallationData.InputAirVolumeFlowMin
        End If

        If Me.airVolumeflowInputControl.InternalValue < Me.airVolumeflowInputControl.MinValue Then
            Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.MinValue
        End If

        Dim tmp As Double = airVolumeflowInputControl.InternalValue
        airVolumeflowInputControl.InternalValue = tmp
    End Sub


End Class
