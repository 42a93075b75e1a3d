' Shows the computed results for a cell frame for wall installation, built from the
' CellFrameForWallInstallationData property. Initialize hides the control groups that do not apply
' to the order code's series, then fills the controls. UpdateData(True) asks a new calculator for
' results, writes them into the result controls and builds the filter-depth text. That text is
' converted to the current system of units, after which
' CellFrameForWallInstallationResultDataChanged is raised. The data property must be set before
' Initialize, because Initialize reads OrderCode.Serie before any check for Nothing.
Imports System.Text.RegularExpressions
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools.Interchange

Public Class CellFrameForWallInstallationResultControl

#Region "Private Fields"

    Public Property CellFrameForWallInstallationData As CellFrameForWallInstallationData

#End Region
#Region "Events"

    Public Event CellFrameForWallInstallationResultDataChanged As EventHandler

#End Region
#Region "Initialize"

    Public Sub Initialize()
        ' The series names are compared case-sensitively. A series matching no branch hides
        ' nothing. "MF" hides every series-specific group. "TFW" and "TFM" both hide the height,
        ' weight, width and depth controls.
        If CellFrameForWallInstallationData.OrderCode.Serie.Equals("SCF") Then
            MPControlsInvisible()
            TFMContolsInvisible()
            TFWControlsInvisible()
        ElseIf CellFrameForWallInstallationData.OrderCode.Serie.Equals("MP") Then
            SCFControlsInvisible()
            TFMContolsInvisible()
            TFWControlsInvisible()
        ElseIf CellFrameForWallInstallationData.OrderCode.Serie.Equals("MF") Then
            SCFControlsInvisible()
            MPControlsInvisible()
            TFMContolsInvisible()
            TFWControlsInvisible()
        ElseIf CellFrameForWallInstallationData.OrderCode.Serie.Equals("TFW") Then
            SCFControlsInvisible()
            MPControlsInvisible()
            HeightWeightWidthDepthInvisible()
            TFMContolsInvisible()
        ElseIf CellFrameForWallInstallationData.OrderCode.Serie.Equals("TFM") Then
            SCFControlsInvisible()
            MPControlsInvisible()
            HeightWeightWidthDepthInvisible()
            resultInputControlDepthFilter.Visible = False
        End If

        ' InitializeControls disables the whole control when there is no data. It also runs its
        ' own UpdateData, so the results are calculated again by the following call.
        InitializeControls()
        AddEventHandler()
        UpdateData(True)
    End Sub

#End Region
#Region "Handling Visibility"

    Private Sub HeightWeightWidthDepthInvisible()
        resultInputControlHeight.Visible = False
        resultInputControlWidth.Visible = False
        resultInputControlWeight.Visible = False
        resultInputControlDepth.Visible = False
    End Sub

    Private Sub TFWControlsInvisible()
        resultInputControlDepthFilter.Visible = False
        resultInputControlHeightFilter.Visible = False
        resultInputControlWidthFilter.Visible = False
    End Sub

    Private Sub MPControlsInvisible()
        resultInputControlCartridgeCount.Visible = False
    End Sub

    Private Sub SCFControlsInvisible()
        resultInputControlClampingDepth.Visible = False
    End Sub

    Private Sub TFMContolsInvisible()
        resultInputControlA.Visible = False
        resultInputControlB.Visible = False
        resultInputControlDiameter.Visible = False
        resultInputControlL.Visible = False
        resultInputControlM.Visible = False
        filterDepthResultPanel.Visible = False
    End Sub
