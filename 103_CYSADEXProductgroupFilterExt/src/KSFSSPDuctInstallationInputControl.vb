' Provides the duct installation input control for the KSFS filter types, moving data between
' DuctInstallationData and the editors. UpdateData(True) fills the editors and UpdateData(False)
' reads them back. The filter combo is rebuilt from the translated filter types and gets a tooltip
' with two volume flows in the user's unit system. The combination selector is hidden. SetRange
' sets the volume flow limits from the data and the unit system.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange

Public Class KSFSSPDuctInstallationInputControl
    Inherits DuctInstallationInputControl

    ''' <summary>
    ''' Event handlers are detached before the editors are written and attached again afterwards, so
    ''' the values and SelectedIndex set here are assigned with the handlers detached.
    ''' </summary>
    Public Overrides Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            ' A missing nullable input volume flow becomes NaN in the editor.
            Me.airVolumeflowInputControl.InternalValue = If(DuctInstallationData.InputAirVolumeFlow,
                                                                            Double.NaN)
            CreateFilterTypes("KSFS")

            CreateFilterItems()
            MakeFilterCombinationInvisible()
            AddEventHandler()
        Else
            DuctInstallationData.AirVolumeflow = airVolumeflowInputControl.InternalValue
            ' An index of -1 means nothing is selected, so the stored FilterType is kept as it
            ' was.
            If selectFiltertype.SelectedIndex <> -1 Then
                DuctInstallationData.FilterType = selectFiltertype.SelectedIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' The stored FilterType is used directly as an index into the sorted list built by
    ''' GetTranslatedFilterTypeItems.
    ''' </summary>
    Private Sub CreateFilterItems()
        Me.selectFiltertype.Properties.Items.Clear()
        Me.selectCombination.Properties.Items.Clear()
        Dim filtertypes As String() = GetTranslatedFilterTypeItems()
        Me.selectFiltertype.Properties.Items.AddRange(filtertypes)
        Me.selectFiltertype.SuperTip = GetToolTip()
        Me.selectFiltertype.SelectedIndex = DuctInstallationData.FilterType
        ' If the stored index leaves no selection, for example a stored -1, the first item is
        ' chosen and written back to the data. With an empty list the selection stays at -1.
        If Me.selectFiltertype.Properties.Items.Count > 0 _
            AndAlso Me.selectFiltertype.SelectedIndex = -1 Then
            Me.selectFiltertype.SelectedIndex = 0
            DuctInstallationData.FilterType = 0
        End If
    End Sub

    Private Function GetTranslatedFilterTypeItems() As String()
        ' Types are sorted descending, so combo index 0 is the highest Type. FilterType indexes
        ' refer to this order.
        Dim filterTypeCollection = Me.filterTypes.OrderByDescending(Function(item) item.Type).ToList()
        Return filterTypeCollection.Select(Function(f) f.TranslatedType).ToArray()
    End Function

    Private Sub MakeFilterCombinationInvisible()
        Me.selectCombination.Visible = False
        Me.selectCombinationLabel.Visible = False
    End Sub

    Private Shared Function GetToolTip() As SuperToolTip
        Dim toolTip As New SuperToolTip()
        Dim text As String
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        toolTip.AllowHtmlText = DefaultBoolean.True
        toolTip.Items.AddTitle(translatingService.Translate("volume flow per filtermedia"))
        toolTip.Items.AddSeparator()
        text = GetToolTipContent()
        toolTip.Items.Add(text)
        Return toolTip
    End Function

    Private Shared Function GetToolTipContent() As String
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData) _
                                                                                      ().SystemOfUnitsShortCut)
        ' Both values are given in m3/h. valueWithUnitsToString converts them to the active unit
        ' system and formats them with a space before the unit.
        Const DFH As Double = 5266.666666666667
        Const FT As Double = 7083.333333333333
        Return translatingService.Translate("HEPAFilterCellsDFH") & ", " &
               units.valueWithUnitsToString(DFH, clsUnits.eUnit.m3_h, " ") & vbNewLine &
               translatingService.Translate("FilterCellFilterType") & ", " &
               units.valueWithUnitsToString(FT, clsUnits.eUnit.m3_h, " ")
    End Function

    ''' <summary>
    ''' The maximum is set first, and a current value above it is clamped down. A value below the
    ''' minimum is not changed here.
    ''' </summary>
    Public Overrides Sub SetRange()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        airVolumeflowInputControl.MaxValue = DuctInstallationData.InputAirVolumeFlowMax
        If airVolumeflowInputControl.InternalValue > airVolumeflowInputControl.MaxValue Then _
            airVolumeflowInputControl.InternalValue = airVolumeflowInputControl.MaxValue
        Select Case settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum
            Case CYSADEXSystemOfUnits.SI
                ' SI and IP floor the minimum, for example 12.7 becomes 12. US keeps the exact
                ' value.
                airVolumeflowInputControl.MinValue = Math.Floor(DuctInstallationData.InputAirVolumeFlowMin)
            Case CYSADEXSystemOfUnits.IP
                airVolumeflowInputControl.MinValue = Math.Floor(DuctInstallationData.InputAirVolumeFlowMin)
                'UnitsNet should allow an insignificant underrun of the minimal value for the IP unit.
                airVolumeflowInputControl.ExtendedRangeMin = True
                ' An undershoot of the minimum up to this tolerance is still accepted.
                airVolumeflowInputControl.ComparisonPrecisionMinValue = 0.43
            Case CYSADEXSystemOfUnits.US
                airVolumeflowInputControl.MinValue = DuctInstallationData.InputAirVolumeFlowMin
            ' Any other unit system throws NotSupportedException.
            Case Else
                Throw New NotSupportedException()
        End Select
    End Sub
End Class
