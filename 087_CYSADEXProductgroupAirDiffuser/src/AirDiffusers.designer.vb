Partial Class AirDiffusers
  Private rbtBlowingTo() As System.Windows.Forms.RadioButton
  Protected chkSingleGrilleArrangement As DevExpress.XtraEditors.CheckEdit
  Protected chkFloorInstallation As DevExpress.XtraEditors.CheckEdit
  Protected pbtZoomCeiling As DevExpress.XtraEditors.SimpleButton
  Protected tlpWizard As System.Windows.Forms.TableLayoutPanel
  Protected picCeiling As System.Windows.Forms.PictureBox
  Protected TabAcoustic As DevExpress.XtraTab.XtraTabControl
  Protected TabExtractAir As DevExpress.XtraTab.XtraTabPage
  Protected TabSupplyAir As DevExpress.XtraTab.XtraTabPage
  Protected lblResult() As CYSADEX.Core.Forms.Controls.txLabel
  Protected lblEqualSign() As DevExpress.XtraEditors.LabelControl
  Protected lblResultValue() As DevExpress.XtraEditors.LabelControl
  Protected lblResultDimension() As CYSADEX.Core.Forms.Controls.LabelUnit
  Private lblDistanceLH1A As CYSADEX.Core.Forms.Controls.txLabel
  Private lblNoInputs As DevExpress.XtraEditors.LabelControl
  Private lblNoAerodynamics As DevExpress.XtraEditors.LabelControl
  Private lblNoAcoustics As DevExpress.XtraEditors.LabelControl
  Private lblAirVolumeFlowSlots As CYSADEX.Core.Forms.Controls.LabelValueUnit
  Private lcAirVolumeFlowSlots As CYSADEX.Core.Forms.VolumeFlowSlots
  Protected WithEvents grdSupplyAir As New DevExpress.XtraGrid.GridControl()
  Protected WithEvents grdExtractAir As New DevExpress.XtraGrid.GridControl()
  Protected WithEvents grdViewReadOnly1 As New CYSADEX.Core.Forms.SharedObjects.XtraGrid.ReadOnlyGridView()
  Protected WithEvents grdViewReadOnly2 As New CYSADEX.Core.Forms.SharedObjects.XtraGrid.ReadOnlyGridView()
  Private WithEvents _accessoryButton As DevExpress.XtraEditors.SimpleButton

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If grbInput IsNot Nothing Then
      For Each ctl As Control In grbInput
        If Not ctl Is Nothing Then RemoveHandler ctl.MouseUp, AddressOf Controls_MouseUp
      Next
    End If
    If txtInputField IsNot Nothing Then
      For Each ctl As CYSADEX.Core.Forms.Controls.InputField In txtInputField
        If Not ctl Is Nothing Then RemoveHandler ctl.MouseUp, AddressOf Controls_MouseUp
      Next
    End If
    If (BindX IsNot Nothing) Then
      For Each bnd As Binding In Me.BindX
        If (bnd IsNot Nothing) Then
          RemoveHandler bnd.Format, AddressOf FormatLabel
        End If
      Next
    End If
    If rbtBlowingTo IsNot Nothing Then
      For Each ctl As Control In rbtBlowingTo
        If Not ctl Is Nothing Then RemoveHandler ctl.Click, AddressOf rbtBlowingTo_Click
      Next
    End If
    If bndDistanceL IsNot Nothing Then RemoveHandler bndDistanceL.Format, AddressOf FormatLabel
    If bndDistanceLH1A IsNot Nothing Then RemoveHandler bndDistanceLH1A.Format, AddressOf FormatLabel

    If chkInputComfortdata IsNot Nothing Then RemoveHandler chkInputComfortdata.CheckStateChanged, AddressOf chkInputComfortdata_CheckStateChanged
    If chkSingleGrilleArrangement IsNot Nothing Then RemoveHandler chkSingleGrilleArrangement.CheckStateChanged, AddressOf chkSingleGrilleArrangement_CheckStateChanged
    If chkFloorInstallation IsNot Nothing Then RemoveHandler chkFloorInstallation.CheckStateChanged, AddressOf chkFloorInstallation_CheckStateChanged
    If cmbDischargeAngle IsNot Nothing Then RemoveHandler cmbDischargeAngle.SelectedIndexChanged, AddressOf cmbDischargeAngle_SelectedIndexChanged
    If picCeiling IsNot Nothing Then RemoveHandler picCeiling.Paint, AddressOf picCeiling_Paint
    If Not TabAcoustic Is Nothing Then RemoveHandler TabAcoustic.SelectedPageChanged, AddressOf TabAcoustic_SelectedIndexChanged

    If grdViewReadOnly1 IsNot Nothing Then grdViewReadOnly1.Dispose()
    If grdViewReadOnly2 IsNot Nothing Then grdViewReadOnly2.Dispose()
    _accessoryButton = Nothing
    grdSupplyAir = Nothing
    grdExtractAir = Nothing
    Try
      MyBase.Dispose(disposing)
    Catch ex As Exception

    End Try
  End Sub
End Class