#End Region
#Region "Initialize Data"

    ''' <summary>
    ''' If the data is Nothing, the control is left disabled and no values are written.
    ''' </summary>
    Private Sub InitializeControls()
        If CellFrameForWallInstallationData Is Nothing Then
            Enabled = False
            Exit Sub
        End If

        UpdateData(True)
    End Sub

#End Region
#Region "Add / RemoveEventHandler"

    Private Sub AddEventHandler()
    End Sub

    Private Sub RemoveEventHandler()
    End Sub

#End Region
#Region "Update ..."

    Public Sub UpdateLanguage()
        ' Only the width label and the filter-depth label are translated here.
        Dim _TranslatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        resultInputControlWidth.LabelID = _TranslatingService.Translate("Width")
        filterDepthLabelControl.Text = _TranslatingService.Translate("Filter depth")
    End Sub

    Public Sub UpdateSystemOfUnits()
        Dim _settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim _clsUnits As clsUnits = New clsUnits(_settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        ' The label names the millimetre unit of the current system, so it matches the converted
        ' text from RecalculateValueForUnits.
        filterDepthUnitControl.Text = _clsUnits.Unit(clsUnits.eUnit.Millimeter)
        ' The depth is written again in millimetres and converted once, since the converted
        ' text replaces the millimetres in EditValue.
        UpdateData(True)

    End Sub

    ''' <summary>
    ''' Builds the displayed filter-depth text from the millimetre values in EditValue. With no
    ''' control or no EditValue it returns an empty string. Outside the "US" system the text is
    ''' returned unchanged.
    ''' </summary>
    Private Function RecalculateValueForUnits() As String
        If filterDepthOutputControl Is Nothing OrElse filterDepthOutputControl.EditValue Is Nothing Then
            Return ""
        End If

        Dim _settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim _clsUnits As clsUnits = New clsUnits(_settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        Dim _recalculatedString As String = String.Empty
        If _settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut = "US" Then

            ' For example, "300 o. 600" splits into "300" and "600". Each part becomes Round(part
            ' / 1000 * Factor(Millimeter), 0). With a factor f, 300 gives Round(0.3 * f). Any part
            ' that is not numeric makes CDbl throw.
            Dim Splitted As String() = Regex.Split(filterDepthOutputControl.EditValue.ToString, " o. ")

            For i As Integer = 0 To Splitted.Count - 1
                _recalculatedString &= Math.Round(CDbl(Splitted(i)) / CDbl(1000) * _clsUnits.Factor(clsUnits.eUnit.Millimeter), 0)
                _recalculatedString += "/"
            Next

            ' The parts are first joined with "/". The trailing "/" is then removed, and the
            ' remaining ones are turned back into " o. ", giving "a o. b".
            _recalculatedString = _recalculatedString.Remove(_recalculatedString.LastIndexOf("/"c)).Replace("/", " o. ")

        Else
            _recalculatedString = filterDepthOutputControl.EditValue.ToString
        End If
        Return _recalculatedString
    End Function

    Public Sub UpdatePriceSettings()
    End Sub

    Public Sub UpdateMarketArea()
    End Sub

    ''' <summary>
    ''' With writeToControl False nothing happens. Values and the event are written only when
    ''' Calculate returns a result.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            Dim result As CellFrameForWallInstallationResultData = Calculate()
            If result IsNot Nothing Then
                ' Lengths are divided by 1000 before being stored as InternalValue. Weight and
                ' cartridge count are written without scaling.
                resultInputControlWidth.InternalValue = result.Width / 1000
                resultInputControlHeight.InternalValue = result.Height / 1000
                resultInputControlDepth.InternalValue = result.Depth / 1000

                resultInputControlWidthFilter.InternalValue = result.WidthFilter / 1000
                resultInputControlHeightFilter.InternalValue = result.HeightFilter / 1000

                resultInputControlClampingDepth.InternalValue = result.ClampingDepth / 1000

                resultInputControlWeight.InternalValue = result.Weight
                resultInputControlCartridgeCount.InternalValue = result.CartridgeCount

                resultInputControlA.InternalValue = result.A / 1000
                resultInputControlB.InternalValue = result.B / 1000
                resultInputControlL.InternalValue = result.L / 1000
                resultInputControlM.InternalValue = result.M / 1000
                resultInputControlDiameter.InternalValue = result.Diameter / 1000
                resultInputControlDepthFilter.InternalValue = result.DepthFilter / 1000

                ' EditValue keeps both depths in millimetres. Text then shows the unit-converted
                ' form, so conversion always starts from the unconverted values.
                filterDepthOutputControl.EditValue = result.DepthFilter1.ToString + " o. " + result.DepthFilter2.ToString
                filterDepthOutputControl.Text = RecalculateValueForUnits()

                ' The event is raised on every successful write, including the calls from
                ' Initialize and UpdateSystemOfUnits.
                RaiseEvent CellFrameForWallInstallationResultDataChanged(Me, EventArgs.Empty)
            End If
            AddEventHandler()
        End If
    End Sub

#End Region
#Region "Calculate"

    ''' <summary>
    ''' Returns Nothing when no input data is set. In that case UpdateData leaves the controls
    ''' untouched and raises no event.
    ''' </summary>
    Private Function Calculate() As CellFrameForWallInstallationResultData
        If CellFrameForWallInstallationData Is Nothing Then
            Return Nothing
        End If

        ' A new calculator is created for each call, so no state is kept between calculations.
        Return New CellFrameForWallInstallationCalculator().Calculate(CellFrameForWallInstallationData)
    End Function

#End Region

End Class
