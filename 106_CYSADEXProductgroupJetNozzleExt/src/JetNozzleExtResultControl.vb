' Shows the cooling and heating results of a jet-nozzle calculation in two group boxes. On load it
' matches each editor's background to its group box, translates the group captions and presets a
' translated tooltip text while the tooltips stay hidden. SetData copies values from a
' JetNozzleExtData into the result controls and then calls UpdateControls. UpdateControls sets
' which controls are visible and enabled from the blowing direction and from whether the operation
' type is "A".
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.JetNozzleExt.Data
Imports Tools.Interchange
Imports CSL = CommonServiceLocator.ServiceLocator

Public Class JetNozzleExtResultControl
    Private Sub Me_Load() Handles Me.Load
        ' The cast requires each InputControl's TextInput to be a TextEdit, or CType throws
        ' InvalidCastException.
        For Each ctrl In grpResultCool.Controls.OfType(Of InputControl)
            CType(ctrl.TextInput, TextEdit).BackColor = grpResultCool.BackColor
        Next
        For Each ctrl In grpResultHeat.Controls.OfType(Of InputControl)
            CType(ctrl.TextInput, TextEdit).BackColor = grpResultHeat.BackColor
        Next

        Dim translator = CSL.Current.GetInstance(Of ITranslatingService)
        ' The designer caption is the translation key and is replaced by the translated text.
        grpResultCool.Text = translator.Translate(grpResultCool.Text)
        grpResultHeat.Text = translator.Translate(grpResultHeat.Text)
        ' A later UpdateToolTips(True) call without text overwrites this preset text with an empty
        ' string, so callers must pass the text again.
        UpdateToolTips(False, translator.Translate("NoMatchingResultAvailable"))
        translator = Nothing
    End Sub

#Region "PUBLIC"

    Public Sub SetData(ByVal data As JetNozzleExtData)
        Dim res = data
        resCoolDistanceL.InternalValue = res.DistanceLCool
        resCoolDistanceH1.InternalValue = res.DistanceH1Cool
        resCoolDistanceY.InternalValue = res.DistanceYCool
        resCoolAirVelocityAtL.InternalValue = res.AirVelocityAtLCool
        resCoolAirVelocityAtH1.InternalValue = res.AirVelocityAtH1Cool
        resCoolDeltaTatL.InternalValue = res.DeltaTAtLCool
        resCoolDeltaTatH1.InternalValue = res.DeltaTAtH1Cool

        ' Operation type "B" shows the maximum L distance. Any other value, including "A", shows
        ' the heating L distance.
        resHeatDistanceL.InternalValue = If(res.OperationType = "B", res.DistanceLMax, res.DistanceLHeat)
        resCoolDeltaTatH1.InternalValue = res.DeltaTAtH1Cool
        resHeatLS.InternalValue = res.DistanceLsHeat
        resHeatDistanceH1.InternalValue = res.DistanceH1Heat
        resHeatH1S.InternalValue = res.DistanceH1sHeat
        resHeatDistanceY.InternalValue = res.DistanceYHeat
        resHeatAirVelocityAtL.InternalValue = res.AirVelocityAtLHeat
        resHeatDeltaTatL.InternalValue = res.DeltaTAtLHeat
        ' Only an exact "A" counts as mode A. "B" or any other value passes False, which disables
        ' the inputs.
        UpdateControls(res.BlowingAgainstEachOther, res.OperationType = "A")
        res = Nothing
    End Sub

    Public Sub UpdateToolTips(ByVal show As Boolean, Optional ByVal text As String = "")
        ' Only these three heating results receive tooltips.
        resHeatDeltaTatL.ShowToolTips = show
        resHeatAirVelocityAtL.ShowToolTips = show
        resHeatDistanceH1.ShowToolTips = show
        resHeatDeltaTatL.Tooltip = text
        resHeatAirVelocityAtL.Tooltip = text
        resHeatDistanceH1.Tooltip = text
    End Sub

    Public Sub UpdateControls(ByVal blowingAgainstEachOther As Boolean, ByVal isOperationModeA As Boolean)
        ' Suspending layout means the many Visible changes cost one relayout, done at
        ' ResumeLayout(True).
        Me.SuspendLayout()
        UpdateCoolingControls(blowingAgainstEachOther, isOperationModeA)
        UpdateHeatingControls(blowingAgainstEachOther, isOperationModeA)
        Me.ResumeLayout(True)
    End Sub

#End Region

#Region "PRIVATE"

    Private Sub UpdateCoolingControls(ByVal blowingAgainstEachOther As Boolean, ByVal isOperationModeA As Boolean)
        resCoolDistanceH1.Visible = True
        ' When the jets blow against each other, the values at H1 are shown and those at L are
        ' hidden; otherwise it is the reverse. The L and Y distances are always hidden here.
        resCoolAirVelocityAtL.Visible = Not blowingAgainstEachOther
        resCoolDeltaTatL.Visible = Not blowingAgainstEachOther
        resCoolAirVelocityAtH1.Visible = blowingAgainstEachOther
        resCoolDeltaTatH1.Visible = blowingAgainstEachOther
        resCoolDistanceL.Visible = False
        resCoolDistanceY.Visible = False

        For Each ctrl In grpResultCool.Controls.OfType(Of InputControl)
            ' Outside mode A, every cooling InputControl is disabled and its text box hidden.
            ctrl.Enabled = isOperationModeA
            ctrl.TextInput.Visible = isOperationModeA
        Next
    End Sub

    Private Sub UpdateHeatingControls(ByVal blowingAgainstEachOther As Boolean, ByVal isOperationModeA As Boolean)
        resHeatAirVelocityAtL.Visible = True
        resHeatDeltaTatL.Visible = True
        ' The heating L distance is shown only outside mode A. The other heating distances and the
        ' values at H1 stay hidden whatever the inputs.
        resHeatDistanceL.Visible = Not isOperationModeA
        resHeatAirVelocityAtH1.Visible = False
        resHeatDeltaTatH1.Visible = False
        resHeatDistanceY.Visible = False
        resHeatLS.Visible = False
        resHeatH1S.Visible = False
        resHeatDistanceH1.Visible = False

        ' resHeatDistanceL, resHeatLS and resHeatH1S keep their enabled state, because only these
        ' six controls follow the mode.
        resHeatAirVelocityAtH1.Enabled = isOperationModeA
        resHeatAirVelocityAtL.Enabled = isOperationModeA
        resHeatDeltaTatH1.Enabled = isOperationModeA
        resHeatDeltaTatL.Enabled = isOperationModeA
        resHeatDistanceH1.Enabled = isOperationModeA
        resHeatDistanceY.Enabled = isOperationModeA

        resHeatAirVelocityAtH1.TextInput.Visible = isOperationModeA
        resHeatAirVelocityAtL.TextInput.Visible = isOperationModeA
        resHeatDeltaTatL.TextInput.Visible = isOperationModeA
        resHeatDistanceH1.TextInput.Visible = isOperationModeA
        resHeatDistanceY.TextInput.Visible = isOperationModeA
    End Sub

#End Region

End Class
