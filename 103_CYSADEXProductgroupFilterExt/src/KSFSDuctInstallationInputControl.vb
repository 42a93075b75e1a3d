' Fills the KSFS duct installation input panel from DuctInstallationData and copies the edited
' values back when UpdateData is called with writeToControl False. Event handlers are detached
' while the editors are filled, so assigning their values does not trigger change handling, and
' they are attached again afterwards. The filter combination selector is cleared and hidden, which
' leaves the volume flow and filter type as the inputs. The filter type selector gets a translated
' tooltip that lists volume flows in the configured unit system.
Imports DevExpress.XtraEditors.BaseControl
Imports DevExpress.Utils
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Linq

Public Class KSFSDuctInstallationInputControl
    Inherits DuctInstallationInputControl

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            ' A missing input flow is shown as NaN rather than as an old number.
            airVolumeflowInputControl.InternalValue = If(DuctInstallationData.InputAirVolumeFlow.HasValue, DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN)
            CreateFilterTypes("KSFS")
            CreateFilterItems()
            MakeFilterCombinationInvisible()
            AddEventHandler()
        Else
            DuctInstallationData.AirVolumeflow = airVolumeflowInputControl.InternalValue
            ' The filter type is stored as the selector's index and not as the item's Type value.
            ' With no selection (-1), the stored type is left as it was.
            If selectFiltertype.SelectedIndex <> -1 Then DuctInstallationData.FilterType = selectFiltertype.SelectedIndex
        End If
    End Sub

    Private Sub CreateFilterItems()
        selectFiltertype.Properties.Items.Clear()
        selectCombination.Properties.Items.Clear()

        Dim filterTypes = GetTranslatedFilterTypeItems()
        selectFiltertype.Properties.Items.AddRange(filterTypes)
        selectFiltertype.SuperTip = GetToolTip()

        selectFiltertype.SelectedIndex = DuctInstallationData.FilterType
        ' If the stored index leaves the selector without a selection while items exist, the first
        ' entry is chosen and 0 is written back, so the data and the display agree.
        If selectFiltertype.Properties.Items.Count > 0 AndAlso selectFiltertype.SelectedIndex = -1 Then
            selectFiltertype.SelectedIndex = 0
            DuctInstallationData.FilterType = 0
        End If
    End Sub

    Private Function GetTranslatedFilterTypeItems() As String()
        ' Items are listed by descending Type, so the index that UpdateData stores refers to this
        ' order.
        Return filterTypes.OrderByDescending(Function(item) item.Type).ToList().Select(Function(f) f.TranslatedType).ToArray()
    End Function
    Private Sub MakeFilterCombinationInvisible()
        selectCombination.Visible = False
        selectCombinationLabel.Visible = False
    End Sub

    Private Shared Function GetToolTip() As SuperToolTip
        Dim tooltip As New SuperToolTip()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        tooltip.AllowHtmlText = DefaultBoolean.True
        tooltip.Items.AddTitle(translatingService.Translate("volume flow per filtermedia"))
        tooltip.Items.AddSeparator()

        Dim tooltipContent = GetToolTipContent()
        tooltip.Items.Add(tooltipContent)
        Return tooltip
    End Function

    Private Shared Function GetToolTipContent() As String
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' The shortcut for the user's unit system decides how the fixed volume values below are
        ' converted and labelled.
        Dim unit As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        Return translatingService.Translate("HEPAFilterCellsDFH") & ", " _
            & unit.valueWithUnitsToString(5266.666666666667, Tools.Interchange.clsUnits.eUnit.Volume, " ") & vbCrLf _
            & translatingService.Translate("FilterCellFilterType") & ", " _
            & unit.valueWithUnitsToString(7083.333333333333, Tools.Interchange.clsUnits.eUnit.Volume, " ")
    End Function
End Class
