' Input panel for the KSF duct installation: with writeToControl true, UpdateData shows the stored
' air volume flow, rebuilds the filter-type list with its tooltip and hides the combination
' selector; with false, it writes the control values back. The stored filter type is the position
' in the list sorted by Type descending, so both directions depend on that order.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange

Public Class KSFDuctInstallationInputControl
    Inherits DuctInstallationInputControl

    ''' <summary>
    ''' Handlers are removed while the controls are filled so programmatic changes are not taken as
    ''' user edits; a missing input flow is shown as NaN.
    ''' </summary>
    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            airVolumeflowInputControl.InternalValue = If(Me.DuctInstallationData.InputAirVolumeFlow.HasValue, Me.DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN)
            Me.CreateFilterTypes("KSF")
            Me.CreateFilterItems()
            Me.MakeFilterCombinationInvisible()
            AddEventHandler()
        Else
            Me.DuctInstallationData.AirVolumeflow = airVolumeflowInputControl.InternalValue
            ' An index of -1, meaning nothing selected, leaves the stored filter type unchanged.
            If Not selectFiltertype.SelectedIndex = -1 Then
                Me.DuctInstallationData.FilterType = Me.selectFiltertype.SelectedIndex
            End If
        End If
    End Sub

    Private Sub CreateFilterItems()
        Me.selectFiltertype.Properties.Items.Clear()
        Me.selectCombination.Properties.Items.Clear()
        Dim filtertypes As String() = Me.GetTranslatedFilterTypeItems()
        Me.selectFiltertype.Properties.Items.AddRange(filtertypes)
        Me.selectFiltertype.SuperTip = GetToolTip()
        ' A stored index outside the item list leaves SelectedIndex at -1; then the first item is
        ' chosen and saved back so the data and the control agree.
        Me.selectFiltertype.SelectedIndex = Me.DuctInstallationData.FilterType

        If Me.selectFiltertype.Properties.Items.Count > 0 AndAlso Me.selectFiltertype.SelectedIndex = -1 Then
            Me.selectFiltertype.SelectedIndex = 0
            Me.DuctInstallationData.FilterType = 0
        End If
    End Sub

    Private Function GetTranslatedFilterTypeItems() As String()
        Dim items As List(Of FilterTypeViewModel) = (From item As FilterTypeViewModel In Me.filterTypes Order By item.Type Descending).ToList
        Return (From f As FilterTypeViewModel In items Select f.TranslatedType).ToArray
    End Function

    Private Sub MakeFilterCombinationInvisible()
        Me.selectCombination.Visible = False
        Me.selectCombinationLabel.Visible = False
    End Sub

    ''' <summary>
    ''' Tooltip with a translated title, a separator and an HTML-enabled body from
    ''' GetToolTipContent.
    ''' </summary>
    Private Shared Function GetToolTip() As SuperToolTip
        Dim superToolTip As New SuperToolTip()
        Dim ITranslatingService As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        superToolTip.AllowHtmlText = DefaultBoolean.True
        superToolTip.Items.AddTitle(ITranslatingService.Translate("volume flow per filtermedia"))
        superToolTip.Items.AddSeparator()

        Dim bodyText As String = GetToolTipContent()
        superToolTip.Items.Add(bodyText)
        Return superToolTip
    End Function

    Private Shared Function GetToolTipContent() As String
        Dim ITranslatingService As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' Units follow the user's unit-system setting, so the two fixed volume flows below are
        ' shown converted and with their unit.
        Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        Dim bodyText As String =
            ITranslatingService.Translate("HEPAFilterType") & ", " & units.valueWithUnitsToString(877.7777777777777, clsUnits.eUnit.VolumeFlow, " ") & vbNewLine _
            & ITranslatingService.Translate("FilterCellFilterType") & ", " & units.valueWithUnitsToString(1180.5555555555554, clsUnits.eUnit.VolumeFlow, " ")
        Return bodyText
    End Function

End Class
