' Input control for SIF duct installations. When writing to the control, it shows the stored air
' volume flow, hides the combination selector and fills the filter type list for the current
' variant. When reading back, it stores the selected filter type index. SetRange applies the flow
' limits held in DuctInstallationData to the input, sets precision and extended-range flags by
' unit system and variant, and clamps the current value into the limits.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirOutlet
Imports Tools.Interchange
Imports Tools.Interchange.clsUnits

Public Class SIFDuctInstallationInputControl
    Inherits DuctInstallationInputControl

    ''' <summary>
    ''' Variant codes as shown in part 01 option 01 of the order code; only these two get filter
    ''' type entries.
    ''' </summary>
    Private Const variantB As String = "B"

    Private Const variantC As String = "C"

    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            ' A missing stored flow is shown as NaN.
            Me.airVolumeflowInputControl.InternalValue = If(DuctInstallationData.InputAirVolumeFlow.HasValue, DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN)
            Me.selectCombination.Visible = False
            Me.selectCombinationLabel.Visible = False
            CreateFilterTypes("SIF")
            selectFiltertype.SuperTip = GetToolTip()
            InitializeFilterSelectionItems()
            AddEventHandler()
        Else
            ' With nothing selected (-1), the stored filter type is left as it was. Otherwise the
            ' index itself is stored as the filter type, so list order must match the type
            ' numbering.
            If Me.selectFiltertype.SelectedIndex <> -1 Then
                DuctInstallationData.FilterType = Me.selectFiltertype.SelectedIndex
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the list each time; a variant other than B or C leaves it empty. The stored filter
    ''' type is used directly as the index, and if that leaves nothing selected in a non-empty list,
    ''' the first item is chosen.
    ''' </summary>
    Private Sub InitializeFilterSelectionItems()
        selectFiltertype.Properties.Items.Clear()
        Dim dischargeDirection = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
        Select Case dischargeDirection
            Case variantB
                Dim items = GetFilterTypeItems(variantB)
                selectFiltertype.Properties.Items.AddRange(items)
            Case variantC
                Dim items = GetFilterTypeItems(variantC)
                selectFiltertype.Properties.Items.AddRange(items)
        End Select
        selectFiltertype.SelectedIndex = DuctInstallationData.FilterType
        If selectFiltertype.Properties.Items.Count > 0 AndAlso selectFiltertype.SelectedIndex = -1 Then
            selectFiltertype.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds an HTML-enabled tooltip with a translated title, a separator and the per-medium flow
    ''' text.
    ''' </summary>
    Private Shared Function GetToolTip() As SuperToolTip
        Dim t As New SuperToolTip
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim content As String
        t.AllowHtmlText = DefaultBoolean.True

        t.Items.AddTitle(translator.Translate("volume flow per filtermedia"))

        t.Items.AddSeparator()

        content = GetToolTipContent()

        t.Items.Add(content)

        Return t
    End Function

    Private Shared Function GetToolTipContent() As String
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        ' Formats two fixed flow values, one for pocket and one for minipleat filters, in the
        ' configured unit system and puts them on separate lines.
        Return translator.Translate("Pocket filter") & ", " & units.valueWithUnitsToString(944.4444444444445, clsUnits.eUnit.UnitVolumenStrom, " ") & vbCrLf & translator.Translate("Minipleat filter") & ", " & units.valueWithUnitsToString(1180.5555555555554, clsUnits.eUnit.UnitVolumenStrom, " ")
    End Function

    ''' <summary>
    ''' The maximum is applied and the value clamped to it before the minimum is set, and the
    ''' minimum clamp runs last.
    ''' </summary>
    Public Overrides Sub SetRange()
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim variante = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation

        Me.airVolumeflowInputControl.MaxValue = DuctInstallationData.InputAirVolumeFlowMax

        If (Me.airVolumeflowInputControl.InternalValue > Me.airVolumeflowInputControl.MaxValue) Then
            Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.MaxValue
        End If

        If settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum = CYSADEXSystemOfUnits.Metric Then
            Me.airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
            Me.airVolumeflowInputControl.ComparisonPrecisionMaxValue = 0.33
            If variante = variantB Then
                ' True for any filter type index other than 0: for example, index 1 gives 1, and 1
                ' <> 0 is True.
                airVolumeflowInputControl.ExtendedRangeMax = (If(selectFiltertype.SelectedIndex = 0, 0, 1) <> 0)
            Else
                Me.airVolumeflowInputControl.ExtendedRangeMax = True
            End If
        ElseIf settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum = CYSADEXSystemOfUnits.Imperial Then
            Me.airVolumeflowInputControl.ExtendedRangeMin = False
            If variante = variantB Then
                airVolumeflowInputControl.ExtendedRangeMax = (If(selectFiltertype.SelectedIndex = 0, 0, 1) <> 0)
                Me.airVolumeflowInputControl.ComparisonPrecisionMaxValue = 0.026
                ' Index 0 keeps the exact minimum; other indexes use GetFloor of it.
                Me.airVolumeflowInputControl.MinValue = If(selectFiltertype.SelectedIndex = 0, DuctInstallationData.InputAirVolumeFlowMin, DuctInstallationData.InputAirVolumeFlowMin.GetFloor())
            Else
                Me.airVolumeflowInputControl.ExtendedRangeMax = (If(selectFiltertype.SelectedIndex = 0, 0, 1) <> 0)
                Me.airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
            End If
        Else
            ' Other unit systems set only the minimum and leave the precision and range flags
            ' unchanged.
            Me.airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
        End If

        If (Me.airVolumeflowInputControl.InternalValue < Me.airVolumeflowInputControl.MinValue) Then
            Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.MinValue
        End If

        Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.InternalValue
    End Sub

End Class
